' Fills a mail-composing user control with localized captions: the recipient and subject labels,
' the HTML check box, two tab pages, an edit menu and a deep Inserisci elemento menu tree. All of
' the work is one private method made of independent Text assignments. Nothing in it depends on
' the control's current state, and it keeps nothing between calls. Captions come from
' My.Resources, so they follow the UI culture at call time. Compound captions are joined from
' several resources with literal spaces, parentheses and " (2)". The insert-element tree repeats
' the same person, flag, cost-centre, location and operator sub-blocks under several groups, and
' each copy is written out in full.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms.FormsUtil


Partial Public Class MailForm350CorpoMail
    Inherits UserControl

#Region "Funzioni Private"

    ''' <summary>
    ''' Sets the display text of every label, check box, tab page and menu item in the control from
    ''' My.Resources. The captions therefore follow the UI culture in effect at the time of the
    ''' call, and calling the method again after that culture changes refreshes them. Only Text
    ''' properties are written. No checked state, shortcut, event handler, query or mail content is
    ''' touched, so repeated calls always give the same result.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        ' Recipient and subject labels. Any text given at design time is overwritten here.
        LabelTO.Text = My.Resources.A
        ' Each My.Resources property looks up its string through the project's ResourceManager. It
        ' uses the current UI culture unless the generated Culture property has been set, and a
        ' key with no translation for that culture falls back to the neutral resources. Every line
        ' here writes straight to a control, so, as with any Windows Forms property, the method
        ' has to run on the thread that created the control.
        LabelCC.Text = My.Resources.Cc
        LabelCCN.Text = My.Resources.Ccn
        ' The same Oggetto resource also captions MenuElementoTicketOggetto in the ticket menu, so
        ' changing its text in the resources changes both this label and that menu item. Other
        ' resources are shared the same way, for example Descrizione, Note, Icona and the phase
        ' words used by both the ticket date tree and the internal support tree.
        LabelOggetto.Text = My.Resources.Oggetto

        ' Only the caption changes. Whether the box is checked is left as it was.
        CheckBoxInviaComeHTML.Text = My.Resources.Invia_come_HTML

        ' Only the tab captions change. The tab contents and the selected tab are not touched.
        TabPageSorgente.Text = My.Resources.Sorgente
        TabPageVisualizza.Text = My.Resources.Visualizza

        ' Each menu item name below is its parent's name with a suffix, as
        ' MenuElementoServizioEnterpriseStato is followed by
        ' MenuElementoServizioEnterpriseStatoHealth. Only captions are written, so the order and
        ' nesting are whatever the items already have, and moving a line in this method changes
        ' nothing on screen.
        MenuInserisciElemento.Text = My.Resources.Inserisci_elemento

        ' Each top-level placeholder group (global, service, workstation, hardware, ticket) gets
        ' its caption before its sub-items, for readability only.
        MenuElementoGlobale.Text = My.Resources.Globale

        ' The global group has a single child in this method. It reads Descrizione_organizzazione,
        ' a whole-phrase resource rather than Descrizione plus a qualifier.
        MenuElementoGlobaleDescrizioneOrganizzazione.Text = My.Resources.Descrizione_organizzazione

        ' Service block. It covers group, icon, descriptions, status, notes, cost centres, flags,
        ' owner and creation. Each nested item gets its caption right after its parent.
        MenuElementoServizioEnterprise.Text = My.Resources.Servizio_enterprise

        ' The service's own fields begin here. Icona on the next line is the generic word that
        ' every icon item in the tree reads, either plain or lowered as a qualifier. The one
        ' exception is the ticket object's icon, which reads Icona_oggetto.
        MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi.Text = My.Resources.Descrizione_gruppo_di_servizi
        MenuElementoServizioEnterpriseIcona.Text = My.Resources.Icona
        MenuElementoServizioEnterpriseDescrizioneServizio.Text = My.Resources.Descrizione_servizio
        ' The extended description reads its own Descrizione_estesa resource, which is the same
        ' one the hardware object's extended description uses, so a translation change shows in
        ' both places.
        MenuElementoServizioEnterpriseDescrizioneServizioEstesa.Text = My.Resources.Descrizione_estesa
        MenuElementoServizioEnterpriseStato.Text = My.Resources.Stato_del_servizio
        MenuElementoServizioEnterpriseStatoHealth.Text = My.Resources.Health
        ' Descrizione is the most reused resource in this method. It appears plain, as here, as
        ' the base word before a level qualifier in the cost-centre items, and lowered inside an
        ' operator qualifier. A translation of Descrizione must therefore read well in all three
        ' positions, including in lower case right after an opening parenthesis.
        MenuElementoServizioEnterpriseStatoDescrizione.Text = My.Resources.Descrizione
        ' ToLower without an argument uses the casing rules of the current culture, not the UI
        ' culture that picked the resource. A lowered word therefore follows the current culture's
        ' rules. Health keeps its stored casing; only the threshold word is lowered.
        MenuElementoServizioEnterpriseStatoHealthThreshold.Text = My.Resources.Health & " (" & My.Resources.Soglia.ToLower & ")"
        MenuElementoServizioEnterpriseNote.Text = My.Resources.Note
        MenuElementoServizioEnterpriseCentriDiCosto.Text = My.Resources.Centri_di_costo
        ' This is a composite caption: the description word, a space, then the level word in
        ' parentheses. If Descrizione were "Description" and Primo_livello were "First level", the
        ' item would read "Description (First level)". The space and parentheses are literal and
        ' the same in every language. A language that needs a different word order or punctuation
        ' cannot get it from resources alone.
        MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto1.Text = My.Resources.Descrizione & " (" & My.Resources.Primo_livello & ")"
        ' The second and third levels differ from the first only in the level resource. With
        ' Descrizione as "Description" and Terzo_livello as "Third level", the third item reads
        ' "Description (Third level)". It keeps its capital because these service levels are not
        ' lowered.
        MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto2.Text = My.Resources.Descrizione & " (" & My.Resources.Secondo_livello & ")"
        MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto3.Text = My.Resources.Descrizione & " (" & My.Resources.Terzo_livello & ")"
        ' Flag is only the group caption. Flag1, Flag2 and Flag3 are separate resource keys rather
        ' than Flag joined with a digit, so each can be translated on its own. The " (2)" items
        ' further down work differently: there the digit is a literal added in code.
        MenuElementoServizioEnterpriseFlag.Text = My.Resources.Flag
        ' Flag1 to Flag3 each have their own resource, but their children take the generic
        ' Descrizione and Note. On screen, the three Descrizione items are told apart only by the
        ' flag they sit under. The same layout is repeated for every entity below.
        MenuElementoServizioEnterpriseFlagFlag1.Text = My.Resources.Flag1
        MenuElementoServizioEnterpriseFlagFlag1Descrizione.Text = My.Resources.Descrizione
        MenuElementoServizioEnterpriseFlagFlag1Note.Text = My.Resources.Note
        MenuElementoServizioEnterpriseFlagFlag2.Text = My.Resources.Flag2
        MenuElementoServizioEnterpriseFlagFlag2Descrizione.Text = My.Resources.Descrizione
        MenuElementoServizioEnterpriseFlagFlag2Note.Text = My.Resources.Note
        MenuElementoServizioEnterpriseFlagFlag3.Text = My.Resources.Flag3
        MenuElementoServizioEnterpriseFlagFlag3Descrizione.Text = My.Resources.Descrizione
        MenuElementoServizioEnterpriseFlagFlag3Note.Text = My.Resources.Note
        ' The owner sub-tree repeats the person fields that also appear under the workstation, its
        ' manager, the hardware owner, the ticket contact and the last share. Each block sets its
        ' captions separately, so adding or renaming a person field means editing every one of
        ' these blocks.
        MenuElementoServizioEnterpriseProprietario.Text = My.Resources.Proprietario
        ' The person layout starts here. It runs Prefisso, Icona, Descrizione, ImmagineUtente,
        ' Ruolo, Tipo, UtenteAssociato, the Telefoni group, eMail, Dipartimento,
        ' MatricolaAziendale, Note, cost centres, flags and Posizione. The other person blocks
        ' keep this sequence but drop ImmagineUtente or Ruolo, or swap cost centres and flags, as
        ' noted at each block.
        MenuElementoServizioEnterpriseProprietarioPrefisso.Text = My.Resources.Prefisso
        MenuElementoServizioEnterpriseProprietarioIcona.Text = My.Resources.Icona
        MenuElementoServizioEnterpriseProprietarioDescrizione.Text = My.Resources.Descrizione
        MenuElementoServizioEnterpriseProprietarioImmagineUtente.Text = My.Resources.Immagine_utente
        MenuElementoServizioEnterpriseProprietarioRuolo.Text = My.Resources.Ruolo
        MenuElementoServizioEnterpriseProprietarioTipo.Text = My.Resources.Tipo
        MenuElementoServizioEnterpriseProprietarioUtenteAssociato.Text = My.Resources.Utente_associato
        ' Telefoni is the group caption and Telefono is the first number inside it. The two
        ' resource names differ only in their last letter, so check which one a new item should
        ' read. Every Telefoni group in the method has the same six children in the same order.
        MenuElementoServizioEnterpriseProprietarioTelefoni.Text = My.Resources.Telefoni
        MenuElementoServizioEnterpriseProprietarioTelefoniTelefono.Text = My.Resources.Telefono
        ' " (2)" is a literal suffix, identical in every language, marking a second number of the
        ' same kind. The first number keeps the bare resource text.
        MenuElementoServizioEnterpriseProprietarioTelefoniTelefono2.Text = My.Resources.Telefono & " (2)"
        ' The mobile, fax and home numbers each read a resource of their own. The fax item's name
        ' ends in TelefonoFax, but it reads the Fax resource, not one built from Telefono.
        MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoMobile.Text = My.Resources.Telefono_mobile
        MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoFax.Text = My.Resources.Fax
        MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        ' The second home number follows the literal " (2)" rule. If Telefono_abitazione held
        ' "Home phone", this item would read "Home phone (2)" in every language, because only the
        ' part before the suffix comes from the resources.
        MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
        MenuElementoServizioEnterpriseProprietarioeMail.Text = My.Resources.eMail
        MenuElementoServizioEnterpriseProprietarioDipartimento.Text = My.Resources.Dipartimento
        MenuElementoServizioEnterpriseProprietarioMatricolaAziendale.Text = My.Resources.Matricola_aziendale
        MenuElementoServizioEnterpriseProprietarioNote.Text = My.Resources.Note
        MenuElementoServizioEnterpriseProprietarioCentriDiCosto.Text = My.Resources.Centri_di_costo
        MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto1.Text = My.Resources.Descrizione & " (" & My.Resources.Primo_livello & ")"
        MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto2.Text = My.Resources.Descrizione & " (" & My.Resources.Secondo_livello & ")"
        MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto3.Text = My.Resources.Descrizione & " (" & My.Resources.Terzo_livello & ")"
        MenuElementoServizioEnterpriseProprietarioFlag.Text = My.Resources.Flag
        MenuElementoServizioEnterpriseProprietarioFlagFlag1.Text = My.Resources.Flag1
        MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione.Text = My.Resources.Descrizione
        MenuElementoServizioEnterpriseProprietarioFlagFlag1Note.Text = My.Resources.Note
        MenuElementoServizioEnterpriseProprietarioFlagFlag2.Text = My.Resources.Flag2
        MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione.Text = My.Resources.Descrizione
        MenuElementoServizioEnterpriseProprietarioFlagFlag2Note.Text = My.Resources.Note
        MenuElementoServizioEnterpriseProprietarioFlagFlag3.Text = My.Resources.Flag3
        MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione.Text = My.Resources.Descrizione
        MenuElementoServizioEnterpriseProprietarioFlagFlag3Note.Text = My.Resources.Note
        ' The five location items read whole-phrase resources: Descrizione_area, Descrizione_sito,
        ' Descrizione_building, Descrizione_piano and Descrizione_room. They do not use
        ' Descrizione with a qualifier, so each one translates as a single phrase with its own
        ' word order.
        MenuElementoServizioEnterpriseProprietarioPosizione.Text = My.Resources.Posizione
        MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneArea.Text = My.Resources.Descrizione_area
        MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneSito.Text = My.Resources.Descrizione_sito
        MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneBuilding.Text = My.Resources.Descrizione_building
        MenuElementoServizioEnterpriseProprietarioPosizioneDescrizionePiano.Text = My.Resources.Descrizione_piano
        MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneRoom.Text = My.Resources.Descrizione_room

        MenuElementoServizioEnterpriseCreazione.Text = My.Resources.Creazione
        ' Data is the plain date word shared by the Creazione groups of the service, the
        ' workstation and the hardware. The ticket date tree does not use it. Each of its dates
        ' reads a whole-phrase Data_* resource instead.
        MenuElementoServizioEnterpriseCreazioneData.Text = My.Resources.Data
        ' Operator items share the Operatore resource and differ only in the lowered qualifier in
        ' parentheses: login, image or description. The same three-way pattern recurs for every
        ' operator item in the ticket menu.
        MenuElementoServizioEnterpriseCreazioneOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        ' If a resource property returned Nothing, & would join it as an empty string, but ToLower
        ' called on it would raise a NullReferenceException. The method has no handler, so it
        ' would stop at that line: captions set before it would stay updated and those after it
        ' would keep their previous text.
        MenuElementoServizioEnterpriseCreazioneOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoServizioEnterpriseCreazioneOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"

        ' Workstation block. Its person fields mirror the service owner block, with cost centres
        ' placed after the flags rather than before them.
        MenuElementoPostazione.Text = My.Resources.Postazione

        ' The workstation's person fields hang directly off MenuElementoPostazione, with no
        ' Proprietario level in between. The block also adds its own Creazione group and a Manager
        ' sub-tree, which the owner blocks do not have.
        MenuElementoPostazionePrefisso.Text = My.Resources.Prefisso
        MenuElementoPostazioneIcona.Text = My.Resources.Icona
        MenuElementoPostazioneDescrizione.Text = My.Resources.Descrizione
        MenuElementoPostazioneImmagineUtente.Text = My.Resources.Immagine_utente
        MenuElementoPostazioneRuolo.Text = My.Resources.Ruolo
        MenuElementoPostazioneTipo.Text = My.Resources.Tipo
        MenuElementoPostazioneUtenteAssociato.Text = My.Resources.Utente_associato
        MenuElementoPostazioneTelefoni.Text = My.Resources.Telefoni
        MenuElementoPostazioneTelefoniTelefono.Text = My.Resources.Telefono
        MenuElementoPostazioneTelefoniTelefono2.Text = My.Resources.Telefono & " (2)"
        MenuElementoPostazioneTelefoniTelefonoMobile.Text = My.Resources.Telefono_mobile
        MenuElementoPostazioneTelefoniTelefonoFax.Text = My.Resources.Fax
        MenuElementoPostazioneTelefoniTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        MenuElementoPostazioneTelefoniTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
        MenuElementoPostazioneeMail.Text = My.Resources.eMail
        MenuElementoPostazioneDipartimento.Text = My.Resources.Dipartimento
        MenuElementoPostazioneMatricolaAziendale.Text = My.Resources.Matricola_aziendale
        MenuElementoPostazioneNote.Text = My.Resources.Note
        MenuElementoPostazioneFlag.Text = My.Resources.Flag
        MenuElementoPostazioneFlagFlag1.Text = My.Resources.Flag1
        MenuElementoPostazioneFlagFlag1Descrizione.Text = My.Resources.Descrizione
        MenuElementoPostazioneFlagFlag1Note.Text = My.Resources.Note
        MenuElementoPostazioneFlagFlag2.Text = My.Resources.Flag2
        MenuElementoPostazioneFlagFlag2Descrizione.Text = My.Resources.Descrizione
        MenuElementoPostazioneFlagFlag2Note.Text = My.Resources.Note
        MenuElementoPostazioneFlagFlag3.Text = My.Resources.Flag3
        MenuElementoPostazioneFlagFlag3Descrizione.Text = My.Resources.Descrizione
        MenuElementoPostazioneFlagFlag3Note.Text = My.Resources.Note
        MenuElementoPostazioneCentriDiCosto.Text = My.Resources.Centri_di_costo
        MenuElementoPostazioneCentriDiCostoCentroDiCosto1.Text = My.Resources.Descrizione & " (" & My.Resources.Primo_livello & ")"
        MenuElementoPostazioneCentriDiCostoCentroDiCosto2.Text = My.Resources.Descrizione & " (" & My.Resources.Secondo_livello & ")"
        MenuElementoPostazioneCentriDiCostoCentroDiCosto3.Text = My.Resources.Descrizione & " (" & My.Resources.Terzo_livello & ")"
        MenuElementoPostazionePosizione.Text = My.Resources.Posizione
        ' These item names leave out the Descrizione part that the other Posizione blocks carry,
        ' for example PosizioneArea instead of PosizioneDescrizioneArea. They still read the same
        ' Descrizione_* resources, so their captions match the other blocks.
        MenuElementoPostazionePosizioneArea.Text = My.Resources.Descrizione_area
        MenuElementoPostazionePosizioneSito.Text = My.Resources.Descrizione_sito
        MenuElementoPostazionePosizioneBuilding.Text = My.Resources.Descrizione_building
        MenuElementoPostazionePosizionePiano.Text = My.Resources.Descrizione_piano
        MenuElementoPostazionePosizioneRoom.Text = My.Resources.Descrizione_room
        MenuElementoPostazioneCreazione.Text = My.Resources.Creazione
        MenuElementoPostazioneCreazioneData.Text = My.Resources.Data
        MenuElementoPostazioneCreazioneOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoPostazioneCreazioneOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoPostazioneCreazioneOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        ' The manager sub-tree has its own copy of the person fields, separate from the
        ' workstation fields above it.
        MenuElementoPostazioneManager.Text = My.Resources.Manager
        ' The manager block has no ImmagineUtente item, unlike the workstation fields above it.
        ' Otherwise it keeps the workstation order, with flags before cost centres and Posizione
        ' last.
        MenuElementoPostazioneManagerPrefisso.Text = My.Resources.Prefisso
        MenuElementoPostazioneManagerIcona.Text = My.Resources.Icona
        MenuElementoPostazioneManagerDescrizione.Text = My.Resources.Descrizione
        MenuElementoPostazioneManagerRuolo.Text = My.Resources.Ruolo
        MenuElementoPostazioneManagerTipo.Text = My.Resources.Tipo
        MenuElementoPostazioneManagerUtenteAssociato.Text = My.Resources.Utente_associato
        MenuElementoPostazioneManagerTelefoni.Text = My.Resources.Telefoni
        MenuElementoPostazioneManagerTelefoniTelefono.Text = My.Resources.Telefono
        MenuElementoPostazioneManagerTelefoniTelefono2.Text = My.Resources.Telefono & " (2)"
        MenuElementoPostazioneManagerTelefoniTelefonoMobile.Text = My.Resources.Telefono_mobile
        MenuElementoPostazioneManagerTelefoniTelefonoFax.Text = My.Resources.Fax
        MenuElementoPostazioneManagerTelefoniTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        MenuElementoPostazioneManagerTelefoniTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
        MenuElementoPostazioneManagereMail.Text = My.Resources.eMail
        MenuElementoPostazioneManagerDipartimento.Text = My.Resources.Dipartimento
        MenuElementoPostazioneManagerMatricolaAziendale.Text = My.Resources.Matricola_aziendale
        MenuElementoPostazioneManagerNote.Text = My.Resources.Note
        MenuElementoPostazioneManagerFlag.Text = My.Resources.Flag
        MenuElementoPostazioneManagerFlagFlag1.Text = My.Resources.Flag1
        MenuElementoPostazioneManagerFlagFlag1Descrizione.Text = My.Resources.Descrizione
        MenuElementoPostazioneManagerFlagFlag1Note.Text = My.Resources.Note
        MenuElementoPostazioneManagerFlagFlag2.Text = My.Resources.Flag2
        MenuElementoPostazioneManagerFlagFlag2Descrizione.Text = My.Resources.Descrizione
        MenuElementoPostazioneManagerFlagFlag2Note.Text = My.Resources.Note
        MenuElementoPostazioneManagerFlagFlag3.Text = My.Resources.Flag3
        MenuElementoPostazioneManagerFlagFlag3Descrizione.Text = My.Resources.Descrizione
        MenuElementoPostazioneManagerFlagFlag3Note.Text = My.Resources.Note
        MenuElementoPostazioneManagerCentriDiCosto.Text = My.Resources.Centri_di_costo
        MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto1.Text = My.Resources.Descrizione & " (" & My.Resources.Primo_livello & ")"
        MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto2.Text = My.Resources.Descrizione & " (" & My.Resources.Secondo_livello & ")"
        MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto3.Text = My.Resources.Descrizione & " (" & My.Resources.Terzo_livello & ")"
        MenuElementoPostazioneManagerPosizione.Text = My.Resources.Posizione
        MenuElementoPostazioneManagerPosizioneArea.Text = My.Resources.Descrizione_area
        MenuElementoPostazioneManagerPosizioneSito.Text = My.Resources.Descrizione_sito
        MenuElementoPostazioneManagerPosizioneBuilding.Text = My.Resources.Descrizione_building
        MenuElementoPostazioneManagerPosizionePiano.Text = My.Resources.Descrizione_piano
        MenuElementoPostazioneManagerPosizioneRoom.Text = My.Resources.Descrizione_room

        ' Hardware block, covering support, accounting, cost centres, model, network, phone,
        ' software, hardware, flags, creation and owner.
        MenuElementoOggettoHardware.Text = My.Resources.Oggetto_hardware

        ' The hardware object reads Descrizione and Descrizione_estesa, as the service does. The
        ' ticket object builds its extended description from Descrizione_oggetto and a lowered
        ' Estesa instead. The extended-description captions therefore come from two different
        ' sources, and a translation can make them read differently.
        MenuElementoOggettoHardwareDescrizione.Text = My.Resources.Descrizione
        MenuElementoOggettoHardwareDescrizioneEstesa.Text = My.Resources.Descrizione_estesa
        MenuElementoOggettoHardwareNote.Text = My.Resources.Note
        MenuElementoOggettoHardwareSupporto.Text = My.Resources.Supporto
        ' Warranty start, duration and expiry read three separate resources: Decorrenza_garanzia,
        ' Durata_garanzia and Scadenza_garanzia. Only the duration item gets a unit added in code.
        MenuElementoOggettoHardwareSupportoDecorrenzaGaranzia.Text = My.Resources.Decorrenza_garanzia
        ' The unit is appended in parentheses and lowered, giving the warranty-duration word
        ' followed by the months word in lower case.
        MenuElementoOggettoHardwareSupportoDurataGaranziaMesi.Text = My.Resources.Durata_garanzia & " (" & My.Resources.Mesi.ToLower & ")"
        MenuElementoOggettoHardwareSupportoScadenzaGaranzia.Text = My.Resources.Scadenza_garanzia
        MenuElementoOggettoHardwareSupportoSerialNumber.Text = My.Resources.Serial_number
        ' Serial_number with the literal " (2)" gives the second serial number. This is the same
        ' pattern as IMEI2 under Fonia and the second phone numbers in the person blocks.
        MenuElementoOggettoHardwareSupportoSerialNumber2.Text = My.Resources.Serial_number & " (2)"
        ' The item named Matricola shows the Asset_tag text, not the Matricola_aziendale text that
        ' the person blocks use.
        MenuElementoOggettoHardwareSupportoMatricola.Text = My.Resources.Asset_tag
        MenuElementoOggettoHardwareSupportoUUID.Text = My.Resources.UUID
        ' Names such as MenuElementoOggettoHardwareContabilità contain an accented letter, which
        ' VB accepts in identifiers. Keep the source in an encoding that preserves it; otherwise
        ' the names change and these lines no longer compile as written.
        MenuElementoOggettoHardwareContabilità.Text = My.Resources.Contabilità
        MenuElementoOggettoHardwareContabilitàDataDocumento.Text = My.Resources.Data_documento
        MenuElementoOggettoHardwareContabilitàCodiceDocumento.Text = My.Resources.Codice_documento
        ' The purchase supplier has six children: Descrizione, Indirizzo, Telefono, eMail,
        ' Sito_web and Note. This is the same set and order as the external support supplier in
        ' the ticket menu. Its Telefono is a single item, not a Telefoni group.
        MenuElementoOggettoHardwareContabilitàFornitoreAcquisto.Text = My.Resources.Fornitore_acquisto
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione.Text = My.Resources.Descrizione
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo.Text = My.Resources.Indirizzo
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono.Text = My.Resources.Telefono
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoeMail.Text = My.Resources.eMail
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb.Text = My.Resources.Sito_web
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote.Text = My.Resources.Note
        MenuElementoOggettoHardwareCentriDiCosto.Text = My.Resources.Centri_di_costo
        MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto1.Text = My.Resources.Descrizione & " (" & My.Resources.Primo_livello & ")"
        MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto2.Text = My.Resources.Descrizione & " (" & My.Resources.Secondo_livello & ")"
        MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto3.Text = My.Resources.Descrizione & " (" & My.Resources.Terzo_livello & ")"
        MenuElementoOggettoHardwareModello.Text = My.Resources.Modello
        ' The model items are named after what they describe, DescrizioneTipoHardware and
        ' IconaTipoHardware, but they read the plain Tipo_hardware and Icona resources. The icon
        ' item therefore shows the same generic icon word as every other icon item.
        MenuElementoOggettoHardwareModelloDescrizioneTipoHardware.Text = My.Resources.Tipo_hardware
        MenuElementoOggettoHardwareModelloIconaTipoHardware.Text = My.Resources.Icona
        ' DescrizioneProduttore reads Produttore_hardware, while the detected items below read
        ' Produttore_rilevato and Modello_rilevato. As a result, the two manufacturer items have
        ' distinct captions, and so do ModelloRilevato and ModelloHardware.
        MenuElementoOggettoHardwareModelloDescrizioneProduttore.Text = My.Resources.Produttore_hardware
        MenuElementoOggettoHardwareModelloModelloHardware.Text = My.Resources.Modello_hardware
        ' This model-description child shows the same Modello_hardware text as its parent.
        MenuElementoOggettoHardwareModelloModelloHardwareDescrizioneModello.Text = My.Resources.Modello_hardware
        MenuElementoOggettoHardwareModelloModelloHardwarePartNumber.Text = My.Resources.Part_number
        MenuElementoOggettoHardwareModelloModelloHardwareNoteModello.Text = My.Resources.Note
        MenuElementoOggettoHardwareModelloProduttoreRilevato.Text = My.Resources.Produttore_rilevato
        MenuElementoOggettoHardwareModelloModelloRilevato.Text = My.Resources.Modello_rilevato
        MenuElementoOggettoHardwareRete.Text = My.Resources.Rete
        MenuElementoOggettoHardwareReteNomeDominio.Text = My.Resources.Nome_dominio
        MenuElementoOggettoHardwareReteNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        MenuElementoOggettoHardwareFonia.Text = My.Resources.Fonia
        ' IMEI, MSISDN, PIN and PUK each have their own resource. Only IMEI gets a second item,
        ' built with the literal " (2)".
        MenuElementoOggettoHardwareFoniaIMEI.Text = My.Resources.IMEI
        MenuElementoOggettoHardwareFoniaIMEI2.Text = My.Resources.IMEI & " (2)"
        MenuElementoOggettoHardwareFoniaMSISDN.Text = My.Resources.MSISDN
        MenuElementoOggettoHardwareFoniaPIN.Text = My.Resources.PIN
        MenuElementoOggettoHardwareFoniaPUK.Text = My.Resources.PUK
        MenuElementoOggettoHardwareSoftware.Text = My.Resources.Software
        MenuElementoOggettoHardwareSoftwareSistemaOperativo.Text = My.Resources.Sistema_operativo
        ' Versione, Service_pack and Lingua are generic words. Only their parent,
        ' Sistema_operativo, and the SistemaOperativo suffix in their item names tie them to the
        ' operating system.
        MenuElementoOggettoHardwareSoftwareVersioneSistemaOperativo.Text = My.Resources.Versione
        MenuElementoOggettoHardwareSoftwareServicePackSistemaOperativo.Text = My.Resources.Service_pack
        MenuElementoOggettoHardwareSoftwareLinguaSistemaOperativo.Text = My.Resources.Lingua
        MenuElementoOggettoHardwareHardware.Text = My.Resources.Hardware
        MenuElementoOggettoHardwareHardwareVersioneBIOS.Text = My.Resources.Versione_BIOS
        MenuElementoOggettoHardwareHardwareDataBIOS.Text = My.Resources.Data_BIOS
        ' The unit words here (Bytes, Mhz) are not lowered, unlike the months word above. They
        ' appear exactly as stored in the resources.
        MenuElementoOggettoHardwareHardwareMemoria.Text = My.Resources.RAM & " (" & My.Resources.Bytes & ")"
        ' Processore is a group whose five children each read a separate resource. Only the speed
        ' item adds a unit in parentheses.
        MenuElementoOggettoHardwareHardwareProcessore.Text = My.Resources.Processore
        MenuElementoOggettoHardwareHardwareProcessoreModelloCPU.Text = My.Resources.Modello_CPU
        MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU.Text = My.Resources.Numero_CPU
        MenuElementoOggettoHardwareHardwareProcessoreNumeroCore.Text = My.Resources.Numero_core
        MenuElementoOggettoHardwareHardwareProcessoreNumerovCPU.Text = My.Resources.Numero_VCPU
        MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU.Text = My.Resources.Velocità_CPU & " (" & My.Resources.Mhz & ")"
        MenuElementoOggettoHardwareFlag.Text = My.Resources.Flag
        MenuElementoOggettoHardwareFlagFlag1.Text = My.Resources.Flag1
        MenuElementoOggettoHardwareFlagFlag1Descrizione.Text = My.Resources.Descrizione
        MenuElementoOggettoHardwareFlagFlag1Note.Text = My.Resources.Note
        MenuElementoOggettoHardwareFlagFlag2.Text = My.Resources.Flag2
        MenuElementoOggettoHardwareFlagFlag2Descrizione.Text = My.Resources.Descrizione
        MenuElementoOggettoHardwareFlagFlag2Note.Text = My.Resources.Note
        MenuElementoOggettoHardwareFlagFlag3.Text = My.Resources.Flag3
        MenuElementoOggettoHardwareFlagFlag3Descrizione.Text = My.Resources.Descrizione
        MenuElementoOggettoHardwareFlagFlag3Note.Text = My.Resources.Note
        MenuElementoOggettoHardwareCreazione.Text = My.Resources.Creazione
        MenuElementoOggettoHardwareCreazioneData.Text = My.Resources.Data
        MenuElementoOggettoHardwareCreazioneOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoOggettoHardwareCreazioneOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoOggettoHardwareCreazioneOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        ' The hardware owner has no ImmagineUtente item and puts Flag before CentriDiCosto. This
        ' matches the workstation order rather than the service owner's.
        MenuElementoOggettoHardwareProprietario.Text = My.Resources.Proprietario
        MenuElementoOggettoHardwareProprietarioPrefisso.Text = My.Resources.Prefisso
        MenuElementoOggettoHardwareProprietarioIcona.Text = My.Resources.Icona
        MenuElementoOggettoHardwareProprietarioDescrizione.Text = My.Resources.Descrizione
        MenuElementoOggettoHardwareProprietarioRuolo.Text = My.Resources.Ruolo
        MenuElementoOggettoHardwareProprietarioTipo.Text = My.Resources.Tipo
        MenuElementoOggettoHardwareProprietarioUtenteAssociato.Text = My.Resources.Utente_associato
        MenuElementoOggettoHardwareProprietarioTelefoni.Text = My.Resources.Telefoni
        MenuElementoOggettoHardwareProprietarioTelefoniTelefono.Text = My.Resources.Telefono
        MenuElementoOggettoHardwareProprietarioTelefoniTelefono2.Text = My.Resources.Telefono & " (2)"
        MenuElementoOggettoHardwareProprietarioTelefoniTelefonoMobile.Text = My.Resources.Telefono_mobile
        MenuElementoOggettoHardwareProprietarioTelefoniTelefonoFax.Text = My.Resources.Fax
        MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
        MenuElementoOggettoHardwareProprietarioeMail.Text = My.Resources.eMail
        MenuElementoOggettoHardwareProprietarioDipartimento.Text = My.Resources.Dipartimento
        MenuElementoOggettoHardwareProprietarioMatricolaAziendale.Text = My.Resources.Matricola_aziendale
        MenuElementoOggettoHardwareProprietarioNote.Text = My.Resources.Note
        MenuElementoOggettoHardwareProprietarioFlag.Text = My.Resources.Flag
        MenuElementoOggettoHardwareProprietarioFlagFlag1.Text = My.Resources.Flag1
        MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione.Text = My.Resources.Descrizione
        MenuElementoOggettoHardwareProprietarioFlagFlag1Note.Text = My.Resources.Note
        MenuElementoOggettoHardwareProprietarioFlagFlag2.Text = My.Resources.Flag2
        MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione.Text = My.Resources.Descrizione
        MenuElementoOggettoHardwareProprietarioFlagFlag2Note.Text = My.Resources.Note
        MenuElementoOggettoHardwareProprietarioFlagFlag3.Text = My.Resources.Flag3
        MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione.Text = My.Resources.Descrizione
        MenuElementoOggettoHardwareProprietarioFlagFlag3Note.Text = My.Resources.Note
        MenuElementoOggettoHardwareProprietarioCentriDiCosto.Text = My.Resources.Centri_di_costo
        MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto1.Text = My.Resources.Descrizione & " (" & My.Resources.Primo_livello & ")"
        MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto2.Text = My.Resources.Descrizione & " (" & My.Resources.Secondo_livello & ")"
        MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto3.Text = My.Resources.Descrizione & " (" & My.Resources.Terzo_livello & ")"
        MenuElementoOggettoHardwareProprietarioPosizione.Text = My.Resources.Posizione
        MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneArea.Text = My.Resources.Descrizione_area
        MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneSito.Text = My.Resources.Descrizione_sito
        MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneBuilding.Text = My.Resources.Descrizione_building
        MenuElementoOggettoHardwareProprietarioPosizioneDescrizionePiano.Text = My.Resources.Descrizione_piano
        MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneRoom.Text = My.Resources.Descrizione_room

        ' Ticket block, the largest tree. It covers status, type, number, object, dates, contacts,
        ' problem type, internal and external support, rating, cancellation, flags, notes,
        ' documents, accessory services, shares and deletion.
        MenuElementoTicket.Text = My.Resources.Ticket_di_supporto
        ' The ticket status is a single item with no children here. The service is different: its
        ' Stato_del_servizio group holds Health, its threshold and a description.
        MenuElementoTicketStato.Text = My.Resources.Stato_del_ticket

        ' These items are named TipoChiamata, while the caption resource is Tipo_di_ticket. The
        ' two children read the generic Codice and Descrizione.
        MenuElementoTicketTipoChiamata.Text = My.Resources.Tipo_di_ticket
        MenuElementoTicketTipoChiamataCodice.Text = My.Resources.Codice
        MenuElementoTicketTipoChiamataDescrizione.Text = My.Resources.Descrizione

        MenuElementoTicketAnnoRiferimento.Text = My.Resources.Anno_di_riferimento
        MenuElementoTicketNumeroChiamata.Text = My.Resources.Numero_ticket

        MenuElementoTicketOggetto.Text = My.Resources.Oggetto
        MenuElementoTicketOggettoTipoOggetto.Text = My.Resources.Tipo_oggetto
        MenuElementoTicketOggettoDescrizioneOggetto.Text = My.Resources.Descrizione_oggetto
        ' The extended object description reuses Descrizione_oggetto with a lowered Estesa
        ' qualifier rather than a resource of its own.
        MenuElementoTicketOggettoDescrizioneEstesaOggetto.Text = My.Resources.Descrizione_oggetto & " (" & My.Resources.Estesa.ToLower & ")"
        ' The object icon reads Icona_oggetto, a resource of its own, rather than the generic
        ' Icona that every other icon item uses.
        MenuElementoTicketOggettoIconaOggetto.Text = My.Resources.Icona_oggetto

        ' Each ticket phase has a group caption followed by its date items. Where present, the
        ' limit date and the Stato_* item sit beside the actual date in the same group.
        MenuElementoTicketDate.Text = My.Resources.Date1
        MenuElementoTicketDateApertura.Text = My.Resources.Apertura
        MenuElementoTicketDateAperturaDataApertura.Text = My.Resources.Data_apertura
        MenuElementoTicketDateAssegnazione.Text = My.Resources.Assegnazione
        MenuElementoTicketDateAssegnazioneDataPrimaAssegnazione.Text = My.Resources.Data_prima_assegnazione
        MenuElementoTicketDateAssegnazioneDataAssegnazioneCorrente.Text = My.Resources.Data_assegnazione_corrente
        MenuElementoTicketDateAssegnazioneDataLimitePrimaAssegnazione.Text = My.Resources.Data_limite_per_la_prima_assegnazione
        MenuElementoTicketDateAssegnazioneStatoPrimaAssegnazione.Text = My.Resources.Stato_della_prima_assegnazione
        MenuElementoTicketDateApprovazione.Text = My.Resources.Approvazione
        MenuElementoTicketDateApprovazioneDataApprovazione.Text = My.Resources.Data_approvazione
        MenuElementoTicketDateLavorazione.Text = My.Resources.Lavorazione
        MenuElementoTicketDateLavorazioneDataPrimaLavorazione.Text = My.Resources.Data_prima_lavorazione
        MenuElementoTicketDateLavorazioneDataLavorazioneCorrente.Text = My.Resources.Data_lavorazione_corrente
        MenuElementoTicketDateLavorazioneDataLimitePrimaLavorazione.Text = My.Resources.Data_limite_per_la_prima_lavorazione
        MenuElementoTicketDateLavorazioneStatoPrimaLavorazione.Text = My.Resources.Stato_della_prima_lavorazione
        MenuElementoTicketDateSospensione.Text = My.Resources.Sospensione
        MenuElementoTicketDateSospensioneDataSospensione.Text = My.Resources.Data_sospensione
        MenuElementoTicketDateRiattivazione.Text = My.Resources.Riattivazione
        MenuElementoTicketDateRiattivazioneDataRiattivazione.Text = My.Resources.Data_riattivazione
        MenuElementoTicketDateChiusura.Text = My.Resources.Chiusura
        MenuElementoTicketDateChiusuraDataChiusura.Text = My.Resources.Data_chiusura
        ' Only first assignment, first processing and closure carry a limit date and a Stato_*
        ' item. Apertura, Approvazione, Sospensione, Riattivazione, Valutazione and Modifica each
        ' have a single date item.
        MenuElementoTicketDateChiusuraDataLimiteChiusura.Text = My.Resources.Data_limite_per_la_chiusura
        MenuElementoTicketDateChiusuraStatoChiusura.Text = My.Resources.Stato_della_chiusura
        MenuElementoTicketDateValutazione.Text = My.Resources.Valutazione
        MenuElementoTicketDateValutazioneDataValutazione.Text = My.Resources.Data_valutazione
        MenuElementoTicketDateModifica.Text = My.Resources.Modifica
        MenuElementoTicketDateModificaDataModifica.Text = My.Resources.Data_modifica

        MenuElementoTicketContatto.Text = My.Resources.Contatto

        ' The ticket contact follows the person layout without ImmagineUtente, with CentriDiCosto
        ' before Flag. This is the same order as the service owner.
        MenuElementoTicketContattoPrefisso.Text = My.Resources.Prefisso
        MenuElementoTicketContattoIcona.Text = My.Resources.Icona
        MenuElementoTicketContattoDescrizione.Text = My.Resources.Descrizione
        MenuElementoTicketContattoRuolo.Text = My.Resources.Ruolo
        MenuElementoTicketContattoTipo.Text = My.Resources.Tipo
        MenuElementoTicketContattoUtenteAssociato.Text = My.Resources.Utente_associato
        MenuElementoTicketContattoTelefoni.Text = My.Resources.Telefoni
        MenuElementoTicketContattoTelefoniTelefono.Text = My.Resources.Telefono
        MenuElementoTicketContattoTelefoniTelefono2.Text = My.Resources.Telefono & " (2)"
        MenuElementoTicketContattoTelefoniTelefonoMobile.Text = My.Resources.Telefono_mobile
        MenuElementoTicketContattoTelefoniTelefonoFax.Text = My.Resources.Fax
        MenuElementoTicketContattoTelefoniTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        MenuElementoTicketContattoTelefoniTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
        MenuElementoTicketContattoeMail.Text = My.Resources.eMail
        MenuElementoTicketContattoDipartimento.Text = My.Resources.Dipartimento
        MenuElementoTicketContattoMatricolaAziendale.Text = My.Resources.Matricola_aziendale
        MenuElementoTicketContattoNote.Text = My.Resources.Note
        MenuElementoTicketContattoCentriDiCosto.Text = My.Resources.Centri_di_costo
        ' Under the ticket menu, the level word goes through ToLower, so the same resource can
        ' appear capitalised in the menus above and in lower case here. Follow the form of the
        ' block being edited so that sibling items match.
        MenuElementoTicketContattoCentriDiCostoCentroDiCosto1.Text = My.Resources.Descrizione & " (" & My.Resources.Primo_livello.ToLower & ")"
        MenuElementoTicketContattoCentriDiCostoCentroDiCosto2.Text = My.Resources.Descrizione & " (" & My.Resources.Secondo_livello.ToLower & ")"
        MenuElementoTicketContattoCentriDiCostoCentroDiCosto3.Text = My.Resources.Descrizione & " (" & My.Resources.Terzo_livello.ToLower & ")"
        MenuElementoTicketContattoFlag.Text = My.Resources.Flag
        MenuElementoTicketContattoFlagFlag1.Text = My.Resources.Flag1
        MenuElementoTicketContattoFlagFlag1Descrizione.Text = My.Resources.Descrizione
        MenuElementoTicketContattoFlagFlag1Note.Text = My.Resources.Note
        MenuElementoTicketContattoFlagFlag2.Text = My.Resources.Flag2
        MenuElementoTicketContattoFlagFlag2Descrizione.Text = My.Resources.Descrizione
        MenuElementoTicketContattoFlagFlag2Note.Text = My.Resources.Note
        MenuElementoTicketContattoFlagFlag3.Text = My.Resources.Flag3
        MenuElementoTicketContattoFlagFlag3Descrizione.Text = My.Resources.Descrizione
        MenuElementoTicketContattoFlagFlag3Note.Text = My.Resources.Note
        MenuElementoTicketContattoPosizione.Text = My.Resources.Posizione
        MenuElementoTicketContattoPosizioneDescrizioneArea.Text = My.Resources.Descrizione_area
        MenuElementoTicketContattoPosizioneDescrizioneSito.Text = My.Resources.Descrizione_sito
        MenuElementoTicketContattoPosizioneDescrizioneBuilding.Text = My.Resources.Descrizione_building
        MenuElementoTicketContattoPosizioneDescrizionePiano.Text = My.Resources.Descrizione_piano
        MenuElementoTicketContattoPosizioneDescrizioneRoom.Text = My.Resources.Descrizione_room

        ' The alternative contact has only a flat set of fields, with no person sub-tree.
        MenuElementoTicketContattoAlternativo.Text = My.Resources.Contatto_alternativo
        MenuElementoTicketContattoAlternativoDescrizione.Text = My.Resources.Descrizione
        ' The alternative contact has a single Telefono item rather than a Telefoni group. It also
        ' has an Indirizzo item, which none of the person blocks have.
        MenuElementoTicketContattoAlternativoTelefono.Text = My.Resources.Telefono
        MenuElementoTicketContattoAlternativoeMail.Text = My.Resources.eMail
        MenuElementoTicketContattoAlternativoIndirizzo.Text = My.Resources.Indirizzo
        MenuElementoTicketContattoAlternativoNote.Text = My.Resources.Note

        MenuElementoTicketTipoProblema.Text = My.Resources.Tipo_problema
        ' Problem-type levels use the same lowered-level pattern as the ticket cost centres. The
        ' closure solution levels reuse it too, so only the parent menu separates those items.
        MenuElementoTicketTipoProblemaDescrizione1.Text = My.Resources.Descrizione & " (" & My.Resources.Primo_livello.ToLower & ")"
        MenuElementoTicketTipoProblemaDescrizione2.Text = My.Resources.Descrizione & " (" & My.Resources.Secondo_livello.ToLower & ")"
        MenuElementoTicketTipoProblemaDescrizione3.Text = My.Resources.Descrizione & " (" & My.Resources.Terzo_livello.ToLower & ")"
        ' No other item in the method reads Titolo. Note is the generic word used across all
        ' blocks.
        MenuElementoTicketTipoProblemaTitolo.Text = My.Resources.Titolo
        MenuElementoTicketTipoProblemaNote.Text = My.Resources.Note

        MenuElementoTicketSupportoInterno.Text = My.Resources.Supporto_interno
        ' Support-group type levels use Tipo_di_gruppo_di_supporto as the base word in place of
        ' Descrizione.
        MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto1.Text = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Primo_livello.ToLower & ")"
        MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto2.Text = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Secondo_livello.ToLower & ")"
        ' Only two support-group type levels exist, Primo_livello and Secondo_livello. The support
        ' group itself reads Gruppo_di_supporto with no level.
        MenuElementoTicketSupportoInternoDescrizioneGruppoSupporto.Text = My.Resources.Gruppo_di_supporto
        ' The phase words Apertura, Assegnazione, Approvazione, Lavorazione, Sospensione,
        ' Riattivazione, Chiusura and Modifica each caption a group here and a group in the ticket
        ' date tree, so one resource renames both. Riapertura appears only in this support group.
        MenuElementoTicketSupportoInternoApertura.Text = My.Resources.Apertura

        MenuElementoTicketSupportoInternoAperturaOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        ' This trio sets Descrizione before Immagine, the reverse of most trios. The order of
        ' these lines has no effect on screen, because each assignment only writes one item's
        ' caption.
        MenuElementoTicketSupportoInternoAperturaOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        MenuElementoTicketSupportoInternoAperturaOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"

        MenuElementoTicketSupportoInternoAssegnazione.Text = My.Resources.Assegnazione
        ' First assignment and current assignment each get their own operator trio. A third trio
        ' uses Operatore_assegnato as its base word, so these nine items read alike apart from the
        ' base word and their parent.
        MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazione.Text = My.Resources.Prima_assegnazione
        MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrente.Text = My.Resources.Assegnazione_corrente
        MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoLogin.Text = My.Resources.Operatore_assegnato & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine.Text = My.Resources.Operatore_assegnato & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoDescrizione.Text = My.Resources.Operatore_assegnato & " (" & My.Resources.Descrizione.ToLower & ")"
        MenuElementoTicketSupportoInternoApprovazione.Text = My.Resources.Approvazione

        MenuElementoTicketSupportoInternoApprovazioneOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketSupportoInternoApprovazioneOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"

        ' Lavorazione holds only the Durata group here. It has no operator trio, unlike the other
        ' phases in this support group.
        MenuElementoTicketSupportoInternoLavorazione.Text = My.Resources.Lavorazione

        ' Each duration unit appears twice: once plain and once with the lowered Totali qualifier.
        ' If the resources hold "Minuti" and "Totali", the second item would read "Minuti
        ' (totali)".
        MenuElementoTicketSupportoInternoLavorazioneDurata.Text = My.Resources.Durata_lavorazione
        MenuElementoTicketSupportoInternoLavorazioneDurataSecondi.Text = My.Resources.Secondi
        MenuElementoTicketSupportoInternoLavorazioneDurataSecondiTotali.Text = My.Resources.Secondi & " (" & My.Resources.Totali.ToLower & ")"
        MenuElementoTicketSupportoInternoLavorazioneDurataMinuti.Text = My.Resources.Minuti
        MenuElementoTicketSupportoInternoLavorazioneDurataMinutiTotali.Text = My.Resources.Minuti & " (" & My.Resources.Totali.ToLower & ")"
        MenuElementoTicketSupportoInternoLavorazioneDurataOre.Text = My.Resources.Ore
        MenuElementoTicketSupportoInternoLavorazioneDurataOreTotali.Text = My.Resources.Ore & " (" & My.Resources.Totali.ToLower & ")"
        MenuElementoTicketSupportoInternoLavorazioneDurataGiorni.Text = My.Resources.Giorni
        MenuElementoTicketSupportoInternoLavorazioneDurataGiorniTotali.Text = My.Resources.Giorni & " (" & My.Resources.Totali.ToLower & ")"

        MenuElementoTicketSupportoInternoSospensione.Text = My.Resources.Sospensione
        ' Sospensione is the only phase in this support group with a plain Descrizione item beside
        ' its operator trio.
        MenuElementoTicketSupportoInternoSospensioneDescrizione.Text = My.Resources.Descrizione
        MenuElementoTicketSupportoInternoSospensioneOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketSupportoInternoSospensioneOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"

        MenuElementoTicketSupportoInternoRiattivazione.Text = My.Resources.Riattivazione
        MenuElementoTicketSupportoInternoRiattivazioneOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketSupportoInternoRiattivazioneOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"

        MenuElementoTicketSupportoInternoChiusura.Text = My.Resources.Chiusura
        ' The three solution levels read exactly like the problem-type levels. With Descrizione as
        ' "Description" and Primo_livello as "First level", in a culture whose casing rules lower
        ' it to "first level", the first item reads "Description (first level)". Note_di_chiusura
        ' below is a resource of its own, not Note.
        MenuElementoTicketSupportoInternoChiusuraTipoSoluzione1Descrizione.Text = My.Resources.Descrizione & " (" & My.Resources.Primo_livello.ToLower & ")"
        MenuElementoTicketSupportoInternoChiusuraTipoSoluzione2Descrizione.Text = My.Resources.Descrizione & " (" & My.Resources.Secondo_livello.ToLower & ")"
        MenuElementoTicketSupportoInternoChiusuraTipoSoluzione3Descrizione.Text = My.Resources.Descrizione & " (" & My.Resources.Terzo_livello.ToLower & ")"
        MenuElementoTicketSupportoInternoChiusuraNoteSoluzione.Text = My.Resources.Note_di_chiusura
        MenuElementoTicketSupportoInternoChiusuraOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketSupportoInternoChiusuraOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"

        MenuElementoTicketSupportoInternoRiapertura.Text = My.Resources.Riapertura
        MenuElementoTicketSupportoInternoRiaperturaOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketSupportoInternoRiaperturaOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketSupportoInternoRiaperturaOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"

        MenuElementoTicketSupportoInternoModifica.Text = My.Resources.Modifica
        MenuElementoTicketSupportoInternoModificaOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketSupportoInternoModificaOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketSupportoInternoModificaOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"

        MenuElementoTicketSupportoEsterno.Text = My.Resources.Supporto_esterno
        ' The support supplier's children mirror the hardware purchase supplier's: Descrizione,
        ' Indirizzo, Telefono, eMail, Sito_web and Note, in that order.
        MenuElementoTicketSupportoEsternoFornitore.Text = My.Resources.Fornitore_del_supporto
        MenuElementoTicketSupportoEsternoFornitoreDescrizione.Text = My.Resources.Descrizione
        MenuElementoTicketSupportoEsternoFornitoreIndirizzo.Text = My.Resources.Indirizzo
        MenuElementoTicketSupportoEsternoFornitoreTelefono.Text = My.Resources.Telefono
        MenuElementoTicketSupportoEsternoFornitoreeMail.Text = My.Resources.eMail
        MenuElementoTicketSupportoEsternoFornitoreSitoWeb.Text = My.Resources.Sito_web
        MenuElementoTicketSupportoEsternoFornitoreNote.Text = My.Resources.Note
        MenuElementoTicketSupportoEsternoContratto.Text = My.Resources.Contratto
        MenuElementoTicketSupportoEsternoContrattoDescrizione.Text = My.Resources.Descrizione
        ' The contract's children are Descrizione, Data_scadenza, Ticket_rimanenti and Note.
        ' Data_scadenza is a whole-phrase date resource, not Data plus a qualifier.
        MenuElementoTicketSupportoEsternoContrattoDataScadenza.Text = My.Resources.Data_scadenza
        MenuElementoTicketSupportoEsternoContrattoTicketRimanenti.Text = My.Resources.Ticket_rimanenti
        MenuElementoTicketSupportoEsternoContrattoNote.Text = My.Resources.Note
        MenuElementoTicketSupportoEsternoPriorità.Text = My.Resources.Priorità
        MenuElementoTicketSupportoEsternoPrioritàDescrizione.Text = My.Resources.Descrizione
        ' The three priority items read whole-phrase resources: Minuti_per_la_prima_assegnazione,
        ' Minuti_per_l_inizio_della_lavorazione and Minuti_per_la_chiusura. They do not use Minuti
        ' with a qualifier. Their names match the three phases that carry limit dates in the date
        ' tree.
        MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaAssegnazione.Text = My.Resources.Minuti_per_la_prima_assegnazione
        MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaLavorazione.Text = My.Resources.Minuti_per_l_inizio_della_lavorazione
        MenuElementoTicketSupportoEsternoPrioritàMinutiChiusura.Text = My.Resources.Minuti_per_la_chiusura
        ' Copertura has a single Descrizione child here.
        MenuElementoTicketSupportoEsternoCopertura.Text = My.Resources.Copertura
        MenuElementoTicketSupportoEsternoCoperturaDescrizione.Text = My.Resources.Descrizione

        MenuElementoTicketValutazione.Text = My.Resources.Valutazione
        ' The vote item reuses the Valutazione text of its parent.
        MenuElementoTicketValutazioneVoto.Text = My.Resources.Valutazione
        ' The evaluating operator is a group read from Operatore_valutazione, but its trio still
        ' uses the generic Operatore base word. Only the parent therefore tells these three items
        ' apart from the other trios.
        MenuElementoTicketValutazioneOperatore.Text = My.Resources.Operatore_valutazione
        MenuElementoTicketValutazioneOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketValutazioneOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketValutazioneOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        MenuElementoTicketValutazioneNote.Text = My.Resources.Note

        ' The combined group reads one resource, Annullamento_Ripristino. Its two children,
        ' Annullamento and Ripristino, each carry a full operator trio.
        MenuElementoTicketAnnullamentoRipristino.Text = My.Resources.Annullamento_Ripristino
        MenuElementoTicketAnnullamentoRipristinoAnnullamento.Text = My.Resources.Annullamento

        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        MenuElementoTicketAnnullamentoRipristinoRipristino.Text = My.Resources.Ripristino

        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"

        ' This is the eighth of nine Flag groups set in this method. Each has Flag1 to Flag3, with
        ' a Descrizione and a Note under each, so a change to the flag layout has to be repeated
        ' in all nine.
        MenuElementoTicketFlag.Text = My.Resources.Flag
        MenuElementoTicketFlagFlag1.Text = My.Resources.Flag1
        MenuElementoTicketFlagFlag1Descrizione.Text = My.Resources.Descrizione
        MenuElementoTicketFlagFlag1Note.Text = My.Resources.Note
        MenuElementoTicketFlagFlag2.Text = My.Resources.Flag2
        MenuElementoTicketFlagFlag2Descrizione.Text = My.Resources.Descrizione
        MenuElementoTicketFlagFlag2Note.Text = My.Resources.Note
        MenuElementoTicketFlagFlag3.Text = My.Resources.Flag3
        MenuElementoTicketFlagFlag3Descrizione.Text = My.Resources.Descrizione
        MenuElementoTicketFlagFlag3Note.Text = My.Resources.Note

        ' The last-note item reads Ultima_nota_inserita and has only an operator trio below it,
        ' with Descrizione before Immagine.
        MenuElementoTicketNoteUltimaNotaInserita.Text = My.Resources.Ultima_nota_inserita
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"

        ' The item named for the last document inserted or removed shows the plural Documenti
        ' text.
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimosso.Text = My.Resources.Documenti
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoNomeFile.Text = My.Resources.Nome_file
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFile.Text = My.Resources.Estensione_file
        ' The icon item for the file extension joins Estensione_file with a lowered Icona. If
        ' those held "File extension" and "Icon", it would read "File extension (icon)".
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFileIcona.Text = My.Resources.Estensione_file & " (" & My.Resources.Icona.ToLower & ")"
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"

        MenuElementoTicketServiziAccessori.Text = My.Resources.Servizi_accessori
        ' Only the last accessory service's description and operator trio are captioned.
        ' Descrizione_servizio is the same resource as the service block's DescrizioneServizio
        ' item, so both show the same words.
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoDescrizioneServizio.Text = My.Resources.Descrizione_servizio
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"

        ' The item named for the last share shows the plural Condivisioni text.
        MenuElementoTicketUltimaCondivisione.Text = My.Resources.Condivisioni
        ' The share's creation items are named Login, Immagine and Descrizione, without Operatore
        ' in their names. They still read the same Operatore captions as every other trio.
        MenuElementoTicketUltimaCondivisioneCreazione.Text = My.Resources.Creazione_condivisione
        MenuElementoTicketUltimaCondivisioneCreazioneLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketUltimaCondivisioneCreazioneImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"
        MenuElementoTicketUltimaCondivisioneCreazioneDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        ' The shared-with person fields follow the person layout, including ImmagineUtente but
        ' with no Ruolo item.
        MenuElementoTicketUltimaCondivisionePrefisso.Text = My.Resources.Prefisso
        MenuElementoTicketUltimaCondivisioneIcona.Text = My.Resources.Icona
        MenuElementoTicketUltimaCondivisioneDescrizione.Text = My.Resources.Descrizione
        MenuElementoTicketUltimaCondivisioneImmagineUtente.Text = My.Resources.Immagine_utente
        MenuElementoTicketUltimaCondivisioneTipo.Text = My.Resources.Tipo
        MenuElementoTicketUltimaCondivisioneUtenteAssociato.Text = My.Resources.Utente_associato
        MenuElementoTicketUltimaCondivisioneTelefoni.Text = My.Resources.Telefoni
        MenuElementoTicketUltimaCondivisioneTelefoniTelefono.Text = My.Resources.Telefono
        MenuElementoTicketUltimaCondivisioneTelefoniTelefono2.Text = My.Resources.Telefono & " (2)"
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoMobile.Text = My.Resources.Telefono_mobile
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoFax.Text = My.Resources.Fax
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
        ' VB identifiers are not case-sensitive, so the EMail spelling here is only how this
        ' member is written. It reads the same eMail resource as the other blocks.
        MenuElementoTicketUltimaCondivisioneEMail.Text = My.Resources.eMail
        MenuElementoTicketUltimaCondivisioneDipartimento.Text = My.Resources.Dipartimento
        MenuElementoTicketUltimaCondivisioneMatricolaAziendale.Text = My.Resources.Matricola_aziendale
        MenuElementoTicketUltimaCondivisioneNote.Text = My.Resources.Note
        MenuElementoTicketUltimaCondivisioneCentriDiCosto.Text = My.Resources.Centri_di_costo
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto1.Text = My.Resources.Descrizione & " (" & My.Resources.Primo_livello.ToLower & ")"
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto2.Text = My.Resources.Descrizione & " (" & My.Resources.Secondo_livello.ToLower & ")"
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto3.Text = My.Resources.Descrizione & " (" & My.Resources.Terzo_livello.ToLower & ")"
        MenuElementoTicketUltimaCondivisioneFlag.Text = My.Resources.Flag
        MenuElementoTicketUltimaCondivisioneFlagFlag1.Text = My.Resources.Flag1
        MenuElementoTicketUltimaCondivisioneFlagFlag1Descrizione.Text = My.Resources.Descrizione
        MenuElementoTicketUltimaCondivisioneFlagFlag1Note.Text = My.Resources.Note
        MenuElementoTicketUltimaCondivisioneFlagFlag2.Text = My.Resources.Flag2
        MenuElementoTicketUltimaCondivisioneFlagFlag2Descrizione.Text = My.Resources.Descrizione
        MenuElementoTicketUltimaCondivisioneFlagFlag2Note.Text = My.Resources.Note
        MenuElementoTicketUltimaCondivisioneFlagFlag3.Text = My.Resources.Flag3
        MenuElementoTicketUltimaCondivisioneFlagFlag3Descrizione.Text = My.Resources.Descrizione
        MenuElementoTicketUltimaCondivisioneFlagFlag3Note.Text = My.Resources.Note
        MenuElementoTicketUltimaCondivisionePosizione.Text = My.Resources.Posizione
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneArea.Text = My.Resources.Descrizione_area
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneSito.Text = My.Resources.Descrizione_sito
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneBuilding.Text = My.Resources.Descrizione_building
        MenuElementoTicketUltimaCondivisionePosizioneDescrizionePiano.Text = My.Resources.Descrizione_piano
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneRoom.Text = My.Resources.Descrizione_room

        MenuElementoTicketEliminazione.Text = My.Resources.Eliminazione
        ' The deletion trio, like several others in the ticket menu, sets Descrizione before
        ' Immagine. As in every trio, the base word is Operatore, and only the parent group
        ' separates it from the others.
        MenuElementoTicketEliminazioneOperatoreLogin.Text = My.Resources.Operatore & " (" & My.Resources.Login.ToLower & ")"
        MenuElementoTicketEliminazioneOperatoreDescrizione.Text = My.Resources.Operatore & " (" & My.Resources.Descrizione.ToLower & ")"
        MenuElementoTicketEliminazioneOperatoreImmagine.Text = My.Resources.Operatore & " (" & My.Resources.Immagine.ToLower & ")"

        ' Edit menu. Only captions are set here, not shortcut keys or enabled state.
        MenuTaglia.Text = My.Resources.Taglia
        MenuCopia.Text = My.Resources.Copia
        MenuIncolla.Text = My.Resources.Incolla
        MenuElimina.Text = My.Resources.Elimina
        ' Only the caption changes. The word-wrap setting itself is not changed here.
        MenuWordWrap.Text = My.Resources.A_capo_automatico
    End Sub

#End Region

End Class

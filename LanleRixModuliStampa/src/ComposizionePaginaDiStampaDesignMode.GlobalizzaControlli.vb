' Fills in the captions of the designer's menus by reading one resource string per item and
' assigning it to that item's Text. It walks the menus in a fixed order: standard element, service
' element, workstation, hardware object, ticket, and then the four commands at the end. A few
' captions are built by joining strings, and four ticket captions are picked by comparing
' VersioneDataBase_internal with version 3.5.0. The method keeps no state of its own. It reads
' that version field and the menu item fields of the class, and it returns nothing. Every menu
' item field it touches must already hold an item, because reading Text on a Nothing field raises
' NullReferenceException at that line.
#Region "Option"
Option Explicit On
Option Strict On
Imports System.Windows.Forms
#End Region

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

#Region "Procedure/Routine/Funzioni"

    ''' <summary>
    ''' Sets the Text of every context-menu item of the designer from My.Resources.Resources, so the
    ''' captions follow the UI culture in effect when this runs. Calling it again after a culture
    ''' change refreshes them. It only writes captions and never adds, removes or hides an item.
    ''' Many items share one resource key, such as Descrizione, Note or Flag1, so changing that one
    ''' string changes the caption in every submenu that uses it. Captions built with &amp; treat a
    ''' Nothing resource as an empty string, but the ones that call ToLower on a resource do not.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ' Elemento_standard is read by no other item. Immagine on the next line is different: it
        ' also captions the image field of every person submenu (service owner, workstation,
        ' manager, hardware owner and ticket contact), so a change to that one string renames all
        ' six items together.
        MenuElementoGlobale.Text = My.Resources.Resources.Elemento_standard
        MenuElementoGlobaleImmagine.Text = My.Resources.Resources.Immagine
        ' Casella_di_testo feeds this caption and the RTF one that follows. A new translation of
        ' that key therefore renames both items at once, and the two still differ only by the
        ' appended suffix.
        MenuElementoGlobaleCasellaDiTesto.Text = My.Resources.Resources.Casella_di_testo
        ' The " (RTF)" suffix is fixed text, not a resource, so it is the same in every language.
        ' With Casella_di_testo as "Text box" the caption is "Text box (RTF)". If that resource is
        ' Nothing, the caption is just " (RTF)".
        MenuElementoGlobaleCasellaDiTestoRTF.Text = My.Resources.Resources.Casella_di_testo & " (RTF)"
        ' Organizzazione, Campi_speciali, Numero_pagina and Data_corrente are each read once in
        ' this method. Translating any of them touches only the one item it captions, unlike the
        ' shared keys used by the element menus below.
        MenuElementoGlobaleDescrizioneOrganizzazione.Text = My.Resources.Resources.Organizzazione
        MenuElementoGlobaleCampiSpeciali.Text = My.Resources.Resources.Campi_speciali
        MenuElementoGlobaleCampiSpecialiNumeroPagina.Text = My.Resources.Resources.Numero_pagina
        MenuElementoGlobaleCampiSpecialiDataCorrente.Text = My.Resources.Resources.Data_corrente

        ' Service element menu. Its owner submenu below repeats the workstation field set with the
        ' same resource keys. Each copy sets its own captions, so a field added to one copy needs
        ' its own line in each of the others.
        MenuElementoServizioEnterprise.Text = My.Resources.Resources.Elemento_di_tipo_servizio_enterprise
        ' Gruppo_di_servizi and Icona_servizio are read only for the service element. Descrizione
        ' and Note on the neighbouring lines are the shared keys that caption many other items in
        ' this method.
        MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi.Text = My.Resources.Resources.Gruppo_di_servizi
        MenuElementoServizioEnterpriseDescrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoServizioEnterpriseIconaServizioEnterprise.Text = My.Resources.Resources.Icona_servizio
        MenuElementoServizioEnterpriseNote.Text = My.Resources.Resources.Note

        ' The Centri_di_costo header and the three keys Centro_di_costo_1_livello to
        ' Centro_di_costo_3_livello always come as a set of four, in this order. The same four
        ' keys caption the cost-centre group of the hardware object and of every person submenu,
        ' so level 2 reads the same everywhere.
        MenuElementoServizioEnterpriseCentriDiCosto.Text = My.Resources.Resources.Centri_di_costo
        MenuElementoServizioEnterpriseCentriDiCostoPrimoLivello.Text = My.Resources.Resources.Centro_di_costo_1_livello
        MenuElementoServizioEnterpriseCentriDiCostoSecondoLivello.Text = My.Resources.Resources.Centro_di_costo_2_livello
        MenuElementoServizioEnterpriseCentriDiCostoTerzoLivello.Text = My.Resources.Resources.Centro_di_costo_3_livello

        ' Flag1, Flag2 and Flag3 each carry a Descrizione child and a Note child, so a complete
        ' flag group takes ten captions: the Flag header, three flag headers and six children.
        ' With Descrizione as "Description", all three Descrizione children read "Description" and
        ' are told apart only by the flag they sit under.
        MenuElementoServizioEnterpriseFlag.Text = My.Resources.Resources.Flag
        MenuElementoServizioEnterpriseFlagFlag1.Text = My.Resources.Resources.Flag1
        MenuElementoServizioEnterpriseFlagFlag1Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoServizioEnterpriseFlagFlag1Note.Text = My.Resources.Resources.Note
        MenuElementoServizioEnterpriseFlagFlag2.Text = My.Resources.Resources.Flag2
        MenuElementoServizioEnterpriseFlagFlag2Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoServizioEnterpriseFlagFlag2Note.Text = My.Resources.Resources.Note
        MenuElementoServizioEnterpriseFlagFlag3.Text = My.Resources.Resources.Flag3
        MenuElementoServizioEnterpriseFlagFlag3Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoServizioEnterpriseFlagFlag3Note.Text = My.Resources.Resources.Note

        ' The owner fields use the workstation captions, including Icona_postazione for the icon.
        ' The only caption that sets this submenu apart from the workstation one is the position
        ' header further down.
        MenuElementoServizioEnterpriseProprietario.Text = My.Resources.Resources.Proprietario
        ' Prefisso through eMail is a run of fourteen keys, six of them for phone items (Telefono,
        ' Telefono_2, Mobile, Fax, Telefono_abitazione and Telefono_abitazione_2). The
        ' workstation, the manager, the hardware owner and the ticket contact repeat the same run
        ' in the same order.
        MenuElementoServizioEnterpriseProprietarioPrefisso.Text = My.Resources.Resources.Prefisso
        MenuElementoServizioEnterpriseProprietarioDescrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoServizioEnterpriseProprietarioRuolo.Text = My.Resources.Resources.Ruolo
        MenuElementoServizioEnterpriseProprietarioImmagine.Text = My.Resources.Resources.Immagine
        MenuElementoServizioEnterpriseProprietarioTipo.Text = My.Resources.Resources.Tipo
        MenuElementoServizioEnterpriseProprietarioIcona.Text = My.Resources.Resources.Icona_postazione
        MenuElementoServizioEnterpriseProprietarioUtenteAssociato.Text = My.Resources.Resources.Utente_associato
        MenuElementoServizioEnterpriseProprietarioTelefono.Text = My.Resources.Resources.Telefono
        MenuElementoServizioEnterpriseProprietarioTelefono2.Text = My.Resources.Resources.Telefono_2
        MenuElementoServizioEnterpriseProprietarioTelefonoMobile.Text = My.Resources.Resources.Mobile
        MenuElementoServizioEnterpriseProprietarioTelefonoFax.Text = My.Resources.Resources.Fax
        MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione.Text = My.Resources.Resources.Telefono_abitazione
        MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2.Text = My.Resources.Resources.Telefono_abitazione_2
        MenuElementoServizioEnterpriseProprietarioeMail.Text = My.Resources.Resources.eMail
        ' The person field list goes on with Dipartimento, Matricola_aziendale, Note and
        ' Lista_oggetti before the flags. This run of four, in this order, recurs in every person
        ' submenu.
        MenuElementoServizioEnterpriseProprietarioDipartimento.Text = My.Resources.Resources.Dipartimento
        MenuElementoServizioEnterpriseProprietarioMatricolaAziendale.Text = My.Resources.Resources.Matricola_aziendale
        MenuElementoServizioEnterpriseProprietarioNote.Text = My.Resources.Resources.Note
        MenuElementoServizioEnterpriseProprietarioListaOggetti.Text = My.Resources.Resources.Lista_oggetti
        MenuElementoServizioEnterpriseProprietarioFlag.Text = My.Resources.Resources.Flag
        MenuElementoServizioEnterpriseProprietarioFlagFlag1.Text = My.Resources.Resources.Flag1
        MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoServizioEnterpriseProprietarioFlagFlag1Note.Text = My.Resources.Resources.Note
        MenuElementoServizioEnterpriseProprietarioFlagFlag2.Text = My.Resources.Resources.Flag2
        MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoServizioEnterpriseProprietarioFlagFlag2Note.Text = My.Resources.Resources.Note
        MenuElementoServizioEnterpriseProprietarioFlagFlag3.Text = My.Resources.Resources.Flag3
        MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoServizioEnterpriseProprietarioFlagFlag3Note.Text = My.Resources.Resources.Note

        MenuElementoServizioEnterpriseProprietarioCentriDiCosto.Text = My.Resources.Resources.Centri_di_costo
        MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello.Text = My.Resources.Resources.Centro_di_costo_1_livello
        MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello.Text = My.Resources.Resources.Centro_di_costo_2_livello
        MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello.Text = My.Resources.Resources.Centro_di_costo_3_livello

        ' The position header is the caption that differs between the parallel person submenus:
        ' Posizione_proprietario here and for the hardware owner, Posizione_postazione,
        ' Posizione_manager and Posizione_contatto elsewhere. The Area to Room items under each
        ' header share the same keys.
        MenuElementoServizioEnterpriseProprietarioPosizione.Text = My.Resources.Resources.Posizione_proprietario
        MenuElementoServizioEnterpriseProprietarioPosizioneArea.Text = My.Resources.Resources.Area
        MenuElementoServizioEnterpriseProprietarioPosizioneSito.Text = My.Resources.Resources.Sito
        MenuElementoServizioEnterpriseProprietarioPosizioneBuilding.Text = My.Resources.Resources.Building
        MenuElementoServizioEnterpriseProprietarioPosizionePiano.Text = My.Resources.Resources.Piano
        MenuElementoServizioEnterpriseProprietarioPosizioneRoom.Text = My.Resources.Resources.Room

        ' Workstation element menu. The service owner, hardware owner and ticket contact submenus
        ' carry the same field set and are captioned separately.
        MenuElementoPostazione.Text = My.Resources.Resources.Elemento_di_tipo_postazione
        ' Each workstation caption reads the same key as the matching service-owner caption. The
        ' workstation item and the owner item for one field therefore show the same text in
        ' whatever culture is in effect.
        MenuElementoPostazionePrefisso.Text = My.Resources.Resources.Prefisso
        MenuElementoPostazioneDescrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneRuolo.Text = My.Resources.Resources.Ruolo
        MenuElementoPostazioneImmagine.Text = My.Resources.Resources.Immagine
        MenuElementoPostazioneTipo.Text = My.Resources.Resources.Tipo
        MenuElementoPostazioneIcona.Text = My.Resources.Resources.Icona_postazione
        MenuElementoPostazioneUtenteAssociato.Text = My.Resources.Resources.Utente_associato
        MenuElementoPostazioneTelefono.Text = My.Resources.Resources.Telefono
        MenuElementoPostazioneTelefono2.Text = My.Resources.Resources.Telefono_2
        MenuElementoPostazioneTelefonoMobile.Text = My.Resources.Resources.Mobile
        MenuElementoPostazioneTelefonoFax.Text = My.Resources.Resources.Fax
        MenuElementoPostazioneTelefonoAbitazione.Text = My.Resources.Resources.Telefono_abitazione
        MenuElementoPostazioneTelefonoAbitazione2.Text = My.Resources.Resources.Telefono_abitazione_2
        ' The field name here is spelled EMail, while the service-owner and contact items use
        ' eMail. Visual Basic names ignore case, so the spelling has no effect. Every one of these
        ' items reads the eMail resource.
        MenuElementoPostazioneEMail.Text = My.Resources.Resources.eMail

        ' The manager submenu, nested in the workstation menu, repeats the workstation fields. The
        ' workstation's own Dipartimento to Lista_oggetti items are set after this block, so both
        ' parts of the workstation field list need the same change when a field is added.
        MenuElementoPostazioneManager.Text = My.Resources.Resources.Manager
        ' Of the person submenus, the manager is the only one nested inside another person menu.
        ' Its captions come from exactly the same keys as its parent's, so manager fields and
        ' workstation fields read identically and differ only by their place in the menu.
        MenuElementoPostazioneManagerPrefisso.Text = My.Resources.Resources.Prefisso
        MenuElementoPostazioneManagerDescrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneManagerRuolo.Text = My.Resources.Resources.Ruolo
        MenuElementoPostazioneManagerImmagine.Text = My.Resources.Resources.Immagine
        MenuElementoPostazioneManagerTipo.Text = My.Resources.Resources.Tipo
        MenuElementoPostazioneManagerIcona.Text = My.Resources.Resources.Icona_postazione
        MenuElementoPostazioneManagerUtenteAssociato.Text = My.Resources.Resources.Utente_associato
        MenuElementoPostazioneManagerTelefono.Text = My.Resources.Resources.Telefono
        MenuElementoPostazioneManagerTelefono2.Text = My.Resources.Resources.Telefono_2
        MenuElementoPostazioneManagerTelefonoMobile.Text = My.Resources.Resources.Mobile
        MenuElementoPostazioneManagerTelefonoFax.Text = My.Resources.Resources.Fax
        MenuElementoPostazioneManagerTelefonoAbitazione.Text = My.Resources.Resources.Telefono_abitazione
        MenuElementoPostazioneManagerTelefonoAbitazione2.Text = My.Resources.Resources.Telefono_abitazione_2
        MenuElementoPostazioneManagerEMail.Text = My.Resources.Resources.eMail
        MenuElementoPostazioneManagerDipartimento.Text = My.Resources.Resources.Dipartimento
        MenuElementoPostazioneManagerMatricolaAziendale.Text = My.Resources.Resources.Matricola_aziendale
        MenuElementoPostazioneManagerNote.Text = My.Resources.Resources.Note
        MenuElementoPostazioneManagerListaOggetti.Text = My.Resources.Resources.Lista_oggetti
        MenuElementoPostazioneManagerFlag.Text = My.Resources.Resources.Flag
        MenuElementoPostazioneManagerFlagFlag1.Text = My.Resources.Resources.Flag1
        MenuElementoPostazioneManagerFlagFlag1Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneManagerFlagFlag1Note.Text = My.Resources.Resources.Note
        MenuElementoPostazioneManagerFlagFlag2.Text = My.Resources.Resources.Flag2
        MenuElementoPostazioneManagerFlagFlag2Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneManagerFlagFlag2Note.Text = My.Resources.Resources.Note
        MenuElementoPostazioneManagerFlagFlag3.Text = My.Resources.Resources.Flag3
        MenuElementoPostazioneManagerFlagFlag3Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneManagerFlagFlag3Note.Text = My.Resources.Resources.Note
        MenuElementoPostazioneManagerCentriDiCosto.Text = My.Resources.Resources.Centri_di_costo
        MenuElementoPostazioneManagerCentriDiCostoPrimoLivello.Text = My.Resources.Resources.Centro_di_costo_1_livello
        MenuElementoPostazioneManagerCentriDiCostoSecondoLivello.Text = My.Resources.Resources.Centro_di_costo_2_livello
        MenuElementoPostazioneManagerCentriDiCostoTerzoLivello.Text = My.Resources.Resources.Centro_di_costo_3_livello
        MenuElementoPostazioneManagerPosizione.Text = My.Resources.Resources.Posizione_manager
        MenuElementoPostazioneManagerPosizioneArea.Text = My.Resources.Resources.Area
        MenuElementoPostazioneManagerPosizioneSito.Text = My.Resources.Resources.Sito
        MenuElementoPostazioneManagerPosizioneBuilding.Text = My.Resources.Resources.Building
        MenuElementoPostazioneManagerPosizionePiano.Text = My.Resources.Resources.Piano
        MenuElementoPostazioneManagerPosizioneRoom.Text = My.Resources.Resources.Room

        MenuElementoPostazioneDipartimento.Text = My.Resources.Resources.Dipartimento
        MenuElementoPostazioneMatricolaAziendale.Text = My.Resources.Resources.Matricola_aziendale
        MenuElementoPostazioneNote.Text = My.Resources.Resources.Note
        MenuElementoPostazioneListaOggetti.Text = My.Resources.Resources.Lista_oggetti

        MenuElementoPostazioneFlag.Text = My.Resources.Resources.Flag
        MenuElementoPostazioneFlagFlag1.Text = My.Resources.Resources.Flag1
        MenuElementoPostazioneFlagFlag1Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneFlagFlag1Note.Text = My.Resources.Resources.Note
        MenuElementoPostazioneFlagFlag2.Text = My.Resources.Resources.Flag2
        MenuElementoPostazioneFlagFlag2Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneFlagFlag2Note.Text = My.Resources.Resources.Note
        MenuElementoPostazioneFlagFlag3.Text = My.Resources.Resources.Flag3
        MenuElementoPostazioneFlagFlag3Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneFlagFlag3Note.Text = My.Resources.Resources.Note

        MenuElementoPostazioneCentriDiCosto.Text = My.Resources.Resources.Centri_di_costo
        MenuElementoPostazioneCentriDiCostoPrimoLivello.Text = My.Resources.Resources.Centro_di_costo_1_livello
        MenuElementoPostazioneCentriDiCostoSecondoLivello.Text = My.Resources.Resources.Centro_di_costo_2_livello
        MenuElementoPostazioneCentriDiCostoTerzoLivello.Text = My.Resources.Resources.Centro_di_costo_3_livello
        MenuElementoPostazionePosizione.Text = My.Resources.Resources.Posizione_postazione
        MenuElementoPostazionePosizioneArea.Text = My.Resources.Resources.Area
        MenuElementoPostazionePosizioneSito.Text = My.Resources.Resources.Sito
        MenuElementoPostazionePosizioneBuilding.Text = My.Resources.Resources.Building
        MenuElementoPostazionePosizionePiano.Text = My.Resources.Resources.Piano
        MenuElementoPostazionePosizioneRoom.Text = My.Resources.Resources.Room

        ' Descrizione_estesa is read only by this item. The Descrizione and Note around it are the
        ' shared keys, so the hardware object's short description and note read like those of
        ' every other element.
        MenuElementoOggettoHardware.Text = My.Resources.Resources.Elemento_di_tipo_oggetto_hardware
        MenuElementoOggettoHardwareDescrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoOggettoHardwareDescrizioneEstesa.Text = My.Resources.Resources.Descrizione_estesa
        MenuElementoOggettoHardwareNote.Text = My.Resources.Resources.Note

        MenuElementoOggettoHardwareAssistenza.Text = My.Resources.Resources.Assistenza
        MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia.Text = My.Resources.Resources.Decorrenza_garanzia
        ' The trailing 2 in Mesi_garanzia2 is part of the resource name. Nothing is appended at
        ' run time, unlike the " (2)" that is added to the second serial number caption.
        MenuElementoOggettoHardwareAssistenzaMesiGaranzia.Text = My.Resources.Resources.Mesi_garanzia2
        MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia.Text = My.Resources.Resources.Scadenza_garanzia
        ' Serial_number is read twice, here and for the second serial number. If it resolves to
        ' "Serial number", the two items read "Serial number" and "Serial number (2)", and both
        ' follow any change to that key.
        MenuElementoOggettoHardwareAssistenzaSerialNumber.Text = My.Resources.Resources.Serial_number
        ' The " (2)" suffix marks the second serial number and is not translated. It stays the
        ' same whatever Serial_number resolves to.
        MenuElementoOggettoHardwareAssistenzaSerialNumber2.Text = My.Resources.Resources.Serial_number & " (2)"
        ' Matricola is a separate key from the Matricola_aziendale used in the person submenus.
        ' This caption can therefore be translated independently of those.
        MenuElementoOggettoHardwareAssistenzaMatricola.Text = My.Resources.Resources.Matricola
        MenuElementoOggettoHardwareAssistenzaUUID.Text = My.Resources.Resources.UUID

        ' The purchase supplier's Descrizione, Telefono, eMail and Note use the shared keys.
        ' Indirizzo also captions the support supplier's address and the alternative contact's
        ' address, and Sito_web also captions the support supplier's web site.
        MenuElementoOggettoHardwareContabilità.Text = My.Resources.Resources.Contabilità
        MenuElementoOggettoHardwareContabilitàDataDocumento.Text = My.Resources.Resources.Data_documento
        MenuElementoOggettoHardwareContabilitàCodiceDocumento.Text = My.Resources.Resources.Codice_documento
        MenuElementoOggettoHardwareContabilitàFornitoreAcquisto.Text = My.Resources.Resources.Fornitore_acquisto
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo.Text = My.Resources.Resources.Indirizzo
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono.Text = My.Resources.Resources.Telefono
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail.Text = My.Resources.Resources.eMail
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb.Text = My.Resources.Resources.Sito_web
        MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote.Text = My.Resources.Resources.Note

        MenuElementoOggettoHardwareCentriDiCosto.Text = My.Resources.Resources.Centri_di_costo
        MenuElementoOggettoHardwareCentriDiCostoPrimoLivello.Text = My.Resources.Resources.Centro_di_costo_1_livello
        MenuElementoOggettoHardwareCentriDiCostoSecondoLivello.Text = My.Resources.Resources.Centro_di_costo_2_livello
        MenuElementoOggettoHardwareCentriDiCostoTerzoLivello.Text = My.Resources.Resources.Centro_di_costo_3_livello

        MenuElementoPostazioneFlag.Text = My.Resources.Resources.Flag
        MenuElementoPostazioneFlagFlag1.Text = My.Resources.Resources.Flag1
        MenuElementoPostazioneFlagFlag1Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneFlagFlag1Note.Text = My.Resources.Resources.Note
        MenuElementoPostazioneFlagFlag2.Text = My.Resources.Resources.Flag2
        MenuElementoPostazioneFlagFlag2Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneFlagFlag2Note.Text = My.Resources.Resources.Note
        MenuElementoPostazioneFlagFlag3.Text = My.Resources.Resources.Flag3
        MenuElementoPostazioneFlagFlag3Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoPostazioneFlagFlag3Note.Text = My.Resources.Resources.Note

        MenuElementoPostazioneCentriDiCosto.Text = My.Resources.Resources.Centri_di_costo
        MenuElementoPostazioneCentriDiCostoPrimoLivello.Text = My.Resources.Resources.Centro_di_costo_1_livello
        MenuElementoPostazioneCentriDiCostoSecondoLivello.Text = My.Resources.Resources.Centro_di_costo_2_livello
        MenuElementoPostazioneCentriDiCostoTerzoLivello.Text = My.Resources.Resources.Centro_di_costo_3_livello

        ' The hardware owner submenu repeats the workstation field set and, like the service
        ' owner, is headed by Posizione_proprietario for its position.
        MenuElementoOggettoHardwareProprietario.Text = My.Resources.Resources.Proprietario
        MenuElementoOggettoHardwareProprietarioPrefisso.Text = My.Resources.Resources.Prefisso
        MenuElementoOggettoHardwareProprietarioDescrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoOggettoHardwareProprietarioRuolo.Text = My.Resources.Resources.Ruolo
        MenuElementoOggettoHardwareProprietarioImmagine.Text = My.Resources.Resources.Immagine
        MenuElementoOggettoHardwareProprietarioTipo.Text = My.Resources.Resources.Tipo
        MenuElementoOggettoHardwareProprietarioIcona.Text = My.Resources.Resources.Icona_postazione
        MenuElementoOggettoHardwareProprietarioUtenteAssociato.Text = My.Resources.Resources.Utente_associato
        MenuElementoOggettoHardwareProprietarioTelefono.Text = My.Resources.Resources.Telefono
        MenuElementoOggettoHardwareProprietarioTelefono2.Text = My.Resources.Resources.Telefono_2
        MenuElementoOggettoHardwareProprietarioTelefonoMobile.Text = My.Resources.Resources.Mobile
        MenuElementoOggettoHardwareProprietarioTelefonoFax.Text = My.Resources.Resources.Fax
        MenuElementoOggettoHardwareProprietarioTelefonoAbitazione.Text = My.Resources.Resources.Telefono_abitazione
        MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2.Text = My.Resources.Resources.Telefono_abitazione_2
        MenuElementoOggettoHardwareProprietarioEMail.Text = My.Resources.Resources.eMail
        MenuElementoOggettoHardwareProprietarioDipartimento.Text = My.Resources.Resources.Dipartimento
        MenuElementoOggettoHardwareProprietarioMatricolaAziendale.Text = My.Resources.Resources.Matricola_aziendale
        MenuElementoOggettoHardwareProprietarioNote.Text = My.Resources.Resources.Note
        MenuElementoOggettoHardwareProprietarioListaOggetti.Text = My.Resources.Resources.Lista_oggetti
        MenuElementoOggettoHardwareProprietarioFlag.Text = My.Resources.Resources.Flag
        MenuElementoOggettoHardwareProprietarioFlagFlag1.Text = My.Resources.Resources.Flag1
        MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoOggettoHardwareProprietarioFlagFlag1Note.Text = My.Resources.Resources.Note
        MenuElementoOggettoHardwareProprietarioFlagFlag2.Text = My.Resources.Resources.Flag2
        MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoOggettoHardwareProprietarioFlagFlag2Note.Text = My.Resources.Resources.Note
        MenuElementoOggettoHardwareProprietarioFlagFlag3.Text = My.Resources.Resources.Flag3
        MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoOggettoHardwareProprietarioFlagFlag3Note.Text = My.Resources.Resources.Note
        MenuElementoOggettoHardwareProprietarioCentriDiCosto.Text = My.Resources.Resources.Centri_di_costo
        MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello.Text = My.Resources.Resources.Centro_di_costo_1_livello
        MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello.Text = My.Resources.Resources.Centro_di_costo_2_livello
        MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello.Text = My.Resources.Resources.Centro_di_costo_3_livello
        MenuElementoOggettoHardwareProprietarioPosizione.Text = My.Resources.Resources.Posizione_proprietario
        MenuElementoOggettoHardwareProprietarioPosizioneArea.Text = My.Resources.Resources.Area
        MenuElementoOggettoHardwareProprietarioPosizioneSito.Text = My.Resources.Resources.Sito
        MenuElementoOggettoHardwareProprietarioPosizioneBuilding.Text = My.Resources.Resources.Building
        MenuElementoOggettoHardwareProprietarioPosizionePiano.Text = My.Resources.Resources.Piano
        MenuElementoOggettoHardwareProprietarioPosizioneRoom.Text = My.Resources.Resources.Room

        ' Tipo_oggetto also captions the type field under the ticket's subject, so the hardware
        ' type item and that ticket item always show the same string. Produttore is read only
        ' here.
        MenuElementoOggettoHardwareModello.Text = My.Resources.Resources.Modello
        MenuElementoOggettoHardwareModelloTipoHardware.Text = My.Resources.Resources.Tipo_oggetto
        MenuElementoOggettoHardwareModelloProduttoreHardware.Text = My.Resources.Resources.Produttore
        ' Modello is the caption of the model group, of its hardware-model submenu and of the
        ' model field inside that submenu. Three nested items therefore read the same, and they
        ' are told apart only by their position in the menu.
        MenuElementoOggettoHardwareModelloModelloHardware.Text = My.Resources.Resources.Modello
        MenuElementoOggettoHardwareModelloModelloHardwareModello.Text = My.Resources.Resources.Modello
        MenuElementoOggettoHardwareModelloModelloHardwarePartNumber.Text = My.Resources.Resources.Part_number
        MenuElementoOggettoHardwareModelloModelloHardwareNote.Text = My.Resources.Resources.Note
        ' Immagine_oggetto is a different key from the Immagine used for the standard element and
        ' for the person images. This caption can therefore read differently from those.
        MenuElementoOggettoHardwareModelloImmagineOggetto.Text = My.Resources.Resources.Immagine_oggetto

        MenuElementoOggettoHardwareRete.Text = My.Resources.Resources.Rete
        MenuElementoOggettoHardwareReteNomeDominio.Text = My.Resources.Resources.Nome_dominio
        MenuElementoOggettoHardwareReteNomeNetBIOS.Text = My.Resources.Resources.Nome_NetBIOS
        ' Indirizzo_MAC2, Indirizzo_IPv42 and Indirizzo_IPv62 end in 2 as part of their resource
        ' names, like Mesi_garanzia2. The caption is the resource string unchanged.
        MenuElementoOggettoHardwareReteIndirizzoMAC.Text = My.Resources.Resources.Indirizzo_MAC2
        MenuElementoOggettoHardwareReteIndirizzoIPv4.Text = My.Resources.Resources.Indirizzo_IPv42
        MenuElementoOggettoHardwareReteIndirizzoIPv6.Text = My.Resources.Resources.Indirizzo_IPv62

        MenuElementoOggettoHardwareFonia.Text = My.Resources.Resources.Fonia
        ' IMEI is read twice, here and for the second IMEI. If it resolves to "IMEI", the captions
        ' are "IMEI" and "IMEI (2)".
        MenuElementoOggettoHardwareFoniaIMEI.Text = My.Resources.Resources.IMEI
        ' The untranslated " (2)" suffix marks the second IMEI, in the same way as the second
        ' serial number.
        MenuElementoOggettoHardwareFoniaIMEI2.Text = My.Resources.Resources.IMEI & " (2)"
        MenuElementoOggettoHardwareFoniaPIN.Text = My.Resources.Resources.PIN
        MenuElementoOggettoHardwareFoniaPUK.Text = My.Resources.Resources.PUK
        MenuElementoOggettoHardwareFoniaMSISDN.Text = My.Resources.Resources.MSISDN

        ' Una_colonna and Due_colonne caption the two items under Applicazioni_software. The same
        ' two keys return under Componenti_hardware, so both lists show the same pair of captions.
        MenuElementoOggettoHardwareSoftware.Text = My.Resources.Resources.Software
        MenuElementoOggettoHardwareSoftwareSistemaOperativo.Text = My.Resources.Resources.Sistema_operativo
        MenuElementoOggettoHardwareSoftwareVersione.Text = My.Resources.Resources.Versione
        MenuElementoOggettoHardwareSoftwareServicePack.Text = My.Resources.Resources.Service_pack
        MenuElementoOggettoHardwareSoftwareLingua.Text = My.Resources.Resources.Lingua
        MenuElementoOggettoHardwareSoftwareApplicazioni.Text = My.Resources.Resources.Applicazioni_software
        MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna.Text = My.Resources.Resources.Una_colonna
        MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne.Text = My.Resources.Resources.Due_colonne

        MenuElementoOggettoHardwareHardware.Text = My.Resources.Resources.Hardware
        MenuElementoOggettoHardwareHardwareVersioneBIOS.Text = My.Resources.Resources.Versione_BIOS
        MenuElementoOggettoHardwareHardwareDataBIOS.Text = My.Resources.Resources.Data_BIOS
        MenuElementoOggettoHardwareHardwareMemoriaRAM.Text = My.Resources.Resources.Memoria_byte
        ' Processore heads five items: Modello_CPU, Numero_CPU, Numero_Core, Numero_VCPU and
        ' Velocità_CPU_mhz. None of these keys is read by any other item.
        MenuElementoOggettoHardwareHardwareProcessore.Text = My.Resources.Resources.Processore
        MenuElementoOggettoHardwareHardwareProcessoreModelloCPU.Text = My.Resources.Resources.Modello_CPU
        MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU.Text = My.Resources.Resources.Numero_CPU
        MenuElementoOggettoHardwareHardwareProcessoreNumeroCore.Text = My.Resources.Resources.Numero_Core
        MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU.Text = My.Resources.Resources.Numero_VCPU
        MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU.Text = My.Resources.Resources.Velocità_CPU_mhz
        MenuElementoOggettoHardwareHardwareComponenti.Text = My.Resources.Resources.Componenti_hardware
        MenuElementoOggettoHardwareHardwareComponentiUnaColonna.Text = My.Resources.Resources.Una_colonna
        MenuElementoOggettoHardwareHardwareComponentiDueColonne.Text = My.Resources.Resources.Due_colonne

        MenuElementoOggettoHardwareFlag.Text = My.Resources.Resources.Flag
        MenuElementoOggettoHardwareFlagFlag1.Text = My.Resources.Resources.Flag1
        MenuElementoOggettoHardwareFlagFlag1Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoOggettoHardwareFlagFlag1Note.Text = My.Resources.Resources.Note
        MenuElementoOggettoHardwareFlagFlag2.Text = My.Resources.Resources.Flag2
        MenuElementoOggettoHardwareFlagFlag2Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoOggettoHardwareFlagFlag2Note.Text = My.Resources.Resources.Note
        MenuElementoOggettoHardwareFlagFlag3.Text = My.Resources.Resources.Flag3
        MenuElementoOggettoHardwareFlagFlag3Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoOggettoHardwareFlagFlag3Note.Text = My.Resources.Resources.Note

        ' Ticket element menu. Four of its parts change caption with the database version: first
        ' assignment, alternative contact, problem type and solution. All other captions here are
        ' the same for every version.
        MenuElementoChiamata.Text = My.Resources.Resources.Elemento_di_tipo_ticket_di_assistenza

        ' Stato_del_ticket captions a single item, and no child of it is captioned here.
        MenuElementoChiamataStatoChiamata.Text = My.Resources.Resources.Stato_del_ticket

        ' The ticket type nests Codice, Descrizione and Icona. Icona is a key of its own, separate
        ' from Icona_postazione, Icona_servizio and Icona_oggetto, so each icon item can be
        ' translated on its own.
        MenuElementoChiamataIdentificazione.Text = My.Resources.Resources.Identificazione_ticket
        MenuElementoChiamataIdentificazioneCodiceCompleto.Text = My.Resources.Resources.Codice_completo
        MenuElementoChiamataIdentificazioneTipoChiamata.Text = My.Resources.Resources.Tipo_di_ticket
        MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata.Text = My.Resources.Resources.Codice
        MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata.Text = My.Resources.Resources.Descrizione
        MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona.Text = My.Resources.Resources.Icona
        MenuElementoChiamataIdentificazioneAnnoRiferimento.Text = My.Resources.Resources.Anno_riferimento
        MenuElementoChiamataIdentificazioneNumeroChiamata.Text = My.Resources.Resources.Numero_ticket

        ' The subject uses Descrizione_oggetto rather than the shared Descrizione. Its description
        ' caption therefore does not change when Descrizione is retranslated.
        MenuElementoChiamataOggetto.Text = My.Resources.Resources.Oggetto_del_ticket
        MenuElementoChiamataOggettoIcona.Text = My.Resources.Resources.Icona_oggetto
        MenuElementoChiamataOggettoTipo.Text = My.Resources.Resources.Tipo_oggetto
        MenuElementoChiamataOggettoDescrizione.Text = My.Resources.Resources.Descrizione_oggetto

        ' Date2 heads the date groups. Each group below pairs a header key with one or more Data_
        ' or Stato_ keys.
        MenuElementoChiamataDate.Text = My.Resources.Resources.Date2

        ' Apertura, Approvazione, Assegnazione, Sospensione and Chiusura are read again as the
        ' stage headers under Supporto_interno. Each of these strings therefore captions both a
        ' date group and an operator group.
        MenuElementoChiamataDateApertura.Text = My.Resources.Resources.Apertura
        MenuElementoChiamataDateAperturaDataApertura.Text = My.Resources.Resources.Data_apertura

        MenuElementoChiamataDateApprovazione.Text = My.Resources.Resources.Approvazione
        MenuElementoChiamataDateApprovazioneDataApprovazione.Text = My.Resources.Resources.Data_approvazione

        ' Parent of the assignment dates. Its caption does not depend on the database version,
        ' unlike the first child below.
        MenuElementoChiamataDateAssegnazione.Text = My.Resources.Resources.Assegnazione
        ' The comparison uses System.Version ordering. 3.4.9 selects Assegnazione, while 3.5.0 and
        ' 3.6 select Prima_assegnazione. A version built from major and minor only, such as 3.5,
        ' has an undefined build that sorts below 0, so it counts as older than 3.5.0 and gets the
        ' older caption. The field is read when this method runs, so it must be set first, and the
        ' method must run again for a later change to show.
        If VersioneDataBase_internal < New Version(3, 5, 0) Then
            ' In this branch the child reads exactly like its parent header, because both are
            ' captioned Assegnazione.
            MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione.Text = My.Resources.Resources.Assegnazione
        Else
            MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione.Text = My.Resources.Resources.Prima_assegnazione
        End If
        ' These three assignment items use the same keys whatever the database version. With an
        ' older database they still show Assegnazione_corrente,
        ' Data_limite_per_la_prima_assegnazione and Stato_della_prima_assegnazione beside a first
        ' item captioned Assegnazione.
        MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente.Text = My.Resources.Resources.Assegnazione_corrente
        MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione.Text = My.Resources.Resources.Data_limite_per_la_prima_assegnazione
        MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato.Text = My.Resources.Resources.Stato_della_prima_assegnazione

        ' Processing follows the same four-item pattern as assignment (first, current, limit for
        ' the first, and state of the first). Here the first item is always captioned
        ' Prima_lavorazione, because no version test applies.
        MenuElementoChiamataDateLavorazione.Text = My.Resources.Resources.Lavorazione
        MenuElementoChiamataDateLavorazioneDataPrimaLavorazione.Text = My.Resources.Resources.Prima_lavorazione
        MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente.Text = My.Resources.Resources.Lavorazione_corrente
        MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione.Text = My.Resources.Resources.Data_limite_per_la_prima_lavorazione
        MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato.Text = My.Resources.Resources.Stato_della_prima_lavorazione

        MenuElementoChiamataDateSospensione.Text = My.Resources.Resources.Sospensione
        MenuElementoChiamataDateSospensioneDataSospensione.Text = My.Resources.Resources.Data_sospensione
        ' Closing has three items (date, limit and state) built on the same pattern as the
        ' first-assignment items, while Sospensione has only its date.
        MenuElementoChiamataDateChiusura.Text = My.Resources.Resources.Chiusura
        MenuElementoChiamataDateChiusuraDataChiusura.Text = My.Resources.Resources.Data_chiusura
        MenuElementoChiamataDateChiusuraDataLimiteChiusura.Text = My.Resources.Resources.Data_limite_per_la_chiusura
        MenuElementoChiamataDateChiusuraDataChiusuraStato.Text = My.Resources.Resources.Stato_della_chiusura

        MenuElementoChiamataDateValutazione.Text = My.Resources.Resources.Valutazione
        MenuElementoChiamataDateValutazioneDataValutazione.Text = My.Resources.Resources.Data_valutazione

        ' The ticket contact repeats the workstation field set, including flags, cost centres and
        ' position. Its position header, Posizione_contatto, is the one caption specific to it.
        MenuElementoChiamataContattoChiamata.Text = My.Resources.Resources.Contatto
        MenuElementoChiamataContattoChiamataPrefisso.Text = My.Resources.Resources.Prefisso
        MenuElementoChiamataContattoChiamataDescrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoChiamataContattoChiamataRuolo.Text = My.Resources.Resources.Ruolo
        MenuElementoChiamataContattoChiamataImmagine.Text = My.Resources.Resources.Immagine
        MenuElementoChiamataContattoChiamataTipo.Text = My.Resources.Resources.Tipo
        MenuElementoChiamataContattoChiamataIcona.Text = My.Resources.Resources.Icona_postazione
        MenuElementoChiamataContattoChiamataUtenteAssociato.Text = My.Resources.Resources.Utente_associato
        MenuElementoChiamataContattoChiamataTelefono.Text = My.Resources.Resources.Telefono
        MenuElementoChiamataContattoChiamataTelefono2.Text = My.Resources.Resources.Telefono_2
        MenuElementoChiamataContattoChiamataTelefonoMobile.Text = My.Resources.Resources.Mobile
        MenuElementoChiamataContattoChiamataTelefonoFax.Text = My.Resources.Resources.Fax
        MenuElementoChiamataContattoChiamataTelefonoAbitazione.Text = My.Resources.Resources.Telefono_abitazione
        MenuElementoChiamataContattoChiamataTelefonoAbitazione2.Text = My.Resources.Resources.Telefono_abitazione_2
        MenuElementoChiamataContattoChiamataeMail.Text = My.Resources.Resources.eMail
        MenuElementoChiamataContattoChiamataDipartimento.Text = My.Resources.Resources.Dipartimento
        MenuElementoChiamataContattoChiamataMatricolaAziendale.Text = My.Resources.Resources.Matricola_aziendale
        MenuElementoChiamataContattoChiamataNote.Text = My.Resources.Resources.Note
        MenuElementoChiamataContattoChiamataListaOggetti.Text = My.Resources.Resources.Lista_oggetti

        MenuElementoChiamataContattoChiamataFlag.Text = My.Resources.Resources.Flag
        MenuElementoChiamataContattoChiamataFlagFlag1.Text = My.Resources.Resources.Flag1
        MenuElementoChiamataContattoChiamataFlagFlag1Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoChiamataContattoChiamataFlagFlag1Note.Text = My.Resources.Resources.Note
        MenuElementoChiamataContattoChiamataFlagFlag2.Text = My.Resources.Resources.Flag2
        MenuElementoChiamataContattoChiamataFlagFlag2Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoChiamataContattoChiamataFlagFlag2Note.Text = My.Resources.Resources.Note
        MenuElementoChiamataContattoChiamataFlagFlag3.Text = My.Resources.Resources.Flag3
        MenuElementoChiamataContattoChiamataFlagFlag3Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoChiamataContattoChiamataFlagFlag3Note.Text = My.Resources.Resources.Note

        MenuElementoChiamataContattoChiamataCentriDiCosto.Text = My.Resources.Resources.Centri_di_costo
        MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello.Text = My.Resources.Resources.Centro_di_costo_1_livello
        MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello.Text = My.Resources.Resources.Centro_di_costo_2_livello
        MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello.Text = My.Resources.Resources.Centro_di_costo_3_livello

        MenuElementoChiamataContattoChiamataPosizione.Text = My.Resources.Resources.Posizione_contatto
        MenuElementoChiamataContattoChiamataPosizioneArea.Text = My.Resources.Resources.Area
        MenuElementoChiamataContattoChiamataPosizioneSito.Text = My.Resources.Resources.Sito
        MenuElementoChiamataContattoChiamataPosizioneBuilding.Text = My.Resources.Resources.Building
        MenuElementoChiamataContattoChiamataPosizionePiano.Text = My.Resources.Resources.Piano
        MenuElementoChiamataContattoChiamataPosizioneRoom.Text = My.Resources.Resources.Room

        ' Before 3.5.0 this item has the caption Contatto, the same as the main contact menu
        ' above, so the two cannot be told apart by their text. From 3.5.0 on the lowered
        ' Alternativo word is added in parentheses: with Contatto as "Contact" and Alternativo as
        ' "Alternative" the caption is "Contact (alternative)". ToLower uses the current culture's
        ' casing rules. If the Alternativo resource resolves to Nothing, ToLower throws, and every
        ' caption after this line keeps its previous text.
        If VersioneDataBase_internal < New Version(3, 5, 0) Then
            ' Only Contatto is read in this branch. With an older database the Alternativo
            ' resource plays no part, and a Nothing Alternativo cannot raise an exception.
            MenuElementoChiamataContattoAlternativo.Text = My.Resources.Resources.Contatto
        Else
            MenuElementoChiamataContattoAlternativo.Text = My.Resources.Resources.Contatto & " (" & My.Resources.Resources.Alternativo.ToLower & ")"
        End If
        ' The alternative contact has only five fields, and its name field is captioned Nome, not
        ' Descrizione as in the full contact above.
        MenuElementoChiamataContattoAlternativoDescrizione.Text = My.Resources.Resources.Nome
        MenuElementoChiamataContattoAlternativoTelefono.Text = My.Resources.Resources.Telefono
        MenuElementoChiamataContattoAlternativoEmail.Text = My.Resources.Resources.eMail
        MenuElementoChiamataContattoAlternativoIndirizzo.Text = My.Resources.Resources.Indirizzo
        MenuElementoChiamataContattoAlternativoNote.Text = My.Resources.Resources.Note

        ' Before 3.5.0 the group is captioned Guasto and its first item plain Descrizione. From
        ' 3.5.0 on the group is Tipo_di_problema and the first item Descrizione_1_livello,
        ' matching the level 2 and 3 items. The level 2 and 3 captions are set outside the branch,
        ' so they appear with either database version.
        If VersioneDataBase_internal < New Version(3, 5, 0) Then
            MenuElementoChiamataTipoProblema.Text = My.Resources.Resources.Guasto
            MenuElementoChiamataTipoProblema1Descrizione.Text = My.Resources.Resources.Descrizione
        Else
            MenuElementoChiamataTipoProblema.Text = My.Resources.Resources.Tipo_di_problema
            MenuElementoChiamataTipoProblema1Descrizione.Text = My.Resources.Resources.Descrizione_1_livello
        End If
        ' With an older database the three level items therefore read Descrizione,
        ' Descrizione_2_livello and Descrizione_3_livello. Only the first carries no level number.
        MenuElementoChiamataTipoProblema2Descrizione.Text = My.Resources.Resources.Descrizione_2_livello
        MenuElementoChiamataTipoProblema3Descrizione.Text = My.Resources.Resources.Descrizione_3_livello
        ' Titolo is read only by this item. Titolo and Note are set after the version branch, so
        ' both appear with any database version.
        MenuElementoChiamataTipoProblemaTitolo.Text = My.Resources.Resources.Titolo
        MenuElementoChiamataTipoProblemaNote.Text = My.Resources.Resources.Note

        ' The support group type has two levels, Tipo_gruppo_supporto_1_livello and
        ' Tipo_gruppo_supporto_2_livello, compared with three description levels for the problem
        ' and solution types.
        MenuElementoChiamataSupportoInterno.Text = My.Resources.Resources.Supporto_interno
        MenuElementoChiamataSupportoInternoTipoGruppoSupporto1.Text = My.Resources.Resources.Tipo_gruppo_supporto_1_livello
        MenuElementoChiamataSupportoInternoTipoGruppoSupporto2.Text = My.Resources.Resources.Tipo_gruppo_supporto_2_livello
        MenuElementoChiamataSupportoInternoGruppoSupporto.Text = My.Resources.Resources.Gruppo_supporto
        MenuElementoChiamataSupportoInternoApertura.Text = My.Resources.Resources.Apertura
        ' Each internal-support stage pairs its header with one Operatore_ key of its own.
        ' Assignment is the exception, with four items under it.
        MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura.Text = My.Resources.Resources.Operatore_apertura
        MenuElementoChiamataSupportoInternoApprovazione.Text = My.Resources.Resources.Approvazione
        MenuElementoChiamataSupportoInternoApprovazioneLoginOperatoreApprovazione.Text = My.Resources.Resources.Operatore_approvazione
        MenuElementoChiamataSupportoInternoAssegnazione.Text = My.Resources.Resources.Assegnazione
        ' Operatore_assegnato is read three times in a row: plain here, and as the prefix of the
        ' description and image captions that follow. Changing it renames all three items.
        MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato.Text = My.Resources.Resources.Operatore_assegnato
        ' Operatore_assegnato followed by the lowered Descrizione in parentheses. With those
        ' strings as "Assigned operator" and "Description" the caption is "Assigned operator
        ' (description)". A Nothing Descrizione resource throws here, just as Alternativo does for
        ' the alternative contact.
        MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato.Text = My.Resources.Resources.Operatore_assegnato & " (" & My.Resources.Resources.Descrizione.ToLower & ")"
        ' Immagine is appended as it stands, without ToLower, so its casing follows the resource
        ' string.
        MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato.Text = My.Resources.Resources.Operatore_assegnato & " (" & My.Resources.Resources.Immagine & ")"
        ' Operatore_assegnazione is a different key from Operatore_assegnato. This last assignment
        ' item gets its own caption and does not share the prefix of the three before it.
        MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione.Text = My.Resources.Resources.Operatore_assegnazione
        MenuElementoChiamataSupportoInternoSospensione.Text = My.Resources.Resources.Sospensione
        MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione.Text = My.Resources.Resources.Operatore_sospensione
        MenuElementoChiamataSupportoInternoChiusura.Text = My.Resources.Resources.Chiusura
        MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura.Text = My.Resources.Resources.Operatore_chiusura

        ' The support supplier's description uses Descrizione_fornitore_supporto rather than
        ' Descrizione, while its address, phone, web site and note reuse the shared keys. Unlike
        ' the purchase supplier, it has no eMail item.
        MenuElementoChiamataSupportoEsterno.Text = My.Resources.Resources.Supporto_esterno
        MenuElementoChiamataSupportoEsternoFornitore.Text = My.Resources.Resources.Fornitore_supporto
        MenuElementoChiamataSupportoEsternoFornitoreDescrizione.Text = My.Resources.Resources.Descrizione_fornitore_supporto
        MenuElementoChiamataSupportoEsternoFornitoreIndirizzo.Text = My.Resources.Resources.Indirizzo
        MenuElementoChiamataSupportoEsternoFornitoreTelefono.Text = My.Resources.Resources.Telefono
        MenuElementoChiamataSupportoEsternoFornitoreSitoWeb.Text = My.Resources.Resources.Sito_web
        MenuElementoChiamataSupportoEsternoFornitoreNote.Text = My.Resources.Resources.Note

        ' Every contract item except the note has a key used nowhere else in this method, so Note
        ' is the only contract caption that follows a change to a shared string.
        MenuElementoChiamataSupportoEsternoContratto.Text = My.Resources.Resources.Contratto
        MenuElementoChiamataSupportoEsternoContrattoDescrizione.Text = My.Resources.Resources.Descrizione_contratto
        MenuElementoChiamataSupportoEsternoContrattoTipo.Text = My.Resources.Resources.Tipo_di_contratto
        MenuElementoChiamataSupportoEsternoContrattoDataScadenza.Text = My.Resources.Resources.Data_scadenza
        MenuElementoChiamataSupportoEsternoContrattoTicketResidui.Text = My.Resources.Resources.Ticket_residui
        MenuElementoChiamataSupportoEsternoContrattoNote.Text = My.Resources.Resources.Note

        MenuElementoChiamataSupportoEsternoPriorità.Text = My.Resources.Resources.Priorità
        MenuElementoChiamataSupportoEsternoPrioritàDescrizione.Text = My.Resources.Resources.Descrizione_priorità
        ' The item names end in Response, InizioLavorazione and Fix, but the captions come from
        ' Risposta_minuti, Inizio_lavorazione_minuti and Chiusura_minuti. A search by item name
        ' will not reveal which key captions it.
        MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse.Text = My.Resources.Resources.Risposta_minuti
        MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione.Text = My.Resources.Resources.Inizio_lavorazione_minuti
        MenuElementoChiamataSupportoEsternoPrioritàMinutiFix.Text = My.Resources.Resources.Chiusura_minuti

        MenuElementoChiamataSupportoEsternoCopertura.Text = My.Resources.Resources.Copertura
        MenuElementoChiamataSupportoEsternoDescrizioneCopertura.Text = My.Resources.Resources.Descrizione_copertura
        ' Grafico_periodi and Grafico_valutazione, set further down, are the only two Grafico keys
        ' this method reads.
        MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi.Text = My.Resources.Resources.Grafico_periodi

        ' Same version split as the problem type: Riparazione with a plain Descrizione before
        ' 3.5.0, and Tipo_di_soluzione with level-numbered descriptions from 3.5.0 on. Levels 2
        ' and 3 and the note are set for every version.
        If VersioneDataBase_internal < New Version(3, 5, 0) Then
            ' All four version tests in this method compare against the same 3.5.0 bound. With an
            ' unchanged VersioneDataBase_internal, one call shows either all the older captions or
            ' all the newer ones, never a mix.
            MenuElementoChiamataSoluzione.Text = My.Resources.Resources.Riparazione
            MenuElementoChiamataTipoSoluzione1Descrizione.Text = My.Resources.Resources.Descrizione
        Else
            MenuElementoChiamataSoluzione.Text = My.Resources.Resources.Tipo_di_soluzione
            MenuElementoChiamataTipoSoluzione1Descrizione.Text = My.Resources.Resources.Descrizione_1_livello
        End If
        MenuElementoChiamataTipoSoluzione2Descrizione.Text = My.Resources.Resources.Descrizione_2_livello
        MenuElementoChiamataTipoSoluzione3Descrizione.Text = My.Resources.Resources.Descrizione_3_livello
        MenuElementoChiamataTipoSoluzioneNote.Text = My.Resources.Resources.Note

        ' The evaluation group and its first item both use Valutazione, so parent and child read
        ' alike.
        MenuElementoChiamataValutazione.Text = My.Resources.Resources.Valutazione
        MenuElementoChiamataValutazioneValutazione.Text = My.Resources.Resources.Valutazione
        ' Note_valutazione is a separate key from Note, so the evaluation note can read
        ' differently from every other note item.
        MenuElementoChiamataValutazioneOperatoreValutazione.Text = My.Resources.Resources.Operatore_valutazione
        MenuElementoChiamataValutazioneNoteValutazione.Text = My.Resources.Resources.Note_valutazione
        MenuElementoChiamataValutazioneGraficoValutazione.Text = My.Resources.Resources.Grafico_valutazione

        ' This is the third item captioned by Sospensione, after the suspension date group and the
        ' internal-support suspension stage. Retranslating that key renames all three.
        MenuElementoChiamataSospensione.Text = My.Resources.Resources.Sospensione
        MenuElementoChiamataSospensioneDescrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoChiamataSospensioneNote.Text = My.Resources.Resources.Note

        ' The ticket's flag group has the same ten-caption layout, built from the same keys, as
        ' the flag groups of the service element, the person submenus and the hardware object.
        MenuElementoChiamataFlag.Text = My.Resources.Resources.Flag
        MenuElementoChiamataFlagFlag1.Text = My.Resources.Resources.Flag1
        MenuElementoChiamataFlagFlag1Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoChiamataFlagFlag1Note.Text = My.Resources.Resources.Note
        MenuElementoChiamataFlagFlag2.Text = My.Resources.Resources.Flag2
        MenuElementoChiamataFlagFlag2Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoChiamataFlagFlag2Note.Text = My.Resources.Resources.Note
        MenuElementoChiamataFlagFlag3.Text = My.Resources.Resources.Flag3
        MenuElementoChiamataFlagFlag3Descrizione.Text = My.Resources.Resources.Descrizione
        MenuElementoChiamataFlagFlag3Note.Text = My.Resources.Resources.Note

        ' Servizi_accessori, Intestazione and Tabella are each read once, so their captions depend
        ' on no other item in this method.
        MenuElementoChiamataServiziAccessori.Text = My.Resources.Resources.Servizi_accessori
        MenuElementoChiamataServiziAccessoriIntestazione.Text = My.Resources.Resources.Intestazione
        MenuElementoChiamataServiziAccessoriTabella.Text = My.Resources.Resources.Tabella

        ' These four items are captioned last, and none of their keys is read anywhere else in
        ' this method.
        MenuElimina.Text = My.Resources.Resources.Elimina
        MenuPortaInPrimoPiano.Text = My.Resources.Resources.Porta_in_primo_piano
        MenuPortaInSecondoPiano.Text = My.Resources.Resources.Porta_in_secondo_piano
        MenuProprietà.Text = My.Resources.Resources.Proprietà
    End Sub
#End Region
End Class

' Turns clicks on a large menu of field names into placeholder tokens typed into a mail text.
' Every handler writes one token member of LogiXSP_MailTokenP35_Globalizzati_internal into
' TextBoxConFocus_internal through SelectedText, so the text box that field refers to at click
' time gets the token. The handlers share no state beyond those two fields, and they can fire in
' any order. The HardwareProprietario handlers insert TOKEN_HOO members for cost centre, flags and
' position. The Ticket handlers insert TOKEN_ST members for status, call type, dates, alternative
' contact, problem, and internal and external support.
Partial Class MailForm350CorpoMail
    Inherits UserControl

    ''' <summary>
    ''' All handlers below follow one pattern. Assigning SelectedText replaces the current selection
    ''' with the token, or inserts it at the caret when nothing is selected. The caret is left just
    ''' after the inserted text, so several tokens can be added one after another. Nothing checks
    ''' whether a token is already in the text, so each click adds another copy.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto3_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto3.Click
        ' TextBoxConFocus_internal must refer to a text box before any item is clicked; if it is
        ' Nothing, this assignment throws NullReferenceException, and no handler here catches it.
        ' Neither sender nor e is read, so the token depends only on which method runs. The item
        ' labelled CentroDiCosto3 inserts the member named DescrizioneCentroSubSubCosto, so search
        ' for either name when linking the label to its token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneCentroSubSubCosto
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione.Click
        ' The three Flag groups share one layout. FlagN Descrizione inserts
        ' DescrizioneFlagNPostazione, and FlagN Note inserts NoteFlagNPostazione. Adding a flag
        ' means a new pair of menu items and a pair of handlers of this shape.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneFlag1Postazione
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag1Note_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag1Note.Click
        ' Descrizione and Note are separate tokens. A template that wants both for one flag needs
        ' two clicks, and each click places its token at the caret left by the one before.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_NoteFlag1Postazione
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneFlag2Postazione
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag2Note_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag2Note.Click
        ' The digit in the menu name and the digit in the token name match for every flag handler,
        ' from 1 to 3, which makes a copied handler easy to check.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_NoteFlag2Postazione
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneFlag3Postazione
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioFlagFlag3Note_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioFlagFlag3Note.Click
        ' This is the last flag handler. From here the Hardware handlers switch to the Posizione
        ' group, whose tokens drop the Postazione suffix.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_NoteFlag3Postazione
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneArea_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneArea.Click
        ' The five Posizione handlers run Area, Sito, Building, Piano, Room. Each inserts one
        ' Descrizione token for its own level and no other, so a template showing a full location
        ' lists each level as a separate token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneArea
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneSito_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneSito.Click
        ' The Sito item inserts DescrizioneSito. The word Sito here has nothing to do with the
        ' SitoWeb token of the external supplier near the end of the class.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneSito
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneBuilding_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneBuilding.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneBuilding
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioPosizioneDescrizionePiano_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPosizioneDescrizionePiano.Click
        ' Piano and Room keep the same naming as their menu items, so the item name minus the
        ' HardwareProprietarioPosizione prefix gives the token name after TOKEN_HOO_.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizionePiano
    End Sub

    Private Sub MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneRoom_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneRoom.Click
        ' This is the last handler with a TOKEN_HOO member. Every handler after it inserts a
        ' TOKEN_ST member under the Ticket menu.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneRoom
    End Sub

    ''' <summary>
    ''' The Handles clause, not the method name, wires this method to MenuElementoTicketStato.
    ''' Renaming the menu item means editing the clause, while the method name can change freely.
    ''' Handles only works while the menu item field is declared WithEvents.
    ''' </summary>
    Private Sub MenuElementoTicketStatoTicket_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketStato.Click
        ' The token member is written in upper case with underscores, unlike most members around
        ' it, so search for TOKEN_ST_STATUS_CHIAMATA exactly when tracing it.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_STATUS_CHIAMATA
    End Sub

    Private Sub MenuElementoTicketTipoChiamataCodice_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketTipoChiamataCodice.Click
        ' Codice and Descrizione are separate tokens for the same call type. A template can show
        ' either one or both, and each needs its own click.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_CodiceTipoChiamata
    End Sub

    Private Sub MenuElementoTicketTipoChiamataDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketTipoChiamataDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneTipoChiamata
    End Sub

    Private Sub MenuElementoTicketAnnoRiferimento_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketAnnoRiferimento.Click
        ' Year and call number come from two handlers. A template that names a ticket by year and
        ' number needs both tokens, since no handler here inserts a combined form.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_AnnoRiferimento
    End Sub

    Private Sub MenuElementoTicketNumeroChiamata_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketNumeroChiamata.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NumeroChiamata
    End Sub

    Private Sub MenuElementoTicketOggettoTipoOggetto_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketOggettoTipoOggetto.Click
        ' TIPO_OGGETTO is another upper-case member, like STATUS_CHIAMATA. The other Oggetto
        ' tokens use mixed case.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_TIPO_OGGETTO
    End Sub

    Private Sub MenuElementoTicketOggettoDescrizioneOggetto_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketOggettoDescrizioneOggetto.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneOggetto
    End Sub

    Private Sub MenuElementoTicketOggettoDescrizioneEstesaOggetto_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketOggettoDescrizioneEstesaOggetto.Click
        ' Descrizione and DescrizioneEstesa are two distinct tokens. Picking the wrong item
        ' changes which text the placeholder stands for, with no warning at edit time.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneEstesaOggetto
    End Sub

    Private Sub MenuElementoTicketOggettoIconaOggetto_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketOggettoIconaOggetto.Click
        ' The item labelled IconaOggetto inserts the token ending in _Immagine64. That is the same
        ' suffix the operator Immagine items insert further down.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_IconaOggetto_Immagine64
    End Sub

    Private Sub MenuElementoTicketDateAperturaDataApertura_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateAperturaDataApertura.Click
        ' The date handlers are grouped by phase: Apertura, Assegnazione, Approvazione,
        ' Lavorazione, Sospensione, Riattivazione, Chiusura, Valutazione and Modifica. Their menu
        ' names follow the pattern MenuElementoTicketDate, then the phase, then the item.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataApertura
    End Sub

    Private Sub MenuElementoTicketDateAssegnazioneDataPrimaAssegnazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateAssegnazioneDataPrimaAssegnazione.Click
        ' Assegnazione has four items: first date, current date, limit and Stato. Lavorazione
        ' below repeats the same four, so a change to one phase's items usually needs the matching
        ' change in the other.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataPrimaAssegnazione
    End Sub

    Private Sub MenuElementoTicketDateAssegnazioneDataAssegnazioneCorrente_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateAssegnazioneDataAssegnazioneCorrente.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataAssegnazioneCorrente
    End Sub

    Private Sub MenuElementoTicketDateAssegnazioneDataLimitePrimaAssegnazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateAssegnazioneDataLimitePrimaAssegnazione.Click
        ' Items labelled DataLimite insert tokens named DataMax. The same holds for the
        ' Lavorazione and Chiusura limits below, so search for DataMax, not DataLimite, in the
        ' token class.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataMaxPrimaAssegnazione
    End Sub

    ''' <summary>
    ''' The Stato items here and under Lavorazione and Chiusura insert the tokens ending in Status,
    ''' not the date tokens beside them. Search by token member name when tracing what a menu label
    ''' inserts.
    ''' </summary>
    Private Sub MenuElementoTicketDateAssegnazioneStatoPrimaAssegnazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateAssegnazioneStatoPrimaAssegnazione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataMaxPrimaAssegnazioneStatus
    End Sub

    Private Sub MenuElementoTicketDateApprovazioneDataApprovazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateApprovazioneDataApprovazione.Click
        ' Approvazione has a single date item, with no limit or Stato token beside it.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataApprovazione
    End Sub

    Private Sub MenuElementoTicketDateLavorazioneDataPrimaLavorazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateLavorazioneDataPrimaLavorazione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataPrimaLavorazione
    End Sub

    Private Sub MenuElementoTicketDateLavorazioneDataLavorazioneCorrente_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateLavorazioneDataLavorazioneCorrente.Click
        ' Corrente and Prima give two dates for the same phase. The Corrente token has no limit or
        ' Stato partner.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataLavorazioneCorrente
    End Sub

    Private Sub MenuElementoTicketDateLavorazioneDataLimitePrimaLavorazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateLavorazioneDataLimitePrimaLavorazione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataMaxPrimaLavorazione
    End Sub

    Private Sub MenuElementoTicketDateLavorazioneStatoPrimaLavorazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateLavorazioneStatoPrimaLavorazione.Click
        ' This handler inserts the Status variant of the Lavorazione limit token, not the
        ' DataMaxPrimaLavorazione token inserted one handler above.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataMaxPrimaLavorazioneStatus
    End Sub

    Private Sub MenuElementoTicketDateSospensioneDataSospensione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateSospensioneDataSospensione.Click
        ' Sospensione and Riattivazione each have one date item. Their operators are inserted by
        ' the SupportoInterno handlers further down.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataSospensione
    End Sub

    Private Sub MenuElementoTicketDateRiattivazioneDataRiattivazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateRiattivazioneDataRiattivazione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataRiattivazione
    End Sub

    Private Sub MenuElementoTicketDateChiusuraDataChiusura_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateChiusuraDataChiusura.Click
        ' Chiusura has a date, a limit and a Stato item but no Prima or Corrente pair, unlike
        ' Assegnazione and Lavorazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataChiusura
    End Sub

    Private Sub MenuElementoTicketDateChiusuraDataLimiteChiusura_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateChiusuraDataLimiteChiusura.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataMaxChiusura
    End Sub

    Private Sub MenuElementoTicketDateChiusuraStatoChiusura_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateChiusuraStatoChiusura.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataMaxChiusuraStatus
    End Sub

    Private Sub MenuElementoTicketDateValutazioneDataValutazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateValutazioneDataValutazione.Click
        ' Valutazione has a single date item. No operator handler for it appears among the
        ' SupportoInterno items.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataValutazione
    End Sub

    Private Sub MenuElementoTicketDateModificaDataModifica_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDateModificaDataModifica.Click
        ' The Modifica date goes with the Modifica operator triple further down, and the two are
        ' inserted independently.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataModifica
    End Sub

    Private Sub MenuElementoTicketContattoAlternativoDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoAlternativoDescrizione.Click
        ' The item labelled Descrizione inserts the member named NomeContattoAlternativo, so the
        ' label and the token name differ here.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NomeContattoAlternativo
    End Sub

    Private Sub MenuElementoTicketContattoAlternativoTelefono_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoAlternativoTelefono.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_TelefonoContattoAlternativo
    End Sub

    Private Sub MenuElementoTicketContattoAlternativoeMail_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoAlternativoeMail.Click
        ' The member name begins eMail with a lower-case e, as do the menu item names. The
        ' supplier eMail handler below uses the same spelling.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_eMailContattoAlternativo
    End Sub

    Private Sub MenuElementoTicketContattoAlternativoIndirizzo_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoAlternativoIndirizzo.Click
        ' Indirizzo and Note complete the five alternative-contact tokens. Each is inserted on its
        ' own, so a contact block in a template lists every one it needs.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_IndirizzoContattoAlternativo
    End Sub

    Private Sub MenuElementoTicketContattoAlternativoNote_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoAlternativoNote.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NoteContattoAlternativo
    End Sub

    Private Sub MenuElementoTicketTipoProblemaDescrizione1_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketTipoProblemaDescrizione1.Click
        ' The three TipoProblema levels are numbered 1 to 3 in both the menu names and the token
        ' names. Titolo and Note follow them as unnumbered tokens of the same problem.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneTipoProblema1
    End Sub

    Private Sub MenuElementoTicketTipoProblemaDescrizione2_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketTipoProblemaDescrizione2.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneTipoProblema2
    End Sub

    Private Sub MenuElementoTicketTipoProblemaDescrizione3_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketTipoProblemaDescrizione3.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneTipoProblema3
    End Sub

    Private Sub MenuElementoTicketTipoProblemaTitolo_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketTipoProblemaTitolo.Click
        ' The item labelled Titolo inserts TitoloProblema. The member name puts Titolo first,
        ' while the menu name puts TipoProblema first.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_TitoloProblema
    End Sub

    Private Sub MenuElementoTicketTipoProblemaNote_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketTipoProblemaNote.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NoteProblema
    End Sub

    Private Sub MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto1_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto1.Click
        ' The SupportoInterno handlers start with two numbered group-type tokens and one group
        ' token, then move on to operators per phase.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneTipoGruppoSupporto1
    End Sub

    Private Sub MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto2_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto2.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneTipoGruppoSupporto2
    End Sub

    Private Sub MenuElementoTicketSupportoInternoDescrizioneGruppoSupporto_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoDescrizioneGruppoSupporto.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneGruppoSupporto
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAperturaOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAperturaOperatoreLogin.Click
        ' From here on, each operator role has three items. Login inserts the bare token, Immagine
        ' inserts the token ending in _Immagine64, and Descrizione inserts the token ending in
        ' _Descrizione. The roles are Apertura, PrimaAssegnazione, AssegnazioneCorrente,
        ' Approvazione, Sospensione, Riattivazione, Chiusura, Riapertura and Modifica.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreApertura
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAperturaOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAperturaOperatoreImmagine.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreApertura_Immagine64
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAperturaOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAperturaOperatoreDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreApertura_Descrizione
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreLogin.Click
        ' The PrimaAssegnazione operator triple sits under the Assegnazione submenu, next to the
        ' AssegnazioneCorrente and OperatoreAssegnato triples. Three different operators can be
        ' referenced for one assignment phase.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatorePrimaAssegnazione
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatorePrimaAssegnazione_Immagine64
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatorePrimaAssegnazione_Descrizione
    End Sub

    ''' <summary>
    ''' This method is bound to
    ''' MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreLogin even though
    ''' its name has no Login suffix. Find handlers by their Handles clause when looking for what a
    ''' menu item does.
    ''' </summary>
    Private Sub MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatore_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreLogin.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreAssegnazioneCorrente
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagine.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreAssegnazioneCorrente_Immagine64
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreAssegnazioneCorrente_Descrizione
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoLogin.Click
        ' OperatoreAssegnato follows the three-item layout, but its token names put Login or
        ' Descrizione in a different place from the other roles.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreAssegnato
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreAssegnato_Immagine64
    End Sub

    Private Sub MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoDescrizione.Click
        ' This Descrizione item inserts DescrizioneOperatoreAssegnato, not a token ending in
        ' _Descrizione like the other roles. A search by the usual suffix will miss it.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneOperatoreAssegnato
    End Sub

    Private Sub MenuElementoTicketSupportoInternoApprovazioneOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoApprovazioneOperatoreLogin.Click
        ' The Approvazione operator triple is the usual Login, _Immagine64 and _Descrizione set,
        ' with the method names matching their menu items.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreApprovazione
    End Sub

    Private Sub MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreApprovazione_Immagine64
    End Sub

    Private Sub MenuElementoTicketSupportoInternoApprovazioneOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoApprovazioneOperatoreDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreApprovazione_Descrizione
    End Sub

    ''' <summary>
    ''' Each duration unit has two menu items, one for the plain token and one for the Totali token.
    ''' Adding a unit means adding both items and both handlers.
    ''' </summary>
    Private Sub MenuElementoTicketSupportoInternoLavorazioneDurataSecondi_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoLavorazioneDurataSecondi.Click
        ' All eight duration tokens belong to DurataPeriodoLavorazioneCorrente, and no other phase
        ' has duration items among these handlers.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DurataPeriodoLavorazioneCorrente_Secondi
    End Sub

    Private Sub MenuElementoTicketSupportoInternoLavorazioneDurataSecondiTotali_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoLavorazioneDurataSecondiTotali.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DurataPeriodoLavorazioneCorrente_SecondiTotali
    End Sub

    Private Sub MenuElementoTicketSupportoInternoLavorazioneDurataMinuti_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoLavorazioneDurataMinuti.Click
        ' The units go seconds, minutes, hours, days, each handler followed by its Totali partner.
        ' Adding a unit in a different place breaks that reading order only in the code, not in
        ' the menu.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DurataPeriodoLavorazioneCorrente_Minuti
    End Sub

    Private Sub MenuElementoTicketSupportoInternoLavorazioneDurataMinutiTotali_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoLavorazioneDurataMinutiTotali.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DurataPeriodoLavorazioneCorrente_MinutiTotali
    End Sub

    Private Sub MenuElementoTicketSupportoInternoLavorazioneDurataOre_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoLavorazioneDurataOre.Click
        ' Ore and OreTotali are separate members, so swapping the two handlers' tokens would
        ' compile without error and silently insert the other value.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DurataPeriodoLavorazioneCorrente_Ore
    End Sub

    Private Sub MenuElementoTicketSupportoInternoLavorazioneDurataOreTotali_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoLavorazioneDurataOreTotali.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DurataPeriodoLavorazioneCorrente_OreTotali
    End Sub

    Private Sub MenuElementoTicketSupportoInternoLavorazioneDurataGiorni_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoLavorazioneDurataGiorni.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DurataPeriodoLavorazioneCorrente_Giorni
    End Sub

    Private Sub MenuElementoTicketSupportoInternoLavorazioneDurataGiorniTotali_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoLavorazioneDurataGiorniTotali.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DurataPeriodoLavorazioneCorrente_GiorniTotali
    End Sub

    Private Sub MenuElementoTicketSupportoInternoSospensioneDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoSospensioneDescrizione.Click
        ' Sospensione has a free Descrizione token in addition to its operator triple.
        ' Riattivazione, below, has only the triple.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneSospensione
    End Sub

    ''' <summary>
    ''' This method is bound to MenuElementoTicketSupportoInternoSospensioneOperatoreLogin through
    ''' its Handles clause, not by its name.
    ''' </summary>
    Private Sub MenuElementoTicketSupportoInternoSospensioneOperatore_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoSospensioneOperatoreLogin.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreSospensione
    End Sub

    Private Sub MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine.Click
        ' The Sospensione Immagine item inserts the _Immagine64 variant of
        ' LoginOperatoreSospensione, consistent with the other roles.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreSospensione_Immagine64
    End Sub

    Private Sub MenuElementoTicketSupportoInternoSospensioneOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoSospensioneOperatoreDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreSospensione_Descrizione
    End Sub

    ''' <summary>
    ''' This method is bound to MenuElementoTicketSupportoInternoRiattivazioneOperatoreLogin through
    ''' its Handles clause, not by its name.
    ''' </summary>
    Private Sub MenuElementoTicketSupportoInternoRiattivazioneOperatore_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoRiattivazioneOperatoreLogin.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreRiattivazione
    End Sub

    Private Sub MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreRiattivazione_Immagine64
    End Sub

    Private Sub MenuElementoTicketSupportoInternoRiattivazioneOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoRiattivazioneOperatoreDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreRiattivazione_Descrizione
    End Sub

    Private Sub MenuElementoTicketSupportoInternoChiusuraTipoSoluzione1Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoChiusuraTipoSoluzione1Descrizione.Click
        ' The three TipoSoluzione handlers are numbered 1 to 3 like the TipoProblema ones.
        ' NoteSoluzione then adds a free note for the closure.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneTipoSoluzione1
    End Sub

    Private Sub MenuElementoTicketSupportoInternoChiusuraTipoSoluzione2Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoChiusuraTipoSoluzione2Descrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneTipoSoluzione2
    End Sub

    Private Sub MenuElementoTicketSupportoInternoChiusuraTipoSoluzione3Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoChiusuraTipoSoluzione3Descrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneTipoSoluzione3
    End Sub

    Private Sub MenuElementoTicketSupportoInternoChiusuraNoteSoluzione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoChiusuraNoteSoluzione.Click
        ' The closure details come as four tokens: three solution types and one note. They are
        ' independent of the closure operator triple that follows.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NoteSoluzione
    End Sub

    ''' <summary>
    ''' This method is bound to MenuElementoTicketSupportoInternoChiusuraOperatoreLogin through its
    ''' Handles clause, not by its name.
    ''' </summary>
    Private Sub MenuElementoTicketSupportoInternoChiusuraOperatore_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoChiusuraOperatoreLogin.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreChiusura
    End Sub

    Private Sub MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreChiusura_Immagine64
    End Sub

    Private Sub MenuElementoTicketSupportoInternoChiusuraOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoChiusuraOperatoreDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreChiusura_Descrizione
    End Sub

    Private Sub MenuElementoTicketSupportoInternoRiaperturaOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoRiaperturaOperatoreLogin.Click
        ' Riapertura appears here as an operator role. Among the date handlers above, none is
        ' labelled Riapertura.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreRiapertura
    End Sub

    Private Sub MenuElementoTicketSupportoInternoRiaperturaOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoRiaperturaOperatoreImmagine.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreRiapertura_Immagine64
    End Sub

    Private Sub MenuElementoTicketSupportoInternoRiaperturaOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoRiaperturaOperatoreDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreRiapertura_Descrizione
    End Sub

    ''' <summary>
    ''' This method is bound to MenuElementoTicketSupportoInternoModificaOperatoreLogin through its
    ''' Handles clause, not by its name.
    ''' </summary>
    Private Sub MenuElementoTicketSupportoInternoModificaOperatore_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoModificaOperatoreLogin.Click
        ' The Modifica operator triple is the last of the SupportoInterno handlers. After it come
        ' the SupportoEsterno supplier, contract and priority tokens.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreModifica
    End Sub

    Private Sub MenuElementoTicketSupportoInternoModificaOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoModificaOperatoreImmagine.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreModifica_Immagine64
    End Sub

    Private Sub MenuElementoTicketSupportoInternoModificaOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoInternoModificaOperatoreDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreModifica_Descrizione
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoFornitoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoFornitoreDescrizione.Click
        ' The six Fornitore handlers insert supplier fields whose names end in FornitoreSupporto.
        ' The menu names drop Supporto, so search by the token name.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneFornitoreSupporto
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoFornitoreIndirizzo_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoFornitoreIndirizzo.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_IndirizzoFornitoreSupporto
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoFornitoreTelefono_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoFornitoreTelefono.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_TelefonoFornitoreSupporto
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoFornitoreeMail_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoFornitoreeMail.Click
        ' The eMail item keeps the lower-case e of the alternative-contact handler, in both the
        ' menu name and the token name.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_eMailFornitoreSupporto
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoFornitoreSitoWeb_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoFornitoreSitoWeb.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_SitoWebFornitoreSupporto
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoFornitoreNote_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoFornitoreNote.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NoteFornitoreSupporto
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoContrattoDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoContrattoDescrizione.Click
        ' The four Contratto handlers cover description, expiry date, remaining tickets and note,
        ' each as its own token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneContratto
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoContrattoDataScadenza_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoContrattoDataScadenza.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DataScadenzaContratto
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoContrattoTicketRimanenti_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoContrattoTicketRimanenti.Click
        ' The item labelled TicketRimanenti inserts NumeroTicketResidui, so the label and the
        ' token use different words for the same count.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NumeroTicketResidui
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoContrattoNote_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoContrattoNote.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NoteContratto
    End Sub

    ''' <summary>
    ''' The menu item, this method and the token member all contain the accented character in
    ''' Priorità. The file must be saved in an encoding that keeps it, or the three names no longer
    ''' match and the Handles clause fails to compile.
    ''' </summary>
    Private Sub MenuElementoTicketSupportoEsternoPrioritàDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoPrioritàDescrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizionePriorità
    End Sub

    Private Sub MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaAssegnazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaAssegnazione.Click
        ' The item named PrioritàMinutiPrimaAssegnazione inserts a member whose name leaves out
        ' Priorità. Only the menu and method names need the accented character here.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_MinutiPrimaAssegnazione
    End Sub
End Class

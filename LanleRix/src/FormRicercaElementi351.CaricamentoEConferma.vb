' Prepares and confirms a search dialog with several tab pages. On load it localizes the captions,
' empties the input boxes and makes the labels transparent. It also numbers the tab order with one
' running counter, puts the search-mode combo boxes on their first entry, shows the current server
' and database, and removes the ticket page when the stored configuration reads SMALLBUSINESS.
' When OK is clicked, the selected tab page decides which search kind goes into
' TipoQueryRicerca_internal and which group of _internal values must hold at least one criterion.
' If one does, the matching CompilaStringheQuery routine runs and the form closes; otherwise a
' message explains why and the dialog stays open.
Imports LanleRix.ModuloInizio

Partial Public Class FormRicercaElementi351
  Inherits System.Windows.Forms.Form

#Region "Codice eseguito all'avvio del Form"

  ''' <summary>
  ''' Load handler that resets the dialog's visible state, so each load starts with empty criteria,
  ''' the default search modes and a fresh tab order.
  ''' </summary>
  Private Sub FormRicercaElementi350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Captions are assigned first, so the ticket page also gets its text before it may be disposed
    ' at the end of this handler.
    GlobalizzaControlli()

    'Imposto lo sfondo trasparente per alcuni oggetti
    LabelConnessioneCorrente1.BackColor = System.Drawing.Color.Transparent
    LabelAmbitoRicerca.BackColor = System.Drawing.Color.Transparent

    LabelDescrizioneHardware.BackColor = System.Drawing.Color.Transparent
    LabelSerialNumber.BackColor = System.Drawing.Color.Transparent
    LabelSerialNumber2.BackColor = System.Drawing.Color.Transparent
    LabelMatricola.BackColor = System.Drawing.Color.Transparent
    LabelCodiceDocumento.BackColor = System.Drawing.Color.Transparent
    LabelDataDocumento.BackColor = System.Drawing.Color.Transparent
    LabelDominioWorkgroup.BackColor = System.Drawing.Color.Transparent
    LabelNomeNetBIOS.BackColor = System.Drawing.Color.Transparent
    LabelNote.BackColor = System.Drawing.Color.Transparent
    LabelPartNumber.BackColor = System.Drawing.Color.Transparent
    LabelUUID.BackColor = System.Drawing.Color.Transparent
    LabelIMEI.BackColor = System.Drawing.Color.Transparent
    LabelIMEI2.BackColor = System.Drawing.Color.Transparent
    LabelPUK.BackColor = System.Drawing.Color.Transparent
    LabelMSISDN.BackColor = System.Drawing.Color.Transparent
    LabelMACAddress.BackColor = System.Drawing.Color.Transparent
    LabelIPAddress.BackColor = System.Drawing.Color.Transparent
    ' Emptying the hardware boxes means no criterion is carried into a new load; the other pages'
    ' boxes are emptied the same way below.
    TextBoxDescrizioneHardware.Text = ""
    TextBoxSerialNumber.Text = ""
    TextBoxSerialNumber2.Text = ""
    TextBoxMatricola.Text = ""
    TextBoxNumeroBolla.Text = ""
    TextBoxDataBolla.Text = ""
    TextBoxDominioWorkgroup.Text = ""
    TextBoxNomeNetBIOS.Text = ""
    TextBoxNote.Text = ""
    TextBoxPartNumber.Text = ""
    TextBoxUUID.Text = ""
    TextBoxIMEI.Text = ""
    TextBoxIMEI2.Text = ""
    TextBoxPUK.Text = ""
    TextBoxMSISDN.Text = ""
    TextBoxMACAddress.Text = ""
    TextBoxIPAddress.Text = ""

    LabelDescrizionePostazione.BackColor = System.Drawing.Color.Transparent
    LabelUtenteDominioAssociato.BackColor = System.Drawing.Color.Transparent
    LabelTelefono.BackColor = System.Drawing.Color.Transparent
    LabelTelefono2.BackColor = System.Drawing.Color.Transparent
    LabelTelefonoMobile.BackColor = System.Drawing.Color.Transparent
    LabelTelefonoFax.BackColor = System.Drawing.Color.Transparent
    LabelTelefonoAbitazione.BackColor = System.Drawing.Color.Transparent
    LabelTelefonoAbitazione2.BackColor = System.Drawing.Color.Transparent
    LabeleMail.BackColor = System.Drawing.Color.Transparent
    LabelDipartimento.BackColor = System.Drawing.Color.Transparent
    LabelNotePostazione.BackColor = System.Drawing.Color.Transparent
    TextBoxDescrizionePostazione.Text = ""
    TextBoxUtenteDominioAssociato.Text = ""
    TextBoxTelefono.Text = ""
    TextBoxTelefono2.Text = ""
    TextBoxTelefonoMobile.Text = ""
    TextBoxTelefonoFax.Text = ""
    TextBoxTelefonoAbitazione.Text = ""
    TextBoxTelefonoAbitazione2.Text = ""
    TextBoxeMail.Text = ""
    TextBoxDipartimento.Text = ""
    TextBoxNotePostazione.Text = ""

    LabelNumeroChiamata.BackColor = System.Drawing.Color.Transparent
    LabelAnnoRiferimento.BackColor = System.Drawing.Color.Transparent
    LabelTitoloProblema.BackColor = System.Drawing.Color.Transparent
    LabelNoteProblema.BackColor = System.Drawing.Color.Transparent
    TextBoxNumeroChiamata.Text = ""
    TextBoxAnnoRiferimento.Text = ""
    TextBoxTitoloProblema.Text = ""
    TextBoxNoteProblema.Text = ""

    LabelDescrizioneServizioEnterprise.BackColor = System.Drawing.Color.Transparent
    LabelNoteServizioEnterprise.BackColor = System.Drawing.Color.Transparent
    TextBoxDescrizioneServizioEnterprise.Text = ""
    TextBoxNoteServizioEnterprise.Text = ""

    LabelDescrizioneFornitore.BackColor = System.Drawing.Color.Transparent
    LabelDescrizioneIndirizzoFornitore.BackColor = System.Drawing.Color.Transparent
    LabelDescrizioneTelefonoFornitore.BackColor = System.Drawing.Color.Transparent
    LabelDescrizioneEmailFornitore.BackColor = System.Drawing.Color.Transparent
    LabelDescrizioneSitoWebFornitore.BackColor = System.Drawing.Color.Transparent
    LabelNoteFornitore.BackColor = System.Drawing.Color.Transparent
    TextBoxDescrizioneFornitore.Text = ""
    TextBoxIndirizzoFornitore.Text = ""
    TextBoxTelefonoFornitore.Text = ""
    TextBoxEmailFornitore.Text = ""
    TextBoxSitoWebFornitore.Text = ""
    TextBoxNoteFornitore.Text = ""

    LabelDescrizioneContratto.BackColor = System.Drawing.Color.Transparent
    LabelNoteContratto.BackColor = System.Drawing.Color.Transparent
    TextBoxNoteContratto.Text = ""
    TextBoxDescrizioneContratto.Text = ""

    'Imposto il TAB-ORDER dei controlli
    With Me
      ' One counter hands out consecutive TabIndex values in the order the lines are written, so
      ' Tab follows that order. Inserting a control needs only one new line at the right place,
      ' and every later value moves up by one on its own. Example: TextBoxAmbitoRicerca gets 0,
      ' TabControlRicerca 1, TextBoxNomeNetBIOS 2 and ComboBoxTipoRicercaDominioWorkGroup 3.
      Dim indice As Integer = 0

      TextBoxAmbitoRicerca.TabIndex = indice : indice += 1

      TabControlRicerca.TabIndex = indice : indice += 1

      ' Most criteria are a mode combo followed by its text box, so Tab reaches the mode before
      ' the value. The NetBIOS name has no combo in this sequence, and neither does the first
      ' description box on the workstation, ticket, service, supplier and contract pages.
      TextBoxNomeNetBIOS.TabIndex = indice : indice += 1

      ComboBoxTipoRicercaDominioWorkGroup.TabIndex = indice : indice += 1
      TextBoxDominioWorkgroup.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaSerialNumber.TabIndex = indice : indice += 1
      TextBoxSerialNumber.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaSerialNumber2.TabIndex = indice : indice += 1
      TextBoxSerialNumber2.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaMatricola.TabIndex = indice : indice += 1
      TextBoxMatricola.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaNumeroBolla.TabIndex = indice : indice += 1
      TextBoxNumeroBolla.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaDataBolla.TabIndex = indice : indice += 1
      TextBoxDataBolla.TabIndex = indice : indice += 1

      ComboBoxTipoRicercaDescrizioneHardware.TabIndex = indice : indice += 1
      TextBoxDescrizioneHardware.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaNote.TabIndex = indice : indice += 1
      TextBoxNote.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaPartNumber.TabIndex = indice : indice += 1
      TextBoxPartNumber.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaUUID.TabIndex = indice : indice += 1
      TextBoxUUID.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaIMEI.TabIndex = indice : indice += 1
      TextBoxIMEI.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaIMEI2.TabIndex = indice : indice += 1
      TextBoxIMEI2.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaPUK.TabIndex = indice : indice += 1
      TextBoxPUK.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaMSISDN.TabIndex = indice : indice += 1
      TextBoxMSISDN.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaMACAddress.TabIndex = indice : indice += 1
      TextBoxMACAddress.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaIPAddress.TabIndex = indice : indice += 1
      TextBoxIPAddress.TabIndex = indice : indice += 1

      'Pagina N.3
      'Descrizione postazione
      TextBoxDescrizionePostazione.TabIndex = indice : indice += 1

      'Utente associato (dominio)
      ComboBoxTipoRicercaUtenteDominioAssociato.TabIndex = indice : indice += 1
      TextBoxUtenteDominioAssociato.TabIndex = indice : indice += 1

      'Telefono
      ComboBoxTipoRicercaTelefono.TabIndex = indice : indice += 1
      TextBoxTelefono.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaTelefono2.TabIndex = indice : indice += 1
      TextBoxTelefono2.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaTelefonoMobile.TabIndex = indice : indice += 1
      TextBoxTelefonoMobile.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaTelefonoFax.TabIndex = indice : indice += 1
      TextBoxTelefonoFax.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaTelefonoAbitazione.TabIndex = indice : indice += 1
      TextBoxTelefonoAbitazione.TabIndex = indice : indice += 1
      ComboBoxTipoRicercaTelefonoAbitazione2.TabIndex = indice : indice += 1
      TextBoxTelefonoAbitazione2.TabIndex = indice : indice += 1

      'E-mail
      ComboBoxTipoRicercaEMail.TabIndex = indice : indice += 1
      TextBoxeMail.TabIndex = indice : indice += 1

      'Dipartimento
      ComboBoxTipoRicercaDipartimento.TabIndex = indice : indice += 1
      TextBoxDipartimento.TabIndex = indice : indice += 1

      'Note postazione
      ComboBoxTipoRicercaNotePostazione.TabIndex = indice : indice += 1
      TextBoxNotePostazione.TabIndex = indice : indice += 1

      'Pagina N.4
      'Numero ticket
      TextBoxNumeroChiamata.TabIndex = indice : indice += 1
      'Anno di riferimento
      ComboBoxTipoRicercaAnnoRiferimento.TabIndex = indice : indice += 1
      TextBoxAnnoRiferimento.TabIndex = indice : indice += 1
      'Titolo problema
      ComboBoxTipoRicercaTitoloProblema.TabIndex = indice : indice += 1
      TextBoxTitoloProblema.TabIndex = indice : indice += 1
      'Note problema
      ComboBoxTipoRicercaNoteProblema.TabIndex = indice : indice += 1
      TextBoxNoteProblema.TabIndex = indice : indice += 1

      'Pagina N.5
      'Descrizione servizio enterprise
      TextBoxDescrizioneServizioEnterprise.TabIndex = indice : indice += 1
      'Note servizio enterprise
      ComboBoxTipoRicercaNoteServizioEnterprise.TabIndex = indice : indice += 1
      TextBoxNoteServizioEnterprise.TabIndex = indice : indice += 1

      'Pagina N.6
      'Descrizione fornitore
      TextBoxDescrizioneFornitore.TabIndex = indice : indice += 1
      'Indirizzo fornitore
      ComboBoxTipoRicercaIndirizzoFornitore.TabIndex = indice : indice += 1
      TextBoxIndirizzoFornitore.TabIndex = indice : indice += 1
      'Telefono fornitore
      ComboBoxTipoRicercaTelefonoFornitore.TabIndex = indice : indice += 1
      TextBoxTelefonoFornitore.TabIndex = indice : indice += 1
      'eMail fornitore
      ComboBoxTipoRicercaEmailFornitore.TabIndex = indice : indice += 1
      TextBoxEmailFornitore.TabIndex = indice : indice += 1
      'Sito web fornitore
      ComboBoxTipoRicercaSitoWebFornitore.TabIndex = indice : indice += 1
      TextBoxSitoWebFornitore.TabIndex = indice : indice += 1
      'Note fornitore
      ComboBoxTipoRicercaNoteFornitore.TabIndex = indice : indice += 1
      TextBoxNoteFornitore.TabIndex = indice : indice += 1

      'Pagina N.7
      'Descrizione contratto
      TextBoxDescrizioneContratto.TabIndex = indice : indice += 1
      'Note contratto
      ComboBoxTipoRicercaNoteContratto.TabIndex = indice : indice += 1
      TextBoxNoteContratto.TabIndex = indice : indice += 1

      'Bottoni
      ButtonOK.TabIndex = indice : indice += 1
      ' The last control takes the current value without incrementing, since nothing follows it;
      ' OK and Cancel therefore get the two highest indices.
      ButtonAnnulla.TabIndex = indice
    End With

    'Seleziono la prima voce dei controlli ComboBoxTipoRicerca
    ComboBoxTipoRicercaDominioWorkGroup.SelectedIndex = 0
    ' Index 0 selects the first search mode in each list. This needs each of these combos to hold
    ' at least one item at load time, because setting SelectedIndex past the item count throws
    ' ArgumentOutOfRangeException.
    ComboBoxTipoRicercaSerialNumber.SelectedIndex = 0
    ComboBoxTipoRicercaSerialNumber2.SelectedIndex = 0
    ComboBoxTipoRicercaMatricola.SelectedIndex = 0
    ComboBoxTipoRicercaNumeroBolla.SelectedIndex = 0
    ComboBoxTipoRicercaDataBolla.SelectedIndex = 0
    ComboBoxTipoRicercaDescrizioneHardware.SelectedIndex = 0
    ComboBoxTipoRicercaNote.SelectedIndex = 0
    ComboBoxTipoRicercaAnnoRiferimento.SelectedIndex = 0
    ComboBoxTipoRicercaNoteProblema.SelectedIndex = 0
    ComboBoxTipoRicercaPartNumber.SelectedIndex = 0
    ComboBoxTipoRicercaUUID.SelectedIndex = 0
    ComboBoxTipoRicercaIMEI.SelectedIndex = 0
    ComboBoxTipoRicercaIMEI2.SelectedIndex = 0
    ComboBoxTipoRicercaPUK.SelectedIndex = 0
    ComboBoxTipoRicercaMSISDN.SelectedIndex = 0
    ComboBoxTipoRicercaMACAddress.SelectedIndex = 0
    ComboBoxTipoRicercaIPAddress.SelectedIndex = 0
    ComboBoxTipoRicercaUtenteDominioAssociato.SelectedIndex = 0
    ComboBoxTipoRicercaTelefono.SelectedIndex = 0
    ComboBoxTipoRicercaTelefono2.SelectedIndex = 0
    ComboBoxTipoRicercaTelefonoMobile.SelectedIndex = 0
    ComboBoxTipoRicercaTelefonoFax.SelectedIndex = 0
    ComboBoxTipoRicercaTelefonoAbitazione.SelectedIndex = 0
    ComboBoxTipoRicercaTelefonoAbitazione2.SelectedIndex = 0
    ComboBoxTipoRicercaEMail.SelectedIndex = 0
    ComboBoxTipoRicercaDipartimento.SelectedIndex = 0
    ComboBoxTipoRicercaNotePostazione.SelectedIndex = 0
    ComboBoxTipoRicercaAnnoRiferimento.SelectedIndex = 0
    ComboBoxTipoRicercaTitoloProblema.SelectedIndex = 0
    ComboBoxTipoRicercaNoteProblema.SelectedIndex = 0
    ComboBoxTipoRicercaNoteServizioEnterprise.SelectedIndex = 0
    ComboBoxTipoRicercaIndirizzoFornitore.SelectedIndex = 0
    ComboBoxTipoRicercaTelefonoFornitore.SelectedIndex = 0
    ComboBoxTipoRicercaEmailFornitore.SelectedIndex = 0
    ComboBoxTipoRicercaSitoWebFornitore.SelectedIndex = 0
    ComboBoxTipoRicercaNoteFornitore.SelectedIndex = 0
    ComboBoxTipoRicercaNoteContratto.SelectedIndex = 0

    ' Joins server and database with a backslash; for example, server SRV01 and database LX give
    ' SRV01\LX.
    LabelConnessioneCorrente2.Text = NomeServer_internal & "\" & NomeDataBase_internal

    'TASSELLO CHE MI SERVE PER VERIFICARE SE LAPPLICAZIONE ATTIVA è: LANLERIX NORMALE O LANLERIX-TICKET.
    'QUOND, NEL SECONDO CASO, DISABILITO ALCUNE PAGINE...
    Dim configurazione As LanleRix.StoredProcedures.ConfigurazioneLanleRix = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)

    ' The configuration is read from the database on every load of this form. Disposing
    ' TabPageTicket removes it from TabControlRicerca, so in that configuration the ticket search
    ' cannot be chosen from the tab control.
    If configurazione = LanleRix.StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
      'PAGINE DA NON VISUALIZZARE SE LANLERIX E' IN MODALITA TICKET
      TabPageTicket.Dispose()
    End If

  End Sub

  ''' <summary>
  ''' Takes captions for the form, pages, labels and buttons from My.Resources, so they follow the
  ''' resource culture. Second-instance fields reuse the first field's resource and add a " (2)"
  ''' suffix.
  ''' </summary>
  Private Sub GlobalizzaControlli()
    Text = My.Resources.Ricerca_elementi

    LabelConnessioneCorrente1.Text = My.Resources.Connessione
    LabelAmbitoRicerca.Text = My.Resources.Ambito_ricerca
    TabPageHardware.Text = My.Resources.Trova_oggetti
    TabPagePostazioni.Text = My.Resources.Trova_postazioni
    TabPageTicket.Text = My.Resources.Trova_tickets
    TabPageServiziEnterprise.Text = My.Resources.Trova_servizi_enterprise
    TabPageFornitori.Text = My.Resources.Trova_fornitori
    TabPageContratti.Text = My.Resources.Trova_contratti

    LabelNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
    LabelDominioWorkgroup.Text = My.Resources.Dominio_Workgroup
    LabelSerialNumber.Text = My.Resources.Serial_number
    ' If the Serial_number resource reads "Serial number", this label shows "Serial number (2)".
    LabelSerialNumber2.Text = My.Resources.Serial_number & " (2)"
    LabelMatricola.Text = My.Resources.Matricola
    LabelCodiceDocumento.Text = My.Resources.Codice_documento
    LabelDataDocumento.Text = My.Resources.Data_documento
    LabelDescrizioneHardware.Text = My.Resources.Descrizione_hardware
    LabelNote.Text = My.Resources.Note
    LabelPartNumber.Text = My.Resources.Part_number
    ' These captions are plain strings rather than resources, so they stay the same whatever the
    ' resource culture.
    LabelUUID.Text = "UUID"
    LabelIMEI.Text = "IMEI"
    LabelIMEI2.Text = "IMEI (2)"
    LabelPUK.Text = "PUK"
    LabelMSISDN.Text = "MSISDN"
    LabelMACAddress.Text = My.Resources.Indirizzo_MAC
    LabelIPAddress.Text = My.Resources.Indirizzo_IP

    LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
    LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
    LabelTelefono.Text = My.Resources.Telefono
    LabelTelefono2.Text = My.Resources.Telefono & " (2)"
    LabelTelefonoMobile.Text = My.Resources.Telefono_mobile
    LabelTelefonoFax.Text = My.Resources.Fax
    LabelTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
    LabelTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
    LabeleMail.Text = My.Resources.eMail
    LabelDipartimento.Text = My.Resources.Dipartimento
    LabelNotePostazione.Text = My.Resources.Note

    LabelNumeroChiamata.Text = My.Resources.Numero_ticket
    LabelAnnoRiferimento.Text = My.Resources.Anno_di_riferimento
    LabelTitoloProblema.Text = My.Resources.Titolo_problema
    LabelNoteProblema.Text = My.Resources.Note_problema

    LabelDescrizioneServizioEnterprise.Text = My.Resources.Descrizione_servizio_enterprise
    LabelNoteServizioEnterprise.Text = My.Resources.Note_del_servizio_enterprise

    LabelDescrizioneFornitore.Text = My.Resources.Descrizione_fornitore
    LabelDescrizioneIndirizzoFornitore.Text = My.Resources.Indirizzo
    ' The supplier page reuses the general Telefono and eMail resources, so changing either
    ' resource changes the caption on both pages.
    LabelDescrizioneTelefonoFornitore.Text = My.Resources.Telefono
    LabelDescrizioneEmailFornitore.Text = My.Resources.eMail
    LabelDescrizioneSitoWebFornitore.Text = My.Resources.Sito_web
    LabelNoteFornitore.Text = My.Resources.Note_del_fornitore

    LabelDescrizioneContratto.Text = My.Resources.Descrizione_contratto
    LabelNoteContratto.Text = My.Resources.Note_del_contratto

    ButtonOK.Text = My.Resources.OK
    ButtonAnnulla.Text = My.Resources.Annulla

  End Sub

  ''' <summary>
  ''' Shown fires once, after the form is first on screen, so AttivaFocus runs when the controls are
  ''' already visible rather than during Load.
  ''' </summary>
  Private Sub FormRicercaElementi350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    AttivaFocus()
  End Sub

  ''' <summary>
  ''' Chooses the branch by the selected page's Name, compared with each TabPage's own Name
  ''' property, so renaming a page in the designer keeps the match. Each branch sets
  ''' TipoQueryRicerca_internal before it validates, so the value reflects the page OK was last
  ''' pressed on even when validation fails. The form closes only after that page's
  ''' CompilaStringheQuery call. Any failed check shows a message and leaves the dialog open for
  ''' correction.
  ''' </summary>
  Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
    Select Case TabControlRicerca.SelectedTab.Name

      'RICERCA DI OGGETTI
      Case TabPageHardware.Name

        TipoQueryRicerca_internal = TipoRicerca.RICERCA_HARDWARE

        ' A hardware search needs one criterion. A text value counts when it is non-empty, the
        ' delivery date when it differs from DATA_DUMMY, and the UUID when it differs from
        ' GUID_NULLO. The test reads the _internal values, not the text boxes. No Trim is applied,
        ' so a value of only spaces counts here. Or evaluates every operand before deciding.
        If Not DescrizioneHardware_internal = "" Or Not SerialNumber_internal = "" Or Not SerialNumber2_internal = "" Or _
        Not Matricola_internal = "" Or Not DominioWorkgroup_internal = "" Or Not NumeroBolla_internal = "" Or _
        Not DataBolla_internal = DATA_DUMMY Or Not NomeNetBIOS_internal = "" Or Not Note_internal = "" Or _
        Not PartNumber_internal = "" Or Not UUID_internal = ModuloInizio.GUID_NULLO Or Not IMEI_internal = "" Or _
        Not IMEI2_internal = "" Or Not PUK_internal = "" Or Not MSISDN_internal = "" Or Not MACAddress_internal = "" Or _
        Not IPAddress_internal = "" Then

          ' The query strings are built from the same _internal values tested above, and the form
          ' is closed only afterwards.
          CompilaStringheQueryOggettoHardware()
          Me.Close()

        ElseIf Not ErrorProviderRicercaElementi.GetError(TextBoxDataBolla).Trim = "" Then

          'Gestione della data della bolla di consegna
          MsgBox(ErrorProviderRicercaElementi.GetError(TextBoxDataBolla), MsgBoxStyle.Critical, My.Resources.Attenzione)

        ElseIf Not ErrorProviderRicercaElementi.GetError(TextBoxUUID).Trim = "" Then

          'Gestione della UUID
          MsgBox(ErrorProviderRicercaElementi.GetError(TextBoxUUID), MsgBoxStyle.Critical, My.Resources.Attenzione)

        Else
          ' Reached when no criterion is set and neither the date box nor the UUID box has an
          ' ErrorProvider message. The date error is tested before the UUID error, so one click
          ' shows at most one message, and the date message wins when both are set.
          MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

      'RICERCA DI POSTAZIONI
      Case TabPagePostazioni.Name

        TipoQueryRicerca_internal = TipoRicerca.RICERCA_POSTAZIONE

        ' Same rule for workstations over eleven text values. Any one non-empty value is enough,
        ' again without trimming.
        If Not DescrizionePostazione_internal = "" Or Not UtenteDominioAssociato_internal = "" Or Not Telefono_internal = "" Or Not Telefono2_internal = "" Or _
        Not TelefonoMobile_internal = "" Or Not TelefonoFax_internal = "" Or Not TelefonoAbitazione_internal = "" Or Not TelefonoAbitazione2_internal = "" Or _
        Not eMail_internal = "" Or Not Dipartimento_internal = "" Or Not NotePostazione_internal = "" Then

          CompilaStringheQueryPostazione()
          Me.Close()

        ElseIf ErrorProviderRicercaElementi.GetError(TextBoxUtenteDominioAssociato) <> "" Then
          ' The only ErrorProvider message shown on this page is the one on the associated-user
          ' box, and it appears only when no criterion passed the test above.
          MsgBox(ErrorProviderRicercaElementi.GetError(TextBoxUtenteDominioAssociato), MsgBoxStyle.Critical, My.Resources.Attenzione)

        Else
          MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

      'RICERCA DI TICKET
      Case TabPageTicket.Name

        ' This page has no ErrorProvider branch, so an empty request always ends in the generic
        ' message.
        TipoQueryRicerca_internal = TipoRicerca.RICERCA_TICKET

        ' Ticket number and year are numeric, so zero means unset. For example, number 15 with
        ' year 0 and empty texts passes because the number is non-zero.
        If Not NumeroChiamata_internal = 0 Or Not AnnoRiferimento_internal = 0 Or Not TitoloProblema_internal = "" Or Not NoteProblema_internal = "" Then
          CompilaStringheQueryTicket()
          Me.Close()
        Else
          MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

      'RICERCA DI SERVIZI ENTERPRISE
      Case TabPageServiziEnterprise.Name

        TipoQueryRicerca_internal = TipoRicerca.RICERCA_SERVIZIO_ENTERPRISE

        ' From here on each text is trimmed before the test, so input made only of spaces counts
        ' as empty and produces the message, unlike on the hardware and workstation pages.
        If Not DescrizioneServizioEnterprise_internal.Trim = "" Or Not NoteServizioEnterprise_internal.Trim = "" Then

          CompilaStringheQueryServizioEnterprise()
          Me.Close()

        Else

          MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

      'RICERCA DI FONITORI
      Case TabPageFornitori.Name

        TipoQueryRicerca_internal = TipoRicerca.RICERCA_FORNITORE

        ' Six supplier values; any one that is non-blank after Trim allows the search.
        If Not DescrizioneFornitore_internal.Trim = "" Or Not IndirizzoFornitore_internal.Trim = "" Or Not TelefonoFornitore_internal.Trim = "" Or Not eMailFornitore_internal.Trim = "" Or Not SitoWebFornitore_internal.Trim = "" Or Not NoteFornitore_internal.Trim = "" Then

          CompilaStringheQueryFornitore()
          Me.Close()

        Else

          MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

      'RICERCA DI CONTRATTI
      Case TabPageContratti.Name

        TipoQueryRicerca_internal = TipoRicerca.RICERCA_CONTRATTO

        ' Contracts use two values, description and notes, and either one that is non-blank after
        ' Trim is enough.
        If Not DescrizioneContratto_internal.Trim = "" Or Not NoteContratto_internal.Trim = "" Then

          CompilaStringheQueryContratto()
          Me.Close()

        Else

          MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If


    End Select

    ' Runs after whichever branch ran, including after Close or a message box, and lets pending
    ' window messages be processed before the handler returns.
    System.Windows.Forms.Application.DoEvents()
  End Sub

#End Region


End Class

' Inserts a token string into a text box each time one of many menu items is clicked, with one
' Click handler per item. Every handler reads one member of
' LogiXSP_MailTokenP35_Globalizzati_internal and assigns it to SelectedText of the TextBox held in
' TextBoxConFocus_internal, so the value replaces the current selection or goes in at the caret.
' The handlers form groups by token prefix, TOKEN_WS_, TOKEN_WSM_, TOKEN_HO_ and TOKEN_HOO_, and
' Handles clauses bind each handler to its menu item. The only shared state is the target field,
' and it must reference a TextBox before any item is clicked. No handler checks, formats or
' combines values, so the inserted text is exactly the token read at that moment.
Partial Public Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Shared target of every handler in this file: each click writes into whatever TextBox this
    ''' field references at that moment, so pointing it at another box redirects all later
    ''' insertions without touching any handler. A class-level Dim is Private, yet visible to every
    ''' partial part of the class. If the field is Nothing when an item is clicked, the SelectedText
    ''' assignment throws NullReferenceException and nothing is inserted.
    ''' </summary>
    Dim TextBoxConFocus_internal As TextBox



    ''' <summary>
    ''' Setting SelectedText replaces the selected range, or inserts at the caret when nothing is
    ''' selected, and then leaves the caret just after the new text with an empty selection. Worked
    ''' example: in "Hello world" with SelectionStart 6 and SelectionLength 5, the result is "Hello
    ''' " followed by the token, and the caret ends at 6 plus the token's length. The same rule
    ''' applies to every handler below.
    ''' </summary>
    Private Sub MenuElementoPostazioneCreazioneData_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneCreazioneData.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DataCreazione
    End Sub
    ''' <summary>
    ''' Because the selection is empty after each insertion, clicking this item twice in a row puts
    ''' two copies of the login token one after the other. No handler checks for a token that is
    ''' already present.
    ''' </summary>
    Private Sub MenuElementoPostazioneCreazioneOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneCreazioneOperatoreLogin.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_LoginOperatoreCreazione
    End Sub
    ''' <summary>
    ''' Inserts the _Immagine64 variant of the creation-login token. This item, the previous one and
    ''' the next one each read their own member, so swapping two member names here changes what the
    ''' user gets without any compile error.
    ''' </summary>
    Private Sub MenuElementoPostazioneCreazioneOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneCreazioneOperatoreImmagine.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_LoginOperatoreCreazione_Immagine64
    End Sub
    ''' <summary>
    ''' Last of the four TOKEN_WS_ creation items. The token is read from
    ''' LogiXSP_MailTokenP35_Globalizzati_internal on every click and never cached, so any change to
    ''' that member before a click shows up in the next insertion.
    ''' </summary>
    Private Sub MenuElementoPostazioneCreazioneOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneCreazioneOperatoreDescrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_LoginOperatoreCreazione_Descrizione
    End Sub


    ''' <summary>
    ''' First handler of the TOKEN_WSM_ group, which runs down to the Posizione items. Each handler
    ''' pairs one menu item with one TOKEN_WSM_ member, and that pairing exists only in its single
    ''' assignment line.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPrefisso_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPrefisso.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_Prefisso
    End Sub
    ''' <summary>
    ''' The Icona item inserts TOKEN_WSM_IconaPostazione_Immagine64. The item name and the token
    ''' name differ, so searching by item name will not find the token, and the reverse search fails
    ''' too.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerIcona_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerIcona.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_IconaPostazione_Immagine64
    End Sub
    ''' <summary>
    ''' The Descrizione item maps to TOKEN_WSM_DescrizionePostazione, not to a member called just
    ''' Descrizione.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerDescrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizionePostazione
    End Sub
    ''' <summary>
    ''' The ImmagineUtente item inserts the _Immagine64 member. Like every handler here, it inserts
    ''' the token name as it stands and leaves whatever that token later stands for to the code that
    ''' reads the finished text.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerImmagineUtente_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerImmagineUtente.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_ImmagineUtente_Immagine64
    End Sub
    ''' <summary>
    ''' Inserts the TOKEN_WSM_Ruolo member into the focused text box.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerRuolo_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerRuolo.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_Ruolo
    End Sub
    ''' <summary>
    ''' The Tipo item is wired to TOKEN_WSM_DescrizioneTipoPostazione, so the text inserted for this
    ''' item comes from the description member for the type.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTipo_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerTipo.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneTipoPostazione
    End Sub
    ''' <summary>
    ''' The UtenteAssociato item inserts TOKEN_WSM_LoginUtenteDominioAssociato, the login-based
    ''' member.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerUtenteAssociato_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerUtenteAssociato.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_LoginUtenteDominioAssociato
    End Sub
    ''' <summary>
    ''' First of six Telefoni handlers (Telefono, Telefono2, Mobile, Fax, Abitazione, Abitazione2).
    ''' Each one reads a separate TOKEN_WSM_ member, so the six insertions stay independent of one
    ''' another.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTelefoniTelefono_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerTelefoniTelefono.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_Telefono
    End Sub
    ''' <summary>
    ''' The numeric suffix 2 carries over from the item name to the token name, and the same holds
    ''' for Abitazione2 below.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTelefoniTelefono2_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerTelefoniTelefono2.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_Telefono2
    End Sub
    Private Sub MenuElementoPostazioneManagerTelefoniTelefonoMobile_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerTelefoniTelefonoMobile.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_TelefonoMobile
    End Sub
    ''' <summary>
    ''' The Fax item inserts TOKEN_WSM_TelefonoFax. The Telefoni prefix in the menu item name does
    ''' not appear in the token name.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTelefoniTelefonoFax_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerTelefoniTelefonoFax.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_TelefonoFax
    End Sub
    Private Sub MenuElementoPostazioneManagerTelefoniTelefonoAbitazione_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerTelefoniTelefonoAbitazione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_TelefonoAbitazione
    End Sub
    ''' <summary>
    ''' Last of the six Telefoni items. Adding a seventh number means adding both a menu item and a
    ''' handler shaped like this one.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerTelefoniTelefonoAbitazione2_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerTelefoniTelefonoAbitazione2.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_TelefonoAbitazione2
    End Sub
    ''' <summary>
    ''' The item is named with a lowercase eMail and the token with EMail. Visual Basic identifiers
    ''' are case-insensitive, so this casing difference does not affect the Handles binding or
    ''' member lookup.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagereMail_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagereMail.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_EMail
    End Sub
    ''' <summary>
    ''' Inserts TOKEN_WSM_Dipartimento.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerDipartimento_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerDipartimento.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_Dipartimento
    End Sub
    ''' <summary>
    ''' Inserts TOKEN_WSM_MatricolaAziendale, the member with the same suffix as the item.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerMatricolaAziendale_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerMatricolaAziendale.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_MatricolaAziendale
    End Sub
    ''' <summary>
    ''' The Note item maps to TOKEN_WSM_NotePostazione.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerNote_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerNote.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_NotePostazione
    End Sub
    ''' <summary>
    ''' The numbered cost-centre items map to nesting names rather than numbers: 1 goes to
    ''' DescrizioneCentroCosto, 2 to DescrizioneCentroSubCosto and 3 to
    ''' DescrizioneCentroSubSubCosto. Renumbering the menu items therefore needs the token names
    ''' checked by hand.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto1_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto1.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneCentroCosto
    End Sub
    ''' <summary>
    ''' Item 2 reads the Sub member. See the numbering map on the handler for item 1.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto2_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto2.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneCentroSubCosto
    End Sub
    ''' <summary>
    ''' Item 3 reads the SubSub member, the deepest of the three.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto3_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto3.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneCentroSubSubCosto
    End Sub
    ''' <summary>
    ''' Flags 1 to 3 each have a Descrizione item and a Note item, six handlers in all. The flag
    ''' number in the item name matches the number inside the token name, for example Flag2Note goes
    ''' to TOKEN_WSM_NoteFlag2Postazione.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerFlagFlag1Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerFlagFlag1Descrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneFlag1Postazione
    End Sub
    Private Sub MenuElementoPostazioneManagerFlagFlag1Note_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerFlagFlag1Note.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_NoteFlag1Postazione
    End Sub
    ''' <summary>
    ''' Flag 2 description. The pattern is the same as for flag 1, with the number moved inside the
    ''' token name.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerFlagFlag2Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerFlagFlag2Descrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneFlag2Postazione
    End Sub
    Private Sub MenuElementoPostazioneManagerFlagFlag2Note_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerFlagFlag2Note.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_NoteFlag2Postazione
    End Sub
    Private Sub MenuElementoPostazioneManagerFlagFlag3Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerFlagFlag3Descrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneFlag3Postazione
    End Sub
    ''' <summary>
    ''' Last of the six TOKEN_WSM_ flag handlers.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerFlagFlag3Note_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerFlagFlag3Note.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_NoteFlag3Postazione
    End Sub
    ''' <summary>
    ''' The method name contains DescrizioneArea, but the Handles clause names
    ''' MenuElementoPostazioneManagerPosizioneArea. The Handles clause alone decides which item
    ''' fires this handler, so renaming the method is harmless, while renaming the menu item
    ''' requires editing this clause.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPosizioneDescrizioneArea_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPosizioneArea.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneArea
    End Sub
    ''' <summary>
    ''' The same naming split applies here: the method says DescrizioneSito and the item says Sito.
    ''' The inserted member is TOKEN_WSM_DescrizioneSito.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPosizioneDescrizioneSito_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPosizioneSito.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneSito
    End Sub
    ''' <summary>
    ''' The Building item inserts TOKEN_WSM_DescrizioneBuilding.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPosizioneDescrizioneBuilding_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPosizioneBuilding.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneBuilding
    End Sub
    ''' <summary>
    ''' The Piano item inserts TOKEN_WSM_DescrizionePiano.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPosizioneDescrizionePiano_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPosizionePiano.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizionePiano
    End Sub
    ''' <summary>
    ''' The Room item ends the TOKEN_WSM_ group. The Posizione items run Area, Sito, Building,
    ''' Piano, Room, each with its own member.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPosizioneDescrizioneRoom_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPosizioneRoom.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WSM_DescrizioneRoom
    End Sub


    ''' <summary>
    ''' First handler of the TOKEN_HO_ group, which runs to the Creazione items. The method name
    ''' says DescrizioneOggettoHardware, but the Handles clause binds
    ''' MenuElementoOggettoHardwareDescrizione, and the token is TOKEN_HO_DescrizioneHardware.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareDescrizioneOggettoHardware_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareDescrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneHardware
    End Sub
    ''' <summary>
    ''' Inserts the extended-description member, which is separate from the plain description
    ''' inserted just above.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareDescrizioneEstesa_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareDescrizioneEstesa.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneEstesaHardware
    End Sub
    ''' <summary>
    ''' Inserts TOKEN_HO_Note, not the model notes or flag notes members further down.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareNote_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareNote.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_Note
    End Sub
    ''' <summary>
    ''' The three Supporto warranty items (start date, duration in months, end date) each insert
    ''' their own token. No handler works out the end date from the start date and duration;
    ''' whatever the three tokens stand for, they are inserted unrelated.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSupportoDecorrenzaGaranzia_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSupportoDecorrenzaGaranzia.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DataDecorrenzaGaranzia
    End Sub
    ''' <summary>
    ''' The Mesi suffix appears in both the item name and the token name, so this token is the
    ''' duration member, not a date.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSupportoDurataGaranziaMesi_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSupportoDurataGaranziaMesi.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DurataGaranziaMesi
    End Sub
    ''' <summary>
    ''' Inserts the warranty end-date token. It is read like the others, not computed.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSupportoScadenzaGaranzia_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSupportoScadenzaGaranzia.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DataScadenzaGaranzia
    End Sub
    ''' <summary>
    ''' SerialNumber and SerialNumber2 are separate members, so the two items insert different
    ''' tokens.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSupportoSerialNumber_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSupportoSerialNumber.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_SerialNumber
    End Sub
    Private Sub MenuElementoOggettoHardwareSupportoSerialNumber2_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSupportoSerialNumber2.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_SerialNumber2
    End Sub
    ''' <summary>
    ''' The Matricola item inserts TOKEN_HO_Matricola, which is not TOKEN_WSM_MatricolaAziendale.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSupportoMatricola_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSupportoMatricola.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_Matricola
    End Sub
    ''' <summary>
    ''' Inserts TOKEN_HO_UUID. The handler does not generate an identifier; it only inserts the
    ''' token.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSupportoUUID_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSupportoUUID.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_UUID
    End Sub
    ''' <summary>
    ''' The Contabilità DataDocumento item inserts TOKEN_HO_DataBolla. The item and token names
    ''' differ, and the accented letter in these identifiers is a valid Visual Basic identifier
    ''' character, so the source file's encoding must keep it.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàDataDocumento_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareContabilitàDataDocumento.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DataBolla
    End Sub
    ''' <summary>
    ''' The CodiceDocumento item maps to TOKEN_HO_NumeroBolla.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàCodiceDocumento_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareContabilitàCodiceDocumento.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NumeroBolla
    End Sub
    ''' <summary>
    ''' First of six handlers for FornitoreAcquisto (Descrizione, Indirizzo, Telefono, eMail,
    ''' SitoWeb, Note). Each token name puts the field first and FornitoreAcquisto last.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneFornitoreAcquisto
    End Sub
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_IndirizzoFornitoreAcquisto
    End Sub
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_TelefonoFornitoreAcquisto
    End Sub
    ''' <summary>
    ''' The token's lowercase eMail spelling is matched case-insensitively, like every identifier in
    ''' Visual Basic.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoeMail_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoeMail.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_eMailFornitoreAcquisto
    End Sub
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_SitoWebFornitoreAcquisto
    End Sub
    ''' <summary>
    ''' Ends the FornitoreAcquisto handlers. These notes are the supplier member, not TOKEN_HO_Note.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NoteFornitoreAcquisto
    End Sub
    ''' <summary>
    ''' The TOKEN_HO_ cost-centre items follow the same 1, 2, 3 to CentroCosto, CentroSubCosto,
    ''' CentroSubSubCosto map as the TOKEN_WSM_ ones, but they read TOKEN_HO_ members.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto1_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto1.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneCentroCosto
    End Sub
    Private Sub MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto2_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto2.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneCentroSubCosto
    End Sub
    ''' <summary>
    ''' Level 3 of the TOKEN_HO_ cost centres reads the SubSub member.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto3_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto3.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneCentroSubSubCosto
    End Sub
    ''' <summary>
    ''' The Modello items begin here. The hardware type, its icon and the manufacturer each read
    ''' their own TOKEN_HO_ member.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloDescrizioneTipoHardware_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloDescrizioneTipoHardware.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneTipoHardware
    End Sub
    ''' <summary>
    ''' The IconaTipoHardware item inserts TOKEN_HO_IconaOggettoHardware_Immagine64. The item name
    ''' says TipoHardware, but the token name says OggettoHardware.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloIconaTipoHardware_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloIconaTipoHardware.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_IconaOggettoHardware_Immagine64
    End Sub
    Private Sub MenuElementoOggettoHardwareModelloDescrizioneProduttore_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloDescrizioneProduttore.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneProduttore
    End Sub
    ''' <summary>
    ''' The ModelloHardware sub-items (description, part number, notes) read DescrizioneModello,
    ''' PartNumber and NoteModello.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloModelloHardwareDescrizioneModello_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloModelloHardwareDescrizioneModello.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneModello
    End Sub
    Private Sub MenuElementoOggettoHardwareModelloModelloHardwarePartNumber_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloModelloHardwarePartNumber.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_PartNumber
    End Sub
    Private Sub MenuElementoOggettoHardwareModelloModelloHardwareNoteModello_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloModelloHardwareNoteModello.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NoteModello
    End Sub
    ''' <summary>
    ''' The Rilevato items insert the ...Rilevata members. These are separate from
    ''' DescrizioneProduttore and DescrizioneModello, so choosing the wrong one of the pair inserts
    ''' a different token.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloProduttoreRilevato_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloProduttoreRilevato.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneProduttoreRilevata
    End Sub
    ''' <summary>
    ''' This is the model member of the Rilevato pair.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareModelloModelloRilevato_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareModelloModelloRilevato.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneModelloRilevata
    End Sub
    ''' <summary>
    ''' The Rete NomeDominio item inserts TOKEN_HO_DominioWorkgroup.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareReteNomeDominio_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareReteNomeDominio.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DominioWorkgroup
    End Sub
    ''' <summary>
    ''' Inserts TOKEN_HO_NomeNetBIOS.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareReteNomeNetBIOS_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareReteNomeNetBIOS.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NomeNetBIOS
    End Sub
    ''' <summary>
    ''' The five Fonia items are IMEI, IMEI2, MSISDN, PIN and PUK, and each inserts the member with
    ''' the same suffix.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFoniaIMEI_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFoniaIMEI.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_IMEI
    End Sub
    Private Sub MenuElementoOggettoHardwareFoniaIMEI2_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFoniaIMEI2.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_IMEI2
    End Sub
    Private Sub MenuElementoOggettoHardwareFoniaMSISDN_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFoniaMSISDN.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_MSISDN
    End Sub
    ''' <summary>
    ''' Like its neighbours, this handler inserts the token as it stands and reads no stored value.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFoniaPIN_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFoniaPIN.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_PIN
    End Sub
    Private Sub MenuElementoOggettoHardwareFoniaPUK_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFoniaPUK.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_PUK
    End Sub
    ''' <summary>
    ''' The four Software items cover the operating system's name, version, service pack and
    ''' language. The item SistemaOperativo maps to TOKEN_HO_NomeSistemaOperativo.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSoftwareSistemaOperativo_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSoftwareSistemaOperativo.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NomeSistemaOperativo
    End Sub
    Private Sub MenuElementoOggettoHardwareSoftwareVersioneSistemaOperativo_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSoftwareVersioneSistemaOperativo.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_VersioneSistemaOperativo
    End Sub
    Private Sub MenuElementoOggettoHardwareSoftwareServicePackSistemaOperativo_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSoftwareServicePackSistemaOperativo.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_ServicePackSistemaOperativo
    End Sub
    ''' <summary>
    ''' Last of the four Software items.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareSoftwareLinguaSistemaOperativo_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareSoftwareLinguaSistemaOperativo.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_LinguaSistemaOperativo
    End Sub
    ''' <summary>
    ''' The Hardware items begin here. The BIOS version and BIOS date items read separate members.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareVersioneBIOS_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareVersioneBIOS.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_VersioneBIOS
    End Sub
    Private Sub MenuElementoOggettoHardwareHardwareDataBIOS_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareDataBIOS.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DataBIOS
    End Sub
    ''' <summary>
    ''' The Memoria item inserts TOKEN_HO_RAM, where the item and token names differ.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareMemoria_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareMemoria.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_RAM
    End Sub
    ''' <summary>
    ''' The ModelloCPU item maps to TOKEN_HO_TipoCPU.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareProcessoreModelloCPU_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareProcessoreModelloCPU.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_TipoCPU
    End Sub
    Private Sub MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NumeroCPU
    End Sub
    Private Sub MenuElementoOggettoHardwareHardwareProcessoreNumeroCore_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareProcessoreNumeroCore.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NumeroCore
    End Sub
    ''' <summary>
    ''' The item's vCPU and the token's VCPU differ only in case, which Visual Basic ignores.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareProcessoreNumerovCPU_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareProcessoreNumerovCPU.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NumeroVCPU
    End Sub
    ''' <summary>
    ''' The accented identifier must survive the file's encoding for the Handles clause and the
    ''' member name to compile.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_VelocitàCPU
    End Sub
    ''' <summary>
    ''' There are six TOKEN_HO_ flag handlers, with a Descrizione and a Note for flags 1 to 3. The
    ''' Hardware suffix on these tokens sets them apart from the TOKEN_WSM_ ...Postazione flag
    ''' tokens.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFlagFlag1Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFlagFlag1Descrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneFlag1Hardware
    End Sub
    Private Sub MenuElementoOggettoHardwareFlagFlag1Note_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFlagFlag1Note.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NoteFlag1Hardware
    End Sub
    Private Sub MenuElementoOggettoHardwareFlagFlag2Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFlagFlag2Descrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneFlag2Hardware
    End Sub
    Private Sub MenuElementoOggettoHardwareFlagFlag2Note_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFlagFlag2Note.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NoteFlag2Hardware
    End Sub
    Private Sub MenuElementoOggettoHardwareFlagFlag3Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFlagFlag3Descrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DescrizioneFlag3Hardware
    End Sub
    ''' <summary>
    ''' Last TOKEN_HO_ flag handler.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareFlagFlag3Note_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareFlagFlag3Note.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_NoteFlag3Hardware
    End Sub
    ''' <summary>
    ''' The TOKEN_HO_ creation items match the TOKEN_WS_ ones at the top (date, login, login
    ''' _Immagine64, login _Descrizione), but they read TOKEN_HO_ members.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareCreazioneData_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareCreazioneData.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_DataCreazione
    End Sub
    Private Sub MenuElementoOggettoHardwareCreazioneOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareCreazioneOperatoreLogin.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_LoginOperatoreCreazione
    End Sub
    Private Sub MenuElementoOggettoHardwareCreazioneOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareCreazioneOperatoreImmagine.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_LoginOperatoreCreazione_Immagine64
    End Sub
    ''' <summary>
    ''' Ends the TOKEN_HO_ group.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareCreazioneOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareCreazioneOperatoreDescrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HO_LoginOperatoreCreazione_Descrizione
    End Sub


    ''' <summary>
    ''' The TOKEN_HOO_ Proprietario handlers start here. They reuse the TOKEN_WSM_ suffixes, such as
    ''' IconaPostazione_Immagine64 and DescrizionePostazione, under the TOKEN_HOO_ prefix. When a
    ''' TOKEN_WSM_ handler is copied to make a new one, the prefix must change as well, or a
    ''' Proprietario item would insert the TOKEN_WSM_ token.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioPrefisso_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioPrefisso.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_Prefisso
    End Sub
    ''' <summary>
    ''' The Proprietario Icona item inserts TOKEN_HOO_IconaPostazione_Immagine64. The Postazione
    ''' wording comes from the shared suffix, not from the item name.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioIcona_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioIcona.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_IconaPostazione_Immagine64
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioDescrizione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizionePostazione
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioImmagineUtente_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioImmagineUtente.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_ImmagineUtente_Immagine64
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioRuolo_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioRuolo.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_Ruolo
    End Sub
    ''' <summary>
    ''' The Tipo item maps to TOKEN_HOO_DescrizioneTipoPostazione, as its TOKEN_WSM_ counterpart
    ''' does.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioTipo_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioTipo.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneTipoPostazione
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioUtenteAssociato_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioUtenteAssociato.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_LoginUtenteDominioAssociato
    End Sub
    ''' <summary>
    ''' The Proprietario Telefoni handlers use the same six suffixes as the TOKEN_WSM_ Telefoni
    ''' group, each with its own TOKEN_HOO_ member.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioTelefoniTelefono_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefoniTelefono.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_Telefono
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioTelefoniTelefono2_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefoniTelefono2.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_Telefono2
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioTelefoniTelefonoMobile_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefoniTelefonoMobile.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_TelefonoMobile
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioTelefoniTelefonoFax_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefoniTelefonoFax.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_TelefonoFax
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_TelefonoAbitazione
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione2_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione2.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_TelefonoAbitazione2
    End Sub
    ''' <summary>
    ''' The item's eMail and the token's EMail match because Visual Basic ignores case.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioeMail_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioeMail.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_EMail
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioDipartimento_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioDipartimento.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_Dipartimento
    End Sub
    Private Sub MenuElementoOggettoHardwareProprietarioMatricolaAziendale_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioMatricolaAziendale.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_MatricolaAziendale
    End Sub
    ''' <summary>
    ''' The Note item maps to TOKEN_HOO_NotePostazione.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioNote_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioNote.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_NotePostazione
    End Sub
    ''' <summary>
    ''' The Proprietario cost-centre items follow the level map used above: 1 reads CentroCosto and
    ''' 2 reads CentroSubCosto, both under TOKEN_HOO_.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto1_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto1.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneCentroCosto
    End Sub
    ''' <summary>
    ''' Level 2 reads TOKEN_HOO_DescrizioneCentroSubCosto. Like every handler here, it throws
    ''' NullReferenceException if TextBoxConFocus_internal is Nothing when clicked.
    ''' </summary>
    Private Sub MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto2_Click(sender As Object, e As EventArgs) Handles MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto2.Click
        Me.TextBoxConFocus_internal.SelectedText = Me.LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_HOO_DescrizioneCentroSubCosto
    End Sub

End Class

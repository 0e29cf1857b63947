' Drives a mail-composition control with TO/CC/CCN addresses, subject, body, an HTML switch with a
' preview tab, and a context menu that inserts placeholder tokens. CambiaValori stores the event,
' object and send types in shared fields, which ConfiguraCasellaTO and ConfiguraContextMenuToken
' then read to build the fixed part of the TO box and pick which token submenus are visible. Focus
' and mouse handlers record the subject or body box in TextBoxConFocus_internal, and each token
' menu handler writes its token into that box's selection. Edits raise ValoriModificati unless
' SwControlloInCaricamento_internal is set.
Imports DormeNix.RemoteMethods
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Partial Public Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Gives focus to the TO box, not to CC, CCN, subject or body. Focus only moves if the box is
    ''' enabled, so calling this after DisattivaControlli has no visible effect.
    ''' </summary>
    Public Sub SetFocusIniziale()
        TextBoxHalfReadIndirizzoTO.Focus()
    End Sub

    ''' <summary>
    ''' Reconfigures the control for a new combination of event, object and send type without
    ''' clearing what the user has typed. It can be called again at any time; each call rebuilds
    ''' both the TO prefix and the menu visibility from scratch.
    ''' </summary>
    Public Sub CambiaValori(ByVal TipoEvento As MailTipoEvento,
                            ByVal TipoOggetto As TipoOggettoChiamata,
                            ByVal TipoInvio As MailTipoInvio)

        ' The three fields must be assigned before the two configure calls below, because
        ' ConfiguraCasellaTO reads TipoInvioCorrente_internal and ConfiguraContextMenuToken reads
        ' the other two. Reversing the order would build the TO box and menus from the previous
        ' values.
        TipoEventoCorrente_internal = TipoEvento
        TipoOggettoCorrente_internal = TipoOggetto
        TipoInvioCorrente_internal = TipoInvio

        ' Passes back the TO box's own writable text, so the user's addresses survive the call and
        ' only the read-only prefix is swapped for the new send type.
        ConfiguraCasellaTO(TextBoxHalfReadIndirizzoTO.GetWritableText)
        ' Runs after the TO box is set up; it does not depend on the TO text, only on the event
        ' and object types stored above.
        ConfiguraContextMenuToken()

    End Sub

    ''' <summary>
    ''' Turns off the six editing controls in one step. The preview controls and the context menu
    ''' items are not changed here, so their visibility stays whatever the last configuration set.
    ''' </summary>
    Public Sub DisattivaControlli()

        TextBoxHalfReadIndirizzoTO.Enabled = False
        TextBoxIndirizzoCC.Enabled = False
        TextBoxIndirizzoCCN.Enabled = False
        TextBoxOggettoMessaggio.Enabled = False
        CheckBoxInviaComeHTML.Enabled = False
        TextBoxCorpoMessaggio.Enabled = False

    End Sub

    ''' <summary>
    ''' Exact inverse of DisattivaControlli, touching the same six controls. Keep the two lists in
    ''' step if an editing control is added, or it would stay locked or editable on its own.
    ''' </summary>
    Public Sub AttivaControlli()

        TextBoxHalfReadIndirizzoTO.Enabled = True
        TextBoxIndirizzoCC.Enabled = True
        TextBoxIndirizzoCCN.Enabled = True
        TextBoxOggettoMessaggio.Enabled = True
        CheckBoxInviaComeHTML.Enabled = True
        TextBoxCorpoMessaggio.Enabled = True

    End Sub

    ''' <summary>
    ''' Chooses which token submenus the user can reach, based on the event type first and the
    ''' object type second. The global organisation item is never touched here, so it keeps whatever
    ''' visibility it already has.
    ''' </summary>
    Private Sub ConfiguraContextMenuToken()

        ' All four family items are hidden first, so each call starts from a clean state and an
        ' item shown for a previous configuration does not stay visible.
        MenuElementoServizioEnterprise.Visible = False
        MenuElementoPostazione.Visible = False
        MenuElementoOggettoHardware.Visible = False
        MenuElementoTicket.Visible = False

        ' VB runs only the first matching Case. The two asset events show a single family and skip
        ' the ticket item; every other event falls to Case Else.
        Select Case TipoEventoCorrente_internal
            ' Empty branch: for ZZZ_PRIMO_VALORE all four items stay hidden because of the reset
            ' above, so the menu shows none of these families.
            Case MailTipoEvento.ZZZ_PRIMO_VALORE
            ' Hardware insertion shows only the hardware family, with no ticket or workstation
            ' items.
            Case MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE

                MenuElementoOggettoHardware.Visible = True

            ' Workstation insertion shows only the workstation family.
            Case MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE

                MenuElementoPostazione.Visible = True

            ' Any event not listed above always gets the ticket family, plus more items chosen by
            ' the object type.
            Case Else

                MenuElementoTicket.Visible = True

                ' An object type not listed below adds nothing, leaving only the ticket item. For
                ' example, event X with object Postazione shows Ticket and Postazione; with
                ' OGGETTO_HARDWARE it shows Ticket, Postazione and OggettoHardware.
                Select Case TipoOggettoCorrente_internal
                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        MenuElementoServizioEnterprise.Visible = True
                    Case TipoOggettoChiamata.Postazione
                        MenuElementoPostazione.Visible = True
                    ' Hardware objects expose both the workstation and the hardware families in
                    ' the non-asset case.
                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                        MenuElementoPostazione.Visible = True
                        MenuElementoOggettoHardware.Visible = True
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Splits the TO box into a read-only prefix, chosen by the send type, and a writable part
    ''' holding the given addresses. The IndirizzoTO property returns only the writable part, so the
    ''' bracketed prefix never reaches callers through it.
    ''' </summary>
    Private Sub ConfiguraCasellaTO(ByVal IndirizzoTO As String)

        ' The writable part is set before the prefix. CambiaValori passes the box's current
        ' writable text here, so this line keeps the user's input unchanged.
        TextBoxHalfReadIndirizzoTO.SetWritableText(IndirizzoTO)

        ' Maps TipoInvioCorrente_internal to a localised label from the project resources. For
        ' example, INVIO_A_OPERATORE gives "[" plus the operator-address resource plus "]; ", so
        ' the prefix ends with a semicolon and a space before the user's addresses.
        Select Case TipoInvioCorrente_internal
            ' A custom send has no automatic recipient, so the prefix is cleared and the user
            ' supplies every address.
            Case MailTipoInvio.INVIO_PERSONALIZZATO
                TextBoxHalfReadIndirizzoTO.SetReadonlyText("")
            ' Each recipient-based case wraps its resource text in square brackets, followed by ";
            ' ". Only the resource string differs from case to case.
            Case MailTipoInvio.INVIO_A_UTENTE
                TextBoxHalfReadIndirizzoTO.SetReadonlyText("[" & My.Resources.Indirizzo_dell_utente & "]; ")
            Case MailTipoInvio.INVIO_A_OPERATORE
                TextBoxHalfReadIndirizzoTO.SetReadonlyText("[" & My.Resources.Indirizzo_dell_operatore & "]; ")
            Case MailTipoInvio.INVIO_A_OPERATORE_PRECEDENTE
                TextBoxHalfReadIndirizzoTO.SetReadonlyText("[" & My.Resources.Indirizzo_dell_operatore_precedente & "]; ")
            Case MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
                TextBoxHalfReadIndirizzoTO.SetReadonlyText("[" & My.Resources.Indirizzo_del_gruppo_di_supporto & "]; ")
            Case MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO_PRECEDENTE
                TextBoxHalfReadIndirizzoTO.SetReadonlyText("[" & My.Resources.Indirizzo_del_gruppo_di_supporto_precedente & "]; ")
            Case MailTipoInvio.INVIO_A_UTENTE
                TextBoxHalfReadIndirizzoTO.SetReadonlyText("[" & My.Resources.Lista_degli_utenti_in_condivisione & "]; ")
            ' Unlisted send types fall back to an empty prefix, the same result as a custom send.
            Case Else
                TextBoxHalfReadIndirizzoTO.SetReadonlyText("")
        End Select

    End Sub

    Private Sub TextBoxHalfReadIndirizzoTO_Load(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
                                            Handles TextBoxHalfReadIndirizzoTO.Load
    End Sub

    ''' <summary>
    ''' Every change to the TO box, including one made through SetWritableText, reaches this
    ''' handler. The flag check is what keeps programmatic loading from being reported as a user
    ''' edit.
    ''' </summary>
    Private Sub TextBoxHalfReadIndirizzoTO_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxHalfReadIndirizzoTO.TextChanged
        ' While SwControlloInCaricamento_internal is True, no ValoriModificati is raised. The same
        ' guard appears in every change handler in this file, so listeners see one consistent
        ' rule.
        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Same guarded notification for the CC box. It has no read-only prefix, so its whole text is
    ''' what IndirizzoCC returns.
    ''' </summary>
    Private Sub TextBoxIndirizzoCC_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoCC.TextChanged
        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Same guarded notification for the CCN box.
    ''' </summary>
    Private Sub TextBoxIndirizzoCCN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoCCN.TextChanged
        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Records the subject box as the insertion target for token menu items. Only the subject and
    ''' body boxes set TextBoxConFocus_internal in this file, so tokens can never go into an address
    ''' box.
    ''' </summary>
    Private Sub TextBoxOggettoMessaggio_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxOggettoMessaggio.GotFocus
        TextBoxConFocus_internal = TextBoxOggettoMessaggio
    End Sub

    ''' <summary>
    ''' Also records the target on mouse down. Because of this, clicking into the subject sets the
    ''' target even if the focus event has not yet fired when the menu item is clicked.
    ''' </summary>
    Private Sub TextBoxOggettoMail_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBoxOggettoMessaggio.MouseDown
        TextBoxConFocus_internal = TextBoxOggettoMessaggio
    End Sub

    ''' <summary>
    ''' Guarded change notification for the subject. Token insertion changes the text too, so
    ''' inserting a token reports a modification.
    ''' </summary>
    Private Sub TextBoxOggettoMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxOggettoMessaggio.TextChanged
        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Makes the body box the insertion target once it gains focus.
    ''' </summary>
    Private Sub TextBoxCorpoMessaggio_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCorpoMessaggio.GotFocus
        TextBoxConFocus_internal = TextBoxCorpoMessaggio
    End Sub

    ''' <summary>
    ''' Mouse down on the body sets the insertion target and refreshes the word-wrap menu check.
    ''' </summary>
    Private Sub TextBoxCorpoMail_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBoxCorpoMessaggio.MouseDown
        TextBoxConFocus_internal = TextBoxCorpoMessaggio
        ' Copies the body's current WordWrap into the menu check on every mouse down, so the check
        ' shown in the menu matches the box when the menu is opened.
        MenuWordWrap.Checked = TextBoxCorpoMessaggio.WordWrap
    End Sub

    ''' <summary>
    ''' Guarded change notification for the body, the same rule as the other text boxes.
    ''' </summary>
    Private Sub TextBoxCorpoMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxCorpoMessaggio.TextChanged
        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Reports the format change and switches the preview between rendered and plain display.
    ''' </summary>
    Private Sub CheckBoxInviaComeHTML_CheckedChanged(ByVal sender As System.Object,
                                                     ByVal e As System.EventArgs) _
                                                 Handles CheckBoxInviaComeHTML.CheckedChanged

        ' The notification is guarded, but the preview switch below runs even while loading, so
        ' the preview always matches the checkbox state.
        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

        ' Exactly one of the two preview controls is visible at a time. Checked shows the web
        ' browser, unchecked shows the plain text box; both get the same text in
        ' TabPageVisualizza_Enter.
        If CheckBoxInviaComeHTML.Checked Then

            WebBrowserVisualizzaMessaggio.Visible = True
            TextBoxVisualizzaMessaggio.Visible = False

        Else

            WebBrowserVisualizzaMessaggio.Visible = False
            TextBoxVisualizzaMessaggio.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Returns only the writable part of the TO box. The read-only bracketed prefix set by
    ''' ConfiguraCasellaTO is left out, so callers must work out those recipients from the send type
    ''' themselves.
    ''' </summary>
    Public ReadOnly Property IndirizzoTO() As String
        Get

            Return TextBoxHalfReadIndirizzoTO.GetWritableText

        End Get
    End Property

    ''' <summary>
    ''' CC has no prefix handling, so the box text is returned as typed.
    ''' </summary>
    Public ReadOnly Property IndirizzoCC() As String
        Get

            Return TextBoxIndirizzoCC.Text

        End Get
    End Property

    ''' <summary>
    ''' CCN, like CC, is returned exactly as typed.
    ''' </summary>
    Public ReadOnly Property IndirizzoCCN() As String
        Get

            Return TextBoxIndirizzoCCN.Text

        End Get
    End Property

    ''' <summary>
    ''' The subject as it sits in the box, with any inserted tokens left in their globalised form.
    ''' </summary>
    Public ReadOnly Property OggettoMessaggioGlobalizzato() As String
        Get

            Return TextBoxOggettoMessaggio.Text

        End Get
    End Property

    ''' <summary>
    ''' The body as it sits in the box, tokens included and not converted.
    ''' </summary>
    Public ReadOnly Property CorpoMessaggioGlobalizzato() As String
        Get

            Return TextBoxCorpoMessaggio.Text

        End Get
    End Property

    ''' <summary>
    ''' Same subject text as OggettoMessaggioGlobalizzato, but passed through TestoAssoluto of the
    ''' token object. The two properties always start from the same box text and differ only by that
    ''' conversion.
    ''' </summary>
    Public ReadOnly Property OggettoMessaggioAssoluto() As String
        Get

            ' The conversion is done on every read; no converted copy is stored, so the result
            ' follows the current text of the box.
            Return LogiXSP_MailTokenP35_Globalizzati_internal.TestoAssoluto(TextBoxOggettoMessaggio.Text)

        End Get
    End Property

    ''' <summary>
    ''' Body counterpart of OggettoMessaggioAssoluto, passed through the same TestoAssoluto
    ''' conversion.
    ''' </summary>
    Public ReadOnly Property CorpoMessaggioAssoluto() As String
        Get

            Return LogiXSP_MailTokenP35_Globalizzati_internal.TestoAssoluto(TextBoxCorpoMessaggio.Text)

        End Get
    End Property

    ''' <summary>
    ''' Reads the checkbox directly, so the value always matches what the preview tab is showing.
    ''' </summary>
    Public ReadOnly Property InviaComeHTML() As Boolean
        Get

            Return CheckBoxInviaComeHTML.Checked

        End Get
    End Property

    ''' <summary>
    ''' Refreshes the preview each time the preview tab is entered. The preview is not updated while
    ''' typing, only on entry to the tab.
    ''' </summary>
    Private Sub TabPageVisualizza_Enter(ByVal sender As System.Object,
                                        ByVal e As System.EventArgs) _
                                    Handles TabPageVisualizza.Enter

        ' Assigning DocumentText makes the browser render the body as HTML. Tokens appear as they
        ' are in the box, since the raw text is used rather than CorpoMessaggioAssoluto.
        WebBrowserVisualizzaMessaggio.DocumentText = TextBoxCorpoMessaggio.Text
        ' Both preview controls are filled whatever the HTML setting, so switching the checkbox
        ' afterwards needs no refresh of the text.
        TextBoxVisualizzaMessaggio.Text = TextBoxCorpoMessaggio.Text

    End Sub

    ''' <summary>
    ''' The only token item in this file whose visibility ConfiguraContextMenuToken never changes.
    ''' </summary>
    Private Sub MenuElementoGlobaleDescrizioneOrganizzazione_Click(ByVal sender As System.Object, _
                                                                    ByVal e As System.EventArgs) _
                                                               Handles MenuElementoGlobaleDescrizioneOrganizzazione.Click

        ' Setting SelectedText replaces the current selection of the target box, or inserts at the
        ' caret when nothing is selected. The box's TextChanged handler then raises
        ' ValoriModificati if the loading flag is off.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_GB_DescrizioneOrganizzazione

    End Sub

#Region "Sottomenu servizio enterprise"

    ''' <summary>
    ''' Every handler in this region follows the same pattern and writes a TOKEN_ES_ value.
    ''' ConfiguraContextMenuToken shows MenuElementoServizioEnterprise only outside the two asset
    ''' events and only for SERVIZIO_ENTERPRISE objects.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi_Click(ByVal sender As System.Object, _
                                                                               ByVal e As System.EventArgs) _
                                                                          Handles MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi.Click

        ' Writes into whichever of subject or body was last focused or clicked, as recorded in
        ' TextBoxConFocus_internal.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_DescrizioneGruppoDiServizi

    End Sub

    ''' <summary>
    ''' Icon token of the ES family. Like every token here it is inserted as text, not as an image.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseIcona_Click(ByVal sender As System.Object, _
                                                             ByVal e As System.EventArgs) _
                                                        Handles MenuElementoServizioEnterpriseIcona.Click

        ' Writes the icon token's text into the target box's selection, the same way as every
        ' other handler in this region.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_IconaServizioEnterprise_Immagine64

    End Sub

    ''' <summary>
    ''' Inserts the service-description token of the ES family into the subject or body.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseDescrizioneServizio_Click(ByVal sender As System.Object, _
                                                                        ByVal e As System.EventArgs) _
                                                                   Handles MenuElementoServizioEnterpriseDescrizioneServizio.Click

        ' The extended description below uses a separate token, so the short and long descriptions
        ' can appear in one message.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_DescrizioneServizioEnterprise

    End Sub

    ''' <summary>
    ''' Extended-description counterpart of the item above.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseDescrizioneServizioEstesa_Click(ByVal sender As System.Object,
                                                                              ByVal e As System.EventArgs) _
                                                                         Handles MenuElementoServizioEnterpriseDescrizioneServizioEstesa.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_DescrizioneEstesaServizioEnterprise

    End Sub

    ''' <summary>
    ''' First of three health tokens; status and threshold each have their own item below.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseStatoHealth_Click(ByVal sender As System.Object,
                                                                ByVal e As System.EventArgs) _
                                                           Handles MenuElementoServizioEnterpriseStatoHealth.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_Health

    End Sub

    ''' <summary>
    ''' Health-description token, separate from the health value above.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseStatoDescrizione_Click(ByVal sender As System.Object, _
                                                                     ByVal e As System.EventArgs) _
                                                                Handles MenuElementoServizioEnterpriseStatoDescrizione.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_HealthDescription

    End Sub

    ''' <summary>
    ''' Health-threshold token, the third of the health group.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseStatoHealthThreshold_Click(ByVal sender As System.Object, _
                                                                         ByVal e As System.EventArgs) _
                                                                    Handles MenuElementoServizioEnterpriseStatoHealthThreshold.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_HealthThreshold

    End Sub

    ''' <summary>
    ''' Inserts the notes token of the ES family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseNote_Click(ByVal sender As System.Object,
                                                         ByVal e As System.EventArgs) _
                                                    Handles MenuElementoServizioEnterpriseNote.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_Note

    End Sub

    ''' <summary>
    ''' The three cost-centre items use three distinct tokens, one per item.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto1_Click(ByVal sender As System.Object, _
                                                                                ByVal e As System.EventArgs) _
                                                                            Handles MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto1.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_DescrizioneCentroCosto

    End Sub

    ''' <summary>
    ''' Second cost-centre level, TOKEN_ES_DescrizioneCentroSubCosto.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto2_Click(ByVal sender As System.Object,
                                                                                ByVal e As System.EventArgs) _
                                                                           Handles MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto2.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_DescrizioneCentroSubCosto

    End Sub

    ''' <summary>
    ''' Third cost-centre level, TOKEN_ES_DescrizioneCentroSubSubCosto.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto3_Click(ByVal sender As System.Object,
                                                                                ByVal e As System.EventArgs) _
                                                                           Handles MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto3.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_DescrizioneCentroSubSubCosto

    End Sub

    ''' <summary>
    ''' The flag items come in description/note pairs for flags 1, 2 and 3, each with its own token.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag1Descrizione_Click(ByVal sender As System.Object, _
                                                                         ByVal e As System.EventArgs) _
                                                                    Handles MenuElementoServizioEnterpriseFlagFlag1Descrizione.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_DescrizioneFlag1ServizioEnterprise

    End Sub

    ''' <summary>
    ''' Note token paired with flag 1's description.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag1Note_Click(ByVal sender As System.Object, _
                                                                  ByVal e As System.EventArgs) _
                                                             Handles MenuElementoServizioEnterpriseFlagFlag1Note.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_NoteFlag1ServizioEnterprise

    End Sub

    ''' <summary>
    ''' Description token for flag 2.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag2Descrizione_Click(ByVal sender As System.Object, _
                                                                         ByVal e As System.EventArgs) _
                                                                    Handles MenuElementoServizioEnterpriseFlagFlag2Descrizione.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_DescrizioneFlag2ServizioEnterprise

    End Sub

    ''' <summary>
    ''' Note token for flag 2.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag2Note_Click(ByVal sender As System.Object, _
                                                                  ByVal e As System.EventArgs) _
                                                             Handles MenuElementoServizioEnterpriseFlagFlag2Note.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_NoteFlag2ServizioEnterprise

    End Sub

    ''' <summary>
    ''' Description token for flag 3.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag3Descrizione_Click(ByVal sender As System.Object, _
                                                                         ByVal e As System.EventArgs) _
                                                                    Handles MenuElementoServizioEnterpriseFlagFlag3Descrizione.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_DescrizioneFlag3ServizioEnterprise

    End Sub

    ''' <summary>
    ''' Note token for flag 3, the last of the ES flag pairs.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseFlagFlag3Note_Click(ByVal sender As System.Object,
                                                                  ByVal e As System.EventArgs) _
                                                             Handles MenuElementoServizioEnterpriseFlagFlag3Note.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_NoteFlag3ServizioEnterprise

    End Sub

    ''' <summary>
    ''' Creation-date token of the ES family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseCreazioneData_Click(ByVal sender As System.Object,
                                                                  ByVal e As System.EventArgs) _
                                                             Handles MenuElementoServizioEnterpriseCreazioneData.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_DataCreazione

    End Sub

    ''' <summary>
    ''' Three creation-operator tokens follow: login, the operator's image token, and description.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseCreazioneOperatoreLogin_Click(ByVal sender As System.Object,
                                                                            ByVal e As System.EventArgs) _
                                                                       Handles MenuElementoServizioEnterpriseCreazioneOperatoreLogin.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_LoginOperatoreCreazione

    End Sub

    ''' <summary>
    ''' Image token of the creation operator, inserted as text like the rest.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseCreazioneOperatoreImmagine_Click(ByVal sender As System.Object, _
                                                                                       ByVal e As System.EventArgs) _
                                                                                  Handles MenuElementoServizioEnterpriseCreazioneOperatoreImmagine.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_LoginOperatoreCreazione_Immagine64

    End Sub

    ''' <summary>
    ''' Description token of the creation operator, the last item in this region.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseCreazioneOperatoreDescrizione_Click(ByVal sender As System.Object,
                                                                                           ByVal e As System.EventArgs) _
                                                                                      Handles MenuElementoServizioEnterpriseCreazioneOperatoreDescrizione.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ES_LoginOperatoreCreazione_Descrizione

    End Sub

#End Region

#Region "Sottomenu proprietario servizio enterprise"

    ''' <summary>
    ''' Every handler in this region writes a TOKEN_ESO_ value. It mirrors the Postazione region
    ''' item for item except for the position group, which ESO does not have.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioPrefisso_Click(ByVal sender As System.Object,
                                                                         ByVal e As System.EventArgs) _
                                                                    Handles MenuElementoServizioEnterpriseProprietarioPrefisso.Click

        ' Prefix token of the ESO family, the counterpart of TOKEN_WS_Prefisso.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_Prefisso

    End Sub

    ''' <summary>
    ''' Icon token of the ESO family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioIcona_Click(ByVal sender As System.Object,
                                                                      ByVal e As System.EventArgs) _
                                                                 Handles MenuElementoServizioEnterpriseProprietarioIcona.Click

        ' Writes the icon token into the focused subject or body box, like every item in this
        ' region.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_IconaPostazione_Immagine64

    End Sub

    ''' <summary>
    ''' Description token of the ESO family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioDescrizione_Click(ByVal sender As System.Object, _
                                                                            ByVal e As System.EventArgs) _
                                                                       Handles MenuElementoServizioEnterpriseProprietarioDescrizione.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_DescrizionePostazione

    End Sub

    ''' <summary>
    ''' User-image token of the ESO family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioImmagineUtente_Click(ByVal sender As System.Object,
                                                                               ByVal e As System.EventArgs) _
                                                                          Handles MenuElementoServizioEnterpriseProprietarioImmagineUtente.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_ImmagineUtente_Immagine64

    End Sub

    ''' <summary>
    ''' Role token of the ESO family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioRuolo_Click(ByVal sender As System.Object,
                                                                   ByVal e As System.EventArgs) _
                                                              Handles MenuElementoServizioEnterpriseProprietarioRuolo.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_Ruolo

    End Sub

    ''' <summary>
    ''' Type-description token of the ESO family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTipo_Click(ByVal sender As System.Object, _
                                                                     ByVal e As System.EventArgs) _
                                                                Handles MenuElementoServizioEnterpriseProprietarioTipo.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_DescrizioneTipoPostazione

    End Sub

    ''' <summary>
    ''' Associated domain-user login token of the ESO family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioUtenteAssociato_Click(ByVal sender As System.Object, _
                                                                                ByVal e As System.EventArgs) _
                                                                           Handles MenuElementoServizioEnterpriseProprietarioUtenteAssociato.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_LoginUtenteDominioAssociato

    End Sub

    ''' <summary>
    ''' First of six phone items (phone, phone 2, mobile, fax, home, home 2), each mapped to its own
    ''' ESO token.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefoniTelefono_Click(ByVal sender As System.Object,
                                                                                 ByVal e As System.EventArgs) _
                                                                            Handles MenuElementoServizioEnterpriseProprietarioTelefoniTelefono.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_Telefono

    End Sub

    ''' <summary>
    ''' Second phone token, kept apart from the first.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefoniTelefono2_Click(ByVal sender As System.Object,
                                                                                  ByVal e As System.EventArgs) _
                                                                             Handles MenuElementoServizioEnterpriseProprietarioTelefoniTelefono2.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_Telefono2

    End Sub

    ''' <summary>
    ''' Mobile phone token.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoMobile_Click(ByVal sender As System.Object, _
                                                                                       ByVal e As System.EventArgs) _
                                                                                  Handles MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoMobile.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_TelefonoMobile

    End Sub

    ''' <summary>
    ''' Fax token.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoFax_Click(ByVal sender As System.Object,
                                                                                    ByVal e As System.EventArgs) _
                                                                               Handles MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoFax.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_TelefonoFax

    End Sub

    ''' <summary>
    ''' Home phone token.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione_Click(ByVal sender As System.Object, _
                                                                                           ByVal e As System.EventArgs) _
                                                                                      Handles MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_TelefonoAbitazione

    End Sub

    ''' <summary>
    ''' Second home phone token, last of the phone group.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione2_Click(ByVal sender As System.Object, _
                                                                                                      ByVal e As System.EventArgs) _
                                                                                                 Handles MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione2.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_TelefonoAbitazione2

    End Sub

    ''' <summary>
    ''' E-mail token of the ESO family. Inserting it in the body does not change the TO, CC or CCN
    ''' boxes.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioeMail_Click(ByVal sender As System.Object,
                                                                   ByVal e As System.EventArgs) _
                                                              Handles MenuElementoServizioEnterpriseProprietarioeMail.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_EMail

    End Sub

    ''' <summary>
    ''' Department token of the ESO family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioDipartimento_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
                                              Handles MenuElementoServizioEnterpriseProprietarioDipartimento.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_Dipartimento

    End Sub

    ''' <summary>
    ''' Company employee-number token of the ESO family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioMatricolaAziendale_Click(ByVal sender As System.Object,
                                                                                   ByVal e As System.EventArgs) _
                                                                              Handles MenuElementoServizioEnterpriseProprietarioMatricolaAziendale.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_MatricolaAziendale

    End Sub

    ''' <summary>
    ''' Notes token of the ESO family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioNote_Click(ByVal sender As System.Object,
                                                                     ByVal e As System.EventArgs) _
                                                                Handles MenuElementoServizioEnterpriseProprietarioNote.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_NotePostazione

    End Sub

    ''' <summary>
    ''' Cost centre, first level, for the ESO family.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto1_Click(ByVal sender As System.Object, _
                                                                                            ByVal e As System.EventArgs) _
                                                                                       Handles MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto1.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_DescrizioneCentroCosto

    End Sub

    ''' <summary>
    ''' Cost centre, second level.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto2_Click(ByVal sender As System.Object, _
                                                                                            ByVal e As System.EventArgs) _
                                                                                       Handles MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto2.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_DescrizioneCentroSubCosto

    End Sub

    ''' <summary>
    ''' Cost centre, third level.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto3_Click(ByVal sender As System.Object, _
                                                                                            ByVal e As System.EventArgs) _
                                                                                       Handles MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto3.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_DescrizioneCentroSubSubCosto

    End Sub

    ''' <summary>
    ''' ESO flag 1 description; description and note pairs follow for flags 1 to 3.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione_Click(ByVal sender As System.Object,
                                                                                     ByVal e As System.EventArgs) _
                                                                                Handles MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_DescrizioneFlag1Postazione

    End Sub

    ''' <summary>
    ''' ESO flag 1 note.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag1Note_Click(ByVal sender As System.Object,
                                                                              ByVal e As System.EventArgs) _
                                                                         Handles MenuElementoServizioEnterpriseProprietarioFlagFlag1Note.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_NoteFlag1Postazione

    End Sub

    ''' <summary>
    ''' ESO flag 2 description.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione_Click(ByVal sender As System.Object, _
                                                                                     ByVal e As System.EventArgs) _
                                                                                Handles MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_DescrizioneFlag2Postazione

    End Sub

    ''' <summary>
    ''' ESO flag 2 note.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag2Note_Click(ByVal sender As System.Object, _
                                                                              ByVal e As System.EventArgs) _
                                                                         Handles MenuElementoServizioEnterpriseProprietarioFlagFlag2Note.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_NoteFlag2Postazione

    End Sub

    ''' <summary>
    ''' ESO flag 3 description.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione_Click(ByVal sender As System.Object, _
                                                                                     ByVal e As System.EventArgs) _
                                                                                Handles MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_DescrizioneFlag3Postazione

    End Sub

    ''' <summary>
    ''' ESO flag 3 note, last handler of the ESO region.
    ''' </summary>
    Private Sub MenuElementoServizioEnterpriseProprietarioFlagFlag3Note_Click(ByVal sender As System.Object,
                                                                              ByVal e As System.EventArgs) _
                                                                         Handles MenuElementoServizioEnterpriseProprietarioFlagFlag3Note.Click

        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ESO_NoteFlag3Postazione

    End Sub

#End Region

#Region "Sottomenu postazione"

    ''' <summary>
    ''' Every handler in this region writes a TOKEN_WS_ value. MenuElementoPostazione is shown for
    ''' the workstation-insertion event, and outside the asset events for Postazione or
    ''' OGGETTO_HARDWARE objects.
    ''' </summary>
    Private Sub MenuElementoPostazionePrefisso_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
                                                Handles MenuElementoPostazionePrefisso.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_Prefisso
    End Sub
    ''' <summary>
    ''' Workstation icon token, inserted as text.
    ''' </summary>
    Private Sub MenuElementoPostazioneIcona_Click(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) _
                                             Handles MenuElementoPostazioneIcona.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_IconaPostazione_Immagine64
    End Sub
    ''' <summary>
    ''' Workstation description token.
    ''' </summary>
    Private Sub MenuElementoPostazioneDescrizione_Click(ByVal sender As System.Object, _
                                                        ByVal e As System.EventArgs) _
                                                   Handles MenuElementoPostazioneDescrizione.Click

        ' Writes into whichever box TextBoxConFocus_internal last recorded, subject or body.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizionePostazione

    End Sub
    ''' <summary>
    ''' User-image token of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneImmagineUtente_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                     Handles MenuElementoPostazioneImmagineUtente.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_ImmagineUtente_Immagine64
    End Sub
    ''' <summary>
    ''' Role token of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneRuolo_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
                                              Handles MenuElementoPostazioneRuolo.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_Ruolo
    End Sub
    ''' <summary>
    ''' Workstation type-description token.
    ''' </summary>
    Private Sub MenuElementoPostazioneTipo_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                            Handles MenuElementoPostazioneTipo.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneTipoPostazione
    End Sub
    ''' <summary>
    ''' Associated domain-user login token of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneUtenteAssociato_Click(ByVal sender As System.Object, _
                                                            ByVal e As System.EventArgs) _
                                                       Handles MenuElementoPostazioneUtenteAssociato.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_LoginUtenteDominioAssociato
    End Sub
    ''' <summary>
    ''' First of the six WS phone items, each with its own token.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefoniTelefono_Click(ByVal sender As System.Object, _
                                                             ByVal e As System.EventArgs) _
                                                        Handles MenuElementoPostazioneTelefoniTelefono.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_Telefono
    End Sub
    ''' <summary>
    ''' Second phone token of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefoniTelefono2_Click(ByVal sender As System.Object, _
                                                              ByVal e As System.EventArgs) _
                                                         Handles MenuElementoPostazioneTelefoniTelefono2.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_Telefono2
    End Sub
    ''' <summary>
    ''' Mobile phone token of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefoniTelefonoMobile_Click(ByVal sender As System.Object, _
                                                                   ByVal e As System.EventArgs) _
                                                              Handles MenuElementoPostazioneTelefoniTelefonoMobile.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_TelefonoMobile
    End Sub
    ''' <summary>
    ''' Fax token of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefoniTelefonoFax_Click(ByVal sender As System.Object, _
                                                                ByVal e As System.EventArgs) _
                                                           Handles MenuElementoPostazioneTelefoniTelefonoFax.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_TelefonoFax
    End Sub
    ''' <summary>
    ''' Home phone token of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefoniTelefonoAbitazione_Click(ByVal sender As System.Object, _
                                                                       ByVal e As System.EventArgs) _
                                                                  Handles MenuElementoPostazioneTelefoniTelefonoAbitazione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_TelefonoAbitazione
    End Sub
    ''' <summary>
    ''' Second home phone token of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneTelefoniTelefonoAbitazione2_Click(ByVal sender As System.Object, _
                                                                        ByVal e As System.EventArgs) _
                                                                   Handles MenuElementoPostazioneTelefoniTelefonoAbitazione2.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_TelefonoAbitazione2
    End Sub
    ''' <summary>
    ''' E-mail token of the WS family. It only goes into the subject or body, never the address
    ''' boxes.
    ''' </summary>
    Private Sub MenuElementoPostazioneeMail_Click(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) _
                                             Handles MenuElementoPostazioneeMail.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_EMail
    End Sub
    ''' <summary>
    ''' Department token of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneDipartimento_Click(ByVal sender As System.Object, _
                                                         ByVal e As System.EventArgs) _
                                                    Handles MenuElementoPostazioneDipartimento.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_Dipartimento
    End Sub
    ''' <summary>
    ''' Company employee-number token of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneMatricolaAziendale_Click(ByVal sender As System.Object, _
                                                               ByVal e As System.EventArgs) _
                                                          Handles MenuElementoPostazioneMatricolaAziendale.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_MatricolaAziendale
    End Sub
    ''' <summary>
    ''' Workstation notes token.
    ''' </summary>
    Private Sub MenuElementoPostazioneNote_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                            Handles MenuElementoPostazioneNote.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_NotePostazione
    End Sub
    ''' <summary>
    ''' Three cost-centre levels follow, one token each.
    ''' </summary>
    Private Sub MenuElementoPostazioneCentriDiCostoCentroDiCosto1_Click(ByVal sender As System.Object, _
                                                                        ByVal e As System.EventArgs) _
                                                                   Handles MenuElementoPostazioneCentriDiCostoCentroDiCosto1.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneCentroCosto
    End Sub
    ''' <summary>
    ''' Second cost-centre level of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneCentriDiCostoCentroDiCosto2_Click(ByVal sender As System.Object, _
                                                                        ByVal e As System.EventArgs) _
                                                                   Handles MenuElementoPostazioneCentriDiCostoCentroDiCosto2.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneCentroSubCosto
    End Sub
    ''' <summary>
    ''' Third cost-centre level of the WS family.
    ''' </summary>
    Private Sub MenuElementoPostazioneCentriDiCostoCentroDiCosto3_Click(ByVal sender As System.Object, _
                                                                        ByVal e As System.EventArgs) _
                                                                   Handles MenuElementoPostazioneCentriDiCostoCentroDiCosto3.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneCentroSubSubCosto
    End Sub
    ''' <summary>
    ''' WS flag 1 description; description and note pairs follow for flags 1 to 3.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag1Descrizione_Click(ByVal sender As System.Object, _
                                                                 ByVal e As System.EventArgs) _
                                                            Handles MenuElementoPostazioneFlagFlag1Descrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneFlag1Postazione
    End Sub
    ''' <summary>
    ''' WS flag 1 note.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag1Note_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                     Handles MenuElementoPostazioneFlagFlag1Note.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_NoteFlag1Postazione
    End Sub
    ''' <summary>
    ''' WS flag 2 description.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag2Descrizione_Click(ByVal sender As System.Object, _
                                                                 ByVal e As System.EventArgs) _
                                                            Handles MenuElementoPostazioneFlagFlag2Descrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneFlag2Postazione
    End Sub
    ''' <summary>
    ''' WS flag 2 note.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag2Note_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                     Handles MenuElementoPostazioneFlagFlag2Note.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_NoteFlag2Postazione
    End Sub
    ''' <summary>
    ''' WS flag 3 description.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag3Descrizione_Click(ByVal sender As System.Object, _
                                                                 ByVal e As System.EventArgs) _
                                                            Handles MenuElementoPostazioneFlagFlag3Descrizione.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneFlag3Postazione
    End Sub
    ''' <summary>
    ''' WS flag 3 note.
    ''' </summary>
    Private Sub MenuElementoPostazioneFlagFlag3Note_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) _
                                                     Handles MenuElementoPostazioneFlagFlag3Note.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_NoteFlag3Postazione
    End Sub
    ''' <summary>
    ''' First of five position items, which only the WS family has. The handler name says
    ''' DescrizioneArea, but it is wired to MenuElementoPostazionePosizioneArea through its Handles
    ''' clause.
    ''' </summary>
    Private Sub MenuElementoPostazionePosizioneDescrizioneArea_Click(ByVal sender As System.Object, _
                                                                     ByVal e As System.EventArgs) _
                                                                Handles MenuElementoPostazionePosizioneArea.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneArea
    End Sub
    ''' <summary>
    ''' Site token; the handler is bound to MenuElementoPostazionePosizioneSito.
    ''' </summary>
    Private Sub MenuElementoPostazionePosizioneDescrizioneSito_Click(ByVal sender As System.Object, _
                                                                     ByVal e As System.EventArgs) _
                                                                Handles MenuElementoPostazionePosizioneSito.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneSito
    End Sub
    ''' <summary>
    ''' Building token; the handler is bound to MenuElementoPostazionePosizioneBuilding.
    ''' </summary>
    Private Sub MenuElementoPostazionePosizioneDescrizioneBuilding_Click(ByVal sender As System.Object, _
                                                                         ByVal e As System.EventArgs) _
                                                                    Handles MenuElementoPostazionePosizioneBuilding.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneBuilding
    End Sub
    ''' <summary>
    ''' Floor token; the handler is bound to MenuElementoPostazionePosizionePiano.
    ''' </summary>
    Private Sub MenuElementoPostazionePosizioneDescrizionePiano_Click(ByVal sender As System.Object, _
                                                                      ByVal e As System.EventArgs) _
                                                                 Handles MenuElementoPostazionePosizionePiano.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizionePiano
    End Sub
    ''' <summary>
    ''' Room token, the last position item; bound to MenuElementoPostazionePosizioneRoom and
    ''' inserted into the same target box as all other tokens.
    ''' </summary>
    Private Sub MenuElementoPostazionePosizioneDescrizioneRoom_Click(ByVal sender As System.Object, _
                                                                     ByVal e As System.EventArgs) _
                                                                Handles MenuElementoPostazionePosizioneRoom.Click
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_WS_DescrizioneRoom
    End Sub

#End Region

End Class

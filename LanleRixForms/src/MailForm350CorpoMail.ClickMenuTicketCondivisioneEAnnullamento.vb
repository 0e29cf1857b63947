' Menu click handlers for a user control that edits a mail body. Most entries write a placeholder
' string into whichever text box TextBoxConFocus_internal refers to. The string is read at click
' time from a member of LogiXSP_MailTokenP35_Globalizzati_internal, and it replaces the selection
' or goes in at the caret. The placeholders form groups for the ticket's priority, coverage,
' evaluation, cancellation and restore, deletion, flags, notes, documents, accessory services,
' contact (TOKEN_STC_) and last share (TOKEN_STS_). The last handlers cut, copy, paste and delete
' on that same box through the system clipboard, and toggle word wrap on TextBoxCorpoMessaggio.
' Both fields are assigned outside these handlers, so TextBoxConFocus_internal must refer to a box
' before any entry is clicked.
Option Explicit On 

Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Partial Public Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handlers of this delegate receive neither a sender nor event data, so a subscriber has to
    ''' read any changed values from the control itself.
    ''' </summary>
    Public Delegate Sub ValoriModificatiEventHandler()

    ''' <summary>
    ''' The token is read only at the moment of the click, so a later change to
    ''' LogiXSP_MailTokenP35_Globalizzati_internal does not alter placeholders already written into
    ''' the text.
    ''' </summary>
    Private Sub MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaLavorazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaLavorazione.Click

        ' Assigning SelectedText replaces the current selection with the placeholder, or inserts
        ' it at the caret when nothing is selected, and leaves the caret just after it. Every
        ' placeholder handler below follows this one pattern and differs only in the TOKEN_ member
        ' it reads. A new entry therefore needs a WithEvents menu item, a handler whose Handles
        ' clause names it, and the matching TOKEN_ member.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_MinutiPrimaLavorazione

    End Sub
    ''' <summary>
    ''' The MinutiChiusura entry reads its own member, separate from MinutiPrimaLavorazione.
    ''' </summary>
    Private Sub MenuElementoTicketSupportoEsternoPrioritàMinutiChiusura_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoPrioritàMinutiChiusura.Click

        ' If TextBoxConFocus_internal is Nothing when this runs, reading SelectedText's owner
        ' throws NullReferenceException, and the same holds for every handler in this file.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_MinutiChiusura

    End Sub

    ''' <summary>
    ''' The coverage entry has a single description token. There are no login, image or description
    ''' variants here, unlike the operator groups further down.
    ''' </summary>
    Private Sub MenuElementoTicketSupportoEsternoCoperturaDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketSupportoEsternoCoperturaDescrizione.Click

        ' Replacing the selection also raises the box's TextChanged event, as typing would, so
        ' code attached to that event sees every placeholder insertion.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneCopertura

    End Sub

    ''' <summary>
    ''' Voto inserts TOKEN_ST_Valutazione. The operator and Note entries that follow read their own
    ''' members.
    ''' </summary>
    Private Sub MenuElementoTicketValutazioneVoto_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketValutazioneVoto.Click

        ' Nothing here checks the text that is already in the box, so clicking the same entry
        ' twice inserts the token twice.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_Valutazione

    End Sub
    ''' <summary>
    ''' Login is the first of the three evaluation operator entries. The image and description
    ''' entries follow it with the same prefix and a suffix added.
    ''' </summary>
    Private Sub MenuElementoTicketValutazioneOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketValutazioneOperatoreLogin.Click

        ' Only the token text is inserted. This handler does not look up the login or supply a
        ' value for it.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreValutazione

    End Sub
    ''' <summary>
    ''' Each operator has separate Login, Immagine and Descrizione entries, each reading its own
    ''' member, so any of the three can appear in a mail body without the others.
    ''' </summary>
    Private Sub MenuElementoTicketValutazioneOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketValutazioneOperatoreImmagine.Click

        ' The _Immagine64 suffix marks the image variant of the same operator token. Keep the
        ' suffix when adding a similar entry, so the three-way split stays consistent.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreValutazione_Immagine64

    End Sub
    ''' <summary>
    ''' Descrizione comes last of the three here, while the UltimaNota group lists Descrizione
    ''' before Immagine. Menu order and handler order need not match.
    ''' </summary>
    Private Sub MenuElementoTicketValutazioneOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketValutazioneOperatoreDescrizione.Click

        ' This reads the _Descrizione variant of the evaluation operator token, not the plain
        ' login member used by MenuElementoTicketValutazioneOperatoreLogin_Click.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreValutazione_Descrizione

    End Sub

    ''' <summary>
    ''' Note closes the evaluation group. It reads a member of its own rather than any operator
    ''' member.
    ''' </summary>
    Private Sub MenuElementoTicketValutazioneNote_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketValutazioneNote.Click

        ' With a selection, the notes token replaces the selected text. Otherwise it goes in at
        ' the caret.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NoteValutazione

    End Sub

    ''' <summary>
    ''' Annullamento and Ripristino have separate operator tokens. The entries under the Ripristino
    ''' submenu read TOKEN_ST_LoginOperatoreRipristino members, and the Annullamento entries read
    ''' TOKEN_ST_LoginOperatoreAnnullamento members.
    ''' </summary>
    Private Sub MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreLogin.Click

        ' The menu path repeats Annullamento: once for the parent submenu shared with Ripristino,
        ' and once for the cancellation branch inside it.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreAnnullamento

    End Sub
    ''' <summary>
    ''' Image variant for the cancelling operator. Swapping it with the Ripristino counterpart would
    ''' put the wrong operator's picture in the mail.
    ''' </summary>
    Private Sub MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreImmagine.Click

        ' Only the token name differs from the evaluation image entry above; the insertion
        ' mechanism is identical.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreAnnullamento_Immagine64

    End Sub
    ''' <summary>
    ''' Description variant for the cancelling operator, paired with the Login and Immagine entries
    ''' just above.
    ''' </summary>
    Private Sub MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreDescrizione.Click

        ' Reads the _Descrizione member of the Annullamento operator token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreAnnullamento_Descrizione

    End Sub

    ''' <summary>
    ''' The first handler of the Ripristino branch. Its three entries line up one for one with the
    ''' three Annullamento entries above.
    ''' </summary>
    Private Sub MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreLogin.Click

        ' Plain login token for the operator who restored the ticket.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreRipristino

    End Sub
    ''' <summary>
    ''' Image variant for the restoring operator.
    ''' </summary>
    Private Sub MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreImmagine.Click

        ' The handler is bound through its Handles clause. Renaming the menu item without updating
        ' that clause stops this code from running on click.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreRipristino_Immagine64

    End Sub
    ''' <summary>
    ''' Description variant for the restoring operator, closing the cancellation and restore
    ''' submenu.
    ''' </summary>
    Private Sub MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreDescrizione.Click

        ' Reads the _Descrizione member of the Ripristino operator token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreRipristino_Descrizione

    End Sub

    ''' <summary>
    ''' Deletion has no counterpart entry the way cancellation is paired with restore. Its three
    ''' operator entries stand alone.
    ''' </summary>
    Private Sub MenuElementoTicketEliminazioneOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketEliminazioneOperatoreLogin.Click

        ' Login token for the operator who deleted the ticket.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreEliminazione

    End Sub
    ''' <summary>
    ''' Image variant for the deleting operator.
    ''' </summary>
    Private Sub MenuElementoTicketEliminazioneOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketEliminazioneOperatoreImmagine.Click

        ' Reads the _Immagine64 member of the Eliminazione operator token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreEliminazione_Immagine64

    End Sub
    ''' <summary>
    ''' Description variant for the deleting operator.
    ''' </summary>
    Private Sub MenuElementoTicketEliminazioneOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketEliminazioneOperatoreDescrizione.Click

        ' Reads the _Descrizione member of the Eliminazione operator token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_LoginOperatoreEliminazione_Descrizione

    End Sub

    ''' <summary>
    ''' The flag number in each menu name matches the number in its token name, for both the
    ''' Descrizione and the Note entries.
    ''' </summary>
    Private Sub MenuElementoTicketFlagFlag1Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketFlagFlag1Descrizione.Click

        ' Flag 1 description. Each of the three flags has a Descrizione and a Note entry, so this
        ' group holds six handlers.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneFlag1

    End Sub
    ''' <summary>
    ''' Flag 1 note, paired with the description entry above.
    ''' </summary>
    Private Sub MenuElementoTicketFlagFlag1Note_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketFlagFlag1Note.Click

        ' Reads TOKEN_ST_NoteFlag1, the ticket-level member without the Postazione suffix.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NoteFlag1

    End Sub
    ''' <summary>
    ''' Flag 2 description.
    ''' </summary>
    Private Sub MenuElementoTicketFlagFlag2Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketFlagFlag2Descrizione.Click

        ' Copy-pasting from the flag 1 handler risks keeping Flag1 in the token name. The digit
        ' here must match the menu name.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneFlag2

    End Sub
    ''' <summary>
    ''' Flag 2 note.
    ''' </summary>
    Private Sub MenuElementoTicketFlagFlag2Note_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketFlagFlag2Note.Click

        ' Reads TOKEN_ST_NoteFlag2.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NoteFlag2

    End Sub
    ''' <summary>
    ''' Flag 3 description, the last flag number offered for the ticket.
    ''' </summary>
    Private Sub MenuElementoTicketFlagFlag3Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketFlagFlag3Descrizione.Click

        ' Reads TOKEN_ST_DescrizioneFlag3.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_DescrizioneFlag3

    End Sub
    ''' <summary>
    ''' Flag 3 note.
    ''' </summary>
    Private Sub MenuElementoTicketFlagFlag3Note_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketFlagFlag3Note.Click

        ' Reads TOKEN_ST_NoteFlag3, ending the ticket flag group.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_NoteFlag3

    End Sub

    ''' <summary>
    ''' The UltimaNota entries insert UltimaWorkinfo tokens, so the menu names and token names do
    ''' not match here. The Immagine entry reads the _Immagine64 member for the same operator.
    ''' </summary>
    Private Sub MenuElementoTicketNoteUltimaNotaInserita_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketNoteUltimaNotaInserita.Click

        ' Inserts the token for the last inserted note itself, as opposed to the operator details
        ' in the next three handlers.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimaWorkinfoInserita

    End Sub
    ''' <summary>
    ''' Operator login for the last inserted note.
    ''' </summary>
    Private Sub MenuElementoTicketNoteUltimaNotaInseritaOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketNoteUltimaNotaInseritaOperatoreLogin.Click

        ' The operator token is the base name that the next two handlers extend with _Descrizione
        ' and _Immagine64.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore

    End Sub
    ''' <summary>
    ''' Description variant of the last-note operator.
    ''' </summary>
    Private Sub MenuElementoTicketNoteUltimaNotaInseritaOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketNoteUltimaNotaInseritaOperatoreDescrizione.Click

        ' Reads the _Descrizione member of the UltimaWorkinfoInseritaLoginOperatore token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione

    End Sub
    ''' <summary>
    ''' Image variant of the last-note operator.
    ''' </summary>
    Private Sub MenuElementoTicketNoteUltimaNotaInseritaOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketNoteUltimaNotaInseritaOperatoreImmagine.Click

        ' Reads the _Immagine64 member of the UltimaWorkinfoInseritaLoginOperatore token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64

    End Sub

    ''' <summary>
    ''' NomeFile and EstensioneFile are separate tokens, so a mail body that wants the full file
    ''' name needs both entries.
    ''' </summary>
    Private Sub MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoNomeFile_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoNomeFile.Click

        ' The file name token, which per the summary above lacks the extension. Clicking this and
        ' then the extension entry places the two tokens next to each other with nothing between
        ' them.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimoDocumentoInseritoORimossoNomeFile

    End Sub
    ''' <summary>
    ''' The extension token, the second half of a full file name.
    ''' </summary>
    Private Sub MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFile_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFile.Click

        ' Any separator between name and extension has to be typed by the user. This handler
        ' inserts only the token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimoDocumentoInseritoORimossoEstensioneFile

    End Sub
    ''' <summary>
    ''' This Icona entry inserts the _Immagine64 member tied to the file extension, not a member
    ''' tied to the file name.
    ''' </summary>
    Private Sub MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFileIcona_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFileIcona.Click

        ' Reads the _Immagine64 member built on the extension token name.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64

    End Sub
    ''' <summary>
    ''' Login of the operator who inserted or removed the last document.
    ''' </summary>
    Private Sub MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreLogin.Click

        ' The operator tokens in this group are named LoginOperatore, after the document part, not
        ' OperatoreLogin as in the menu name.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore

    End Sub
    ''' <summary>
    ''' Image variant of the document operator.
    ''' </summary>
    Private Sub MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreImmagine.Click

        ' Reads the _Immagine64 member of the document operator token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64

    End Sub
    ''' <summary>
    ''' Description variant of the document operator.
    ''' </summary>
    Private Sub MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreDescrizione.Click

        ' Reads the _Descrizione member of the document operator token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione

    End Sub

    ''' <summary>
    ''' In this group, the Descrizione entry inserts the service description token, while the three
    ''' Operatore entries read the login-based members for the operator.
    ''' </summary>
    Private Sub MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoDescrizioneServizio_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoDescrizioneServizio.Click

        ' Inserts the description of the last accessory service inserted or removed.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio

    End Sub
    ''' <summary>
    ''' Login of the operator tied to the last accessory service change.
    ''' </summary>
    Private Sub MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreLogin.Click

        ' Base operator token for this group, extended by the next two handlers.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore

    End Sub
    ''' <summary>
    ''' Image variant of the accessory service operator.
    ''' </summary>
    Private Sub MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreImmagine.Click

        ' Reads the _Immagine64 member of the accessory service operator token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64

    End Sub
    ''' <summary>
    ''' Description variant of the accessory service operator.
    ''' </summary>
    Private Sub MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreDescrizione.Click

        ' Reads the _Descrizione member of the accessory service operator token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione

    End Sub

    ''' <summary>
    ''' These three entries sit under the UltimaCondivisione menu but read TOKEN_ST_ members. The
    ''' other UltimaCondivisione entries, from MenuElementoTicketUltimaCondivisionePrefisso_Click
    ''' onward, read TOKEN_STS_ members. Keep that difference when moving or renaming them.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneCreazioneLogin_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneCreazioneLogin.Click

        ' Login of the operator who created or removed the last share, through a TOKEN_ST_ member.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore

    End Sub
    ''' <summary>
    ''' Image variant of the sharing operator.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneCreazioneImmagine_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneCreazioneImmagine.Click

        ' Reads the _Immagine64 member of the share operator token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64

    End Sub
    ''' <summary>
    ''' Description variant of the sharing operator, the last TOKEN_ST_ entry before the contact
    ''' group begins.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneCreazioneDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneCreazioneDescrizione.Click

        ' Reads the _Descrizione member of the share operator token.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione

    End Sub

    ''' <summary>
    ''' Several Contatto entries are named differently from the tokens they insert. Icona inserts
    ''' IconaPostazione_Immagine64, Tipo inserts DescrizioneTipoPostazione, UtenteAssociato inserts
    ''' LoginUtenteDominioAssociato and Note inserts NotePostazione. Search by token name when
    ''' tracing a value.
    ''' </summary>
    Private Sub MenuElementoTicketContattoPrefisso_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoPrefisso.Click

        ' Contact entries switch to the TOKEN_STC_ prefix. Confusing it with TOKEN_STS_ would
        ' insert the last-share field instead of the contact field.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_Prefisso

    End Sub
    ''' <summary>
    ''' Icona maps to the workstation icon image token.
    ''' </summary>
    Private Sub MenuElementoTicketContattoIcona_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoIcona.Click

        ' Reads TOKEN_STC_IconaPostazione_Immagine64.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_IconaPostazione_Immagine64

    End Sub
    ''' <summary>
    ''' Workstation description for the contact.
    ''' </summary>
    Private Sub MenuElementoTicketContattoDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoDescrizione.Click

        ' Reads TOKEN_STC_DescrizionePostazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizionePostazione

    End Sub
    ''' <summary>
    ''' User image for the contact, distinct from the workstation icon above.
    ''' </summary>
    Private Sub MenuElementoTicketContattoImmagineUtente_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoImmagineUtente.Click

        ' Reads TOKEN_STC_ImmagineUtente_Immagine64.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_ImmagineUtente_Immagine64

    End Sub
    ''' <summary>
    ''' Ruolo exists only in the contact group. The last-share group has no matching handler.
    ''' </summary>
    Private Sub MenuElementoTicketContattoRuolo_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoRuolo.Click

        ' Reads TOKEN_STC_Ruolo.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_Ruolo

    End Sub
    ''' <summary>
    ''' Tipo maps to the workstation type description.
    ''' </summary>
    Private Sub MenuElementoTicketContattoTipo_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoTipo.Click

        ' Reads TOKEN_STC_DescrizioneTipoPostazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneTipoPostazione

    End Sub
    ''' <summary>
    ''' UtenteAssociato maps to the associated domain user login.
    ''' </summary>
    Private Sub MenuElementoTicketContattoUtenteAssociato_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoUtenteAssociato.Click

        ' Reads TOKEN_STC_LoginUtenteDominioAssociato.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_LoginUtenteDominioAssociato

    End Sub
    ''' <summary>
    ''' First of six phone entries under the Telefoni submenu.
    ''' </summary>
    Private Sub MenuElementoTicketContattoTelefoniTelefono_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoTelefoniTelefono.Click

        ' Reads TOKEN_STC_Telefono.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_Telefono

    End Sub
    ''' <summary>
    ''' Second phone number.
    ''' </summary>
    Private Sub MenuElementoTicketContattoTelefoniTelefono2_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoTelefoniTelefono2.Click

        ' Reads TOKEN_STC_Telefono2.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_Telefono2

    End Sub
    ''' <summary>
    ''' Mobile phone.
    ''' </summary>
    Private Sub MenuElementoTicketContattoTelefoniTelefonoMobile_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoTelefoniTelefonoMobile.Click

        ' Reads TOKEN_STC_TelefonoMobile.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_TelefonoMobile

    End Sub
    ''' <summary>
    ''' Fax number.
    ''' </summary>
    Private Sub MenuElementoTicketContattoTelefoniTelefonoFax_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoTelefoniTelefonoFax.Click

        ' Reads TOKEN_STC_TelefonoFax.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_TelefonoFax

    End Sub
    ''' <summary>
    ''' Home phone.
    ''' </summary>
    Private Sub MenuElementoTicketContattoTelefoniTelefonoAbitazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoTelefoniTelefonoAbitazione.Click

        ' Reads TOKEN_STC_TelefonoAbitazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_TelefonoAbitazione

    End Sub
    ''' <summary>
    ''' Second home phone, the last of the six phone entries.
    ''' </summary>
    Private Sub MenuElementoTicketContattoTelefoniTelefonoAbitazione2_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoTelefoniTelefonoAbitazione2.Click

        ' Reads TOKEN_STC_TelefonoAbitazione2.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_TelefonoAbitazione2

    End Sub
    ''' <summary>
    ''' The menu name spells eMail while the token member is EMail, and VB resolves both regardless
    ''' of case.
    ''' </summary>
    Private Sub MenuElementoTicketContattoeMail_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoeMail.Click

        ' Reads TOKEN_STC_EMail.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_EMail

    End Sub
    ''' <summary>
    ''' Department of the contact.
    ''' </summary>
    Private Sub MenuElementoTicketContattoDipartimento_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoDipartimento.Click

        ' Reads TOKEN_STC_Dipartimento.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_Dipartimento

    End Sub
    ''' <summary>
    ''' Company employee number of the contact.
    ''' </summary>
    Private Sub MenuElementoTicketContattoMatricolaAziendale_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoMatricolaAziendale.Click

        ' Reads TOKEN_STC_MatricolaAziendale.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_MatricolaAziendale

    End Sub
    ''' <summary>
    ''' Note maps to the workstation notes token, not to a contact-level notes field.
    ''' </summary>
    Private Sub MenuElementoTicketContattoNote_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoNote.Click

        ' Reads TOKEN_STC_NotePostazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_NotePostazione

    End Sub
    ''' <summary>
    ''' The menu numbers map to token names as follows: CentroDiCosto1 inserts
    ''' DescrizioneCentroCosto, 2 inserts DescrizioneCentroSubCosto and 3 inserts
    ''' DescrizioneCentroSubSubCosto. The UltimaCondivisione entries use the same mapping with
    ''' TOKEN_STS_ members.
    ''' </summary>
    Private Sub MenuElementoTicketContattoCentriDiCostoCentroDiCosto1_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoCentriDiCostoCentroDiCosto1.Click

        ' First cost-centre level.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneCentroCosto

    End Sub
    ''' <summary>
    ''' Second level: the Sub prefix appears once in the token name.
    ''' </summary>
    Private Sub MenuElementoTicketContattoCentriDiCostoCentroDiCosto2_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoCentriDiCostoCentroDiCosto2.Click

        ' Reads TOKEN_STC_DescrizioneCentroSubCosto.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneCentroSubCosto

    End Sub
    ''' <summary>
    ''' Third level: the Sub prefix appears twice in the token name.
    ''' </summary>
    Private Sub MenuElementoTicketContattoCentriDiCostoCentroDiCosto3_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoCentriDiCostoCentroDiCosto3.Click

        ' Reads TOKEN_STC_DescrizioneCentroSubSubCosto.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneCentroSubSubCosto

    End Sub

    ''' <summary>
    ''' The Contatto flag entries read the Postazione variants of the flag tokens. The TOKEN_ST_
    ''' flag members without that suffix are used only by the ticket flag entries above.
    ''' </summary>
    Private Sub MenuElementoTicketContattoFlagFlag1Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoFlagFlag1Descrizione.Click

        ' Contact flag 1 description, using the Postazione variant.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneFlag1Postazione

    End Sub
    ''' <summary>
    ''' Contact flag 1 note.
    ''' </summary>
    Private Sub MenuElementoTicketContattoFlagFlag1Note_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoFlagFlag1Note.Click

        ' Reads TOKEN_STC_NoteFlag1Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_NoteFlag1Postazione

    End Sub
    ''' <summary>
    ''' Contact flag 2 description.
    ''' </summary>
    Private Sub MenuElementoTicketContattoFlagFlag2Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoFlagFlag2Descrizione.Click

        ' Reads TOKEN_STC_DescrizioneFlag2Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneFlag2Postazione

    End Sub
    ''' <summary>
    ''' Contact flag 2 note.
    ''' </summary>
    Private Sub MenuElementoTicketContattoFlagFlag2Note_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoFlagFlag2Note.Click

        ' Reads TOKEN_STC_NoteFlag2Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_NoteFlag2Postazione

    End Sub
    ''' <summary>
    ''' Contact flag 3 description.
    ''' </summary>
    Private Sub MenuElementoTicketContattoFlagFlag3Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoFlagFlag3Descrizione.Click

        ' Reads TOKEN_STC_DescrizioneFlag3Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneFlag3Postazione

    End Sub
    ''' <summary>
    ''' Contact flag 3 note, the last contact flag entry.
    ''' </summary>
    Private Sub MenuElementoTicketContattoFlagFlag3Note_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoFlagFlag3Note.Click

        ' Reads TOKEN_STC_NoteFlag3Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_NoteFlag3Postazione

    End Sub

    ''' <summary>
    ''' First of five location entries, ordered from area down to room.
    ''' </summary>
    Private Sub MenuElementoTicketContattoPosizioneDescrizioneArea_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoPosizioneDescrizioneArea.Click

        ' Reads TOKEN_STC_DescrizioneArea.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneArea

    End Sub
    ''' <summary>
    ''' Site description.
    ''' </summary>
    Private Sub MenuElementoTicketContattoPosizioneDescrizioneSito_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoPosizioneDescrizioneSito.Click

        ' Reads TOKEN_STC_DescrizioneSito.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneSito

    End Sub
    ''' <summary>
    ''' Building description.
    ''' </summary>
    Private Sub MenuElementoTicketContattoPosizioneDescrizioneBuilding_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoPosizioneDescrizioneBuilding.Click

        ' Reads TOKEN_STC_DescrizioneBuilding.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneBuilding

    End Sub
    ''' <summary>
    ''' Floor description.
    ''' </summary>
    Private Sub MenuElementoTicketContattoPosizioneDescrizionePiano_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoPosizioneDescrizionePiano.Click

        ' Reads TOKEN_STC_DescrizionePiano.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizionePiano

    End Sub
    ''' <summary>
    ''' Room description, the last and most specific location level.
    ''' </summary>
    Private Sub MenuElementoTicketContattoPosizioneDescrizioneRoom_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketContattoPosizioneDescrizioneRoom.Click

        ' Reads TOKEN_STC_DescrizioneRoom, closing the contact group.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STC_DescrizioneRoom

    End Sub

    ''' <summary>
    ''' The entries from here to the end of the placeholder handlers mirror the Contatto entries one
    ''' for one, with TOKEN_STS_ in place of TOKEN_STC_. The one exception is Ruolo, which has no
    ''' entry in this group. Adding a field to one group does not add it to the other, so both lists
    ''' must be edited by hand.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisionePrefisso_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisionePrefisso.Click

        ' TOKEN_STS_ counterpart of MenuElementoTicketContattoPrefisso_Click.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_Prefisso

    End Sub
    ''' <summary>
    ''' Workstation icon for the last share.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneIcona_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneIcona.Click

        ' Reads TOKEN_STS_IconaPostazione_Immagine64.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_IconaPostazione_Immagine64

    End Sub
    ''' <summary>
    ''' Workstation description for the last share.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneDescrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneDescrizione.Click

        ' Reads TOKEN_STS_DescrizionePostazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizionePostazione

    End Sub
    ''' <summary>
    ''' User image for the last share. Tipo follows directly because this group has no Ruolo entry.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneImmagineUtente_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneImmagineUtente.Click

        ' Reads TOKEN_STS_ImmagineUtente_Immagine64.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_ImmagineUtente_Immagine64

    End Sub
    ''' <summary>
    ''' Workstation type for the last share.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneTipo_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneTipo.Click

        ' Reads TOKEN_STS_DescrizioneTipoPostazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneTipoPostazione

    End Sub
    ''' <summary>
    ''' Associated domain user for the last share.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneUtenteAssociato_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneUtenteAssociato.Click

        ' Reads TOKEN_STS_LoginUtenteDominioAssociato.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_LoginUtenteDominioAssociato

    End Sub
    ''' <summary>
    ''' First of the six last-share phone entries.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneTelefoniTelefono_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneTelefoniTelefono.Click

        ' Reads TOKEN_STS_Telefono.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_Telefono

    End Sub
    ''' <summary>
    ''' Second phone.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneTelefoniTelefono2_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneTelefoniTelefono2.Click

        ' Reads TOKEN_STS_Telefono2.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_Telefono2

    End Sub
    ''' <summary>
    ''' Mobile phone.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneTelefoniTelefonoMobile_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneTelefoniTelefonoMobile.Click

        ' Reads TOKEN_STS_TelefonoMobile.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_TelefonoMobile

    End Sub
    ''' <summary>
    ''' Fax number.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneTelefoniTelefonoFax_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneTelefoniTelefonoFax.Click

        ' Reads TOKEN_STS_TelefonoFax.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_TelefonoFax

    End Sub
    ''' <summary>
    ''' Home phone.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione.Click

        ' Reads TOKEN_STS_TelefonoAbitazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_TelefonoAbitazione

    End Sub
    ''' <summary>
    ''' Second home phone.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione2_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione2.Click

        ' Reads TOKEN_STS_TelefonoAbitazione2.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_TelefonoAbitazione2

    End Sub
    ''' <summary>
    ''' Here the menu name uses EMail, matching the token, unlike the contact entry.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneEMail_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneEMail.Click

        ' Reads TOKEN_STS_EMail.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_EMail

    End Sub
    ''' <summary>
    ''' Department for the last share.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneDipartimento_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneDipartimento.Click

        ' Reads TOKEN_STS_Dipartimento.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_Dipartimento

    End Sub
    ''' <summary>
    ''' Employee number for the last share.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneMatricolaAziendale_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneMatricolaAziendale.Click

        ' Reads TOKEN_STS_MatricolaAziendale.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_MatricolaAziendale

    End Sub
    ''' <summary>
    ''' Workstation notes for the last share.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneNote_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneNote.Click

        ' Reads TOKEN_STS_NotePostazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_NotePostazione

    End Sub
    ''' <summary>
    ''' Cost-centre level 1 for the last share.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto1_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto1.Click

        ' Reads TOKEN_STS_DescrizioneCentroCosto.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneCentroCosto

    End Sub
    ''' <summary>
    ''' Cost-centre level 2.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto2_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto2.Click

        ' Reads TOKEN_STS_DescrizioneCentroSubCosto.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneCentroSubCosto

    End Sub
    ''' <summary>
    ''' Cost-centre level 3.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto3_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto3.Click

        ' Reads TOKEN_STS_DescrizioneCentroSubSubCosto.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneCentroSubSubCosto

    End Sub
    ''' <summary>
    ''' Last-share flag 1 description, Postazione variant as in the contact group.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneFlagFlag1Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneFlagFlag1Descrizione.Click

        ' Reads TOKEN_STS_DescrizioneFlag1Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneFlag1Postazione

    End Sub
    ''' <summary>
    ''' Last-share flag 1 note.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneFlagFlag1Note_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneFlagFlag1Note.Click

        ' Reads TOKEN_STS_NoteFlag1Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_NoteFlag1Postazione

    End Sub
    ''' <summary>
    ''' Last-share flag 2 description.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneFlagFlag2Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneFlagFlag2Descrizione.Click

        ' Reads TOKEN_STS_DescrizioneFlag2Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneFlag2Postazione

    End Sub
    ''' <summary>
    ''' Last-share flag 2 note.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneFlagFlag2Note_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneFlagFlag2Note.Click

        ' Reads TOKEN_STS_NoteFlag2Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_NoteFlag2Postazione

    End Sub
    ''' <summary>
    ''' Last-share flag 3 description.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneFlagFlag3Descrizione_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneFlagFlag3Descrizione.Click

        ' Reads TOKEN_STS_DescrizioneFlag3Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneFlag3Postazione

    End Sub
    ''' <summary>
    ''' Last-share flag 3 note.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisioneFlagFlag3Note_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisioneFlagFlag3Note.Click

        ' Reads TOKEN_STS_NoteFlag3Postazione.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_NoteFlag3Postazione

    End Sub

    ''' <summary>
    ''' First of the five last-share location entries, area to room.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisionePosizioneDescrizioneArea_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisionePosizioneDescrizioneArea.Click

        ' Reads TOKEN_STS_DescrizioneArea.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneArea

    End Sub
    ''' <summary>
    ''' Site description.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisionePosizioneDescrizioneSito_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisionePosizioneDescrizioneSito.Click

        ' Reads TOKEN_STS_DescrizioneSito.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneSito

    End Sub
    ''' <summary>
    ''' Building description.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisionePosizioneDescrizioneBuilding_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisionePosizioneDescrizioneBuilding.Click

        ' Reads TOKEN_STS_DescrizioneBuilding.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneBuilding

    End Sub
    ''' <summary>
    ''' Floor description.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisionePosizioneDescrizionePiano_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisionePosizioneDescrizionePiano.Click

        ' Reads TOKEN_STS_DescrizionePiano.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizionePiano

    End Sub
    ''' <summary>
    ''' Room description, the last placeholder handler in the file.
    ''' </summary>
    Private Sub MenuElementoTicketUltimaCondivisionePosizioneDescrizioneRoom_Click(sender As Object, e As EventArgs) Handles MenuElementoTicketUltimaCondivisionePosizioneDescrizioneRoom.Click

        ' Reads TOKEN_STS_DescrizioneRoom.
        TextBoxConFocus_internal.SelectedText = LogiXSP_MailTokenP35_Globalizzati_internal.TOKEN_STS_DescrizioneRoom

    End Sub

    ''' <summary>
    ''' Cut: the selected text replaces the clipboard content and is then removed from the focused
    ''' box.
    ''' </summary>
    Private Sub MenuTaglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTaglia.Click

        ' The guard is needed because Clipboard.SetText throws on an empty string. With nothing
        ' selected, the clipboard keeps its earlier content.
        If TextBoxConFocus_internal.SelectedText <> "" Then
            ' The copy must come before the clearing step below. Reversed, the selection would
            ' already be empty, SelectedText would return "" and the cut text would be lost.
            My.Computer.Clipboard.SetText(TextBoxConFocus_internal.SelectedText)
        End If
        ' This runs whether or not anything was copied. With an empty selection, assigning ""
        ' leaves the text unchanged, so Cut then does nothing at all.
        TextBoxConFocus_internal.SelectedText = ""

    End Sub
    ''' <summary>
    ''' Copy works on the same box as the placeholder entries, so it copies from whichever box
    ''' TextBoxConFocus_internal refers to, which need not be the message body.
    ''' </summary>
    Private Sub MenuCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCopia.Click

        ' Same guard as in MenuTaglia_Click: an empty selection would make Clipboard.SetText
        ' throw, so copying nothing leaves the clipboard as it was.
        If TextBoxConFocus_internal.SelectedText <> "" Then
            ' The box's text and selection are left unchanged; only the clipboard content is
            ' replaced.
            My.Computer.Clipboard.SetText(TextBoxConFocus_internal.SelectedText)
        End If

    End Sub
    ''' <summary>
    ''' Paste writes into the box referred to by TextBoxConFocus_internal, not necessarily
    ''' TextBoxCorpoMessaggio.
    ''' </summary>
    Private Sub MenuIncolla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIncolla.Click

        ' GetText returns an empty string when the clipboard holds no text, for example only an
        ' image or a file list. In that case pasting deletes the current selection instead of
        ' leaving it alone. With text on the clipboard, the selection is replaced, or the text is
        ' inserted at the caret when nothing is selected.
        TextBoxConFocus_internal.SelectedText = My.Computer.Clipboard.GetText

    End Sub
    ''' <summary>
    ''' Delete shares its effect on the text with the second step of MenuTaglia_Click, and likewise
    ''' raises the box's TextChanged event when a selection is removed.
    ''' </summary>
    Private Sub MenuElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElimina.Click

        ' Unlike MenuTaglia_Click, this removes the selection without touching the clipboard. With
        ' no selection, nothing changes.
        TextBoxConFocus_internal.SelectedText = ""

    End Sub
    ''' <summary>
    ''' Each click inverts the current value, so two clicks return to the starting setting. This
    ''' handler changes no menu item state to show which setting is active.
    ''' </summary>
    Private Sub MenuWordWrap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuWordWrap.Click

        ' This acts on TextBoxCorpoMessaggio itself, not on TextBoxConFocus_internal, so the wrap
        ' setting stays with the message body whichever box the other entries target. WordWrap
        ' only changes how lines are displayed and has a visible effect only while the box is
        ' Multiline. The Text and its hard line breaks stay the same.
        TextBoxCorpoMessaggio.WordWrap = Not TextBoxCorpoMessaggio.WordWrap

    End Sub

End Class

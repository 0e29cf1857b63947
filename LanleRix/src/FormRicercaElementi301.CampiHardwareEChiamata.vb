' Keeps the enabled state of the per-field search-type combo boxes in step with which text boxes
' hold non-blank text, reacting to each TextChanged event. The fields form ordered groups: a
' hardware group running NomeNetBIOS, DominioWorkgroup, SerialNumber, Matricola, CodiceDocumento,
' DataDocumento, DescrizioneHardware, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, Note,
' PartNumber, UUID; a call group NumeroChiamata, AnnoRiferimento, NoteGuasto; and a workstation
' group led by DescrizionePostazione. The handlers enable a field's combo when that field and some
' earlier field of its group are both filled, and disable it when the field becomes the first
' filled one. Each handler rereads the current text of its peers, so no state is kept beyond the
' controls themselves, and Trim makes whitespace-only text count as empty.
Partial Public Class FormRicercaElementi301
    Inherits System.Windows.Forms.Form

#Region "Gestione riconoscimento aggiornamento campi"
    ''' <summary>
    ''' Filling IPv6 places a filled field ahead of Note, PartNumber and UUID, so their combos open
    ''' if they hold text; IPv6's own combo depends only on the nine earlier hardware fields.
    ''' </summary>
    Private Sub TextBoxIndirizzoIPv6_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoIPv6.TextChanged
        If Trim(Me.TextBoxIndirizzoIPv6.Text) <> "" Then
            If Trim(Me.TextBoxNote.Text) <> "" Then Me.ComboBoxTipoRicercaNote.Enabled = True
            If Trim(Me.TextBoxPartNumber.Text) <> "" Then Me.ComboBoxTipoRicercaPartNumber.Enabled = True
            If Trim(Me.TextBoxUUID.Text) <> "" Then Me.ComboBoxTipoRicercaUUID.Enabled = True
            ' Example: with SerialNumber "X1" and IPv6 "fe80::1", this test is true and the IPv6
            ' combo is enabled; with only IPv6 filled it is the leading field and its combo stays
            ' disabled.
            If Trim(Me.TextBoxNomeNetBIOS.Text) <> "" Or Trim(Me.TextBoxDominioWorkgroup.Text) <> "" Or Trim(Me.TextBoxSerialNumber.Text) <> "" Or Trim(Me.TextBoxMatricola.Text) <> "" Or Trim(Me.TextBoxCodiceDocumento.Text) <> "" Or Trim(Me.TextBoxDataDocumento.Text) <> "" Or Trim(Me.TextBoxDescrizioneHardware.Text) <> "" Or Trim(Me.TextBoxIndirizzoMAC.Text) <> "" Or Trim(Me.TextBoxIndirizzoIPv4.Text) <> "" Then
                Me.ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            Else
                Me.ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
            End If
        Else
            ' A blank IPv6 never keeps its own combo enabled.
            Me.ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
            ' When no earlier field is filled either, the first filled field among Note,
            ' PartNumber and UUID becomes the leading field and loses its combo; Exit Sub stops
            ' after that one, so any later filled field, which still follows a filled field, keeps
            ' its combo.
            If Trim(Me.TextBoxNomeNetBIOS.Text) = "" And Trim(Me.TextBoxDominioWorkgroup.Text) = "" And Trim(Me.TextBoxSerialNumber.Text) = "" And Trim(Me.TextBoxMatricola.Text) = "" And Trim(Me.TextBoxCodiceDocumento.Text) = "" And Trim(Me.TextBoxDataDocumento.Text) = "" And Trim(Me.TextBoxDescrizioneHardware.Text) = "" And Trim(Me.TextBoxIndirizzoMAC.Text) = "" And Trim(Me.TextBoxIndirizzoIPv4.Text) = "" Then
                If Trim(Me.TextBoxNote.Text) <> "" Then Me.ComboBoxTipoRicercaNote.Enabled = False : Exit Sub
                If Trim(Me.TextBoxPartNumber.Text) <> "" Then Me.ComboBoxTipoRicercaPartNumber.Enabled = False : Exit Sub
                If Trim(Me.TextBoxUUID.Text) <> "" Then Me.ComboBoxTipoRicercaUUID.Enabled = False : Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same rule as the IPv6 handler, one position further along: Note follows the ten fields from
    ''' NomeNetBIOS to IPv6 and precedes PartNumber and UUID.
    ''' </summary>
    Private Sub TextBoxNote_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNote.TextChanged
        If Trim(Me.TextBoxNote.Text) <> "" Then
            If Trim(Me.TextBoxPartNumber.Text) <> "" Then Me.ComboBoxTipoRicercaPartNumber.Enabled = True
            If Trim(Me.TextBoxUUID.Text) <> "" Then Me.ComboBoxTipoRicercaUUID.Enabled = True
            ' Unlike the later fields, Note's own combo needs one of the ten earlier fields; a
            ' filled PartNumber or UUID does not count, since they come after it.
            If Trim(Me.TextBoxNomeNetBIOS.Text) <> "" Or Trim(Me.TextBoxDominioWorkgroup.Text) <> "" Or Trim(Me.TextBoxSerialNumber.Text) <> "" Or Trim(Me.TextBoxMatricola.Text) <> "" Or Trim(Me.TextBoxCodiceDocumento.Text) <> "" Or Trim(Me.TextBoxDataDocumento.Text) <> "" Or Trim(Me.TextBoxDescrizioneHardware.Text) <> "" Or Trim(Me.TextBoxIndirizzoMAC.Text) <> "" Or Trim(Me.TextBoxIndirizzoIPv4.Text) <> "" Or Trim(Me.TextBoxIndirizzoIPv6.Text) <> "" Then
                Me.ComboBoxTipoRicercaNote.Enabled = True
            Else
                Me.ComboBoxTipoRicercaNote.Enabled = False
            End If
        Else
            Me.ComboBoxTipoRicercaNote.Enabled = False
            ' Cleared Note with nothing filled before it: PartNumber, if filled, becomes the
            ' leading field and closes its combo; only when PartNumber is blank does UUID take
            ' that role.
            If Trim(Me.TextBoxNomeNetBIOS.Text) = "" And Trim(Me.TextBoxDominioWorkgroup.Text) = "" And Trim(Me.TextBoxSerialNumber.Text) = "" And Trim(Me.TextBoxMatricola.Text) = "" And Trim(Me.TextBoxCodiceDocumento.Text) = "" And Trim(Me.TextBoxDataDocumento.Text) = "" And Trim(Me.TextBoxDescrizioneHardware.Text) = "" And Trim(Me.TextBoxIndirizzoMAC.Text) = "" And Trim(Me.TextBoxIndirizzoIPv4.Text) = "" And Trim(Me.TextBoxIndirizzoIPv6.Text) = "" Then
                If Trim(Me.TextBoxPartNumber.Text) <> "" Then Me.ComboBoxTipoRicercaPartNumber.Enabled = False : Exit Sub
                If Trim(Me.TextBoxUUID.Text) <> "" Then Me.ComboBoxTipoRicercaUUID.Enabled = False : Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' PartNumber sits after Note and before UUID, the last field in the hardware order.
    ''' </summary>
    Private Sub TextBoxPartNumber_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPartNumber.TextChanged
        If Trim(Me.TextBoxPartNumber.Text) <> "" Then
            If Trim(Me.TextBoxUUID.Text) <> "" Then Me.ComboBoxTipoRicercaUUID.Enabled = True
            If Trim(Me.TextBoxNomeNetBIOS.Text) <> "" Or Trim(Me.TextBoxDominioWorkgroup.Text) <> "" Or Trim(Me.TextBoxSerialNumber.Text) <> "" Or Trim(Me.TextBoxMatricola.Text) <> "" Or Trim(Me.TextBoxCodiceDocumento.Text) <> "" Or Trim(Me.TextBoxDataDocumento.Text) <> "" Or Trim(Me.TextBoxDescrizioneHardware.Text) <> "" Or Trim(Me.TextBoxIndirizzoMAC.Text) <> "" Or Trim(Me.TextBoxIndirizzoIPv4.Text) <> "" Or Trim(Me.TextBoxIndirizzoIPv6.Text) <> "" Or Trim(Me.TextBoxNote.Text) <> "" Then
                Me.ComboBoxTipoRicercaPartNumber.Enabled = True
            Else
                Me.ComboBoxTipoRicercaPartNumber.Enabled = False
            End If
        Else
            Me.ComboBoxTipoRicercaPartNumber.Enabled = False
            ' Only UUID can follow PartNumber, so it is the single candidate to lose its combo
            ' when nothing earlier remains filled.
            If Trim(Me.TextBoxNomeNetBIOS.Text) = "" And Trim(Me.TextBoxDominioWorkgroup.Text) = "" And Trim(Me.TextBoxSerialNumber.Text) = "" And Trim(Me.TextBoxMatricola.Text) = "" And Trim(Me.TextBoxCodiceDocumento.Text) = "" And Trim(Me.TextBoxDataDocumento.Text) = "" And Trim(Me.TextBoxDescrizioneHardware.Text) = "" And Trim(Me.TextBoxIndirizzoMAC.Text) = "" And Trim(Me.TextBoxIndirizzoIPv4.Text) = "" And Trim(Me.TextBoxIndirizzoIPv6.Text) = "" And Trim(Me.TextBoxNote.Text) = "" Then
                If Trim(Me.TextBoxUUID.Text) <> "" Then Me.ComboBoxTipoRicercaUUID.Enabled = False : Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' UUID is last in the order, so no other combo depends on it; its combo opens when any of the
    ''' twelve earlier hardware fields holds text.
    ''' </summary>
    Private Sub TextBoxUUID_TextChanged(sender As Object, e As EventArgs) Handles TextBoxUUID.TextChanged
        If Trim(Me.TextBoxUUID.Text) <> "" Then
            If Trim(Me.TextBoxNomeNetBIOS.Text) <> "" Or Trim(Me.TextBoxDominioWorkgroup.Text) <> "" Or Trim(Me.TextBoxSerialNumber.Text) <> "" Or Trim(Me.TextBoxMatricola.Text) <> "" Or Trim(Me.TextBoxCodiceDocumento.Text) <> "" Or Trim(Me.TextBoxDataDocumento.Text) <> "" Or Trim(Me.TextBoxDescrizioneHardware.Text) <> "" Or Trim(Me.TextBoxIndirizzoMAC.Text) <> "" Or Trim(Me.TextBoxIndirizzoIPv4.Text) <> "" Or Trim(Me.TextBoxIndirizzoIPv6.Text) <> "" Or Trim(Me.TextBoxNote.Text) <> "" Or Trim(Me.TextBoxPartNumber.Text) <> "" Then
                Me.ComboBoxTipoRicercaUUID.Enabled = True
            Else
                Me.ComboBoxTipoRicercaUUID.Enabled = False
            End If
        Else
            Me.ComboBoxTipoRicercaUUID.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' NumeroChiamata leads the call group and has no combo handled here; filling it lets the
    ''' combos of AnnoRiferimento and NoteGuasto open if they hold text.
    ''' </summary>
    Private Sub TextBoxNumeroChiamata_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroChiamata.TextChanged
        If Trim(Me.TextBoxNumeroChiamata.Text) <> "" Then
            If Trim(Me.TextBoxAnnoRiferimento.Text) <> "" Then Me.ComboBoxTipoRicercaAnnoRiferimento.Enabled = True
            If Trim(Me.TextBoxNoteGuasto.Text) <> "" Then Me.ComboBoxTipoRicercaNoteGuasto.Enabled = True : Exit Sub
        Else
            ' On clearing, a filled AnnoRiferimento becomes the leading call field, its combo
            ' closes and the handler ends; only when AnnoRiferimento is blank does NoteGuasto take
            ' that role.
            If Trim(Me.TextBoxAnnoRiferimento.Text) <> "" Then Me.ComboBoxTipoRicercaAnnoRiferimento.Enabled = False : Exit Sub
            If Trim(Me.TextBoxNoteGuasto.Text) <> "" Then Me.ComboBoxTipoRicercaNoteGuasto.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' AnnoRiferimento follows NumeroChiamata and precedes NoteGuasto, so filling it can open
    ''' NoteGuasto's combo regardless of NumeroChiamata.
    ''' </summary>
    Private Sub TextBoxAnnoRiferimento_TextChanged(sender As Object, e As EventArgs) Handles TextBoxAnnoRiferimento.TextChanged
        If Trim(Me.TextBoxAnnoRiferimento.Text) <> "" Then
            If Trim(Me.TextBoxNoteGuasto.Text) <> "" Then Me.ComboBoxTipoRicercaNoteGuasto.Enabled = True
            ' Its own combo opens only when NumeroChiamata is filled; otherwise AnnoRiferimento is
            ' the leading call field and the next line closes it.
            If Trim(Me.TextBoxNumeroChiamata.Text) <> "" Then Me.ComboBoxTipoRicercaAnnoRiferimento.Enabled = True : Exit Sub
            Me.ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
        Else
            Me.ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
            ' NoteGuasto loses its combo only if both earlier call fields are now blank; if
            ' NumeroChiamata still holds text, NoteGuasto keeps following a filled field.
            If Trim(Me.TextBoxNumeroChiamata.Text) = "" Then
                If Trim(Me.TextBoxNoteGuasto.Text) <> "" Then Me.ComboBoxTipoRicercaNoteGuasto.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Last call field: e.g. NoteGuasto "rumore" with NumeroChiamata "15" enables the combo, while
    ''' NoteGuasto alone leaves it disabled.
    ''' </summary>
    Private Sub TextBoxNoteGuasto_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteGuasto.TextChanged
        If Trim(Me.TextBoxNoteGuasto.Text) <> "" Then
            If Trim(Me.TextBoxNumeroChiamata.Text) <> "" Or Trim(Me.TextBoxAnnoRiferimento.Text) <> "" Then Me.ComboBoxTipoRicercaNoteGuasto.Enabled = True : Exit Sub
            Me.ComboBoxTipoRicercaNoteGuasto.Enabled = False
        Else
            Me.ComboBoxTipoRicercaNoteGuasto.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' DescrizionePostazione leads the workstation group; when it gains text, each filled field
    ''' among UtenteDominioAssociato, the six telephone fields, eMail and NotePostazione gets its
    ''' combo enabled.
    ''' </summary>
    Private Sub TextBoxDescrizionePostazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizionePostazione.TextChanged
        If Trim(Me.TextBoxDescrizionePostazione.Text) <> "" Then
            If Trim(Me.TextBoxUtenteDominioAssociato.Text) <> "" Then Me.ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = True
            If Trim(Me.TextBoxTelefono.Text) <> "" Then Me.ComboBoxTipoRicercaTelefono.Enabled = True
            If Trim(Me.TextBoxTelefono2.Text) <> "" Then Me.ComboBoxTipoRicercaTelefono2.Enabled = True
            If Trim(Me.TextBoxTelefonoMobile.Text) <> "" Then Me.ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            If Trim(Me.TextBoxTelefonoFax.Text) <> "" Then Me.ComboBoxTipoRicercaTelefonoFax.Enabled = True
            If Trim(Me.TextBoxTelefonoAbitazione.Text) <> "" Then Me.ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            If Trim(Me.TextBoxTelefonoAbitazione2.Text) <> "" Then Me.ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            If Trim(Me.TextBoxeMail.Text) <> "" Then Me.ComboBoxTipoRicercaEMail.Enabled = True
            If Trim(Me.TextBoxNotePostazione.Text) <> "" Then Me.ComboBoxTipoRicercaNotePostazione.Enabled = True : Exit Sub
        Else
            ' On clearing, the checks run in group order and stop at the first filled field,
            ' disabling only that combo because it is now the leading workstation field; e.g. with
            ' only Telefono2 and eMail filled, Telefono2's combo closes and eMail's stays as it
            ' was.
            If Trim(Me.TextBoxUtenteDominioAssociato.Text) <> "" Then Me.ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False : Exit Sub
            If Trim(Me.TextBoxTelefono.Text) <> "" Then Me.ComboBoxTipoRicercaTelefono.Enabled = False : Exit Sub
            If Trim(Me.TextBoxTelefono2.Text) <> "" Then Me.ComboBoxTipoRicercaTelefono2.Enabled = False : Exit Sub
            If Trim(Me.TextBoxTelefonoMobile.Text) <> "" Then Me.ComboBoxTipoRicercaTelefonoMobile.Enabled = False : Exit Sub
            If Trim(Me.TextBoxTelefonoFax.Text) <> "" Then Me.ComboBoxTipoRicercaTelefonoFax.Enabled = False : Exit Sub
            If Trim(Me.TextBoxTelefonoAbitazione.Text) <> "" Then Me.ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False : Exit Sub
            If Trim(Me.TextBoxTelefonoAbitazione2.Text) <> "" Then Me.ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False : Exit Sub
            If Trim(Me.TextBoxeMail.Text) <> "" Then Me.ComboBoxTipoRicercaEMail.Enabled = False : Exit Sub
            ' Reached only when every other workstation field is blank, leaving NotePostazione as
            ' the sole and therefore leading filled field.
            If Trim(Me.TextBoxNotePostazione.Text) <> "" Then Me.ComboBoxTipoRicercaNotePostazione.Enabled = False
        End If
    End Sub
#End Region
End Class

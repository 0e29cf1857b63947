' Keeps the search-type combo boxes of this search form in step with the criteria text boxes,
' across three groups: hardware, call and workstation fields. Within each group the fields follow
' a fixed order, and a field's combo is enabled when that field and at least one field earlier in
' the order are non-blank after trimming. The first filled field of a group therefore has no
' active combo. Each TextChanged handler sets its own field's combo from the earlier fields and
' re-enables the combos of later non-blank fields when its text appears. When its text is cleared
' and no earlier field has text, it disables the combo of the next non-blank field, which becomes
' the group's first criterion; the handlers read the controls' current text on each event and keep
' no state of their own.
Imports LanleRix.ModuliComuni.FiltroTestuale
Imports LanleRix.ModuliComuni.VariabiliGlobali
Imports LanleRix.Registry.GestioneRegistry
Imports LanleRix.Forms.ListinoCombo
Imports LanleRix.DBM.GestioneStoredDBM
Imports System.ServiceProcess
Imports System.Drawing
Imports LanleRix.StoredProcedures.GestioneStored
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.Costanti
Imports LanleRix.DBM

Partial Public Class FormRicercaElementi300
    Inherits System.Windows.Forms.Form

#Region "Campi testo"

    ''' <summary>
    ''' In the hardware group the order runs from the NetBIOS name through IPv4, then IPv6, Note,
    ''' PartNumber and UUID; this handler covers IPv6 within that order.
    ''' </summary>
    Private Sub TextBoxIndirizzoIPv6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoIPv6.TextChanged

        ' Trim makes whitespace-only text count as blank, so typing only spaces behaves like an
        ' empty box in every handler.
        If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then

            ' IPv6 now gives Note, PartNumber and UUID an earlier filled field, so any of them
            ' that already holds text gets its combo back; those that are blank are left
            ' untouched.
            If Trim(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If
            If Trim(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If
            If Trim(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
            ' IPv6's own combo depends only on the fields before it; with IPv6 filled but every
            ' earlier box empty, IPv6 is the group's first criterion and its combo stays off.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or _
                Trim(TextBoxDominioWorkgroup.Text) <> "" Or _
                Trim(TextBoxSerialNumber.Text) <> "" Or _
                Trim(TextBoxMatricola.Text) <> "" Or _
                    Trim(TextBoxCodiceDocumento.Text) <> "" Or _
                    Trim(TextBoxDataDocumento.Text) <> "" Or _
                    Trim(TextBoxDescrizioneHardware.Text) <> "" Or _
                    Trim(TextBoxIndirizzoMAC.Text) <> "" Or _
                    Trim(TextBoxIndirizzoIPv4.Text) <> "" Then

                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            Else
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
            End If
            ' Returning here skips the clearing logic below, which only applies when IPv6 has just
            ' become blank.
            Exit Sub
        Else
            ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
        End If

        ' Runs only after IPv6 was cleared. If no earlier hardware field has text either, the
        ' first later non-blank field becomes the group's first criterion and loses its combo.
        If Trim(TextBoxNomeNetBIOS.Text) = "" And _
            Trim(TextBoxDominioWorkgroup.Text) = "" And _
            Trim(TextBoxSerialNumber.Text) = "" And _
            Trim(TextBoxMatricola.Text) = "" And _
            Trim(TextBoxCodiceDocumento.Text) = "" And _
            Trim(TextBoxDataDocumento.Text) = "" And _
            Trim(TextBoxDescrizioneHardware.Text) = "" And _
            Trim(TextBoxIndirizzoMAC.Text) = "" And _
            Trim(TextBoxIndirizzoIPv4.Text) = "" Then

            ' ElseIf disables just one combo on purpose. Example: Note is blank, PartNumber is
            ' "A1" and UUID is "X"; PartNumber's combo is disabled, while UUID keeps its combo
            ' because PartNumber still precedes it.
            If Trim(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = False
            ElseIf Trim(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = False
            ElseIf Trim(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the IPv6 handler, shifted one place: the earlier-field list now includes
    ''' IPv6, and only PartNumber and UUID come after Note.
    ''' </summary>
    Private Sub TextBoxNote_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNote.TextChanged

        If Trim(TextBoxNote.Text) <> "" Then
            If Trim(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If
            If Trim(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or _
                Trim(TextBoxDominioWorkgroup.Text) <> "" Or _
                Trim(TextBoxSerialNumber.Text) <> "" Or _
                Trim(TextBoxMatricola.Text) <> "" Or _
                    Trim(TextBoxCodiceDocumento.Text) <> "" Or _
                    Trim(TextBoxDataDocumento.Text) <> "" Or _
                    Trim(TextBoxDescrizioneHardware.Text) <> "" Or _
                    Trim(TextBoxIndirizzoMAC.Text) <> "" Or _
                    Trim(TextBoxIndirizzoIPv4.Text) <> "" Or _
                    Trim(TextBoxIndirizzoIPv6.Text) <> "" Then

                ComboBoxTipoRicercaNote.Enabled = True
            Else
                ComboBoxTipoRicercaNote.Enabled = False
            End If
            Exit Sub
        Else
            ComboBoxTipoRicercaNote.Enabled = False
        End If

        ' With Note cleared and all ten earlier fields blank, the first of PartNumber or UUID that
        ' holds text is disabled, following the same one-combo ElseIf rule.
        If Trim(TextBoxNomeNetBIOS.Text) = "" And _
            Trim(TextBoxDominioWorkgroup.Text) = "" And _
            Trim(TextBoxSerialNumber.Text) = "" And _
            Trim(TextBoxMatricola.Text) = "" And _
            Trim(TextBoxCodiceDocumento.Text) = "" And _
            Trim(TextBoxDataDocumento.Text) = "" And _
            Trim(TextBoxDescrizioneHardware.Text) = "" And _
            Trim(TextBoxIndirizzoMAC.Text) = "" And _
            Trim(TextBoxIndirizzoIPv4.Text) = "" And _
            Trim(TextBoxIndirizzoIPv6.Text) = "" Then

            If Trim(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = False
            ElseIf Trim(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' PartNumber has only UUID after it, so filling it can re-enable UUID's combo, and clearing it
    ''' disables UUID's combo only when every other earlier field is also blank.
    ''' </summary>
    Private Sub TextBoxPartNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPartNumber.TextChanged

        If Trim(TextBoxPartNumber.Text) <> "" Then
            If Trim(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or _
                Trim(TextBoxDominioWorkgroup.Text) <> "" Or _
                Trim(TextBoxSerialNumber.Text) <> "" Or _
                Trim(TextBoxMatricola.Text) <> "" Or _
                    Trim(TextBoxCodiceDocumento.Text) <> "" Or _
                    Trim(TextBoxDataDocumento.Text) <> "" Or _
                    Trim(TextBoxDescrizioneHardware.Text) <> "" Or _
                    Trim(TextBoxIndirizzoMAC.Text) <> "" Or _
                    Trim(TextBoxIndirizzoIPv4.Text) <> "" Or _
                    Trim(TextBoxIndirizzoIPv6.Text) <> "" Or _
                    Trim(TextBoxNote.Text) <> "" Then

                ComboBoxTipoRicercaPartNumber.Enabled = True
            Else
                ComboBoxTipoRicercaPartNumber.Enabled = False
            End If
            Exit Sub
        Else
            ComboBoxTipoRicercaPartNumber.Enabled = False
        End If

        If Trim(TextBoxNomeNetBIOS.Text) = "" And _
            Trim(TextBoxDominioWorkgroup.Text) = "" And _
            Trim(TextBoxSerialNumber.Text) = "" And _
            Trim(TextBoxMatricola.Text) = "" And _
            Trim(TextBoxCodiceDocumento.Text) = "" And _
            Trim(TextBoxDataDocumento.Text) = "" And _
            Trim(TextBoxDescrizioneHardware.Text) = "" And _
            Trim(TextBoxIndirizzoMAC.Text) = "" And _
            Trim(TextBoxIndirizzoIPv4.Text) = "" And _
            Trim(TextBoxIndirizzoIPv6.Text) = "" And _
            Trim(TextBoxNote.Text) = "" Then

            If Trim(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' UUID is last in the hardware order. Its handler only sets its own combo, which is on when
    ''' UUID and any of the twelve preceding fields hold text.
    ''' </summary>
    Private Sub TextBoxUUID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUUID.TextChanged

        If Trim(TextBoxUUID.Text) <> "" Then
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or _
                Trim(TextBoxDominioWorkgroup.Text) <> "" Or _
                Trim(TextBoxSerialNumber.Text) <> "" Or _
                Trim(TextBoxMatricola.Text) <> "" Or _
                    Trim(TextBoxCodiceDocumento.Text) <> "" Or _
                    Trim(TextBoxDataDocumento.Text) <> "" Or _
                    Trim(TextBoxDescrizioneHardware.Text) <> "" Or _
                    Trim(TextBoxIndirizzoMAC.Text) <> "" Or _
                    Trim(TextBoxIndirizzoIPv4.Text) <> "" Or _
                    Trim(TextBoxIndirizzoIPv6.Text) <> "" Or _
                    Trim(TextBoxNote.Text) <> "" Or _
                    Trim(TextBoxPartNumber.Text) <> "" Then

                ComboBoxTipoRicercaUUID.Enabled = True
            Else
                ComboBoxTipoRicercaUUID.Enabled = False
            End If
            Exit Sub
        Else
            ComboBoxTipoRicercaUUID.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The call group's order is NumeroChiamata, AnnoRiferimento, NoteGuasto. NumeroChiamata is
    ''' first, so this handler never changes a combo of its own and only affects the two later
    ''' fields.
    ''' </summary>
    Private Sub TextBoxNumeroChiamata_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNumeroChiamata.TextChanged

        If Trim(TextBoxNumeroChiamata.Text) <> "" Then
            If Trim(TextBoxAnnoRiferimento.Text) <> "" Then
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = True
            End If
            If Trim(TextBoxNoteGuasto.Text) <> "" Then
                ComboBoxTipoRicercaNoteGuasto.Enabled = True
            End If
            Exit Sub
        Else

            ' With no earlier call field to check, clearing NumeroChiamata disables the combo of
            ' the first later field that holds text. Example: Anno is blank and NoteGuasto is "x",
            ' so NoteGuasto's combo is disabled.
            If Trim(TextBoxAnnoRiferimento.Text) <> "" Then
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
            ElseIf Trim(TextBoxNoteGuasto.Text) <> "" Then
                ComboBoxTipoRicercaNoteGuasto.Enabled = False
            End If

        End If


    End Sub

    ''' <summary>
    ''' AnnoRiferimento's combo is on only when NumeroChiamata, the one field before it, also holds
    ''' text.
    ''' </summary>
    Private Sub TextBoxAnnoRiferimento_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxAnnoRiferimento.TextChanged

        If Trim(TextBoxAnnoRiferimento.Text) <> "" Then
            If Trim(TextBoxNoteGuasto.Text) <> "" Then
                ComboBoxTipoRicercaNoteGuasto.Enabled = True
            End If
            If Trim(TextBoxNumeroChiamata.Text) <> "" Then
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = True
            Else
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
            End If
            Exit Sub
        Else
            ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
        End If

        ' NoteGuasto keeps its combo after Anno is cleared as long as NumeroChiamata still
        ' precedes it; only when both are blank is it disabled.
        If Trim(TextBoxNumeroChiamata.Text) = "" Then
            If Trim(TextBoxNoteGuasto.Text) <> "" Then
                ComboBoxTipoRicercaNoteGuasto.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' NoteGuasto is last in the call group, so only its own combo is set, from whether either
    ''' earlier call field has text.
    ''' </summary>
    Private Sub TextBoxNoteGuasto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteGuasto.TextChanged

        If Trim(TextBoxNoteGuasto.Text) <> "" Then
            If Trim(TextBoxNumeroChiamata.Text) <> "" Or _
                Trim(TextBoxAnnoRiferimento.Text) <> "" Then
                ComboBoxTipoRicercaNoteGuasto.Enabled = True
            Else
                ComboBoxTipoRicercaNoteGuasto.Enabled = False
            End If
            Exit Sub
        Else
            ComboBoxTipoRicercaNoteGuasto.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The workstation order is DescrizionePostazione, UtenteDominioAssociato, Telefono, eMail,
    ''' NotePostazione. As the first field, this handler re-enables later combos on input and never
    ''' sets a combo of its own.
    ''' </summary>
    Private Sub TextBoxDescrizionePostazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizionePostazione.TextChanged

        If Trim(TextBoxDescrizionePostazione.Text) <> "" Then
            If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = True
            End If

            If Trim(TextBoxTelefono.Text) <> "" Then
                ComboBoxTipoRicercaTelefono.Enabled = True
            End If

            If Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            End If

            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If
            Exit Sub
        Else
            ' On clearing, only the first later non-blank field's combo is turned off. Any further
            ' filled fields keep theirs, since that first field now precedes them.
            If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False
            ElseIf Trim(TextBoxTelefono.Text) <> "" Then
                ComboBoxTipoRicercaTelefono.Enabled = False
            ElseIf Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = False
            ElseIf Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Filling this field gives Telefono, eMail and NotePostazione an earlier filled field. Its own
    ''' combo then follows DescrizionePostazione, the only field before it.
    ''' </summary>
    Private Sub TextBoxUtenteDominioAssociato_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUtenteDominioAssociato.TextChanged

        If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then

            If Trim(TextBoxTelefono.Text) <> "" Then
                ComboBoxTipoRicercaTelefono.Enabled = True
            End If

            If Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            End If

            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If

            If Trim(TextBoxDescrizionePostazione.Text) <> "" Then
                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = True
            Else
                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False
            End If
            Exit Sub
        Else

            ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False

            ' Only when DescrizionePostazione is also blank do the later fields lose their earlier
            ' criterion. Example: Telefono is blank and eMail is "a@b", so eMail's combo is
            ' disabled and NotePostazione keeps its combo if it has text.
            If Trim(TextBoxDescrizionePostazione.Text) = "" Then
                If Trim(TextBoxTelefono.Text) <> "" Then
                    ComboBoxTipoRicercaTelefono.Enabled = False
                ElseIf Trim(TextBoxeMail.Text) <> "" Then
                    ComboBoxTipoRicercaEMail.Enabled = False
                ElseIf Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Telefono's combo needs text in DescrizionePostazione or UtenteDominioAssociato. Filling
    ''' Telefono re-enables the eMail and NotePostazione combos when those boxes hold text.
    ''' </summary>
    Private Sub TextBoxTelefono_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefono.TextChanged

        If Trim(TextBoxTelefono.Text) <> "" Then

            If Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            End If

            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If

            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or _
                Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
                ComboBoxTipoRicercaTelefono.Enabled = True
            Else
                ComboBoxTipoRicercaTelefono.Enabled = False
            End If
            Exit Sub
        Else

            ComboBoxTipoRicercaTelefono.Enabled = False

            ' Both earlier workstation fields must be blank before clearing Telefono demotes a
            ' later field. Otherwise eMail and NotePostazione still have a filled field before
            ' them and keep their combos.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And _
                Trim(TextBoxUtenteDominioAssociato.Text) = "" Then

                If Trim(TextBoxeMail.Text) <> "" Then
                    ComboBoxTipoRicercaEMail.Enabled = False
                ElseIf Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' eMail precedes only NotePostazione, so filling it can re-enable that one combo. Its own
    ''' combo is on when any of the three fields before it holds text.
    ''' </summary>
    Private Sub TextBoxeMail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxeMail.TextChanged

        If Trim(TextBoxeMail.Text) <> "" Then
            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If

            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or _
                Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or _
                Trim(TextBoxTelefono.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            Else
                ComboBoxTipoRicercaEMail.Enabled = False
            End If
            Exit Sub
        Else

            ComboBoxTipoRicercaEMail.Enabled = False

            ' When eMail is cleared, NotePostazione loses its combo only if the three fields
            ' before eMail are blank, since NotePostazione would then be the group's first
            ' criterion.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And _
                Trim(TextBoxUtenteDominioAssociato.Text) = "" And _
                Trim(TextBoxTelefono.Text) = "" Then

                If Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                End If
            End If
        End If

    End Sub

#End Region

End Class

' Keeps each search-type combo box of a form enabled only when its own text box holds non-blank
' text and at least one text box earlier in a fixed order (description, domain user, phone, phone
' 2, mobile, fax, home phone, home phone 2, e-mail, notes) does too. Each TextChanged handler
' recomputes its own combo from that rule and then adjusts the combos of later fields. When a
' field becomes non-blank, the later filled fields gain a predecessor. When it becomes blank with
' no filled field before it, the first later filled field loses its predecessor.
Partial Public Class FormRicercaElementi302
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text made only of spaces counts as empty because every test uses Trim.
    ''' </summary>
    Private Sub TextBoxTelefonoAbitazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoAbitazione.TextChanged
        If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
            ' This field now precedes home phone 2, e-mail and notes, so any of them already
            ' holding text gets its combo enabled.
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            If Trim(TextBoxeMail.Text) <> "" Then ComboBoxTipoRicercaEMail.Enabled = True
            If Trim(TextBoxNotePostazione.Text) <> "" Then ComboBoxTipoRicercaNotePostazione.Enabled = True
            ' Only the six fields earlier in the order count here; later fields are never
            ' predecessors of this one.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or _
                Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or _
                Trim(TextBoxTelefono.Text) <> "" Or _
                Trim(TextBoxTelefono2.Text) <> "" Or _
                Trim(TextBoxTelefonoMobile.Text) <> "" Or _
                Trim(TextBoxTelefonoFax.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
            End If
        Else
            ' A blank field takes no search-type choice, whatever the other fields hold.
            ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
            ' Nothing before this field is filled either. The first later field that holds text
            ' therefore becomes the first criterion and loses its combo, and the ElseIf chain
            ' stops there. Example: home phone 2 is empty, e-mail and notes hold text, and home
            ' phone is cleared, so only the e-mail combo is disabled. Notes still has e-mail
            ' before it.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" And Trim(TextBoxTelefono2.Text) = "" And Trim(TextBoxTelefonoMobile.Text) = "" And Trim(TextBoxTelefonoFax.Text) = "" Then
                If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
                ElseIf Trim(TextBoxeMail.Text) <> "" Then
                    ComboBoxTipoRicercaEMail.Enabled = False
                ElseIf Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as for home phone, one step further along: home phone now counts as a predecessor,
    ''' and only e-mail and notes follow.
    ''' </summary>
    Private Sub TextBoxTelefonoAbitazione2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoAbitazione2.TextChanged
        If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
            If Trim(TextBoxeMail.Text) <> "" Then ComboBoxTipoRicercaEMail.Enabled = True
            If Trim(TextBoxNotePostazione.Text) <> "" Then ComboBoxTipoRicercaNotePostazione.Enabled = True
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or _
                Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or _
                Trim(TextBoxTelefono.Text) <> "" Or _
                Trim(TextBoxTelefono2.Text) <> "" Or _
                Trim(TextBoxTelefonoMobile.Text) <> "" Or _
                Trim(TextBoxTelefonoFax.Text) <> "" Or _
                Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
            ' If all seven earlier fields are blank, the first filled field among e-mail and notes
            ' gets its combo disabled.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" And Trim(TextBoxTelefono2.Text) = "" And Trim(TextBoxTelefonoMobile.Text) = "" And Trim(TextBoxTelefonoFax.Text) = "" And Trim(TextBoxTelefonoAbitazione.Text) = "" Then
                If Trim(TextBoxeMail.Text) <> "" Then
                    ComboBoxTipoRicercaEMail.Enabled = False
                ElseIf Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' E-mail is preceded by the eight fields before it, and only notes follows it.
    ''' </summary>
    Private Sub TextBoxeMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxeMail.TextChanged
        If Trim(TextBoxeMail.Text) <> "" Then
            If Trim(TextBoxNotePostazione.Text) <> "" Then ComboBoxTipoRicercaNotePostazione.Enabled = True
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or _
                Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or _
                Trim(TextBoxTelefono.Text) <> "" Or _
                Trim(TextBoxTelefono2.Text) <> "" Or _
                Trim(TextBoxTelefonoMobile.Text) <> "" Or _
                Trim(TextBoxTelefonoFax.Text) <> "" Or _
                Trim(TextBoxTelefonoAbitazione.Text) <> "" Or _
                Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            Else
                ComboBoxTipoRicercaEMail.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaEMail.Enabled = False
            ' Example: only e-mail and notes hold text and e-mail is cleared. Every earlier field
            ' is blank, so notes becomes the first criterion and its combo is disabled.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" And Trim(TextBoxTelefono2.Text) = "" And Trim(TextBoxTelefonoMobile.Text) = "" And Trim(TextBoxTelefonoFax.Text) = "" And Trim(TextBoxTelefonoAbitazione.Text) = "" And Trim(TextBoxTelefonoAbitazione2.Text) = "" Then
                If Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Notes is last in the order, so this handler changes no other combo.
    ''' </summary>
    Private Sub TextBoxNotePostazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNotePostazione.TextChanged
        If Trim(TextBoxNotePostazione.Text) <> "" Then
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or _
                Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or _
                Trim(TextBoxTelefono.Text) <> "" Or _
                Trim(TextBoxTelefono2.Text) <> "" Or _
                Trim(TextBoxTelefonoMobile.Text) <> "" Or _
                Trim(TextBoxTelefonoFax.Text) <> "" Or _
                Trim(TextBoxTelefonoAbitazione.Text) <> "" Or _
                Trim(TextBoxTelefonoAbitazione2.Text) <> "" Or _
            Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            Else
                ComboBoxTipoRicercaNotePostazione.Enabled = False
            End If
        Else
            ' Clearing notes leaves no later field whose combo depends on it.
            ComboBoxTipoRicercaNotePostazione.Enabled = False
        End If
    End Sub
End Class

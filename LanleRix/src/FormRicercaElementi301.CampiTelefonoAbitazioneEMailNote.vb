Partial Public Class FormRicercaElementi301
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The "how to combine" choice for a field is offered only when that field and at least one
    ''' other field are filled. Otherwise there is nothing to combine with.
    ''' </summary>
    Private Sub TextBoxTelefonoAbitazione2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoAbitazione2.TextChanged
        ' Trim makes a field holding only spaces count as empty here and in every check below.
        If Not Trim(TextBoxTelefonoAbitazione2.Text) = "" Then
            'il testo della TextBoxTelefonoAbitazione2 non è vuoto
            If Not Trim(TextBoxeMail.Text) = "" Then
                'la TextBoxeMail contiene del testo, abilito la scelta del tipo di ricerca
                ComboBoxTipoRicercaEMail.Enabled = True
            End If
            ' Filling this field can give the notes and e-mail fields the partner they need, so
            ' their choices are enabled here too. Their own handlers only react to their own
            ' edits.
            If Not Trim(TextBoxNotePostazione.Text) = "" Then
                'la TextBoxNotePostazione contiene del testo, abilito la scelta del tipo di ricerca
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If
            ' E-mail and notes are left out of this list. Their choices are handled above, so the
            ' phone choice turns on only through one of these seven fields.
            If Not Trim(TextBoxDescrizionePostazione.Text) = "" Or Not Trim(TextBoxUtenteDominioAssociato.Text) = "" Or Not Trim(TextBoxTelefono.Text) = "" Or Not Trim(TextBoxTelefono2.Text) = "" Or Not Trim(TextBoxTelefonoMobile.Text) = "" Or Not Trim(TextBoxTelefonoFax.Text) = "" Or Not Trim(TextBoxTelefonoAbitazione.Text) = "" Then
                'è abilitata almeno uno dei seguenti T.B: Descr.Postazione... Telefono Abitaz., abilito la scelta del tipo di ricerca
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            Else
                'disabilito la scelta
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
            End If
        Else
            'il testo della TextBoxTelefonoAbitazione2 è vuoto
            ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
            ' The other choices are touched only when this field was the last partner left among
            ' the seven, so clearing it can leave a filled e-mail or notes field with nothing to
            ' combine with.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" And Trim(TextBoxTelefono2.Text) = "" And Trim(TextBoxTelefonoMobile.Text) = "" And Trim(TextBoxTelefonoFax.Text) = "" And Trim(TextBoxTelefonoAbitazione.Text) = "" Then
                'anche gli altri tasti sono vuoti, allora disabilito la possibilità di scelte
                If Not Trim(TextBoxeMail.Text) = "" Then
                    'la TextBoxeMail contiene del testo, disabilito la scelta del tipo di ricerca
                    ComboBoxTipoRicercaEMail.Enabled = False
                ElseIf Not Trim(TextBoxNotePostazione.Text) = "" Then
                    'la TextBoxNotePostazione contiene del testo, disabilito la scelta del tipo di ricerca
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This uses the same rule as the phone handler, but the partner list grows by one: the seven
    ''' fields plus the second home phone.
    ''' </summary>
    Private Sub TextBoxeMail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxeMail.TextChanged
        If Not Trim(TextBoxeMail.Text) = "" Then
            'il testo della TextBoxeMail non è vuoto
            If Not Trim(TextBoxNotePostazione.Text) = "" Then
                'la TextBoxNotePostazione contiene del testo, abilito la scelta del tipo di ricerca
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If
            If Not Trim(TextBoxDescrizionePostazione.Text) = "" Or Not Trim(TextBoxUtenteDominioAssociato.Text) = "" Or Not Trim(TextBoxTelefono.Text) = "" Or Not Trim(TextBoxTelefono2.Text) = "" Or Not Trim(TextBoxTelefonoMobile.Text) = "" Or Not Trim(TextBoxTelefonoFax.Text) = "" Or Not Trim(TextBoxTelefonoAbitazione.Text) = "" Or Not Trim(TextBoxTelefonoAbitazione2.Text) = "" Then
                'è abilitata almeno uno dei seguenti T.B, abilito la scelta del tipo di ricerca
                ComboBoxTipoRicercaEMail.Enabled = True
            Else
                'disabilito la scelta
                ComboBoxTipoRicercaEMail.Enabled = False
            End If
        Else
            'il testo della TextBoxeMail è vuoto
            ComboBoxTipoRicercaEMail.Enabled = False
            ' The notes choice is turned off only when e-mail was its last partner among these
            ' eight fields.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" And Trim(TextBoxTelefono2.Text) = "" And Trim(TextBoxTelefonoMobile.Text) = "" And Trim(TextBoxTelefonoFax.Text) = "" And Trim(TextBoxTelefonoAbitazione.Text) = "" And Trim(TextBoxTelefonoAbitazione2.Text) = "" Then
                'anche gli altri tasti sono vuoti, allora disabilito la possibilità di scelte
                If Not Trim(TextBoxNotePostazione.Text) = "" Then
                    'la TextBoxNotePostazione contiene del testo, disabilito la scelta del tipo di ricerca
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Notes checks all nine other fields and changes only its own choice.
    ''' </summary>
    Private Sub TextBoxNotePostazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNotePostazione.TextChanged
        If Not Trim(TextBoxNotePostazione.Text) = "" Then
            'il testo della TextBoxNotePostazione non è vuoto
            If Not Trim(TextBoxDescrizionePostazione.Text) = "" Or Not Trim(TextBoxUtenteDominioAssociato.Text) = "" Or Not Trim(TextBoxTelefono.Text) = "" Or Not Trim(TextBoxTelefono2.Text) = "" Or Not Trim(TextBoxTelefonoMobile.Text) = "" Or Not Trim(TextBoxTelefonoFax.Text) = "" Or Not Trim(TextBoxTelefonoAbitazione.Text) = "" Or Not Trim(TextBoxTelefonoAbitazione2.Text) = "" Or Not Trim(TextBoxeMail.Text) = "" Then
                'è abilitata almeno uno dei seguenti T.B, abilito la scelta del tipo di ricerca
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            Else
                'disabilito la scelta
                ComboBoxTipoRicercaNotePostazione.Enabled = False
            End If
        Else
            'il testo della TextBoxNotePostazione è vuoto
            ComboBoxTipoRicercaNotePostazione.Enabled = False
        End If
    End Sub

End Class

' Keeps the Enabled state of each ComboBoxTipoRicerca control in step with the text boxes of this
' search form. A field's combo is turned on by these handlers only when its own box holds
' non-blank text and at least one box earlier in a fixed order also does. That order, as the
' conditions read, is TextBoxDescrizionePostazione, TextBoxUtenteDominioAssociato,
' TextBoxTelefono, TextBoxTelefono2, TextBoxTelefonoMobile, TextBoxTelefonoFax,
' TextBoxTelefonoAbitazione, TextBoxTelefonoAbitazione2, TextBoxeMail, TextBoxNotePostazione. Each
' TextChanged handler sets its own field's combo from its predecessors, then updates later fields
' whose state depends on it. No state is kept outside the controls, and every test goes through
' Trim, so whitespace-only text counts as empty.
Partial Public Class FormRicercaElementi301
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Second field in the order: its only predecessor is TextBoxDescrizionePostazione, so that is
    ''' the single box checked when deciding its own combo.
    ''' </summary>
    Private Sub TextBoxUtenteDominioAssociato_TextChanged(sender As Object, e As EventArgs) Handles TextBoxUtenteDominioAssociato.TextChanged
        ' Filled: every later field that already has text now has a filled predecessor, so each of
        ' their combos is switched on in its own independent If, not as an ElseIf chain.
        If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
            If Trim(TextBoxTelefono.Text) <> "" Then
                ComboBoxTipoRicercaTelefono.Enabled = True
            End If
            If Trim(TextBoxTelefono2.Text) <> "" Then
                ComboBoxTipoRicercaTelefono2.Enabled = True
            End If
            If Trim(TextBoxTelefonoMobile.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            End If
            If Trim(TextBoxTelefonoFax.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoFax.Enabled = True
            End If
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            End If
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            End If
            If Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            End If
            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If
            ' Own combo depends only on the one earlier field; with Descrizione blank and Utente
            ' "abc", Utente is the first filled field and its combo stays disabled.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Then
                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = True
            Else
                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False
            End If
        Else
            ' Emptied: this field no longer counts, so its own combo goes off regardless of what
            ' else is filled.
            ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False
            ' Later combos need changing only when no predecessor is filled either; otherwise they
            ' still have a filled field before them and keep their state.
            If Trim(TextBoxDescrizionePostazione.Text) = "" Then
                ' ElseIf chain, so only the nearest filled later field is disabled, because it
                ' becomes the first filled field. Example: Descrizione blank, Telefono "0612",
                ' eMail "x@y", Utente cleared: Telefono's combo goes off, eMail's stays on because
                ' Telefono still precedes it.
                If Trim(TextBoxTelefono.Text) <> "" Then
                    ComboBoxTipoRicercaTelefono.Enabled = False
                ElseIf Trim(TextBoxTelefono2.Text) <> "" Then
                    ComboBoxTipoRicercaTelefono2.Enabled = False
                ElseIf Trim(TextBoxTelefonoMobile.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoMobile.Enabled = False
                ElseIf Trim(TextBoxTelefonoFax.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoFax.Enabled = False
                ElseIf Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                ElseIf Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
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
    ''' Same scheme one step down the order: predecessors are TextBoxDescrizionePostazione and
    ''' TextBoxUtenteDominioAssociato, successors begin at TextBoxTelefono2.
    ''' </summary>
    Private Sub TextBoxTelefono_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefono.TextChanged
        ' Filled: any successor that has text gets its combo enabled, since this box now precedes
        ' it.
        If Trim(TextBoxTelefono.Text) <> "" Then
            If Trim(TextBoxTelefono2.Text) <> "" Then
                ComboBoxTipoRicercaTelefono2.Enabled = True
            End If
            If Trim(TextBoxTelefonoMobile.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            End If
            If Trim(TextBoxTelefonoFax.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoFax.Enabled = True
            End If
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            End If
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            End If
            If Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            End If
            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If
            ' VB Or evaluates every operand with no short-circuit, which costs only extra Trim
            ' calls; the combo is on if either predecessor has text.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
                ComboBoxTipoRicercaTelefono.Enabled = True
            Else
                ComboBoxTipoRicercaTelefono.Enabled = False
            End If
        Else
            ' Cleared: own combo off first, whatever the other boxes contain.
            ComboBoxTipoRicercaTelefono.Enabled = False
            ' Both predecessors must be blank for the change to reach the successors; with And
            ' every Trim still runs.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" Then
                ' Only the nearest filled successor is disabled; e.g. TextBoxTelefono2 blank and
                ' TextBoxTelefonoMobile "333" means Mobile's combo goes off and the fields after
                ' it keep theirs.
                If Trim(TextBoxTelefono2.Text) <> "" Then
                    ComboBoxTipoRicercaTelefono2.Enabled = False
                ElseIf Trim(TextBoxTelefonoMobile.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoMobile.Enabled = False
                ElseIf Trim(TextBoxTelefonoFax.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoFax.Enabled = False
                ElseIf Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                ElseIf Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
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
    ''' Third field in the order: three predecessors are consulted and the successor list starts at
    ''' TextBoxTelefonoMobile.
    ''' </summary>
    Private Sub TextBoxTelefono2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefono2.TextChanged
        ' Filled: each later box with text has its combo enabled independently.
        If Trim(TextBoxTelefono2.Text) <> "" Then
            If Trim(TextBoxTelefonoMobile.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            End If
            If Trim(TextBoxTelefonoFax.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoFax.Enabled = True
            End If
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            End If
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            End If
            If Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            End If
            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If
            ' Example: Descrizione and Utente blank, Telefono "0612", Telefono2 "0613": the third
            ' operand is true, so this combo is enabled while Telefono, as first filled field,
            ' keeps its combo off.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or Trim(TextBoxTelefono.Text) <> "" Then
                ComboBoxTipoRicercaTelefono2.Enabled = True
            Else
                ComboBoxTipoRicercaTelefono2.Enabled = False
            End If
        Else
            ' Cleared: own combo off unconditionally.
            ComboBoxTipoRicercaTelefono2.Enabled = False
            ' All three predecessors must be blank before the nearest filled successor is treated
            ' as the new first field.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" Then
                ' ElseIf: only the first match is disabled; a filled TextBoxTelefonoFax after a
                ' filled Mobile keeps its combo because Mobile still precedes it.
                If Trim(TextBoxTelefonoMobile.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoMobile.Enabled = False
                ElseIf Trim(TextBoxTelefonoFax.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoFax.Enabled = False
                ElseIf Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                ElseIf Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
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
    ''' Each handler further down adds one predecessor to its conditions and drops one successor
    ''' from its lists, so placing a field elsewhere in the order means editing every handler on
    ''' both sides of it.
    ''' </summary>
    Private Sub TextBoxTelefonoMobile_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoMobile.TextChanged
        ' Filled: successors from TextBoxTelefonoFax on that have text get their combos enabled.
        If Trim(TextBoxTelefonoMobile.Text) <> "" Then
            If Trim(TextBoxTelefonoFax.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoFax.Enabled = True
            End If
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            End If
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            End If
            If Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            End If
            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If
            ' Own combo on if any of the four earlier boxes has text.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or Trim(TextBoxTelefono.Text) <> "" Or Trim(TextBoxTelefono2.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoMobile.Enabled = False
            End If
        Else
            ' Cleared: own combo off.
            ComboBoxTipoRicercaTelefonoMobile.Enabled = False
            ' Passes the change on only when all four predecessors are blank as well.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" And Trim(TextBoxTelefono2.Text) = "" Then
                ' Only the nearest filled successor loses its combo.
                If Trim(TextBoxTelefonoFax.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoFax.Enabled = False
                ElseIf Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                ElseIf Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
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
    ''' Sixth field: five predecessors, successors from TextBoxTelefonoAbitazione to
    ''' TextBoxNotePostazione.
    ''' </summary>
    Private Sub TextBoxTelefonoFax_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoFax.TextChanged
        ' Filled: each later box with text gets its combo enabled.
        If Trim(TextBoxTelefonoFax.Text) <> "" Then
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            End If
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            End If
            If Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            End If
            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If
            ' Own combo on if any of the five earlier boxes has text.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or Trim(TextBoxTelefono.Text) <> "" Or Trim(TextBoxTelefono2.Text) <> "" Or Trim(TextBoxTelefonoMobile.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoFax.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoFax.Enabled = False
            End If
        Else
            ' Cleared: own combo off.
            ComboBoxTipoRicercaTelefonoFax.Enabled = False
            ' All five predecessors must be blank for the nearest filled successor to become
            ' first.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" And Trim(TextBoxTelefono2.Text) = "" And Trim(TextBoxTelefonoMobile.Text) = "" Then
                ' ElseIf chain: only the nearest filled successor is disabled; e.g. Abitazione
                ' blank and eMail "x@y" disables eMail's combo only.
                If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                ElseIf Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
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
    ''' Seventh field: six predecessors and three successors, TextBoxTelefonoAbitazione2,
    ''' TextBoxeMail and TextBoxNotePostazione.
    ''' </summary>
    Private Sub TextBoxTelefonoAbitazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoAbitazione.TextChanged
        ' Filled: any of the three successors with text gets its combo enabled.
        If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            End If
            If Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            End If
            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            End If
            ' Own combo on if any of the six earlier boxes has text.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or Trim(TextBoxTelefono.Text) <> "" Or Trim(TextBoxTelefono2.Text) <> "" Or Trim(TextBoxTelefonoMobile.Text) <> "" Or Trim(TextBoxTelefonoFax.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
            End If
        Else
            ' Cleared: own combo off.
            ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
            ' Change passes on only when all six predecessors are blank.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" And Trim(TextBoxTelefono2.Text) = "" And Trim(TextBoxTelefonoMobile.Text) = "" And Trim(TextBoxTelefonoFax.Text) = "" Then
                ' The nearest filled of the three successors becomes first and loses its combo;
                ' the ones after it keep theirs.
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

End Class

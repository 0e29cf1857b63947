' Keeps the search-type combo boxes on the search form enabled or disabled according to which
' criteria text boxes hold text. The workstation fields follow a fixed order:
' DescrizionePostazione, UtenteDominioAssociato, Telefono, Telefono2, TelefonoMobile, TelefonoFax,
' TelefonoAbitazione, TelefonoAbitazione2, eMail, NotePostazione. Each handler enables a field's
' combo box when that box and at least one earlier box in the order are non-blank after trimming.
' It disables the combo box when its own box is cleared or when that field becomes the first
' filled box. A handler only looks at fields from its own position onward, and the controls
' themselves are the only state the handlers share. The fault-notes box follows a separate rule
' tied to the call-number and reference-year boxes.
Imports LanleRix.comuneModule
Imports LanleRix.Lingua.Strutture
Imports LanleRix.Moduli
Imports LanleRix.Classificazioni
Imports LanleRix.About.information
Imports LanleRix.Accounts
Imports LanleRix.ModuliComuni
Imports System.Math
Imports LanleRix.Temi
Imports LanleRix.DBM
Imports LanleRix.DBM.Sicurezza
Imports LanleRix.DBM.Modulo

Partial Public Class FormRicercaElementi302
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The fault-notes selector depends only on TextBoxNumeroChiamata and TextBoxAnnoRiferimento,
    ''' not on the workstation chain. It is enabled when the notes box and at least one of those two
    ''' boxes hold non-blank text. This handler runs only on edits to the notes box, so a change to
    ''' either of the other two boxes leaves this combo box as it was.
    ''' </summary>
    Private Sub TextBoxNoteGuasto_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteGuasto.TextChanged

        ' Trim makes whitespace-only text count as empty, both here and in every test below.
        If Trim(TextBoxNoteGuasto.Text) <> "" Then
            ' Or evaluates both operands, which does no harm because both are plain reads of Text.
            If Trim(TextBoxNumeroChiamata.Text) <> "" Or Trim(TextBoxAnnoRiferimento.Text) <> "" Then
                ComboBoxTipoRicercaNoteGuasto.Enabled = True
            Else
                ComboBoxTipoRicercaNoteGuasto.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaNoteGuasto.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' DescrizionePostazione heads the chain, so this handler touches no combo box of its own and
    ''' checks no earlier field. Filling it gives every later non-blank field an earlier partner, so
    ''' their selectors are enabled. Clearing it can only affect whichever field becomes the new
    ''' head.
    ''' </summary>
    Private Sub TextBoxDescrizionePostazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizionePostazione.TextChanged
        If Trim(TextBoxDescrizionePostazione.Text) <> "" Then
            ' Each later selector is enabled only if its own box has text; the selector of a blank
            ' later box is left as it was.
            If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = True
            If Trim(TextBoxTelefono.Text) <> "" Then ComboBoxTipoRicercaTelefono.Enabled = True
            If Trim(TextBoxTelefono2.Text) <> "" Then ComboBoxTipoRicercaTelefono2.Enabled = True
            If Trim(TextBoxTelefonoMobile.Text) <> "" Then ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            If Trim(TextBoxTelefonoFax.Text) <> "" Then ComboBoxTipoRicercaTelefonoFax.Enabled = True
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            If Trim(TextBoxeMail.Text) <> "" Then ComboBoxTipoRicercaEMail.Enabled = True
            If Trim(TextBoxNotePostazione.Text) <> "" Then ComboBoxTipoRicercaNotePostazione.Enabled = True
        Else
            ' With the head cleared, the first later non-blank field becomes the new head and
            ' loses its selector. Exit Sub stops the scan there, because every field after it
            ' still has that field ahead of it. Example: UtenteDominioAssociato is blank, Telefono
            ' holds "123" and TelefonoFax holds "456". Clearing the description disables only
            ' ComboBoxTipoRicercaTelefono and leaves the fax selector enabled.
            If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False
                Exit Sub
            End If
            If Trim(TextBoxTelefono.Text) <> "" Then
                ComboBoxTipoRicercaTelefono.Enabled = False
                Exit Sub
            End If
            If Trim(TextBoxTelefono2.Text) <> "" Then
                ComboBoxTipoRicercaTelefono2.Enabled = False
                Exit Sub
            End If
            If Trim(TextBoxTelefonoMobile.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoMobile.Enabled = False
                Exit Sub
            End If
            If Trim(TextBoxTelefonoFax.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoFax.Enabled = False
                Exit Sub
            End If
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                Exit Sub
            End If
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
                Exit Sub
            End If
            If Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = False
                Exit Sub
            End If
            If Trim(TextBoxNotePostazione.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = False
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' UtenteDominioAssociato is second in the chain, so its own selector depends only on
    ''' DescrizionePostazione, while filling it enables the selector of every later non-blank field.
    ''' </summary>
    Private Sub TextBoxUtenteDominioAssociato_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUtenteDominioAssociato.TextChanged
        If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
            If Trim(TextBoxTelefono.Text) <> "" Then ComboBoxTipoRicercaTelefono.Enabled = True
            If Trim(TextBoxTelefono2.Text) <> "" Then ComboBoxTipoRicercaTelefono2.Enabled = True
            If Trim(TextBoxTelefonoMobile.Text) <> "" Then ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            If Trim(TextBoxTelefonoFax.Text) <> "" Then ComboBoxTipoRicercaTelefonoFax.Enabled = True
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            If Trim(TextBoxeMail.Text) <> "" Then ComboBoxTipoRicercaEMail.Enabled = True
            If Trim(TextBoxNotePostazione.Text) <> "" Then ComboBoxTipoRicercaNotePostazione.Enabled = True
            ' Its own selector needs an earlier non-blank field, and DescrizionePostazione is the
            ' only one.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Then
                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = True
            Else
                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False
            End If
        Else
            ' Clearing the box disables its own selector, whatever the earlier fields hold.
            ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False
            ' If DescrizionePostazione still has text, every later non-blank field keeps an
            ' earlier partner and nothing else changes. Only when the description is blank does
            ' the first later non-blank field become the head.
            If Trim(TextBoxDescrizionePostazione.Text) = "" Then
                ' The scan runs in chain order and stops at the first hit, as in the description
                ' handler. For example, with Telefono and Telefono2 blank and TelefonoMobile
                ' holding "3331234", only the mobile selector is disabled.
                If Trim(TextBoxTelefono.Text) <> "" Then
                    ComboBoxTipoRicercaTelefono.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefono2.Text) <> "" Then
                    ComboBoxTipoRicercaTelefono2.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoMobile.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoMobile.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoFax.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoFax.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxeMail.Text) <> "" Then
                    ComboBoxTipoRicercaEMail.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same scheme one step further along: Telefono's earlier fields are DescrizionePostazione and
    ''' UtenteDominioAssociato, and its later fields start at Telefono2.
    ''' </summary>
    Private Sub TextBoxTelefono_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefono.TextChanged
        If Trim(TextBoxTelefono.Text) <> "" Then
            If Trim(TextBoxTelefono2.Text) <> "" Then ComboBoxTipoRicercaTelefono2.Enabled = True
            If Trim(TextBoxTelefonoMobile.Text) <> "" Then ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            If Trim(TextBoxTelefonoFax.Text) <> "" Then ComboBoxTipoRicercaTelefonoFax.Enabled = True
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            If Trim(TextBoxeMail.Text) <> "" Then ComboBoxTipoRicercaEMail.Enabled = True
            If Trim(TextBoxNotePostazione.Text) <> "" Then ComboBoxTipoRicercaNotePostazione.Enabled = True
            ' The selector is enabled only when either earlier field holds text; with both blank,
            ' Telefono is the head and its selector is turned off.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
                ComboBoxTipoRicercaTelefono.Enabled = True
            Else
                ComboBoxTipoRicercaTelefono.Enabled = False
            End If
        Else
            ' When the box is cleared, its own selector goes off first, and then the handler
            ' decides whether a later field has become the head.
            ComboBoxTipoRicercaTelefono.Enabled = False
            ' And evaluates both sides. The search for a new head runs only when neither earlier
            ' field holds text, because otherwise the later fields still have a non-blank field
            ' ahead of them.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" Then
                If Trim(TextBoxTelefono2.Text) <> "" Then
                    ComboBoxTipoRicercaTelefono2.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoMobile.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoMobile.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoFax.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoFax.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxeMail.Text) <> "" Then
                    ComboBoxTipoRicercaEMail.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Telefono2 adds Telefono to the earlier fields it checks, and its later fields start at
    ''' TelefonoMobile.
    ''' </summary>
    Private Sub TextBoxTelefono2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefono2.TextChanged
        If Trim(TextBoxTelefono2.Text) <> "" Then
            If Trim(TextBoxTelefonoMobile.Text) <> "" Then ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            If Trim(TextBoxTelefonoFax.Text) <> "" Then ComboBoxTipoRicercaTelefonoFax.Enabled = True
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            If Trim(TextBoxeMail.Text) <> "" Then ComboBoxTipoRicercaEMail.Enabled = True
            If Trim(TextBoxNotePostazione.Text) <> "" Then ComboBoxTipoRicercaNotePostazione.Enabled = True
            ' Any one of the three earlier fields being non-blank is enough. Example: only
            ' TextBoxTelefono holds "06123" and Telefono2 receives "06456", so the condition is
            ' true and ComboBoxTipoRicercaTelefono2 is enabled.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or Trim(TextBoxTelefono.Text) <> "" Then
                ComboBoxTipoRicercaTelefono2.Enabled = True
            Else
                ComboBoxTipoRicercaTelefono2.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefono2.Enabled = False
            ' With all three earlier fields blank, the first non-blank field from TelefonoMobile
            ' onward becomes the head, and only its selector is disabled.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" Then
                If Trim(TextBoxTelefonoMobile.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoMobile.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoFax.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoFax.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxeMail.Text) <> "" Then
                    ComboBoxTipoRicercaEMail.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' TelefonoMobile checks four earlier fields and updates the later fields from TelefonoFax
    ''' onward.
    ''' </summary>
    Private Sub TextBoxTelefonoMobile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoMobile.TextChanged
        If Trim(TextBoxTelefonoMobile.Text) <> "" Then
            If Trim(TextBoxTelefonoFax.Text) <> "" Then ComboBoxTipoRicercaTelefonoFax.Enabled = True
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            If Trim(TextBoxeMail.Text) <> "" Then ComboBoxTipoRicercaEMail.Enabled = True
            If Trim(TextBoxNotePostazione.Text) <> "" Then ComboBoxTipoRicercaNotePostazione.Enabled = True
            ' Its own selector is enabled when any of DescrizionePostazione,
            ' UtenteDominioAssociato, Telefono or Telefono2 holds text.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or Trim(TextBoxTelefono.Text) <> "" Or Trim(TextBoxTelefono2.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoMobile.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefonoMobile.Enabled = False
            ' All four earlier fields being blank means the cleared mobile box was the head. The
            ' first later non-blank field takes over that role and is disabled, while the fields
            ' after it stay enabled.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" And Trim(TextBoxTelefono2.Text) = "" Then
                If Trim(TextBoxTelefonoFax.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoFax.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxeMail.Text) <> "" Then
                    ComboBoxTipoRicercaEMail.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' TelefonoFax checks five earlier fields, and its later fields are the two home phones, e-mail
    ''' and the workstation notes.
    ''' </summary>
    Private Sub TextBoxTelefonoFax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoFax.TextChanged
        If Trim(TextBoxTelefonoFax.Text) <> "" Then
            If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            If Trim(TextBoxeMail.Text) <> "" Then ComboBoxTipoRicercaEMail.Enabled = True
            If Trim(TextBoxNotePostazione.Text) <> "" Then ComboBoxTipoRicercaNotePostazione.Enabled = True
            ' Any one of the five earlier fields being non-blank enables the fax selector;
            ' otherwise the fax field is the head of the chain and stays disabled.
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or Trim(TextBoxTelefono.Text) <> "" Or Trim(TextBoxTelefono2.Text) <> "" Or Trim(TextBoxTelefonoMobile.Text) <> "" Then
                ComboBoxTipoRicercaTelefonoFax.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoFax.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefonoFax.Enabled = False
            ' Example: only TelefonoAbitazione2 and TextBoxeMail hold text when the fax box is
            ' cleared. TelefonoAbitazione is blank, so the scan disables
            ' ComboBoxTipoRicercaTelefonoAbitazione2 and exits, leaving the e-mail selector
            ' enabled.
            If Trim(TextBoxDescrizionePostazione.Text) = "" And Trim(TextBoxUtenteDominioAssociato.Text) = "" And Trim(TextBoxTelefono.Text) = "" And Trim(TextBoxTelefono2.Text) = "" And Trim(TextBoxTelefonoMobile.Text) = "" Then
                If Trim(TextBoxTelefonoAbitazione.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxTelefonoAbitazione2.Text) <> "" Then
                    ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
                    Exit Sub
                End If
                If Trim(TextBoxeMail.Text) <> "" Then
                    ComboBoxTipoRicercaEMail.Enabled = False
                    Exit Sub
                End If
                ' This is the last check in the scan; if no later field holds text, the handler
                ' ends with only the fax selector changed.
                If Trim(TextBoxNotePostazione.Text) <> "" Then
                    ComboBoxTipoRicercaNotePostazione.Enabled = False
                    Exit Sub
                End If
            End If
        End If
    End Sub

End Class

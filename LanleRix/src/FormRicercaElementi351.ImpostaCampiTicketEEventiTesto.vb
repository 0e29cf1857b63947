' Keeps each "search type" combo box on a search form enabled only when its own field is filled
' and at least one earlier field in the same group is filled too. Every TextChanged handler stores
' the trimmed text, or a parsed date, GUID, Integer or Short, in a matching _internal field, then
' calls its group's ImpostaCampi routine to recompute the combo states from those stored values.
' The groups are hardware, workstation (Postazione), ticket, enterprise service, supplier and
' contract. For the date, UUID and domain-user boxes, TextChanged clears any ErrorProvider message
' and Leave shows one when text was typed but rejected.
Imports LanleRix.ModuliComuni.ModuloGenerale
Imports LanleRix.ModuliComuni.ModuloInizio
Imports Microsoft.VisualBasic.FileIO
Imports LanleRix.Registry.ModuloRegistro


Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enables the home-phone combo only when the home phone is non-blank and at least one of
    ''' description, domain user, phone, phone 2, mobile or fax is non-blank. For example, home
    ''' phone "0612" with only fax "0613" enables it, while home phone alone disables it. Each later
    ''' workstation field checks every field before it, so a field inserted into the chain must be
    ''' added to every later check.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefonoAbitazione()
        If TelefonoAbitazione_internal.Trim <> "" Then
            ' VB's Or does not short-circuit, so every operand's Trim runs. Every field listed
            ' must therefore hold a string, not Nothing, when this is reached.
            If DescrizionePostazione_internal.Trim <> "" Or UtenteDominioAssociato_internal.Trim <> "" Or Telefono_internal.Trim <> "" Or Telefono2_internal.Trim <> "" Or TelefonoMobile_internal.Trim <> "" Or TelefonoFax_internal.Trim <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Same rule as the first home phone, with the first home phone added to the fields that can
    ''' satisfy the condition. Home phone 2 with only home phone 1 filled enables the combo.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefonoAbitazione2()
        If TelefonoAbitazione2_internal.Trim <> "" Then
            If DescrizionePostazione_internal.Trim <> "" Or UtenteDominioAssociato_internal.Trim <> "" Or Telefono_internal.Trim <> "" Or Telefono2_internal.Trim <> "" Or TelefonoMobile_internal.Trim <> "" Or TelefonoFax_internal.Trim <> "" Or TelefonoAbitazione_internal.Trim <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The e-mail combo's list of earlier fields now includes both home phones. E-mail plus mobile
    ''' enables it; e-mail alone does not.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxeMail()
        If eMail_internal.Trim <> "" Then
            If DescrizionePostazione_internal.Trim <> "" Or UtenteDominioAssociato_internal.Trim <> "" Or Telefono_internal.Trim <> "" Or Telefono2_internal.Trim <> "" Or TelefonoMobile_internal.Trim <> "" Or TelefonoFax_internal.Trim <> "" Or TelefonoAbitazione_internal.Trim <> "" Or TelefonoAbitazione2_internal.Trim <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
            Else
                ComboBoxTipoRicercaEMail.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaEMail.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The department combo also counts e-mail as an earlier field.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxDipartimento()
        If Dipartimento_internal.Trim <> "" Then
            If DescrizionePostazione_internal.Trim <> "" Or UtenteDominioAssociato_internal.Trim <> "" Or Telefono_internal.Trim <> "" Or Telefono2_internal.Trim <> "" Or TelefonoMobile_internal.Trim <> "" Or TelefonoFax_internal.Trim <> "" Or TelefonoAbitazione_internal.Trim <> "" Or TelefonoAbitazione2_internal.Trim <> "" Or eMail_internal.Trim <> "" Then
                ComboBoxTipoRicercaDipartimento.Enabled = True
            Else
                ComboBoxTipoRicercaDipartimento.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaDipartimento.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Notes come last in the workstation chain, so any other non-blank workstation field,
    ''' department included, lets the notes combo be enabled.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxNotePostazione()
        If NotePostazione_internal.Trim <> "" Then
            If DescrizionePostazione_internal.Trim <> "" Or UtenteDominioAssociato_internal.Trim <> "" Or Telefono_internal.Trim <> "" Or Telefono2_internal.Trim <> "" Or TelefonoMobile_internal.Trim <> "" Or TelefonoFax_internal.Trim <> "" Or TelefonoAbitazione_internal.Trim <> "" Or TelefonoAbitazione2_internal.Trim <> "" Or eMail_internal.Trim <> "" Or Dipartimento_internal.Trim <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            Else
                ComboBoxTipoRicercaNotePostazione.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaNotePostazione.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each of the three checks reads only the stored ticket values and sets one combo, so their
    ''' results do not depend on the order of the calls.
    ''' </summary>
    Private Sub ImpostaCampiTicket()
        DecidiSeAttivareTicketComboBoxAnnoRiferimento()
        DecidiSeAttivareTicketComboBoxTitoloProblema()
        DecidiSeAttivareTicketComboBoxNoteProblema()
    End Sub

    Private Sub DecidiSeAttivareTicketComboBoxAnnoRiferimento()

        ' For a numeric field, Nothing compares as zero, so this tests for a nonzero year. The
        ' handler stores zero for empty, non-numeric or out-of-range text.
        If AnnoRiferimento_internal <> Nothing Then
            ' The year is second in the ticket chain, so the only earlier field is the call
            ' number, which must also be nonzero.
            If NumeroChiamata_internal <> Nothing Then

                ' Year 2024 with call number 12 reaches this line. Year 2024 with call number 0
                ' falls to the Else branch and disables the combo.
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = True
            Else
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
        End If

    End Sub

    Private Sub DecidiSeAttivareTicketComboBoxTitoloProblema()


        ' The title is stored trimmed, so a title of only spaces counts as blank and disables the
        ' combo.
        If TitoloProblema_internal.Trim <> "" Then
            ' Either numeric field being nonzero is enough. For example, title "Printer" with year
            ' 2024 and call number 0 enables the combo.
            If NumeroChiamata_internal <> Nothing Or AnnoRiferimento_internal <> Nothing Then

                ComboBoxTipoRicercaTitoloProblema.Enabled = True
            Else
                ComboBoxTipoRicercaTitoloProblema.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTitoloProblema.Enabled = False
        End If
    End Sub

    Private Sub DecidiSeAttivareTicketComboBoxNoteProblema()
        If NoteProblema_internal.Trim <> "" Then
            ' The problem notes combo adds the title to the fields that can satisfy the condition.
            ' Notes plus title alone is enough, with both numbers at zero.
            If NumeroChiamata_internal <> Nothing Or AnnoRiferimento_internal <> Nothing Or TitoloProblema_internal.Trim <> "" Then

                ComboBoxTipoRicercaNoteProblema.Enabled = True
            Else
                ComboBoxTipoRicercaNoteProblema.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaNoteProblema.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The enterprise-service group has only one dependent combo, the one for its notes.
    ''' </summary>
    Private Sub ImpostaCampiServizioEnterprise()
        DecidiSeAttivareServizioEnterpriseComboBoxNoteServizioEnterprise()
    End Sub

    Private Sub DecidiSeAttivareServizioEnterpriseComboBoxNoteServizioEnterprise()

        ' The description is the only earlier field, so both description and notes must be
        ' non-blank. Notes alone keep the combo disabled.
        If DescrizioneServizioEnterprise_internal.Trim <> "" Then
            If NoteServizioEnterprise_internal.Trim <> "" Then

                ComboBoxTipoRicercaNoteServizioEnterprise.Enabled = True
            Else
                ComboBoxTipoRicercaNoteServizioEnterprise.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaNoteServizioEnterprise.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each supplier check reads only stored values, so the five calls can run in any order. Any
    ''' supplier handler refreshes all five combos.
    ''' </summary>
    Private Sub ImpostaCampiFornitore()
        DecidiSeAttivareFornitoreComboBoxIndirizzoFornitore()
        DecidiSeAttivareFornitoreComboBoxTelefonoFornitore()
        DecidiSeAttivareFornitoreComboBoxEmailFornitore()
        DecidiSeAttivareFornitoreComboBoxSitoWebFornitore()
        DecidiSeAttivareFornitoreComboBoxNoteFornitore()
    End Sub

    Private Sub DecidiSeAttivareFornitoreComboBoxIndirizzoFornitore()
        ' The address is second in the supplier chain, after the description, so it needs the
        ' description filled as well.
        If IndirizzoFornitore_internal.Trim <> "" Then
            If DescrizioneFornitore_internal.Trim <> "" Then
                ComboBoxTipoRicercaIndirizzoFornitore.Enabled = True
            Else
                ComboBoxTipoRicercaIndirizzoFornitore.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaIndirizzoFornitore.Enabled = False
        End If

    End Sub

    Private Sub DecidiSeAttivareFornitoreComboBoxTelefonoFornitore()
        If TelefonoFornitore_internal.Trim <> "" Then
            ' The phone combo is enabled by the phone together with either the description or the
            ' address.
            If DescrizioneFornitore_internal.Trim <> "" Or IndirizzoFornitore_internal.Trim <> "" Then
                ComboBoxTipoRicercaTelefonoFornitore.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoFornitore.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefonoFornitore.Enabled = False
        End If
    End Sub

    Private Sub DecidiSeAttivareFornitoreComboBoxEmailFornitore()
        If eMailFornitore_internal.Trim <> "" Then

            ' The e-mail combo needs any one of description, address or phone. For example, e-mail
            ' plus phone with no description enables it.
            If DescrizioneFornitore_internal.Trim <> "" Or IndirizzoFornitore_internal.Trim <> "" Or TelefonoFornitore_internal.Trim <> "" Then
                ComboBoxTipoRicercaEmailFornitore.Enabled = True
            Else
                ComboBoxTipoRicercaEmailFornitore.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaEmailFornitore.Enabled = False
        End If
    End Sub


    Private Sub DecidiSeAttivareFornitoreComboBoxSitoWebFornitore()

        If SitoWebFornitore_internal.Trim <> "" Then
            ' The web-site combo's list of earlier fields also includes the supplier e-mail.
            If DescrizioneFornitore_internal.Trim <> "" Or IndirizzoFornitore_internal.Trim <> "" Or TelefonoFornitore_internal.Trim <> "" Or eMailFornitore_internal.Trim <> "" Then
                ComboBoxTipoRicercaSitoWebFornitore.Enabled = True
            Else
                ComboBoxTipoRicercaSitoWebFornitore.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaSitoWebFornitore.Enabled = False
        End If
    End Sub

    Private Sub DecidiSeAttivareFornitoreComboBoxNoteFornitore()

        If NoteFornitore_internal.Trim <> "" Then
            ' Notes are last in the supplier chain, so any other non-blank supplier field,
            ' together with the notes, enables this combo.
            If DescrizioneFornitore_internal.Trim <> "" Or IndirizzoFornitore_internal.Trim <> "" Or TelefonoFornitore_internal.Trim <> "" Or eMailFornitore_internal.Trim <> "" Or SitoWebFornitore_internal.Trim <> "" Then
                ComboBoxTipoRicercaNoteFornitore.Enabled = True
            Else
                ComboBoxTipoRicercaNoteFornitore.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaNoteFornitore.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' The contract group has one dependent combo, so only its notes check runs.
    ''' </summary>
    Private Sub ImpostaCampiContratto()
        DecidiSeAttivareContrattoComboBoxNoteContratto()


    End Sub

    Private Sub DecidiSeAttivareContrattoComboBoxNoteContratto()

        ' Same two-field rule as the enterprise service: the contract description and notes must
        ' both be non-blank.
        If DescrizioneContratto_internal.Trim <> "" Then
            If NoteContratto_internal.Trim <> "" Then

                ComboBoxTipoRicercaNoteContratto.Enabled = True
            Else
                ComboBoxTipoRicercaNoteContratto.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaNoteContratto.Enabled = False
        End If
    End Sub


#Region "Oggetto Hardware"
    ''' <summary>
    ''' Every hardware handler stores its value and then calls ImpostaCampiOggettoHardware. The
    ''' recomputation therefore runs on each keystroke in any hardware box.
    ''' </summary>
    Private Sub TextBoxNomeNetBIOS_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
        ' Storing the trimmed text means a box holding only spaces counts as empty in later
        ' checks.
        NomeNetBIOS_internal = TextBoxNomeNetBIOS.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub
    Private Sub TextBoxDominioWorkgroup_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
        DominioWorkgroup_internal = TextBoxDominioWorkgroup.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub
    Private Sub TextBoxSerialNumber_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxSerialNumber.TextChanged
        SerialNumber_internal = TextBoxSerialNumber.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub
    Private Sub TextBoxSerialNumber2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxSerialNumber2.TextChanged
        SerialNumber2_internal = TextBoxSerialNumber2.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub
    Private Sub TextBoxMatricola_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxMatricola.TextChanged
        Matricola_internal = TextBoxMatricola.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub
    Private Sub TextBoxNumeroBolla_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxNumeroBolla.TextChanged
        NumeroBolla_internal = TextBoxNumeroBolla.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub
    ''' <summary>
    ''' The error is shown only on leaving the box, because TextChanged clears it at each keystroke.
    ''' DATA_DUMMY with non-blank text means the last parse failed. "abc" gets the error, while an
    ''' empty box, which also yields DATA_DUMMY, does not.
    ''' </summary>
    Private Sub TextBoxDataBolla_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDataBolla.Leave
        If DataBolla_internal = ModuloInizio.DATA_DUMMY And TextBoxDataBolla.Text.Trim <> "" Then
            ErrorProviderRicercaElementi.SetError(TextBoxDataBolla, My.Resources.Il_valore_digitato_non_è_di_tipo_data)
        End If

    End Sub
    Private Sub TextBoxDataBolla_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDataBolla.TextChanged
        ' The stale message is cleared first, so any edit removes the previous error until the
        ' next Leave.
        ErrorProviderRicercaElementi.SetError(TextBoxDataBolla, "")
        Try
            ' CDate parses using the current culture and throws on empty or invalid text. The
            ' Catch turns every failure into the DATA_DUMMY value.
            DataBolla_internal = CDate(TextBoxDataBolla.Text)
        Catch ex As Exception
            DataBolla_internal = ModuloInizio.DATA_DUMMY
        End Try

        ' The hardware recomputation runs whether or not the parse succeeded, so it sees
        ' DATA_DUMMY when the text is not a date.
        ImpostaCampiOggettoHardware()

    End Sub
    Private Sub TextBoxDescrizioneHardware_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDescrizioneHardware.TextChanged
        DescrizioneHardware_internal = TextBoxDescrizioneHardware.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxNote_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxNote.TextChanged
        Note_internal = TextBoxNote.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxPartNumber_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxPartNumber.TextChanged
        PartNumber_internal = TextBoxPartNumber.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxUUID_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUUID.Leave
        ' GUID_NULLO with non-blank text means the last parse failed. An empty box also yields
        ' GUID_NULLO but shows no error.
        If UUID_internal = ModuloInizio.GUID_NULLO And TextBoxUUID.Text.Trim <> "" Then
            ErrorProviderRicercaElementi.SetError(TextBoxUUID, My.Resources.Il_valore_digitato_non_è_di_tipo_GUID)
        End If
    End Sub

    Private Sub TextBoxUUID_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUUID.TextChanged
        ' As with the date box, any edit removes the previous error until the next Leave.
        ErrorProviderRicercaElementi.SetError(TextBoxUUID, "")
        Try
            ' The Guid constructor throws on empty or malformed text, so any failed parse stores
            ' GUID_NULLO.
            UUID_internal = New Guid(TextBoxUUID.Text)
        Catch ex As Exception
            UUID_internal = ModuloInizio.GUID_NULLO
        End Try
        ImpostaCampiOggettoHardware()
    End Sub
    Private Sub TextBoxIMEI_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxIMEI.TextChanged
        IMEI_internal = TextBoxIMEI.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub
    Private Sub TextBoxIMEI2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxIMEI2.TextChanged
        IMEI2_internal = TextBoxIMEI2.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub
    Private Sub TextBoxPUK_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxPUK.TextChanged
        PUK_internal = TextBoxPUK.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub
    Private Sub TextBoxMSISDN_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxMSISDN.TextChanged
        MSISDN_internal = TextBoxMSISDN.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxMACAddress_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxMACAddress.TextChanged
        MACAddress_internal = TextBoxMACAddress.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxIPAddress_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxIPAddress.TextChanged
        IPAddress_internal = TextBoxIPAddress.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

#End Region
#Region "Postazione"
    Private Sub TextBoxDescrizionePostazione_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDescrizionePostazione.TextChanged
        DescrizionePostazione_internal = TextBoxDescrizionePostazione.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    Private Sub TextBoxUtenteDominioAssociato_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUtenteDominioAssociato.Leave
        ' The TextChanged handler blanks the stored user when validation rejects it. A blank
        ' stored user next to non-blank box text therefore marks a rejected name.
        If UtenteDominioAssociato_internal.Trim = "" And TextBoxUtenteDominioAssociato.Text.Trim <> "" Then

            ErrorProviderRicercaElementi.SetError(TextBoxUtenteDominioAssociato, My.Resources.L_utente_specificato_non_è_un_utente_di_dominio_valido)

        End If
    End Sub

    Private Sub TextBoxUtenteDominioAssociato_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUtenteDominioAssociato.TextChanged
        Dim desc As String = ""

        ' The error is cleared before validation, so each edit starts with no message shown.
        ErrorProviderRicercaElementi.SetError(TextBoxUtenteDominioAssociato, "")
        UtenteDominioAssociato_internal = TextBoxUtenteDominioAssociato.Text.Trim
        ' Validation only runs when both the server and database names are set. Otherwise the
        ' typed text is kept as entered and Leave never flags it.
        If NomeServer_internal.Trim <> "" And NomeDataBase_internal.Trim <> "" Then
            ' IsUserAD is called on every text change, with the stored user and desc passed in. A
            ' False result rejects the name.
            If Not LogiXSP_internal.IsUserAD(NomeServer_internal, NomeDataBase_internal, UtenteDominioAssociato_internal, desc) Then

                ' Blanking the stored value makes the workstation checks treat the user as absent.
                ' It also makes the Leave handler show the invalid-user message.
                UtenteDominioAssociato_internal = ""

            End If
        End If
        ' The recomputation runs even for a rejected user, so combos that counted the user as an
        ' earlier field are disabled again.
        ImpostaCampiPostazione()
    End Sub
    Private Sub TextBoxTelefono_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxTelefono.TextChanged
        ' Each workstation handler stores its value and then calls ImpostaCampiPostazione. That
        ' call is where the workstation combo states are meant to be recomputed.
        Telefono_internal = TextBoxTelefono.Text.Trim
        ImpostaCampiPostazione()
    End Sub
    Private Sub TextBoxTelefono2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxTelefono2.TextChanged
        Telefono2_internal = TextBoxTelefono2.Text.Trim
        ImpostaCampiPostazione()
    End Sub
    Private Sub TextBoxTelefonoMobile_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxTelefonoMobile.TextChanged
        TelefonoMobile_internal = TextBoxTelefonoMobile.Text.Trim
        ImpostaCampiPostazione()
    End Sub
    Private Sub TextBoxTelefonoFax_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxTelefonoFax.TextChanged
        TelefonoFax_internal = TextBoxTelefonoFax.Text.Trim
        ImpostaCampiPostazione()

    End Sub
    Private Sub TextBoxTelefonoAbitazione_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxTelefonoAbitazione.TextChanged
        TelefonoAbitazione_internal = TextBoxTelefonoAbitazione.Text.Trim
        ImpostaCampiPostazione()

    End Sub
    Private Sub TextBoxTelefonoAbitazione2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxTelefonoAbitazione2.TextChanged
        TelefonoAbitazione2_internal = TextBoxTelefonoAbitazione2.Text.Trim
        ImpostaCampiPostazione()

    End Sub
    Private Sub TextBoxeMail_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxeMail.TextChanged
        eMail_internal = TextBoxeMail.Text.Trim
        ImpostaCampiPostazione()

    End Sub
    Private Sub TextBoxDipartimento_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDipartimento.TextChanged
        Dipartimento_internal = TextBoxDipartimento.Text.Trim
        ImpostaCampiPostazione()

    End Sub
    Private Sub TextBoxNotePostazione_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxNotePostazione.TextChanged
        NotePostazione_internal = TextBoxNotePostazione.Text.Trim
        ImpostaCampiPostazione()
    End Sub

#End Region
#Region "Ticket"

    Private Sub TextBoxNumeroChiamata_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxNumeroChiamata.TextChanged
        ' Val reads only the leading numeric part and skips spaces, so "12abc" gives 12 and an
        ' empty or non-numeric box gives 0, which the ticket checks treat as not filled. A number
        ' beyond the Integer range is stored as 0 as well.
        Try
            NumeroChiamata_internal = CInt(Val(TextBoxNumeroChiamata.Text))
        Catch ex As OverflowException
            NumeroChiamata_internal = 0
        End Try
        ' The ticket combos are refreshed after the stored number changes, so a call number of 0
        ' disables the year combo.
        ImpostaCampiTicket()


    End Sub

    Private Sub TextBoxAnnoRiferimento_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxAnnoRiferimento.TextChanged
        ' The same Val rule applies here. CShort limits the year to -32768..32767, so "2024" is
        ' stored as 2024 and "40000", being out of range, is stored as 0. Val("2024.6") gives 2024.6, which
        ' CShort rounds to 2025.
        Try
            AnnoRiferimento_internal = CShort(Val(TextBoxAnnoRiferimento.Text))
        Catch ex As OverflowException
            AnnoRiferimento_internal = 0S
        End Try
        ' A year stored as 0, whether from overflow or non-numeric text, counts as not filled in
        ' all three ticket checks.
        ImpostaCampiTicket()

    End Sub

    Private Sub TextBoxTitoloProblema_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxTitoloProblema.TextChanged
        ' The title is stored trimmed, matching the Trim-based test in the title and notes checks.
        TitoloProblema_internal = TextBoxTitoloProblema.Text.Trim
        ImpostaCampiTicket()
    End Sub

    Private Sub TextBoxNoteProblema_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxNoteProblema.TextChanged
        ' The notes change affects only the notes combo. ImpostaCampiTicket still refreshes all
        ' three ticket combos.
        NoteProblema_internal = TextBoxNoteProblema.Text.Trim
        ImpostaCampiTicket()
    End Sub


#End Region
#Region "Servizio Enterprise"
    Private Sub TextBoxDescrizioneServizioEnterprise_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDescrizioneServizioEnterprise.TextChanged
        ' Changing the description can enable or disable the notes combo even when the notes text
        ' is unchanged.
        DescrizioneServizioEnterprise_internal = TextBoxDescrizioneServizioEnterprise.Text.Trim
        ImpostaCampiServizioEnterprise()
    End Sub

    Private Sub TextBoxNoteServizioEnterprise_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxNoteServizioEnterprise.TextChanged
        ' The notes text and the description are checked together every time either of them
        ' changes.
        NoteServizioEnterprise_internal = TextBoxNoteServizioEnterprise.Text.Trim
        ImpostaCampiServizioEnterprise()
    End Sub
#End Region

#Region "Fornitore"

    Private Sub TextBoxDescrizioneFornitore_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDescrizioneFornitore.TextChanged
        ' The description is the first field in the supplier chain, so editing it can change every
        ' supplier combo at once.
        DescrizioneFornitore_internal = TextBoxDescrizioneFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    Private Sub TextBoxIndirizzoFornitore_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxIndirizzoFornitore.TextChanged
        ' The address is an earlier field for the phone, e-mail, web-site and notes combos, and it
        ' drives its own combo.
        IndirizzoFornitore_internal = TextBoxIndirizzoFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    Private Sub TextBoxTelefonoFornitore_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxTelefonoFornitore.TextChanged
        ' The phone counts toward the e-mail, web-site and notes combos as well as its own.
        TelefonoFornitore_internal = TextBoxTelefonoFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    Private Sub TextBoxEmailFornitore_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxEmailFornitore.TextChanged
        ' The handler stores into eMailFornitore_internal, which the web-site and notes checks
        ' read.
        eMailFornitore_internal = TextBoxEmailFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    Private Sub TextBoxSitoWebFornitore_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxSitoWebFornitore.TextChanged
        ' The web site is the last field that can satisfy the notes combo's condition.
        SitoWebFornitore_internal = TextBoxSitoWebFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    Private Sub TextBoxNoteFornitore_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxNoteFornitore.TextChanged
        ' The supplier notes only drive their own combo. No other supplier check reads this field.
        NoteFornitore_internal = TextBoxNoteFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

#End Region

#Region "Contratto"


    Private Sub TextBoxDescrizioneContratto_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDescrizioneContratto.TextChanged
        ' Clearing the contract description always disables the notes combo, whatever the notes
        ' contain.
        DescrizioneContratto_internal = TextBoxDescrizioneContratto.Text.Trim
        ImpostaCampiContratto()
    End Sub

    Private Sub TextBoxNoteContratto_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxNoteContratto.TextChanged
        ' The notes combo turns on once both the contract notes and the description hold non-blank
        ' text.
        NoteContratto_internal = TextBoxNoteContratto.Text.Trim
        ImpostaCampiContratto()
    End Sub

#End Region

End Class

' Keeps trimmed copies of the form's search fields in the *_internal members and, after each edit,
' decides which search-type combo boxes are enabled. Every TextChanged handler stores its value
' and then calls the recompute method for its group: workstation, ticket, enterprise service,
' supplier, contract or hardware. Within a group, a field's combo box is enabled only when that
' field is filled and at least one field earlier in the group's order is also filled. Date, GUID
' and domain-user boxes are validated while the user types, and their Leave handlers mark any
' value that was rejected.
Imports System.ServiceProcess

Imports LanleRix.ModuliComuni.ModuloInizio
Imports LanleRix.ModuliComuni.ModuloConnettoreCommand
Imports LanleRix.StoredProcedures.LogiXSP
Imports LanleRix.ModuliComuni.ModuloInterrogazioneAD
Imports LanleRix.ModuliComuni.ModuloStringheDiConnessione
Imports LanleRix.ModuliStampa.ModuloExportImOfEx
Imports LanleRixConMR = LanleRixCon.MetodiRemoti
Imports BrariDexMR = BrariDex.MetodiRemoti
Imports LanleRix.ModuliComuni.ModuloRicerca
Imports LanleRix.IconeHardware

Partial Public Class FormRicercaElementi350
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enables the home-phone search type only when the home phone is non-blank and at least one of
    ''' the six workstation fields before it in the chain is non-blank. Example: only
    ''' TelefonoAbitazione = "0612" gives disabled; adding Telefono = "33" gives enabled.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefonoAbitazione()
        If TelefonoAbitazione_internal.Trim <> "" Then
            If DescrizionePostazione_internal.Trim <> "" _
            Or UtenteDominioAssociato_internal.Trim <> "" _
            Or Telefono_internal.Trim <> "" _
            Or Telefono2_internal.Trim <> "" _
            Or TelefonoMobile_internal.Trim <> "" _
            Or TelefonoFax_internal.Trim <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
                Exit Sub
            End If
        End If
        ' Reached only when the home phone is blank, so a blank field always leaves its combo box
        ' disabled.
        ComboBoxTipoRicercaTelefonoAbitazione.Enabled = False
    End Sub

    ''' <summary>
    ''' Applies the same rule as the first home phone, and the chain of prior fields now also
    ''' includes TelefonoAbitazione. So a second home phone plus a first home phone is enough to
    ''' enable it.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefonoAbitazione2()
        If TelefonoAbitazione2_internal.Trim <> "" Then
            If DescrizionePostazione_internal.Trim <> "" _
            Or UtenteDominioAssociato_internal.Trim <> "" _
            Or Telefono_internal.Trim <> "" _
            Or Telefono2_internal.Trim <> "" _
            Or TelefonoMobile_internal.Trim <> "" _
            Or TelefonoFax_internal.Trim <> "" _
            Or TelefonoAbitazione_internal.Trim <> "" Then
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaTelefonoAbitazione2.Enabled = False
    End Sub

    ''' <summary>
    ''' E-mail comes next in the chain. Its prior fields are the workstation description, the domain
    ''' user and all six phone fields.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxeMail()
        If eMail_internal.Trim <> "" Then
            If DescrizionePostazione_internal.Trim <> "" _
            Or UtenteDominioAssociato_internal.Trim <> "" _
            Or Telefono_internal.Trim <> "" _
            Or Telefono2_internal.Trim <> "" _
            Or TelefonoMobile_internal.Trim <> "" _
            Or TelefonoFax_internal.Trim <> "" _
            Or TelefonoAbitazione_internal.Trim <> "" _
            Or TelefonoAbitazione2_internal.Trim <> "" Then
                ComboBoxTipoRicercaEMail.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaEMail.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaEMail.Enabled = False
    End Sub

    ''' <summary>
    ''' Department adds e-mail to the prior fields. A department value alone keeps its combo box
    ''' disabled.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxDipartimento()
        If Dipartimento_internal.Trim <> "" Then
            If DescrizionePostazione_internal.Trim <> "" _
            Or UtenteDominioAssociato_internal.Trim <> "" _
            Or Telefono_internal.Trim <> "" _
            Or Telefono2_internal.Trim <> "" _
            Or TelefonoMobile_internal.Trim <> "" _
            Or TelefonoFax_internal.Trim <> "" _
            Or TelefonoAbitazione_internal.Trim <> "" _
            Or TelefonoAbitazione2_internal.Trim <> "" _
            Or eMail_internal.Trim <> "" Then
                ComboBoxTipoRicercaDipartimento.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaDipartimento.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaDipartimento.Enabled = False
    End Sub

    ''' <summary>
    ''' Workstation notes are last in the chain and check every other workstation field. Example:
    ''' notes "rack 3" with only Dipartimento = "IT" gives enabled; notes alone gives disabled.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxNotePostazione()
        If NotePostazione_internal.Trim <> "" Then
            If DescrizionePostazione_internal.Trim <> "" _
            Or UtenteDominioAssociato_internal.Trim <> "" _
            Or Telefono_internal.Trim <> "" _
            Or Telefono2_internal.Trim <> "" _
            Or TelefonoMobile_internal.Trim <> "" _
            Or TelefonoFax_internal.Trim <> "" _
            Or TelefonoAbitazione_internal.Trim <> "" _
            Or TelefonoAbitazione2_internal.Trim <> "" _
            Or eMail_internal.Trim <> "" _
            Or Dipartimento_internal.Trim <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaNotePostazione.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaNotePostazione.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs the three ticket decisions. Each one reads only the *_internal fields and writes only
    ''' its own combo box, so their order does not change the result.
    ''' </summary>
    Private Sub ImpostaCampiTicket()
        DecidiSeAttivareTicketComboBoxAnnoRiferimento()
        DecidiSeAttivareTicketComboBoxTitoloProblema()
        DecidiSeAttivareTicketComboBoxNoteProblema()
    End Sub

    ''' <summary>
    ''' Both numbers must be non-zero. Zero is what the TextChanged handlers store for an empty,
    ''' non-numeric or overflowing entry, so zero stands for "not given" here. Example: year 2023
    ''' with call number 0 gives disabled.
    ''' </summary>
    Private Sub DecidiSeAttivareTicketComboBoxAnnoRiferimento()
        If AnnoRiferimento_internal <> 0 Then
            If NumeroChiamata_internal <> 0 Then
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
    End Sub

    ''' <summary>
    ''' The title needs either the call number or the year to be non-zero. A title typed on its own
    ''' leaves its search type disabled.
    ''' </summary>
    Private Sub DecidiSeAttivareTicketComboBoxTitoloProblema()
        If TitoloProblema_internal.Trim <> "" Then
            If NumeroChiamata_internal <> 0 Or AnnoRiferimento_internal <> 0 Then
                ComboBoxTipoRicercaTitoloProblema.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaTitoloProblema.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaTitoloProblema.Enabled = False
    End Sub

    ''' <summary>
    ''' Problem notes are enabled when there is a non-zero call number, a non-zero year or a
    ''' non-blank title.
    ''' </summary>
    Private Sub DecidiSeAttivareTicketComboBoxNoteProblema()
        If NoteProblema_internal.Trim <> "" Then
            If NumeroChiamata_internal <> 0 Or AnnoRiferimento_internal <> 0 Or TitoloProblema_internal.Trim <> "" Then
                ComboBoxTipoRicercaNoteProblema.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaNoteProblema.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaNoteProblema.Enabled = False
    End Sub

    ''' <summary>
    ''' The enterprise-service group has a single decision, for the notes field.
    ''' </summary>
    Private Sub ImpostaCampiServizioEnterprise()
        DecidiSeAttivareServizioEnterpriseComboBoxNoteServizioEnterprise()
    End Sub

    ''' <summary>
    ''' The nested checks amount to "description and notes both non-blank". If either is blank, the
    ''' notes search type is disabled.
    ''' </summary>
    Private Sub DecidiSeAttivareServizioEnterpriseComboBoxNoteServizioEnterprise()
        If DescrizioneServizioEnterprise_internal.Trim <> "" Then
            If NoteServizioEnterprise_internal.Trim <> "" Then
                ComboBoxTipoRicercaNoteServizioEnterprise.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaNoteServizioEnterprise.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaNoteServizioEnterprise.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs the supplier decisions in chain order: address, phone, e-mail, web site, notes. Each
    ''' one reads the stored fields directly, so running them in another order gives the same
    ''' states.
    ''' </summary>
    Private Sub ImpostaCampiFornitore()
        DecidiSeAttivareFornitoreComboBoxIndirizzoFornitore()
        DecidiSeAttivareFornitoreComboBoxTelefonoFornitore()
        DecidiSeAttivareFornitoreComboBoxEmailFornitore()
        DecidiSeAttivareFornitoreComboBoxSitoWebFornitore()
        DecidiSeAttivareFornitoreComboBoxNoteFornitore()
    End Sub

    ''' <summary>
    ''' The address is the second link, so only the supplier description counts as a prior field.
    ''' </summary>
    Private Sub DecidiSeAttivareFornitoreComboBoxIndirizzoFornitore()
        If IndirizzoFornitore_internal.Trim <> "" Then
            If DescrizioneFornitore_internal.Trim <> "" Then
                ComboBoxTipoRicercaIndirizzoFornitore.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaIndirizzoFornitore.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaIndirizzoFornitore.Enabled = False
    End Sub

    ''' <summary>
    ''' The phone needs the description or the address to be non-blank, besides its own value.
    ''' </summary>
    Private Sub DecidiSeAttivareFornitoreComboBoxTelefonoFornitore()
        If TelefonoFornitore_internal.Trim <> "" Then
            If DescrizioneFornitore_internal.Trim <> "" Or IndirizzoFornitore_internal.Trim <> "" Then
                ComboBoxTipoRicercaTelefonoFornitore.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaTelefonoFornitore.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaTelefonoFornitore.Enabled = False
    End Sub

    ''' <summary>
    ''' E-mail counts the description, address and phone as prior fields. Example: e-mail plus phone
    ''' only gives enabled.
    ''' </summary>
    Private Sub DecidiSeAttivareFornitoreComboBoxEmailFornitore()
        If eMailFornitore_internal.Trim <> "" Then
            If DescrizioneFornitore_internal.Trim <> "" _
            Or IndirizzoFornitore_internal.Trim <> "" _
            Or TelefonoFornitore_internal.Trim <> "" Then
                ComboBoxTipoRicercaEmailFornitore.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaEmailFornitore.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaEmailFornitore.Enabled = False
    End Sub

    ''' <summary>
    ''' The web site counts the four supplier fields before it as prior fields.
    ''' </summary>
    Private Sub DecidiSeAttivareFornitoreComboBoxSitoWebFornitore()
        If SitoWebFornitore_internal.Trim <> "" Then
            If DescrizioneFornitore_internal.Trim <> "" _
            Or IndirizzoFornitore_internal.Trim <> "" _
            Or TelefonoFornitore_internal.Trim <> "" _
            Or eMailFornitore_internal.Trim <> "" Then
                ComboBoxTipoRicercaSitoWebFornitore.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaSitoWebFornitore.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaSitoWebFornitore.Enabled = False
    End Sub

    ''' <summary>
    ''' Supplier notes are last and accept any of the other five supplier fields as the prior field.
    ''' </summary>
    Private Sub DecidiSeAttivareFornitoreComboBoxNoteFornitore()
        If NoteFornitore_internal.Trim <> "" Then
            If DescrizioneFornitore_internal.Trim <> "" _
            Or IndirizzoFornitore_internal.Trim <> "" _
            Or TelefonoFornitore_internal.Trim <> "" _
            Or eMailFornitore_internal.Trim <> "" _
            Or SitoWebFornitore_internal.Trim <> "" Then
                ComboBoxTipoRicercaNoteFornitore.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaNoteFornitore.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaNoteFornitore.Enabled = False
    End Sub

    ''' <summary>
    ''' The contract group has one decision, for the notes field.
    ''' </summary>
    Private Sub ImpostaCampiContratto()
        DecidiSeAttivareContrattoComboBoxNoteContratto()
    End Sub

    ''' <summary>
    ''' Enabled only when both the contract description and the contract notes are non-blank.
    ''' </summary>
    Private Sub DecidiSeAttivareContrattoComboBoxNoteContratto()
        If DescrizioneContratto_internal.Trim <> "" Then
            If NoteContratto_internal.Trim <> "" Then
                ComboBoxTipoRicercaNoteContratto.Enabled = True
                Exit Sub
            Else
                ComboBoxTipoRicercaNoteContratto.Enabled = False
                Exit Sub
            End If
        End If
        ComboBoxTipoRicercaNoteContratto.Enabled = False
    End Sub

    ''' <summary>
    ''' Each hardware text handler stores its trimmed text and then recomputes the whole hardware
    ''' group. Any edit can therefore turn on or off combo boxes for other hardware fields.
    ''' </summary>
    Private Sub TextBoxNomeNetBIOS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
        NomeNetBIOS_internal = TextBoxNomeNetBIOS.Text.Trim()
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxDominioWorkgroup_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
        DominioWorkgroup_internal = TextBoxDominioWorkgroup.Text.Trim()
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxSerialNumber_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSerialNumber.TextChanged
        SerialNumber_internal = TextBoxSerialNumber.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxSerialNumber2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSerialNumber2.TextChanged
        SerialNumber2_internal = TextBoxSerialNumber2.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxMatricola_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMatricola.TextChanged
        Matricola_internal = TextBoxMatricola.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxNumeroBolla_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroBolla.TextChanged
        NumeroBolla_internal = TextBoxNumeroBolla.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    ''' <summary>
    ''' This only flags an error on Leave, not while typing. It marks the box when text is present
    ''' but parsing stored the DATA_DUMMY placeholder. Empty text is not an error.
    ''' </summary>
    Private Sub TextBoxDataBolla_Leave(sender As Object, e As EventArgs) Handles TextBoxDataBolla.Leave
        If DataBolla_internal = DATA_DUMMY And TextBoxDataBolla.Text.Trim <> "" Then
            ErrorProviderRicercaElementi.SetError(TextBoxDataBolla, My.Resources.Il_valore_digitato_non_è_di_tipo_data)
        End If
    End Sub

    ''' <summary>
    ''' Clears any earlier error first, so the icon disappears as soon as the user edits. CDate
    ''' parses the raw text using the current culture's date rules. Any failure stores DATA_DUMMY,
    ''' which the Leave handler then reports.
    ''' </summary>
    Private Sub TextBoxDataBolla_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDataBolla.TextChanged
        ErrorProviderRicercaElementi.SetError(TextBoxDataBolla, "")
        Try
            DataBolla_internal = CDate(TextBoxDataBolla.Text)
        Catch ex As Exception
            DataBolla_internal = DATA_DUMMY
        End Try
        ' Recomputes the hardware group even when parsing fails, so combo boxes follow the
        ' placeholder value.
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxDescrizioneHardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizioneHardware.TextChanged
        DescrizioneHardware_internal = TextBoxDescrizioneHardware.Text.Trim()
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxNote_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNote.TextChanged
        Note_internal = TextBoxNote.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxPartNumber_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPartNumber.TextChanged
        PartNumber_internal = TextBoxPartNumber.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    ''' <summary>
    ''' Works like the date check. Non-blank text that left UUID_internal at GUID_NULLO is reported
    ''' as not being a GUID.
    ''' </summary>
    Private Sub TextBoxUUID_Leave(sender As Object, e As EventArgs) Handles TextBoxUUID.Leave
        If UUID_internal = GUID_NULLO And TextBoxUUID.Text.Trim <> "" Then
            ErrorProviderRicercaElementi.SetError(TextBoxUUID, My.Resources.Il_valore_digitato_non_è_di_tipo_GUID)
        End If
    End Sub

    ''' <summary>
    ''' New Guid throws on text that is not in a GUID format. This includes partial input while the
    ''' user is still typing, so the value stays GUID_NULLO until the text parses completely.
    ''' </summary>
    Private Sub TextBoxUUID_TextChanged(sender As Object, e As EventArgs) Handles TextBoxUUID.TextChanged
        ErrorProviderRicercaElementi.SetError(TextBoxUUID, "")
        Try
            UUID_internal = New Guid(TextBoxUUID.Text)
        Catch ex As Exception
            UUID_internal = GUID_NULLO
        End Try
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxIMEI_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIMEI.TextChanged
        IMEI_internal = TextBoxIMEI.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxIMEI2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIMEI2.TextChanged
        IMEI2_internal = TextBoxIMEI2.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxPUK_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPUK.TextChanged
        PUK_internal = TextBoxPUK.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxMSISDN_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMSISDN.TextChanged
        MSISDN_internal = TextBoxMSISDN.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxMACAddress_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMACAddress.TextChanged
        MACAddress_internal = TextBoxMACAddress.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    Private Sub TextBoxIPAddress_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIPAddress.TextChanged
        IPAddress_internal = TextBoxIPAddress.Text.Trim
        ImpostaCampiOggettoHardware()
    End Sub

    ''' <summary>
    ''' Workstation handlers follow the same pattern: store the trimmed text, then rerun the
    ''' workstation decisions so the whole chain is recomputed.
    ''' </summary>
    Private Sub TextBoxDescrizionePostazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizionePostazione.TextChanged
        DescrizionePostazione_internal = TextBoxDescrizionePostazione.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    ''' <summary>
    ''' After IsUserAD rejects a name, the TextChanged handler has cleared
    ''' UtenteDominioAssociato_internal. This check turns that cleared value back into a visible
    ''' error on Leave.
    ''' </summary>
    Private Sub TextBoxUtenteDominioAssociato_Leave(sender As Object, e As EventArgs) Handles TextBoxUtenteDominioAssociato.Leave
        If UtenteDominioAssociato_internal.Trim = "" And TextBoxUtenteDominioAssociato.Text.Trim <> "" Then
            ErrorProviderRicercaElementi.SetError(TextBoxUtenteDominioAssociato, My.Resources.L_utente_specificato_non_è_un_utente_di_dominio_valido)
        End If
    End Sub

    ''' <summary>
    ''' Stores the trimmed name, then checks it against the directory through LogiXSP_internal. The
    ''' check runs only when both the server name and the database name are set; otherwise the name
    ''' is kept unchecked.
    ''' </summary>
    Private Sub TextBoxUtenteDominioAssociato_TextChanged(sender As Object, e As EventArgs) Handles TextBoxUtenteDominioAssociato.TextChanged
        Dim Messaggio As String = ""
        ErrorProviderRicercaElementi.SetError(TextBoxUtenteDominioAssociato, "")
        UtenteDominioAssociato_internal = TextBoxUtenteDominioAssociato.Text.Trim
        If NomeServer_internal.Trim <> "" And NomeDataBase_internal.Trim <> "" Then
            ' This runs on every keystroke. A rejected name is blanked, so the workstation
            ' decisions treat the domain user as absent.
            If Not LogiXSP_internal.IsUserAD(NomeServer_internal, NomeDataBase_internal, UtenteDominioAssociato_internal, Messaggio) Then
                UtenteDominioAssociato_internal = ""
            End If
        End If
        ImpostaCampiPostazione()
    End Sub

    Private Sub TextBoxTelefono_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefono.TextChanged
        Telefono_internal = TextBoxTelefono.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    Private Sub TextBoxTelefono2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefono2.TextChanged
        Telefono2_internal = TextBoxTelefono2.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    Private Sub TextBoxTelefonoMobile_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoMobile.TextChanged
        TelefonoMobile_internal = TextBoxTelefonoMobile.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    Private Sub TextBoxTelefonoFax_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoFax.TextChanged
        TelefonoFax_internal = TextBoxTelefonoFax.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    Private Sub TextBoxTelefonoAbitazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoAbitazione.TextChanged
        TelefonoAbitazione_internal = TextBoxTelefonoAbitazione.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    Private Sub TextBoxTelefonoAbitazione2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoAbitazione2.TextChanged
        TelefonoAbitazione2_internal = TextBoxTelefonoAbitazione2.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    Private Sub TextBoxeMail_TextChanged(sender As Object, e As EventArgs) Handles TextBoxeMail.TextChanged
        eMail_internal = TextBoxeMail.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    Private Sub TextBoxDipartimento_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDipartimento.TextChanged
        Dipartimento_internal = TextBoxDipartimento.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    Private Sub TextBoxNotePostazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNotePostazione.TextChanged
        NotePostazione_internal = TextBoxNotePostazione.Text.Trim
        ImpostaCampiPostazione()
    End Sub

    ''' <summary>
    ''' Val reads the leading numeric part of the text and returns a Double. For example, "12ab"
    ''' gives 12 and "" gives 0. CInt then rounds to the nearest even integer at halves, so "2.5"
    ''' gives 2. A value beyond the Integer range, such as "3000000000", throws OverflowException
    ''' and falls back to 0.
    ''' </summary>
    Private Sub TextBoxNumeroChiamata_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroChiamata.TextChanged
        Try
            NumeroChiamata_internal = CInt(Val(TextBoxNumeroChiamata.Text))
        Catch ex As OverflowException
            NumeroChiamata_internal = 0
        End Try
        ImpostaCampiTicket()
    End Sub

    ''' <summary>
    ''' This uses the same Val parsing, but CShort limits the year to -32768 to 32767. For example,
    ''' "40000" or "1e5" (which is 100000) overflows and is stored as 0, which disables the year
    ''' search type.
    ''' </summary>
    Private Sub TextBoxAnnoRiferimento_TextChanged(sender As Object, e As EventArgs) Handles TextBoxAnnoRiferimento.TextChanged
        Try
            AnnoRiferimento_internal = CShort(Val(TextBoxAnnoRiferimento.Text))
        Catch ex As OverflowException
            AnnoRiferimento_internal = 0
        End Try
        ImpostaCampiTicket()
    End Sub

    ''' <summary>
    ''' Text ticket fields are stored trimmed. That way, a title made only of spaces does not count
    ''' as filled for the notes decision.
    ''' </summary>
    Private Sub TextBoxTitoloProblema_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTitoloProblema.TextChanged
        TitoloProblema_internal = TextBoxTitoloProblema.Text.Trim
        ImpostaCampiTicket()
    End Sub

    Private Sub TextBoxNoteProblema_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteProblema.TextChanged
        NoteProblema_internal = TextBoxNoteProblema.Text.Trim
        ImpostaCampiTicket()
    End Sub

    ''' <summary>
    ''' Either enterprise-service field can change the notes decision, so both handlers rerun it.
    ''' </summary>
    Private Sub TextBoxDescrizioneServizioEnterprise_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizioneServizioEnterprise.TextChanged
        DescrizioneServizioEnterprise_internal = TextBoxDescrizioneServizioEnterprise.Text.Trim
        ImpostaCampiServizioEnterprise()
    End Sub

    Private Sub TextBoxNoteServizioEnterprise_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteServizioEnterprise.TextChanged
        NoteServizioEnterprise_internal = TextBoxNoteServizioEnterprise.Text.Trim
        ImpostaCampiServizioEnterprise()
    End Sub

    ''' <summary>
    ''' Each supplier handler reruns the full supplier chain. Changing an early field such as the
    ''' description can enable or disable every later supplier combo box.
    ''' </summary>
    Private Sub TextBoxDescrizioneFornitore_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizioneFornitore.TextChanged
        DescrizioneFornitore_internal = TextBoxDescrizioneFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    Private Sub TextBoxIndirizzoFornitore_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoFornitore.TextChanged
        IndirizzoFornitore_internal = TextBoxIndirizzoFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    Private Sub TextBoxTelefonoFornitore_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoFornitore.TextChanged
        TelefonoFornitore_internal = TextBoxTelefonoFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    Private Sub TextBoxEmailFornitore_TextChanged(sender As Object, e As EventArgs) Handles TextBoxEmailFornitore.TextChanged
        eMailFornitore_internal = TextBoxEmailFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    Private Sub TextBoxSitoWebFornitore_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSitoWebFornitore.TextChanged
        SitoWebFornitore_internal = TextBoxSitoWebFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    Private Sub TextBoxNoteFornitore_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFornitore.TextChanged
        NoteFornitore_internal = TextBoxNoteFornitore.Text.Trim
        ImpostaCampiFornitore()
    End Sub

    ''' <summary>
    ''' Either contract field can change the notes decision, so both handlers rerun it.
    ''' </summary>
    Private Sub TextBoxDescrizioneContratto_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizioneContratto.TextChanged
        DescrizioneContratto_internal = TextBoxDescrizioneContratto.Text.Trim
        ImpostaCampiContratto()
    End Sub

    Private Sub TextBoxNoteContratto_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteContratto.TextChanged
        NoteContratto_internal = TextBoxNoteContratto.Text.Trim
        ImpostaCampiContratto()
    End Sub

End Class

' Decides which per-field search-type combo boxes on the hardware and workstation tabs are
' enabled, from the criteria values held in the form's _internal fields, and handles the cancel,
' help and tab-change events. ImpostaCampiOggettoHardware and ImpostaCampiPostazione each run a
' fixed series of decision methods. Each method enables its combo box only when its own field has
' a value and at least one field earlier in a fixed field order also has one; that order starts at
' NomeNetBIOS_internal for hardware and at DescrizionePostazione_internal for workstations. The
' methods read only the _internal fields and never each other's Enabled state, so they must be
' rerun whenever those fields change. The cancel handler only records its outcome in
' TipoQueryRicerca_internal.
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports System.Data.SqlClient
Imports System.Drawing.Printing

''' <summary> Form generico di ricerca </summary>
Partial Public Class FormRicercaElementi350
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only stores PREMUTO_ANNULLA in TipoQueryRicerca_internal; no search state is cleared here,
    ''' so code that reads that field decides what cancelling means.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        TipoQueryRicerca_internal = TipoRicerca.PREMUTO_ANNULLA
    End Sub

    ''' <summary>
    ''' Opens the help file named by Help35.HelpFile at the topic given by Help35.TPConsoleRicerca,
    ''' with this form as the owner window and HelpNavigator.Topic as the navigation mode passed as
    ''' a string.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim Help As New StoredProcedures.Help35
        Dim Parametro As Object

        Parametro = Help.TPConsoleRicerca

        Dim ModuloComuneHelp As New ModuliComuni.ModuliComuni(30)
        ModuloComuneHelp.ShowHelp(Me, Help.HelpFile, CStr(HelpNavigator.Topic), Parametro)
    End Sub

    ''' <summary>
    ''' Calls AttivaFocus on every tab switch, so focus handling is redone for whichever page has
    ''' just been selected.
    ''' </summary>
    Private Sub TabControlRicerca_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlRicerca.SelectedIndexChanged

        AttivaFocus()
    End Sub

    ''' <summary>
    ''' Refreshes the Enabled state of each hardware search-type combo box. Every decision method
    ''' reads only the _internal fields, so the call order here creates no dependency; the chain of
    ''' conditions lives in the field list inside each method. Call this again after any hardware
    ''' field changes, because filling or clearing an early field such as NomeNetBIOS_internal can
    ''' switch every later combo on or off.
    ''' </summary>
    Private Sub ImpostaCampiOggettoHardware()

        DecidiSeAttivareOggettoHardwareComboBoxDominioWorkgroup()
        DecidiSeAttivareOggettoHardwareComboBoxSerialNumber()
        DecidiSeAttivareOggettoHardwareComboBoxSerialNumber2()
        DecidiSeAttivareOggettoHardwareComboBoxMatricola()
        DecidiSeAttivareOggettoHardwareComboBoxNumeroBolla()
        DecidiSeAttivareOggettoHardwareComboBoxDataBolla()
        DecidiSeAttivareOggettoHardwareComboBoxDescrizioneHardware()
        DecidiSeAttivareOggettoHardwareComboBoxNote()
        DecidiSeAttivareOggettoHardwareComboBoxPartNumber()
        DecidiSeAttivareOggettoHardwareComboBoxUUID()
        DecidiSeAttivareOggettoHardwareComboBoxIMEI()
        DecidiSeAttivareOggettoHardwareComboBoxIMEI2()
        DecidiSeAttivareOggettoHardwareComboBoxPUK()
        DecidiSeAttivareOggettoHardwareComboBoxMSISDN()
        DecidiSeAttivareOggettoHardwareComboBoxMACAddress()
        DecidiSeAttivareOggettoHardwareComboBoxIPAddress()
    End Sub

    ''' <summary>
    ''' First link of the hardware chain: DominioWorkgroup needs its own value plus
    ''' NomeNetBIOS_internal. With a domain entered but an empty NetBIOS name, the combo stays
    ''' disabled.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxDominioWorkgroup()

        ' Trim makes a value of only spaces count as empty; Trim on Nothing would throw, so these
        ' string fields must never be Nothing when this runs.
        If DominioWorkgroup_internal.Trim() <> "" Then

            If NomeNetBIOS_internal.Trim() <> "" Then

                ComboBoxTipoRicercaDominioWorkGroup.Enabled = True
            Else

                ComboBoxTipoRicercaDominioWorkGroup.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaDominioWorkGroup.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enabled only when SerialNumber has a value and NomeNetBIOS or DominioWorkgroup has one too.
    ''' With only a serial number entered, both earlier fields are empty, so the combo stays
    ''' disabled.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxSerialNumber()

        If SerialNumber_internal.Trim() <> "" Then

            ' VB's Or does not short-circuit, so both Trim calls always run; since neither has
            ' side effects, the result is the same as with OrElse.
            If (NomeNetBIOS_internal.Trim() <> "") Or (DominioWorkgroup_internal.Trim() <> "") Then

                ComboBoxTipoRicercaSerialNumber.Enabled = True
            Else

                ComboBoxTipoRicercaSerialNumber.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaSerialNumber.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Adds SerialNumber_internal to the earlier-field list. Example: NomeNetBIOS and
    ''' DominioWorkgroup empty, SerialNumber and SerialNumber2 filled gives True on the second test,
    ''' so the combo is enabled.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxSerialNumber2()

        If SerialNumber2_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or (DominioWorkgroup_internal.Trim() <> "") Or (SerialNumber_internal.Trim() <> "") Then

                ComboBoxTipoRicercaSerialNumber2.Enabled = True
            Else

                ComboBoxTipoRicercaSerialNumber2.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaSerialNumber2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Matricola is checked against the four string fields before it; the inner test never looks at
    ''' Matricola itself, which the outer test already covers.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxMatricola()

        If Matricola_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Then

                ComboBoxTipoRicercaMatricola.Enabled = True
            Else

                ComboBoxTipoRicercaMatricola.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaMatricola.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' NumeroBolla follows the same rule, with Matricola_internal now among the earlier fields.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxNumeroBolla()

        If NumeroBolla_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Then

                ComboBoxTipoRicercaNumeroBolla.Enabled = True
            Else

                ComboBoxTipoRicercaNumeroBolla.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaNumeroBolla.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' DataBolla is a date, not a string, so "empty" means equal to ModuloInizio.DATA_DUMMY rather
    ''' than a blank after Trim; any other date counts as a value.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxDataBolla()

        If DataBolla_internal <> ModuloInizio.DATA_DUMMY Then

            ' The earlier-field list is still all strings here, because DataBolla is the first
            ' non-string field in the chain.
            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Then

                ComboBoxTipoRicercaDataBolla.Enabled = True
            Else

                ComboBoxTipoRicercaDataBolla.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaDataBolla.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' From here on, the earlier-field list includes the DataBolla sentinel test, so a date alone
    ''' is enough to enable the later combos when their own field is filled.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxDescrizioneHardware()

        If DescrizioneHardware_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Or _
                (DataBolla_internal <> ModuloInizio.DATA_DUMMY) Then

                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            Else

                ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Note_internal is checked with Trim like the other strings, so a note made only of spaces
    ''' neither enables this combo nor counts for the later ones.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxNote()

        If Note_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Or _
                (DataBolla_internal <> ModuloInizio.DATA_DUMMY) Or _
                (DescrizioneHardware_internal.Trim() <> "") Then

                ComboBoxTipoRicercaNote.Enabled = True
            Else

                ComboBoxTipoRicercaNote.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaNote.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' PartNumber is enabled when filled and any of the nine fields before it, including the
    ''' DataBolla date test, has a value.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxPartNumber()

        If PartNumber_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Or _
                (DataBolla_internal <> ModuloInizio.DATA_DUMMY) Or _
                (DescrizioneHardware_internal.Trim() <> "") Or _
                (Note_internal.Trim() <> "") Then

                ComboBoxTipoRicercaPartNumber.Enabled = True
            Else

                ComboBoxTipoRicercaPartNumber.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaPartNumber.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' UUID counts as unset when equal to ModuloInizio.GUID_NULLO, the same sentinel approach used
    ''' for DataBolla, because a Guid cannot be blank.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxUUID()

        If UUID_internal <> ModuloInizio.GUID_NULLO Then

            ' Ten earlier fields are tested; any one being set is enough.
            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Or _
                (DataBolla_internal <> ModuloInizio.DATA_DUMMY) Or _
                (DescrizioneHardware_internal.Trim() <> "") Or _
                (Note_internal.Trim() <> "") Or _
                (PartNumber_internal.Trim() <> "") Then

                ComboBoxTipoRicercaUUID.Enabled = True
            Else

                ComboBoxTipoRicercaUUID.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaUUID.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' From IMEI onward, the earlier-field list includes the UUID sentinel test, so a UUID alone
    ''' can enable the later combos.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxIMEI()

        If IMEI_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Or _
                (DataBolla_internal <> ModuloInizio.DATA_DUMMY) Or _
                (DescrizioneHardware_internal.Trim() <> "") Or _
                (Note_internal.Trim() <> "") Or _
                (PartNumber_internal.Trim() <> "") Or _
                (UUID_internal <> ModuloInizio.GUID_NULLO) Then

                ComboBoxTipoRicercaIMEI.Enabled = True
            Else

                ComboBoxTipoRicercaIMEI.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaIMEI.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' IMEI2 adds IMEI_internal to the earlier fields; with only IMEI and IMEI2 entered, IMEI2's
    ''' combo is enabled and IMEI's is not, because nothing precedes IMEI.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxIMEI2()

        If IMEI2_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Or _
                (DataBolla_internal <> ModuloInizio.DATA_DUMMY) Or _
                (DescrizioneHardware_internal.Trim() <> "") Or _
                (Note_internal.Trim() <> "") Or _
                (PartNumber_internal.Trim() <> "") Or _
                (UUID_internal <> ModuloInizio.GUID_NULLO) Or _
                (IMEI_internal.Trim() <> "") Then

                ComboBoxTipoRicercaIMEI2.Enabled = True
            Else

                ComboBoxTipoRicercaIMEI2.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaIMEI2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' PUK is tested against the thirteen fields before it in the chain.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxPUK()

        If PUK_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Or _
                (DataBolla_internal <> ModuloInizio.DATA_DUMMY) Or _
                (DescrizioneHardware_internal.Trim() <> "") Or _
                (Note_internal.Trim() <> "") Or _
                (PartNumber_internal.Trim() <> "") Or _
                (UUID_internal <> ModuloInizio.GUID_NULLO) Or _
                (IMEI_internal.Trim() <> "") Or _
                (IMEI2_internal.Trim() <> "") Then

                ComboBoxTipoRicercaPUK.Enabled = True
            Else

                ComboBoxTipoRicercaPUK.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaPUK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' MSISDN follows the same pattern, with PUK_internal added to the earlier-field list.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxMSISDN()

        If MSISDN_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Or _
                (DataBolla_internal <> ModuloInizio.DATA_DUMMY) Or _
                (DescrizioneHardware_internal.Trim() <> "") Or _
                (Note_internal.Trim() <> "") Or _
                (PartNumber_internal.Trim() <> "") Or _
                (UUID_internal <> ModuloInizio.GUID_NULLO) Or _
                (IMEI_internal.Trim() <> "") Or _
                (IMEI2_internal.Trim() <> "") Or _
                (PUK_internal.Trim() <> "") Then

                ComboBoxTipoRicercaMSISDN.Enabled = True
            Else

                ComboBoxTipoRicercaMSISDN.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaMSISDN.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' MACAddress needs its own value plus any of the fifteen fields up to and including
    ''' MSISDN_internal.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxMACAddress()

        If MACAddress_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Or _
                (DataBolla_internal <> ModuloInizio.DATA_DUMMY) Or _
                (DescrizioneHardware_internal.Trim() <> "") Or _
                (Note_internal.Trim() <> "") Or _
                (PartNumber_internal.Trim() <> "") Or _
                (UUID_internal <> ModuloInizio.GUID_NULLO) Or _
                (IMEI_internal.Trim() <> "") Or _
                (IMEI2_internal.Trim() <> "") Or _
                (PUK_internal.Trim() <> "") Or _
                (MSISDN_internal.Trim() <> "") Then

                ComboBoxTipoRicercaMACAddress.Enabled = True
            Else

                ComboBoxTipoRicercaMACAddress.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaMACAddress.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Last link of the hardware chain: IPAddress is enabled when it has a value and any of the
    ''' sixteen earlier hardware criteria is set. Example: only MACAddress and IPAddress entered
    ''' gives True through the MACAddress test, so this combo is enabled while MACAddress's own
    ''' combo stays disabled.
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxIPAddress()

        If IPAddress_internal.Trim() <> "" Then

            If (NomeNetBIOS_internal.Trim() <> "") Or _
                (DominioWorkgroup_internal.Trim() <> "") Or _
                (SerialNumber_internal.Trim() <> "") Or _
                (SerialNumber2_internal.Trim() <> "") Or _
                (Matricola_internal.Trim() <> "") Or _
                (NumeroBolla_internal.Trim() <> "") Or _
                (DataBolla_internal <> ModuloInizio.DATA_DUMMY) Or _
                (DescrizioneHardware_internal.Trim() <> "") Or _
                (Note_internal.Trim() <> "") Or _
                (PartNumber_internal.Trim() <> "") Or _
                (UUID_internal <> ModuloInizio.GUID_NULLO) Or _
                (IMEI_internal.Trim() <> "") Or _
                (IMEI2_internal.Trim() <> "") Or _
                (PUK_internal.Trim() <> "") Or _
                (MSISDN_internal.Trim() <> "") Or _
                (MACAddress_internal.Trim() <> "") Then

                ComboBoxTipoRicercaIPAddress.Enabled = True
            Else

                ComboBoxTipoRicercaIPAddress.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaIPAddress.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Workstation counterpart of ImpostaCampiOggettoHardware: each listed method gets its
    ''' earlier-field list from the workstation fields, starting at DescrizionePostazione_internal.
    ''' DescrizionePostazione is not among these calls, since it has no earlier field to depend on.
    ''' </summary>
    Private Sub ImpostaCampiPostazione()

        DecidiSeAttivarePostazioneComboBoxUtenteDominioAssociato()
        DecidiSeAttivarePostazioneComboBoxTelefono()
        DecidiSeAttivarePostazioneComboBoxTelefono2()
        DecidiSeAttivarePostazioneComboBoxTelefonoMobile()
        DecidiSeAttivarePostazioneComboBoxTelefonoFax()
        DecidiSeAttivarePostazioneComboBoxTelefonoAbitazione()
        DecidiSeAttivarePostazioneComboBoxTelefonoAbitazione2()
        DecidiSeAttivarePostazioneComboBoxeMail()
        DecidiSeAttivarePostazioneComboBoxDipartimento()
        DecidiSeAttivarePostazioneComboBoxNotePostazione()
    End Sub

    ''' <summary>
    ''' UtenteDominioAssociato needs its own value plus DescrizionePostazione_internal. An
    ''' associated domain user entered without a workstation description leaves the combo disabled.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxUtenteDominioAssociato()

        If UtenteDominioAssociato_internal.Trim() <> "" Then

            If DescrizionePostazione_internal.Trim() <> "" Then

                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = True
            Else

                ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaUtenteDominioAssociato.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Telefono is enabled when filled and either DescrizionePostazione or UtenteDominioAssociato
    ''' is set.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefono()

        If Telefono_internal.Trim() <> "" Then

            If (DescrizionePostazione_internal.Trim() <> "") Or (UtenteDominioAssociato_internal.Trim() <> "") Then

                ComboBoxTipoRicercaTelefono.Enabled = True
            Else

                ComboBoxTipoRicercaTelefono.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaTelefono.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Telefono2 adds Telefono_internal to the earlier fields; with only the two phone numbers
    ''' entered, Telefono2's combo is enabled but Telefono's is not.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefono2()

        If Telefono2_internal.Trim() <> "" Then

            If (DescrizionePostazione_internal.Trim() <> "") Or (UtenteDominioAssociato_internal.Trim() <> "") Or _
                (Telefono_internal.Trim() <> "") Then

                ComboBoxTipoRicercaTelefono2.Enabled = True
            Else

                ComboBoxTipoRicercaTelefono2.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaTelefono2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' TelefonoMobile is checked against the four workstation fields before it; any one being
    ''' non-blank after Trim is enough.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefonoMobile()

        If TelefonoMobile_internal.Trim() <> "" Then

            If (DescrizionePostazione_internal.Trim() <> "") Or (UtenteDominioAssociato_internal.Trim() <> "") Or _
                (Telefono_internal.Trim() <> "") Or (Telefono2_internal.Trim() <> "") Then

                ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            Else

                ComboBoxTipoRicercaTelefonoMobile.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaTelefonoMobile.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' TelefonoFax is tested against the five fields up to TelefonoMobile_internal. Clearing
    ''' DescrizionePostazione does not disable it while any phone field before it is still filled,
    ''' because each earlier field counts on its own.
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefonoFax()

        If TelefonoFax_internal.Trim() <> "" Then

            If (DescrizionePostazione_internal.Trim() <> "") Or (UtenteDominioAssociato_internal.Trim() <> "") Or _
                (Telefono_internal.Trim() <> "") Or (Telefono2_internal.Trim() <> "") Or (TelefonoMobile_internal.Trim() <> "") Then

                ComboBoxTipoRicercaTelefonoFax.Enabled = True
            Else

                ComboBoxTipoRicercaTelefonoFax.Enabled = False
            End If
        Else

            ComboBoxTipoRicercaTelefonoFax.Enabled = False
        End If
    End Sub
End Class

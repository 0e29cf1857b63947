Imports LanleRix.ModuliComuni.Campi
Imports System.Drawing
Imports System.Windows.Forms


Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

#Region "Eventi per gestione bottoni esci, annulla, indietro, premuto e cambio tab selezionato"

    ''' <summary>
    ''' Only the search type changes here. The criteria already entered are not cleared.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        'La ricerca e' annullata e non e' selezionata nessuna ricerca
        TipoQueryRicerca_internal = TipoRicerca.PREMUTO_ANNULLA
    End Sub

    ''' <summary>
    ''' A new Help35 and ModuliComuni are built on every click. The help file and the topic both
    ''' come from the same Help35 instance, so they stay paired.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim HelpFileid As New LanleRix.StoredProcedures.Help35()
        Dim MCGen As LanleRix.ModuliComuni.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        MCGen.ShowHelp(Me, HelpFileid.HelpFile, CStr(HelpNavigator.Topic), HelpFileid.TPConsoleRicerca)
    End Sub

    ''' <summary>
    ''' SelectedIndexChanged also fires when SelectedIndex is set from code, so AttivaFocus runs on
    ''' tab switches made by code as well as by the user.
    ''' </summary>
    Private Sub TabControlRicerca_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlRicerca.SelectedIndexChanged

        AttivaFocus()

    End Sub

#End Region


#Region "Funzioni per impostare o meno i campi Oggetto Hardware"

    ''' <summary>
    ''' Abilita o meno i combo box dei campi Oggetto Hardware se e' stato inserito un parametro
    ''' </summary>
    Private Sub ImpostaCampiOggettoHardware()
        'Dominio e Workgroup
        DecidiSeAttivareOggettoHardwareComboBoxDominioWorkgroup()
        'Serial Number
        DecidiSeAttivareOggettoHardwareComboBoxSerialNumber()
        'Serial Number 2
        DecidiSeAttivareOggettoHardwareComboBoxSerialNumber2()
        'Matricola
        DecidiSeAttivareOggettoHardwareComboBoxMatricola()
        'Numero Bolla
        DecidiSeAttivareOggettoHardwareComboBoxNumeroBolla()
        'Data Bolla
        DecidiSeAttivareOggettoHardwareComboBoxDataBolla()
        'Descrizione Hardware
        DecidiSeAttivareOggettoHardwareComboBoxDescrizioneHardware()
        'Note
        DecidiSeAttivareOggettoHardwareComboBoxNote()
        'Part Number
        DecidiSeAttivareOggettoHardwareComboBoxPartNumber()
        'UUID
        DecidiSeAttivareOggettoHardwareComboBoxUUID()
        'IMEI
        DecidiSeAttivareOggettoHardwareComboBoxIMEI()
        'IMEI 2
        DecidiSeAttivareOggettoHardwareComboBoxIMEI2()
        'PUK
        DecidiSeAttivareOggettoHardwareComboBoxPUK()
        'MSISDN
        DecidiSeAttivareOggettoHardwareComboBoxMSISDN()
        'MAC Address
        DecidiSeAttivareOggettoHardwareComboBoxMACAddress()
        'IP Address
        DecidiSeAttivareOggettoHardwareComboBoxIPAddress()
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Dominio Workgroup lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxDominioWorkgroup()
        ' Hardware fields are checked in a fixed order: NomeNetBIOS, DominioWorkgroup,
        ' SerialNumber, SerialNumber2, Matricola, NumeroBolla, DataBolla, DescrizioneHardware,
        ' Note, PartNumber, UUID, IMEI, IMEI2, PUK, MSISDN, MACAddress, IPAddress. A selector is
        ' enabled only when its own field is filled and at least one field before it is filled
        ' too. A single filled field therefore never enables any selector, and NomeNetBIOS only
        ' ever acts as an earlier field. Each method reads only the _internal values and never
        ' another selector's Enabled state, so the calls can run in any order.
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
    ''' Se e' stato inserito un parametro nel campo Serial Number lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxSerialNumber()
        ' Example: with SerialNumber "A1" and NomeNetBIOS and DominioWorkgroup blank, this
        ' selector stays disabled. Filling DominioWorkgroup enables it. DominioWorkgroup's own
        ' selector still stays disabled, because NomeNetBIOS is blank.
        If SerialNumber_internal.Trim() <> "" Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Then
                ComboBoxTipoRicercaSerialNumber.Enabled = True
            Else
                ComboBoxTipoRicercaSerialNumber.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaSerialNumber.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Serial Number 2 lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxSerialNumber2()
        If SerialNumber2_internal.Trim() <> "" Then
            ' Trim makes a value of only spaces count as empty. Trim on Nothing throws, so every
            ' _internal string read here must hold at least an empty string. VB Or evaluates every
            ' operand, so every field in the list is trimmed even when the first one already
            ' decides the result.
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Then
                ComboBoxTipoRicercaSerialNumber2.Enabled = True
            Else
                ComboBoxTipoRicercaSerialNumber2.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaSerialNumber2.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Matricola lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxMatricola()
        If Matricola_internal.Trim() <> "" Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Then
                ComboBoxTipoRicercaMatricola.Enabled = True
            Else
                ComboBoxTipoRicercaMatricola.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaMatricola.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Numero Bolla lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxNumeroBolla()
        If NumeroBolla_internal.Trim() <> "" Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Then
                ComboBoxTipoRicercaNumeroBolla.Enabled = True
            Else
                ComboBoxTipoRicercaNumeroBolla.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaNumeroBolla.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Data Bolla lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxDataBolla()
        ' A missing date is held as ModuloInizio.DATA_DUMMY rather than as an empty value. A date
        ' equal to DATA_DUMMY counts as not entered.
        If DataBolla_internal <> ModuloInizio.DATA_DUMMY Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Then
                ComboBoxTipoRicercaDataBolla.Enabled = True
            Else
                ComboBoxTipoRicercaDataBolla.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaDataBolla.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Descrizione Hardware lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxDescrizioneHardware()
        If DescrizioneHardware_internal.Trim() <> "" Then
            ' From here on, DataBolla takes part in the earlier-field check through the same
            ' DATA_DUMMY comparison, not through Trim.
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Or DataBolla_internal <> ModuloInizio.DATA_DUMMY Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            Else
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Note lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxNote()
        If Note_internal.Trim() <> "" Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Or DataBolla_internal <> ModuloInizio.DATA_DUMMY Or DescrizioneHardware_internal.Trim() <> "" Then
                ComboBoxTipoRicercaNote.Enabled = True
            Else
                ComboBoxTipoRicercaNote.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaNote.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Part Number lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxPartNumber()
        If PartNumber_internal.Trim() <> "" Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Or DataBolla_internal <> ModuloInizio.DATA_DUMMY Or DescrizioneHardware_internal.Trim() <> "" Or Note_internal.Trim() <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            Else
                ComboBoxTipoRicercaPartNumber.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaPartNumber.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo UUID lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxUUID()
        ' UUID counts as entered only when it differs from ModuloInizio.GUID_NULLO. Every later
        ' selector uses this same comparison when UUID is one of its earlier fields.
        If UUID_internal <> ModuloInizio.GUID_NULLO Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Or DataBolla_internal <> ModuloInizio.DATA_DUMMY Or DescrizioneHardware_internal.Trim() <> "" Or Note_internal.Trim() <> "" Or PartNumber_internal.Trim() <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            Else
                ComboBoxTipoRicercaUUID.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaUUID.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo IMEI lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxIMEI()
        If IMEI_internal.Trim() <> "" Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Or DataBolla_internal <> ModuloInizio.DATA_DUMMY Or DescrizioneHardware_internal.Trim() <> "" Or Note_internal.Trim() <> "" Or PartNumber_internal.Trim() <> "" Or UUID_internal <> ModuloInizio.GUID_NULLO Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            Else
                ComboBoxTipoRicercaIMEI.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaIMEI.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo IMEI 2 lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxIMEI2()
        If IMEI2_internal.Trim() <> "" Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Or DataBolla_internal <> ModuloInizio.DATA_DUMMY Or DescrizioneHardware_internal.Trim() <> "" Or Note_internal.Trim() <> "" Or PartNumber_internal.Trim() <> "" Or UUID_internal <> ModuloInizio.GUID_NULLO Or IMEI_internal <> "" Then
                ComboBoxTipoRicercaIMEI2.Enabled = True
            Else
                ComboBoxTipoRicercaIMEI2.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaIMEI2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo PUK lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxPUK()
        If PUK_internal.Trim() <> "" Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Or DataBolla_internal <> ModuloInizio.DATA_DUMMY Or DescrizioneHardware_internal.Trim() <> "" Or Note_internal.Trim() <> "" Or PartNumber_internal.Trim() <> "" Or UUID_internal <> ModuloInizio.GUID_NULLO Or IMEI_internal.Trim() <> "" Or IMEI2_internal.Trim() <> "" Then
                ComboBoxTipoRicercaPUK.Enabled = True
            Else
                ComboBoxTipoRicercaPUK.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaPUK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo MSISDN lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxMSISDN()
        If MSISDN_internal.Trim() <> "" Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Or DataBolla_internal <> ModuloInizio.DATA_DUMMY Or DescrizioneHardware_internal.Trim() <> "" Or Note_internal.Trim() <> "" Or PartNumber_internal.Trim() <> "" Or UUID_internal <> ModuloInizio.GUID_NULLO Or IMEI_internal.Trim() <> "" Or IMEI2_internal.Trim() <> "" Or PUK_internal.Trim() <> "" Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            Else
                ComboBoxTipoRicercaMSISDN.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaMSISDN.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo MAC Address lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxMACAddress()
        If MACAddress_internal.Trim() <> "" Then
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Or DataBolla_internal <> ModuloInizio.DATA_DUMMY Or DescrizioneHardware_internal.Trim() <> "" Or Note_internal.Trim() <> "" Or PartNumber_internal.Trim() <> "" Or UUID_internal <> ModuloInizio.GUID_NULLO Or IMEI_internal.Trim() <> "" Or IMEI2_internal.Trim() <> "" Or PUK_internal.Trim() <> "" Or MSISDN_internal.Trim() <> "" Then
                ComboBoxTipoRicercaMACAddress.Enabled = True
            Else
                ComboBoxTipoRicercaMACAddress.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaMACAddress.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo IP Address lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivareOggettoHardwareComboBoxIPAddress()
        If IPAddress_internal.Trim() <> "" Then
            ' This is the last field, so its condition lists every other hardware field. Adding a
            ' field after IPAddress needs a new method with this whole list plus IPAddress. Adding
            ' one in the middle also means adding it to every later condition, or the later
            ' selectors will ignore it.
            If NomeNetBIOS_internal.Trim() <> "" Or DominioWorkgroup_internal.Trim() <> "" Or SerialNumber_internal.Trim() <> "" Or SerialNumber2_internal.Trim() <> "" Or Matricola_internal.Trim() <> "" Or NumeroBolla_internal.Trim() <> "" Or DataBolla_internal <> ModuloInizio.DATA_DUMMY Or DescrizioneHardware_internal.Trim() <> "" Or Note_internal.Trim() <> "" Or PartNumber_internal.Trim() <> "" Or UUID_internal <> ModuloInizio.GUID_NULLO Or IMEI_internal.Trim() <> "" Or IMEI2_internal.Trim() <> "" Or PUK_internal.Trim() <> "" Or MSISDN_internal.Trim() <> "" Or MACAddress_internal.Trim() <> "" Then
                ComboBoxTipoRicercaIPAddress.Enabled = True
            Else
                ComboBoxTipoRicercaIPAddress.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaIPAddress.Enabled = False
        End If
    End Sub

#End Region 'Funzioni per impostare o meno i campi Oggetto Hardware


#Region "Funzioni per impostare o meno i campi Postazione"

    ''' <summary>
    ''' Abilita o meno i combo box dei campi Postazione se e' stato inserito un parametro
    ''' </summary>
    Private Sub ImpostaCampiPostazione()
        ' The same rule as for the hardware fields applies, in this order: DescrizionePostazione,
        ' UtenteDominioAssociato, Telefono, Telefono2, TelefonoMobile, TelefonoFax. Each call
        ' depends only on the _internal values, not on the result of the calls before it.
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
    ''' Se e' stato inserito un parametro nel campo Utente Dominio Associato lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxUtenteDominioAssociato()
        ' DescrizionePostazione is first in this order, so it only ever serves as the earlier
        ' field. With only UtenteDominioAssociato filled, this selector stays disabled.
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
    ''' Se e' stato inserito un parametro nel campo Telefono lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefono()
        ' Example: Telefono "123" with DescrizionePostazione and UtenteDominioAssociato blank
        ' leaves this selector disabled. Filling either of them enables it.
        If Telefono_internal.Trim() <> "" Then
            If DescrizionePostazione_internal.Trim() <> "" Or UtenteDominioAssociato_internal.Trim() <> "" Then
                ComboBoxTipoRicercaTelefono.Enabled = True
            Else
                ComboBoxTipoRicercaTelefono.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefono.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Telefono 2 lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefono2()
        If Telefono2_internal.Trim() <> "" Then
            If DescrizionePostazione_internal.Trim() <> "" Or UtenteDominioAssociato_internal.Trim() <> "" Or Telefono_internal.Trim() <> "" Then
                ComboBoxTipoRicercaTelefono2.Enabled = True
            Else
                ComboBoxTipoRicercaTelefono2.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefono2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Telefono Mobile lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefonoMobile()
        If TelefonoMobile_internal.Trim() <> "" Then
            If DescrizionePostazione_internal.Trim() <> "" Or UtenteDominioAssociato_internal.Trim() <> "" Or Telefono_internal.Trim() <> "" Or Telefono2_internal.Trim() <> "" Then
                ComboBoxTipoRicercaTelefonoMobile.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoMobile.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefonoMobile.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Se e' stato inserito un parametro nel campo Telefono Fax lo attiva
    ''' </summary>
    Private Sub DecidiSeAttivarePostazioneComboBoxTelefonoFax()
        If TelefonoFax_internal.Trim() <> "" Then
            ' Example: filling only TelefonoMobile and TelefonoFax enables the TelefonoFax
            ' selector. The TelefonoMobile selector stays disabled, since nothing before
            ' TelefonoMobile is filled.
            If DescrizionePostazione_internal.Trim() <> "" Or UtenteDominioAssociato_internal.Trim() <> "" Or Telefono_internal.Trim() <> "" Or Telefono2_internal.Trim() <> "" Or TelefonoMobile_internal.Trim() <> "" Then
                ComboBoxTipoRicercaTelefonoFax.Enabled = True
            Else
                ComboBoxTipoRicercaTelefonoFax.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaTelefonoFax.Enabled = False
        End If
    End Sub

#End Region 'Funzioni per impostare o meno i campi Postazione




End Class

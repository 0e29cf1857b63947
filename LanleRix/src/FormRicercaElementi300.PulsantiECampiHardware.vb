' Keeps the search form's cancel and help buttons, tab focus and search-type combo boxes in step
' with what the user types. The hardware text boxes have a fixed order: NetBIOS name,
' domain/workgroup, serial number, Matricola, document code, document date, hardware description,
' MAC, IPv4, IPv6, notes, part number and UUID. The handlers here keep one rule: a field's combo
' is enabled only while that field and at least one field before it hold non-blank text. Each
' TextChanged handler sets its own combo from the fields before it and enables the combos of
' filled later fields when it gains text. When it loses text and no earlier field is filled, it
' disables only the first filled later field's combo. The cancel handler resets the form-level SQL
' strings and search kind.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms

Partial Public Class FormRicercaElementi300
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cancelling empties both returned SQL strings so that no query built by an earlier search is
    ''' left behind.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        StringaCountSQLRitorno = ""
        StringaQuerySQLRitorno = ""
        ' TipoQueryRicerca set to PREMUTO_ANNULLA records that cancel was pressed rather than a
        ' search being confirmed.
        TipoQueryRicerca = TipoRicerca.PREMUTO_ANNULLA
    End Sub
    ''' <summary>
    ''' Opens the console-search topic named by Help35 in its help file, with this form as the owner
    ''' window.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        '-----------------------------------------------------------------------------------------------------
        Dim HelpConstants300 As New Help35
        Dim ModuliComuniX As New LanleRix.ModuliComuni.ModuliComuni(30)
        '-----------------------------------------------------------------------------------------------------
        ModuliComuniX.ShowHelp(Me, HelpConstants300.HelpFile, CStr(HelpNavigator.Topic), HelpConstants300.TPConsoleRicerca)
    End Sub

    ''' <summary>
    ''' Moves the caret to the first text box of the tab just selected; an index outside 0 to 2
    ''' leaves the focus where it is.
    ''' </summary>
    Private Sub TabControlRicerca_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlRicerca.SelectedIndexChanged
        Select Case TabControlRicerca.SelectedIndex
            Case 0
                TextBoxNomeNetBIOS.Focus()
            Case 1
                ' The code does not assume which page sits at index 1, so it checks the page
                ' itself and focuses either the call number or the workstation description.
                If TabControlRicerca.SelectedTab Is TabPageChiamate Then TextBoxNumeroChiamata.Focus() Else TextBoxDescrizionePostazione.Focus()
            Case 2
                TextBoxNumeroChiamata.Focus()
        End Select
    End Sub


    ''' <summary>
    ''' The NetBIOS name is first in the order and has no combo of its own, so this handler only
    ''' updates the combos of later fields.
    ''' </summary>
    Private Sub TextBoxNomeNetBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
        ' Trim makes a box holding only spaces count as empty, here and in every test below.
        If Trim(TextBoxNomeNetBIOS.Text) <> "" Then
            ' Once NetBIOS has text, every later filled field has a filled field before it, so
            ' each such combo is enabled; combos of empty later fields are left as they were.
            If Trim(TextBoxDominioWorkgroup.Text) <> "" Then ComboBoxTipoRicercaDominioWorkGroup.Enabled = True
            If Trim(TextBoxSerialNumber.Text) <> "" Then ComboBoxTipoRicercaSerialNumber.Enabled = True
            If Trim(TextBoxMatricola.Text) <> "" Then ComboBoxTipoRicercaMatricola.Enabled = True
            If Trim(TextBoxCodiceDocumento.Text) <> "" Then ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            If Trim(TextBoxDataDocumento.Text) <> "" Then ComboBoxTipoRicercaDataDocumento.Enabled = True
            If Trim(TextBoxDescrizioneHardware.Text) <> "" Then ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            If Trim(TextBoxIndirizzoMAC.Text) <> "" Then ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            If Trim(TextBoxNote.Text) <> "" Then ComboBoxTipoRicercaNote.Enabled = True
            If Trim(TextBoxPartNumber.Text) <> "" Then ComboBoxTipoRicercaPartNumber.Enabled = True
            If Trim(TextBoxUUID.Text) <> "" Then ComboBoxTipoRicercaUUID.Enabled = True
        Else
            ' With NetBIOS blank, only the first filled later field loses its last predecessor, so
            ' its combo is disabled and the handler stops; filled fields after it still have that
            ' one before them. Example: domain "WG1" and serial "123" filled, NetBIOS cleared: the
            ' domain combo is disabled and the serial combo stays enabled.
            If Trim(TextBoxDominioWorkgroup.Text) <> "" Then ComboBoxTipoRicercaDominioWorkGroup.Enabled = False : Exit Sub
            If Trim(TextBoxSerialNumber.Text) <> "" Then ComboBoxTipoRicercaSerialNumber.Enabled = False : Exit Sub
            If Trim(TextBoxMatricola.Text) <> "" Then ComboBoxTipoRicercaMatricola.Enabled = False : Exit Sub
            If Trim(TextBoxCodiceDocumento.Text) <> "" Then ComboBoxTipoRicercaCodiceDocumento.Enabled = False : Exit Sub
            If Trim(TextBoxDataDocumento.Text) <> "" Then ComboBoxTipoRicercaDataDocumento.Enabled = False : Exit Sub
            If Trim(TextBoxDescrizioneHardware.Text) <> "" Then ComboBoxTipoRicercaDescrizioneHardware.Enabled = False : Exit Sub
            If Trim(TextBoxIndirizzoMAC.Text) <> "" Then ComboBoxTipoRicercaIndirizzoMAC.Enabled = False : Exit Sub
            If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False : Exit Sub
            If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False : Exit Sub
            If Trim(TextBoxNote.Text) <> "" Then ComboBoxTipoRicercaNote.Enabled = False : Exit Sub
            If Trim(TextBoxPartNumber.Text) <> "" Then ComboBoxTipoRicercaPartNumber.Enabled = False : Exit Sub
            ' UUID is last in the order, so no Exit Sub is needed after it.
            If Trim(TextBoxUUID.Text) <> "" Then ComboBoxTipoRicercaUUID.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Domain/workgroup is second in the order: its own combo depends only on the NetBIOS name,
    ''' while it acts as a predecessor for every later field.
    ''' </summary>
    Private Sub TextBoxDominioWorkgroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
        If Trim(TextBoxDominioWorkgroup.Text) <> "" Then
            If Trim(TextBoxSerialNumber.Text) <> "" Then ComboBoxTipoRicercaSerialNumber.Enabled = True
            If Trim(TextBoxMatricola.Text) <> "" Then ComboBoxTipoRicercaMatricola.Enabled = True
            If Trim(TextBoxCodiceDocumento.Text) <> "" Then ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            If Trim(TextBoxDataDocumento.Text) <> "" Then ComboBoxTipoRicercaDataDocumento.Enabled = True
            If Trim(TextBoxDescrizioneHardware.Text) <> "" Then ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            If Trim(TextBoxIndirizzoMAC.Text) <> "" Then ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            If Trim(TextBoxNote.Text) <> "" Then ComboBoxTipoRicercaNote.Enabled = True
            If Trim(TextBoxPartNumber.Text) <> "" Then ComboBoxTipoRicercaPartNumber.Enabled = True
            If Trim(TextBoxUUID.Text) <> "" Then ComboBoxTipoRicercaUUID.Enabled = True
            ' The domain combo is set after the later combos, from whether NetBIOS has text; the
            ' trailing Exit Sub belongs only to the Else part and ends the handler either way.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Then ComboBoxTipoRicercaDominioWorkGroup.Enabled = True Else ComboBoxTipoRicercaDominioWorkGroup.Enabled = False : Exit Sub
        Else
            ' A blank field never keeps its combo enabled.
            ComboBoxTipoRicercaDominioWorkGroup.Enabled = False
            ' If NetBIOS still has text, every filled later field still has a predecessor and
            ' nothing else changes; otherwise the first filled later field is disabled, as in the
            ' NetBIOS handler.
            If Trim(TextBoxNomeNetBIOS.Text) = "" Then
                If Trim(TextBoxSerialNumber.Text) <> "" Then ComboBoxTipoRicercaSerialNumber.Enabled = False : Exit Sub
                If Trim(TextBoxMatricola.Text) <> "" Then ComboBoxTipoRicercaMatricola.Enabled = False : Exit Sub
                If Trim(TextBoxCodiceDocumento.Text) <> "" Then ComboBoxTipoRicercaCodiceDocumento.Enabled = False : Exit Sub
                If Trim(TextBoxDataDocumento.Text) <> "" Then ComboBoxTipoRicercaDataDocumento.Enabled = False : Exit Sub
                If Trim(TextBoxDescrizioneHardware.Text) <> "" Then ComboBoxTipoRicercaDescrizioneHardware.Enabled = False : Exit Sub
                If Trim(TextBoxIndirizzoMAC.Text) <> "" Then ComboBoxTipoRicercaIndirizzoMAC.Enabled = False : Exit Sub
                If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False : Exit Sub
                If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False : Exit Sub
                If Trim(TextBoxNote.Text) <> "" Then ComboBoxTipoRicercaNote.Enabled = False : Exit Sub
                If Trim(TextBoxPartNumber.Text) <> "" Then ComboBoxTipoRicercaPartNumber.Enabled = False : Exit Sub
                If Trim(TextBoxUUID.Text) <> "" Then ComboBoxTipoRicercaUUID.Enabled = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Serial number is third: its combo needs NetBIOS or domain filled, and it counts as a
    ''' predecessor for the fields from Matricola onward.
    ''' </summary>
    Private Sub TextBoxSerialNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSerialNumber.TextChanged
        If Trim(TextBoxSerialNumber.Text) <> "" Then
            If Trim(TextBoxMatricola.Text) <> "" Then ComboBoxTipoRicercaMatricola.Enabled = True
            If Trim(TextBoxCodiceDocumento.Text) <> "" Then ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            If Trim(TextBoxDataDocumento.Text) <> "" Then ComboBoxTipoRicercaDataDocumento.Enabled = True
            If Trim(TextBoxDescrizioneHardware.Text) <> "" Then ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            If Trim(TextBoxIndirizzoMAC.Text) <> "" Then ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            If Trim(TextBoxNote.Text) <> "" Then ComboBoxTipoRicercaNote.Enabled = True
            If Trim(TextBoxPartNumber.Text) <> "" Then ComboBoxTipoRicercaPartNumber.Enabled = True
            If Trim(TextBoxUUID.Text) <> "" Then ComboBoxTipoRicercaUUID.Enabled = True
            ' VB Or evaluates both sides, which does no harm here because Trim has no side
            ' effects. Example: NetBIOS blank, domain "WG1", serial being typed: the serial combo
            ' is enabled.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Then ComboBoxTipoRicercaSerialNumber.Enabled = True Else ComboBoxTipoRicercaSerialNumber.Enabled = False : Exit Sub
        Else
            ComboBoxTipoRicercaSerialNumber.Enabled = False
            ' The blanked serial leaves a later field without a predecessor only when neither
            ' earlier field is filled; then the first filled field among Matricola to UUID is the
            ' only one disabled.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" Then
                If Trim(TextBoxMatricola.Text) <> "" Then ComboBoxTipoRicercaMatricola.Enabled = False : Exit Sub
                If Trim(TextBoxCodiceDocumento.Text) <> "" Then ComboBoxTipoRicercaCodiceDocumento.Enabled = False : Exit Sub
                If Trim(TextBoxDataDocumento.Text) <> "" Then ComboBoxTipoRicercaDataDocumento.Enabled = False : Exit Sub
                If Trim(TextBoxDescrizioneHardware.Text) <> "" Then ComboBoxTipoRicercaDescrizioneHardware.Enabled = False : Exit Sub
                If Trim(TextBoxIndirizzoMAC.Text) <> "" Then ComboBoxTipoRicercaIndirizzoMAC.Enabled = False : Exit Sub
                If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False : Exit Sub
                If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False : Exit Sub
                If Trim(TextBoxNote.Text) <> "" Then ComboBoxTipoRicercaNote.Enabled = False : Exit Sub
                If Trim(TextBoxPartNumber.Text) <> "" Then ComboBoxTipoRicercaPartNumber.Enabled = False : Exit Sub
                If Trim(TextBoxUUID.Text) <> "" Then ComboBoxTipoRicercaUUID.Enabled = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Matricola is fourth: its combo needs one of NetBIOS, domain or serial filled, and when it
    ''' gains text the combos of filled fields from document code to UUID are enabled.
    ''' </summary>
    Private Sub TextBoxMatricola_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMatricola.TextChanged
        If Trim(TextBoxMatricola.Text) <> "" Then
            If Trim(TextBoxCodiceDocumento.Text) <> "" Then ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            If Trim(TextBoxDataDocumento.Text) <> "" Then ComboBoxTipoRicercaDataDocumento.Enabled = True
            If Trim(TextBoxDescrizioneHardware.Text) <> "" Then ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            If Trim(TextBoxIndirizzoMAC.Text) <> "" Then ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            If Trim(TextBoxNote.Text) <> "" Then ComboBoxTipoRicercaNote.Enabled = True
            If Trim(TextBoxPartNumber.Text) <> "" Then ComboBoxTipoRicercaPartNumber.Enabled = True
            If Trim(TextBoxUUID.Text) <> "" Then ComboBoxTipoRicercaUUID.Enabled = True
            ' Example: with only serial "S9" filled before it, the Matricola combo is enabled;
            ' with all three earlier fields blank it is disabled.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Then ComboBoxTipoRicercaMatricola.Enabled = True Else ComboBoxTipoRicercaMatricola.Enabled = False : Exit Sub
        Else
            ComboBoxTipoRicercaMatricola.Enabled = False
            ' If any of the three earlier fields is still filled, later combos keep a predecessor
            ' and stay as they are.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" Then
                If Trim(TextBoxCodiceDocumento.Text) <> "" Then ComboBoxTipoRicercaCodiceDocumento.Enabled = False : Exit Sub
                If Trim(TextBoxDataDocumento.Text) <> "" Then ComboBoxTipoRicercaDataDocumento.Enabled = False : Exit Sub
                If Trim(TextBoxDescrizioneHardware.Text) <> "" Then ComboBoxTipoRicercaDescrizioneHardware.Enabled = False : Exit Sub
                If Trim(TextBoxIndirizzoMAC.Text) <> "" Then ComboBoxTipoRicercaIndirizzoMAC.Enabled = False : Exit Sub
                If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False : Exit Sub
                If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False : Exit Sub
                If Trim(TextBoxNote.Text) <> "" Then ComboBoxTipoRicercaNote.Enabled = False : Exit Sub
                If Trim(TextBoxPartNumber.Text) <> "" Then ComboBoxTipoRicercaPartNumber.Enabled = False : Exit Sub
                If Trim(TextBoxUUID.Text) <> "" Then ComboBoxTipoRicercaUUID.Enabled = False
            End If
        End If
    End Sub

End Class

' Drives the buttons, tab switching and per-field search-type combos of a hardware search form.
' Cancel blanks the two SQL strings kept in this class and stores the cancel marker in
' TipoQueryRicerca; Help opens one topic through ModuliComuni; a tab change moves the focus. The
' TextChanged handlers for NetBIOS name, domain/workgroup and serial number follow one fixed field
' order: NetBIOS, domain/workgroup, serial, matricola, document code, document date, description,
' MAC, IPv4, IPv6, notes, part number, UUID, IMEI, PUK, MSISDN. They keep a field's search-type
' combo enabled only while some field earlier in that order holds non-blank text, so every handler
' must use the same order.
#Region "Option and Imports"

#Region "Imports"
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
#End Region

#End Region

Partial Public Class FormRicercaElementi302
    Inherits System.Windows.Forms.Form

#Region "Variabili Form master"

    ''' <summary>
    ''' SQL query text meant to be handed back to the caller of this form; the cancel button resets
    ''' it to an empty string.
    ''' </summary>
    Private StringaQuerySQLRitorno As String

    ''' <summary>
    ''' Count statement paired with the query string; it is blanked together with it so the two
    ''' never describe different searches.
    ''' </summary>
    Private StringaCountSQLRitorno As String

#End Region

#Region "Controllo Click campi form"

#Region "Controllo Click dei Bottoni e altro controllo"

    ''' <summary>
    ''' Both SQL strings are cleared before the cancel marker is stored, so code that reads
    ''' TipoQueryRicerca after a cancel cannot pick up a query built by an earlier search.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        Me.StringaCountSQLRitorno = ""
        Me.StringaQuerySQLRitorno = ""

        Me.TipoQueryRicerca = TipoRicerca.PREMUTO_ANNULLA
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        ' The help file and the topic both come from this one Help35 instance, so the topic id
        ' must belong to that file.
        Dim HP030 As New Help35
        Dim HF030 As New ModuliComuni.ModuliComuni(30)
        ' The navigator goes through CStr, so ShowHelp receives the string form of
        ' HelpNavigator.Topic rather than the enum itself.
        HF030.ShowHelp(Me, HP030.HelpFile, CStr(HelpNavigator.Topic), HP030.TPConsoleRicerca)
    End Sub

    Private Sub TabControlRicerca_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControlRicerca.SelectedIndexChanged
        ' Focus is chosen by page index, not by page object, so reordering the pages of
        ' TabControlRicerca changes which box gets the cursor.
        Select Case TabControlRicerca.SelectedIndex
            Case 0 'Componenti base
                TextBoxNomeNetBIOS.Focus()
            Case 1 'Per postazione
                ' At index 1 the selected page itself decides: TabPageChiamate sends focus to the
                ' call number box, any other page to the workstation description box.
                If TabControlRicerca.SelectedTab Is TabPageChiamate Then TextBoxNumeroChiamata.Focus() Else TextBoxDescrizionePostazione.Focus()
            Case 2 'Per numero di linea
                ' Index 2 also focuses the call number box; any other index leaves the focus where
                ' it was.
                TextBoxNumeroChiamata.Focus()
        End Select
    End Sub
#End Region

#Region "Controllo sulle combo di ricerca"
    ''' <summary>
    ''' Nome Netbios
    ''' </summary>
    Private Sub TextBoxNomeNetBIOS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
        ' Blank means empty after Trim, so spaces alone count as empty; the trailing "= True" only
        ' compares the Boolean to True and changes nothing. With NetBIOS filled, every later field
        ' that has text gets its combo turned on, because NetBIOS now precedes it. No combo is
        ' turned off in this branch, and NetBIOS has no combo of its own.
        If Trim(TextBoxNomeNetBIOS.Text) <> "" = True Then
            If Trim(TextBoxDominioWorkgroup.Text) <> "" = True Then
                ComboBoxTipoRicercaDominioWorkGroup.Enabled = True
            End If

            If Trim(TextBoxSerialNumber.Text) <> "" = True Then
                ComboBoxTipoRicercaSerialNumber.Enabled = True
            End If

            If Trim(TextBoxMatricola.Text) <> "" = True Then
                ComboBoxTipoRicercaMatricola.Enabled = True
            End If

            If Trim(TextBoxCodiceDocumento.Text) <> "" = True Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            End If

            If Trim(TextBoxDataDocumento.Text) <> "" = True Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            End If

            If Trim(TextBoxDescrizioneHardware.Text) <> "" = True Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            End If

            If Trim(TextBoxIndirizzoMAC.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If

            If Trim(TextBoxIndirizzoIPv4.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            End If

            If Trim(TextBoxIndirizzoIPv6.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            End If

            If Trim(TextBoxNote.Text) <> "" = True Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If

            If Trim(TextBoxPartNumber.Text) <> "" = True Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If

            If Trim(TextBoxUUID.Text) <> "" = True Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If

            If Trim(TextBoxIMEI.Text) <> "" = True Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            End If

            If Trim(TextBoxPUK.Text) <> "" = True Then
                ComboBoxTipoRicercaPUK.Enabled = True
            End If

            If Trim(TextBoxMSISDN.Text) <> "" = True Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If
        Else
            ' NetBIOS is blank now, so the first later field with text becomes the leading
            ' criterion and loses its combo. The ElseIf chain stops at that first match. Example:
            ' domain empty, serial "123", matricola "A7": only the serial combo is disabled, and
            ' matricola's stays on because serial still precedes it.
            If Trim(TextBoxDominioWorkgroup.Text) <> "" = True Then
                ComboBoxTipoRicercaDominioWorkGroup.Enabled = False
            ElseIf Trim(TextBoxSerialNumber.Text) <> "" = True Then
                ComboBoxTipoRicercaSerialNumber.Enabled = False
            ElseIf Trim(TextBoxMatricola.Text) <> "" = True Then
                ComboBoxTipoRicercaMatricola.Enabled = False
            ElseIf Trim(TextBoxCodiceDocumento.Text) <> "" = True Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = False
            ElseIf Trim(TextBoxDataDocumento.Text) <> "" = True Then
                ComboBoxTipoRicercaDataDocumento.Enabled = False
            ElseIf Trim(TextBoxDescrizioneHardware.Text) <> "" = True Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
            ElseIf Trim(TextBoxIndirizzoMAC.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
            ElseIf Trim(TextBoxIndirizzoIPv4.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
            ElseIf Trim(TextBoxIndirizzoIPv6.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
            ElseIf Trim(TextBoxNote.Text) <> "" = True Then
                ComboBoxTipoRicercaNote.Enabled = False
            ElseIf Trim(TextBoxPartNumber.Text) <> "" = True Then
                ComboBoxTipoRicercaPartNumber.Enabled = False
            ElseIf Trim(TextBoxUUID.Text) <> "" = True Then
                ComboBoxTipoRicercaUUID.Enabled = False
            ElseIf Trim(TextBoxIMEI.Text) <> "" = True Then
                ComboBoxTipoRicercaIMEI.Enabled = False
            ElseIf Trim(TextBoxPUK.Text) <> "" = True Then
                ComboBoxTipoRicercaPUK.Enabled = False
            ElseIf Trim(TextBoxMSISDN.Text) <> "" = True Then
                ComboBoxTipoRicercaMSISDN.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' drominio_workgroup
    ''' </summary>
    Private Sub TextBoxDominioWorkgroup_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
        ' Domain/workgroup now has text, so it precedes every later field: combos of later
        ' non-blank fields are switched on, as in the NetBIOS handler.
        If Trim(TextBoxDominioWorkgroup.Text) <> "" = True Then
            If Trim(TextBoxSerialNumber.Text) <> "" = True Then
                ComboBoxTipoRicercaSerialNumber.Enabled = True
            End If

            If Trim(TextBoxMatricola.Text) <> "" = True Then
                ComboBoxTipoRicercaMatricola.Enabled = True
            End If

            If Trim(TextBoxCodiceDocumento.Text) <> "" = True Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            End If

            If Trim(TextBoxDataDocumento.Text) <> "" = True Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            End If

            If Trim(TextBoxDescrizioneHardware.Text) <> "" = True Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            End If

            If Trim(TextBoxIndirizzoMAC.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If

            If Trim(TextBoxIndirizzoIPv4.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            End If

            If Trim(TextBoxIndirizzoIPv6.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            End If

            If Trim(TextBoxNote.Text) <> "" = True Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If

            If Trim(TextBoxPartNumber.Text) <> "" = True Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If

            If Trim(TextBoxUUID.Text) <> "" = True Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If

            If Trim(TextBoxIMEI.Text) <> "" = True Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            End If

            If Trim(TextBoxPUK.Text) <> "" = True Then
                ComboBoxTipoRicercaPUK.Enabled = True
            End If

            If Trim(TextBoxMSISDN.Text) <> "" = True Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If

            ' Its own combo depends only on NetBIOS, the single field ahead of it. Example:
            ' NetBIOS "PC01" gives enabled; NetBIOS blank gives disabled, since nothing precedes
            ' the domain.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" = True Then
                ComboBoxTipoRicercaDominioWorkGroup.Enabled = True
            Else
                ComboBoxTipoRicercaDominioWorkGroup.Enabled = False
            End If
        Else
            ' A blank domain is not a criterion, so its combo is switched off whatever NetBIOS
            ' holds.
            ComboBoxTipoRicercaDominioWorkGroup.Enabled = False
            ' Later combos are touched only when NetBIOS is also blank. If NetBIOS still has text,
            ' it stays ahead of every later field and their combos keep their state.
            If Trim(TextBoxNomeNetBIOS.Text) = "" = True Then
                ' As in the NetBIOS handler, only the first later non-blank field loses its combo,
                ' because it is now the leading criterion.
                If Trim(TextBoxSerialNumber.Text) <> "" = True Then
                    ComboBoxTipoRicercaSerialNumber.Enabled = False
                ElseIf Trim(TextBoxMatricola.Text) <> "" = True Then
                    ComboBoxTipoRicercaMatricola.Enabled = False
                ElseIf Trim(TextBoxCodiceDocumento.Text) <> "" = True Then
                    ComboBoxTipoRicercaCodiceDocumento.Enabled = False
                ElseIf Trim(TextBoxDataDocumento.Text) <> "" = True Then
                    ComboBoxTipoRicercaDataDocumento.Enabled = False
                ElseIf Trim(TextBoxDescrizioneHardware.Text) <> "" = True Then
                    ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
                ElseIf Trim(TextBoxIndirizzoMAC.Text) <> "" = True Then
                    ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
                ElseIf Trim(TextBoxIndirizzoIPv4.Text) <> "" = True Then
                    ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
                ElseIf Trim(TextBoxIndirizzoIPv6.Text) <> "" = True Then
                    ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
                ElseIf Trim(TextBoxNote.Text) <> "" = True Then
                    ComboBoxTipoRicercaNote.Enabled = False
                ElseIf Trim(TextBoxPartNumber.Text) <> "" = True Then
                    ComboBoxTipoRicercaPartNumber.Enabled = False
                ElseIf Trim(TextBoxUUID.Text) <> "" = True Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                ElseIf Trim(TextBoxIMEI.Text) <> "" = True Then
                    ComboBoxTipoRicercaIMEI.Enabled = False
                ElseIf Trim(TextBoxPUK.Text) <> "" = True Then
                    ComboBoxTipoRicercaPUK.Enabled = False
                ElseIf Trim(TextBoxMSISDN.Text) <> "" = True Then
                    ComboBoxTipoRicercaMSISDN.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Seriale
    ''' </summary>
    Private Sub TextBoxSerialNumber_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSerialNumber.TextChanged
        ' Serial now has text, so combos of the fields after it that hold text are enabled. The
        ' two fields before it are left untouched here.
        If Trim(TextBoxSerialNumber.Text) <> "" = True Then
            If Trim(TextBoxMatricola.Text) <> "" = True Then
                ComboBoxTipoRicercaMatricola.Enabled = True
            End If

            If Trim(TextBoxCodiceDocumento.Text) <> "" = True Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            End If

            If Trim(TextBoxDataDocumento.Text) <> "" = True Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            End If

            If Trim(TextBoxDescrizioneHardware.Text) <> "" = True Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            End If

            If Trim(TextBoxIndirizzoMAC.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If

            If Trim(TextBoxIndirizzoIPv4.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            End If

            If Trim(TextBoxIndirizzoIPv6.Text) <> "" = True Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            End If

            If Trim(TextBoxNote.Text) <> "" = True Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If

            If Trim(TextBoxPartNumber.Text) <> "" = True Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If

            If Trim(TextBoxUUID.Text) <> "" = True Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If

            If Trim(TextBoxIMEI.Text) <> "" = True Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            End If

            If Trim(TextBoxPUK.Text) <> "" = True Then
                ComboBoxTipoRicercaPUK.Enabled = True
            End If

            If Trim(TextBoxMSISDN.Text) <> "" = True Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If

            ' The serial combo is enabled when either of the two fields ahead of it has text.
            ' Example: NetBIOS blank and domain "CORP" give enabled; both blank give disabled.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" = True Or Trim(TextBoxDominioWorkgroup.Text) <> "" = True Then
                ComboBoxTipoRicercaSerialNumber.Enabled = True
            Else
                ComboBoxTipoRicercaSerialNumber.Enabled = False
            End If
        Else
            ' An empty serial is not a criterion, so its combo is turned off unconditionally.
            ComboBoxTipoRicercaSerialNumber.Enabled = False
            ' Comparisons bind tighter than And, so this reads as "NetBIOS blank and domain
            ' blank". Only in that case can a later field become the leader. Then the ElseIf chain
            ' disables the combo of the first later field with text, starting from matricola.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" = True Then
                If Trim(TextBoxMatricola.Text) <> "" = True Then
                    ComboBoxTipoRicercaMatricola.Enabled = False
                ElseIf Trim(TextBoxCodiceDocumento.Text) <> "" = True Then
                    ComboBoxTipoRicercaCodiceDocumento.Enabled = False
                ElseIf Trim(TextBoxDataDocumento.Text) <> "" = True Then
                    ComboBoxTipoRicercaDataDocumento.Enabled = False
                ElseIf Trim(TextBoxDescrizioneHardware.Text) <> "" = True Then
                    ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
                ElseIf Trim(TextBoxIndirizzoMAC.Text) <> "" = True Then
                    ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
                ElseIf Trim(TextBoxIndirizzoIPv4.Text) <> "" = True Then
                    ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
                ElseIf Trim(TextBoxIndirizzoIPv6.Text) <> "" = True Then
                    ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
                ElseIf Trim(TextBoxNote.Text) <> "" = True Then
                    ComboBoxTipoRicercaNote.Enabled = False
                ElseIf Trim(TextBoxPartNumber.Text) <> "" = True Then
                    ComboBoxTipoRicercaPartNumber.Enabled = False
                ElseIf Trim(TextBoxUUID.Text) <> "" = True Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                ElseIf Trim(TextBoxIMEI.Text) <> "" = True Then
                    ComboBoxTipoRicercaIMEI.Enabled = False
                ElseIf Trim(TextBoxPUK.Text) <> "" = True Then
                    ComboBoxTipoRicercaPUK.Enabled = False
                ElseIf Trim(TextBoxMSISDN.Text) <> "" = True Then
                    ComboBoxTipoRicercaMSISDN.Enabled = False
                End If
            End If
        End If
    End Sub
#End Region

#End Region

End Class

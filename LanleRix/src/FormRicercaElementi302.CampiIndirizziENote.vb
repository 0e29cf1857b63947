' Keeps the Enabled state of each search-type combo box in step with which text fields hold
' non-blank text, treating the fields as an ordered list. TextBoxNomeNetBIOS,
' TextBoxDominioWorkgroup, TextBoxSerialNumber, TextBoxMatricola, TextBoxCodiceDocumento,
' TextBoxDataDocumento and TextBoxDescrizioneHardware come first, then MAC, IPv4, IPv6, Note,
' PartNumber, UUID, IMEI, PUK and MSISDN. Each TextChanged handler here re-evaluates its own combo
' and the combos of the fields after it. In these handlers a field's combo is enabled only when
' some earlier field is also filled, so the first filled field's combo stays disabled. The
' handlers keep no state of their own and read every field fresh, so they can fire in any order,
' including when text is set from code.
Partial Public Class FormRicercaElementi302
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fires on every change to the MAC box, one keystroke at a time. Trim makes a value of only
    ''' spaces count as empty here and in every check below.
    ''' </summary>
    Private Sub TextBoxIndirizzoMAC_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoMAC.TextChanged
        If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
            ' MAC now has text, so every later field that has text is no longer the first filled
            ' one and its combo is enabled. Later fields with no text are left as they are.
            If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            End If
            If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            End If
            If Trim(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If
            If Trim(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If
            If Trim(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
            If Trim(TextBoxIMEI.Text) <> "" Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            End If
            If Trim(TextBoxPUK.Text) <> "" Then
                ComboBoxTipoRicercaPUK.Enabled = True
            End If
            If Trim(TextBoxMSISDN.Text) <> "" Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If
            ' The MAC combo is enabled only if at least one of the seven fields before MAC has
            ' text. For example, with TextBoxSerialNumber holding "ABC" it is enabled; with all
            ' seven blank, MAC is the first filled field and its combo is disabled.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Or Trim(TextBoxDataDocumento.Text) <> "" Or Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            Else
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
            End If
        Else
            ' MAC is blank, so its combo is disabled whatever the other fields hold.
            ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
            ' If no field before MAC has text either, the earliest later field that still has text
            ' has just become the first filled one and must lose its combo.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" And Trim(TextBoxDescrizioneHardware.Text) = "" Then
                ' The ElseIf chain stops at the earliest filled field, so only one combo is
                ' disabled. Later filled fields keep theirs because that field still precedes
                ' them. Example: IPv4 blank, IPv6 "fe80::1" and Note "rack" filled; clearing MAC
                ' disables only the IPv6 combo.
                If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
                ElseIf Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
                ElseIf Trim(TextBoxNote.Text) <> "" Then
                    ComboBoxTipoRicercaNote.Enabled = False
                ElseIf Trim(TextBoxPartNumber.Text) <> "" Then
                    ComboBoxTipoRicercaPartNumber.Enabled = False
                ElseIf Trim(TextBoxUUID.Text) <> "" Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                ElseIf Trim(TextBoxIMEI.Text) <> "" Then
                    ComboBoxTipoRicercaIMEI.Enabled = False
                ElseIf Trim(TextBoxPUK.Text) <> "" Then
                    ComboBoxTipoRicercaPUK.Enabled = False
                ElseIf Trim(TextBoxMSISDN.Text) <> "" Then
                    ComboBoxTipoRicercaMSISDN.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same scheme as the MAC handler shifted one place: the later fields start at
    ''' IPv6, and MAC joins the fields that are tested before IPv4.
    ''' </summary>
    Private Sub TextBoxIndirizzoIP4_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxIndirizzoIPv4.TextChanged
        If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
            If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            End If
            If Trim(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If
            If Trim(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If
            If Trim(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
            If Trim(TextBoxIMEI.Text) <> "" Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            End If
            If Trim(TextBoxPUK.Text) <> "" Then
                ComboBoxTipoRicercaPUK.Enabled = True
            End If
            If Trim(TextBoxMSISDN.Text) <> "" Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If
            ' Example: the seven leading fields are blank and MAC holds "00-11-22-33-44-55".
            ' Typing in IPv4 then enables the IPv4 combo. With MAC blank too, IPv4 is the first
            ' filled field and its combo is disabled.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Or Trim(TextBoxDataDocumento.Text) <> "" Or Trim(TextBoxDescrizioneHardware.Text) <> "" Or Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            Else
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
            ' The earlier set now has eight fields, MAC included. Only when all eight are blank
            ' does the earliest filled field after IPv4 lose its combo.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" And Trim(TextBoxDescrizioneHardware.Text) = "" And Trim(TextBoxIndirizzoMAC.Text) = "" Then
                If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
                ElseIf Trim(TextBoxNote.Text) <> "" Then
                    ComboBoxTipoRicercaNote.Enabled = False
                ElseIf Trim(TextBoxPartNumber.Text) <> "" Then
                    ComboBoxTipoRicercaPartNumber.Enabled = False
                ElseIf Trim(TextBoxUUID.Text) <> "" Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                ElseIf Trim(TextBoxIMEI.Text) <> "" Then
                    ComboBoxTipoRicercaIMEI.Enabled = False
                ElseIf Trim(TextBoxPUK.Text) <> "" Then
                    ComboBoxTipoRicercaPUK.Enabled = False
                ElseIf Trim(TextBoxMSISDN.Text) <> "" Then
                    ComboBoxTipoRicercaMSISDN.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' IPv6 step: the later fields run from Note to MSISDN, and both MAC and IPv4 now count as
    ''' earlier fields.
    ''' </summary>
    Private Sub TextBoxIndirizzoIPv6_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxIndirizzoIPv6.TextChanged
        If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
            If Trim(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If
            If Trim(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If
            If Trim(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
            If Trim(TextBoxIMEI.Text) <> "" Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            End If
            If Trim(TextBoxPUK.Text) <> "" Then
                ComboBoxTipoRicercaPUK.Enabled = True
            End If
            If Trim(TextBoxMSISDN.Text) <> "" Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Or Trim(TextBoxDataDocumento.Text) <> "" Or Trim(TextBoxDescrizioneHardware.Text) <> "" Or Trim(TextBoxIndirizzoMAC.Text) <> "" Or Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            Else
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
            ' When IPv6 is cleared and all nine earlier fields are blank, the first filled field
            ' among Note through MSISDN loses its combo. For example, with Note blank and UUID
            ' filled, the UUID combo is disabled and the IMEI, PUK and MSISDN combos are
            ' untouched.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" And Trim(TextBoxDescrizioneHardware.Text) = "" And Trim(TextBoxIndirizzoMAC.Text) = "" And Trim(TextBoxIndirizzoIPv4.Text) = "" Then
                If Trim(TextBoxNote.Text) <> "" Then
                    ComboBoxTipoRicercaNote.Enabled = False
                ElseIf Trim(TextBoxPartNumber.Text) <> "" Then
                    ComboBoxTipoRicercaPartNumber.Enabled = False
                ElseIf Trim(TextBoxUUID.Text) <> "" Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                ElseIf Trim(TextBoxIMEI.Text) <> "" Then
                    ComboBoxTipoRicercaIMEI.Enabled = False
                ElseIf Trim(TextBoxPUK.Text) <> "" Then
                    ComboBoxTipoRicercaPUK.Enabled = False
                ElseIf Trim(TextBoxMSISDN.Text) <> "" Then
                    ComboBoxTipoRicercaMSISDN.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Note step: the later fields are PartNumber through MSISDN, and the earlier set extends up to
    ''' IPv6.
    ''' </summary>
    Private Sub TextBoxNote_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxNote.TextChanged
        If Trim(TextBoxNote.Text) <> "" Then
            If Trim(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If
            If Trim(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
            If Trim(TextBoxIMEI.Text) <> "" Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            End If
            If Trim(TextBoxPUK.Text) <> "" Then
                ComboBoxTipoRicercaPUK.Enabled = True
            End If
            If Trim(TextBoxMSISDN.Text) <> "" Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If
            ' Ten earlier fields decide the Note combo, which is enabled as soon as any one of
            ' them has text, since Note is then not the first filled field.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Or Trim(TextBoxDataDocumento.Text) <> "" Or Trim(TextBoxDescrizioneHardware.Text) <> "" Or Trim(TextBoxIndirizzoMAC.Text) <> "" Or Trim(TextBoxIndirizzoIPv4.Text) <> "" Or Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = True
            Else
                ComboBoxTipoRicercaNote.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaNote.Enabled = False
            ' When Note is cleared and every earlier field is blank, the first filled field from
            ' PartNumber on moves to the front of the order.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" And Trim(TextBoxDescrizioneHardware.Text) = "" And Trim(TextBoxIndirizzoMAC.Text) = "" And Trim(TextBoxIndirizzoIPv4.Text) = "" And Trim(TextBoxIndirizzoIPv6.Text) = "" Then
                ' Only the earliest filled one among PartNumber, UUID, IMEI, PUK and MSISDN is
                ' disabled. The others keep their state because that field still comes before
                ' them.
                If Trim(TextBoxPartNumber.Text) <> "" Then
                    ComboBoxTipoRicercaPartNumber.Enabled = False
                ElseIf Trim(TextBoxUUID.Text) <> "" Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                ElseIf Trim(TextBoxIMEI.Text) <> "" Then
                    ComboBoxTipoRicercaIMEI.Enabled = False
                ElseIf Trim(TextBoxPUK.Text) <> "" Then
                    ComboBoxTipoRicercaPUK.Enabled = False
                ElseIf Trim(TextBoxMSISDN.Text) <> "" Then
                    ComboBoxTipoRicercaMSISDN.Enabled = False
                End If
            End If
        End If
    End Sub
End Class

' Switches search-type combo boxes on or off so that a field's combo is usable only when that
' field's text box holds non-blank text and some text box earlier in a fixed order does too. The
' first filled criterion therefore never has an active combo. The main order runs NomeNetBIOS,
' DominioWorkgroup, SerialNumber, Matricola, CodiceDocumento, DataDocumento, DescrizioneHardware,
' the MAC, IPv4 and IPv6 addresses, Note, PartNumber, UUID, IMEI, PUK, MSISDN. A separate chain
' covers NumeroChiamata, AnnoRiferimento and NoteGuasto. Each TextChanged handler here rechecks
' its own field's combo and then adjusts only the later fields whose state the edit can change,
' treating text of spaces only as blank because of Trim$.
Partial Class FormRicercaElementi302
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PartNumber sits right after the eleven hardware and document boxes, so its combo depends on
    ''' them, and it in turn counts as an earlier field for UUID, IMEI, PUK and MSISDN.
    ''' </summary>
    Private Sub TextBoxPartNumber_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPartNumber.TextChanged

        If Trim$(TextBoxPartNumber.Text) <> "" Then

            ' Once the part number has text, every filled later field has a predecessor, so its
            ' combo is switched on; blank later fields are left as they are.
            If Trim$(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If

            If Trim$(TextBoxIMEI.Text) <> "" Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            End If

            If Trim$(TextBoxPUK.Text) <> "" Then
                ComboBoxTipoRicercaPUK.Enabled = True
            End If

            If Trim$(TextBoxMSISDN.Text) <> "" Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If

            ' The part number's own combo needs at least one of the eleven earlier boxes filled:
            ' with only PartNumber "X" filled it stays off, because the part number is then the
            ' first criterion.
            If Trim$(TextBoxNomeNetBIOS.Text) <> "" Or Trim$(TextBoxDominioWorkgroup.Text) <> "" Or Trim$(TextBoxSerialNumber.Text) <> "" Or Trim$(TextBoxMatricola.Text) <> "" Or Trim$(TextBoxCodiceDocumento.Text) <> "" Or Trim$(TextBoxDataDocumento.Text) <> "" Or Trim$(TextBoxDescrizioneHardware.Text) <> "" Or Trim$(TextBoxIndirizzoMAC.Text) <> "" Or Trim$(TextBoxIndirizzoIPv4.Text) <> "" Or Trim$(TextBoxIndirizzoIPv6.Text) <> "" Or Trim$(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            Else
                ComboBoxTipoRicercaPartNumber.Enabled = False
            End If

        Else

            ' A blank part number has nothing to qualify, so its combo goes off whatever the other
            ' boxes hold.
            ComboBoxTipoRicercaPartNumber.Enabled = False

            ' Later combos are touched only if no earlier box is filled either; otherwise they
            ' still have a filled predecessor and stay enabled.
            If Trim$(TextBoxNomeNetBIOS.Text) = "" And Trim$(TextBoxDominioWorkgroup.Text) = "" And Trim$(TextBoxSerialNumber.Text) = "" And Trim$(TextBoxMatricola.Text) = "" And Trim$(TextBoxCodiceDocumento.Text) = "" And Trim$(TextBoxDataDocumento.Text) = "" And Trim$(TextBoxDescrizioneHardware.Text) = "" And Trim$(TextBoxIndirizzoMAC.Text) = "" And Trim$(TextBoxIndirizzoIPv4.Text) = "" And Trim$(TextBoxIndirizzoIPv6.Text) = "" And Trim$(TextBoxNote.Text) = "" Then

                ' The ElseIf chain disables just the first filled later field, which has now
                ' become the first criterion, while fields after it keep that field before them.
                ' Example: PartNumber "X" and IMEI "1" with UUID blank; clearing PartNumber skips
                ' UUID, disables only the IMEI combo and leaves PUK and MSISDN unchanged.
                If Trim$(TextBoxUUID.Text) <> "" Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                ElseIf Trim$(TextBoxIMEI.Text) <> "" Then
                    ComboBoxTipoRicercaIMEI.Enabled = False
                ElseIf Trim$(TextBoxPUK.Text) <> "" Then
                    ComboBoxTipoRicercaPUK.Enabled = False
                ElseIf Trim$(TextBoxMSISDN.Text) <> "" Then
                    ComboBoxTipoRicercaMSISDN.Enabled = False
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same pattern one step further along the order: UUID's predecessors are the eleven boxes plus
    ''' PartNumber, and its successors are IMEI, PUK and MSISDN.
    ''' </summary>
    Private Sub TextBoxUUID_TextChanged(sender As Object, e As EventArgs) Handles TextBoxUUID.TextChanged

        If Trim$(TextBoxUUID.Text) <> "" Then

            If Trim$(TextBoxIMEI.Text) <> "" Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            End If

            If Trim$(TextBoxPUK.Text) <> "" Then
                ComboBoxTipoRicercaPUK.Enabled = True
            End If

            If Trim$(TextBoxMSISDN.Text) <> "" Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If

            ' Example: SerialNumber "A1" and UUID "u" filled gives an enabled UUID combo; with
            ' only UUID filled the combo is disabled.
            If Trim$(TextBoxNomeNetBIOS.Text) <> "" Or Trim$(TextBoxDominioWorkgroup.Text) <> "" Or Trim$(TextBoxSerialNumber.Text) <> "" Or Trim$(TextBoxMatricola.Text) <> "" Or Trim$(TextBoxCodiceDocumento.Text) <> "" Or Trim$(TextBoxDataDocumento.Text) <> "" Or Trim$(TextBoxDescrizioneHardware.Text) <> "" Or Trim$(TextBoxIndirizzoMAC.Text) <> "" Or Trim$(TextBoxIndirizzoIPv4.Text) <> "" Or Trim$(TextBoxIndirizzoIPv6.Text) <> "" Or Trim$(TextBoxNote.Text) <> "" Or Trim$(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            Else
                ComboBoxTipoRicercaUUID.Enabled = False
            End If

        Else

            ComboBoxTipoRicercaUUID.Enabled = False

            ' If any predecessor of UUID is still filled, IMEI, PUK and MSISDN keep a filled field
            ' before them, so nothing further changes.
            If Trim$(TextBoxNomeNetBIOS.Text) = "" And Trim$(TextBoxDominioWorkgroup.Text) = "" And Trim$(TextBoxSerialNumber.Text) = "" And Trim$(TextBoxMatricola.Text) = "" And Trim$(TextBoxCodiceDocumento.Text) = "" And Trim$(TextBoxDataDocumento.Text) = "" And Trim$(TextBoxDescrizioneHardware.Text) = "" And Trim$(TextBoxIndirizzoMAC.Text) = "" And Trim$(TextBoxIndirizzoIPv4.Text) = "" And Trim$(TextBoxIndirizzoIPv6.Text) = "" And Trim$(TextBoxNote.Text) = "" And Trim$(TextBoxPartNumber.Text) = "" Then

                If Trim$(TextBoxIMEI.Text) <> "" Then
                    ComboBoxTipoRicercaIMEI.Enabled = False
                ElseIf Trim$(TextBoxPUK.Text) <> "" Then
                    ComboBoxTipoRicercaPUK.Enabled = False
                ElseIf Trim$(TextBoxMSISDN.Text) <> "" Then
                    ComboBoxTipoRicercaMSISDN.Enabled = False
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' IMEI's predecessors add UUID to the list, and only PUK and MSISDN come after it.
    ''' </summary>
    Private Sub TextBoxIMEI_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIMEI.TextChanged

        If Trim$(TextBoxIMEI.Text) <> "" Then

            If Trim$(TextBoxPUK.Text) <> "" Then
                ComboBoxTipoRicercaPUK.Enabled = True
            End If

            If Trim$(TextBoxMSISDN.Text) <> "" Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If

            If Trim$(TextBoxNomeNetBIOS.Text) <> "" Or Trim$(TextBoxDominioWorkgroup.Text) <> "" Or Trim$(TextBoxSerialNumber.Text) <> "" Or Trim$(TextBoxMatricola.Text) <> "" Or Trim$(TextBoxCodiceDocumento.Text) <> "" Or Trim$(TextBoxDataDocumento.Text) <> "" Or Trim$(TextBoxDescrizioneHardware.Text) <> "" Or Trim$(TextBoxIndirizzoMAC.Text) <> "" Or Trim$(TextBoxIndirizzoIPv4.Text) <> "" Or Trim$(TextBoxIndirizzoIPv6.Text) <> "" Or Trim$(TextBoxNote.Text) <> "" Or Trim$(TextBoxPartNumber.Text) <> "" Or Trim$(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaIMEI.Enabled = True
            Else
                ComboBoxTipoRicercaIMEI.Enabled = False
            End If

        Else

            ComboBoxTipoRicercaIMEI.Enabled = False

            ' With IMEI and all its predecessors blank, the first filled of PUK and MSISDN loses
            ' its combo; if PUK is filled, MSISDN keeps its state because PUK still precedes it.
            If Trim$(TextBoxNomeNetBIOS.Text) = "" And Trim$(TextBoxDominioWorkgroup.Text) = "" And Trim$(TextBoxSerialNumber.Text) = "" And Trim$(TextBoxMatricola.Text) = "" And Trim$(TextBoxCodiceDocumento.Text) = "" And Trim$(TextBoxDataDocumento.Text) = "" And Trim$(TextBoxDescrizioneHardware.Text) = "" And Trim$(TextBoxIndirizzoMAC.Text) = "" And Trim$(TextBoxIndirizzoIPv4.Text) = "" And Trim$(TextBoxIndirizzoIPv6.Text) = "" And Trim$(TextBoxNote.Text) = "" And Trim$(TextBoxPartNumber.Text) = "" And Trim$(TextBoxUUID.Text) = "" Then

                If Trim$(TextBoxPUK.Text) <> "" Then
                    ComboBoxTipoRicercaPUK.Enabled = False
                ElseIf Trim$(TextBoxMSISDN.Text) <> "" Then
                    ComboBoxTipoRicercaMSISDN.Enabled = False
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' PUK precedes only MSISDN, so MSISDN's combo is the only later one this handler can switch.
    ''' </summary>
    Private Sub TextBoxPUK_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPUK.TextChanged

        If Trim$(TextBoxPUK.Text) <> "" Then

            If Trim$(TextBoxMSISDN.Text) <> "" Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            End If

            If Trim$(TextBoxNomeNetBIOS.Text) <> "" Or Trim$(TextBoxDominioWorkgroup.Text) <> "" Or Trim$(TextBoxSerialNumber.Text) <> "" Or Trim$(TextBoxMatricola.Text) <> "" Or Trim$(TextBoxCodiceDocumento.Text) <> "" Or Trim$(TextBoxDataDocumento.Text) <> "" Or Trim$(TextBoxDescrizioneHardware.Text) <> "" Or Trim$(TextBoxIndirizzoMAC.Text) <> "" Or Trim$(TextBoxIndirizzoIPv4.Text) <> "" Or Trim$(TextBoxIndirizzoIPv6.Text) <> "" Or Trim$(TextBoxNote.Text) <> "" Or Trim$(TextBoxPartNumber.Text) <> "" Or Trim$(TextBoxUUID.Text) <> "" Or Trim$(TextBoxIMEI.Text) <> "" Then
                ComboBoxTipoRicercaPUK.Enabled = True
            Else
                ComboBoxTipoRicercaPUK.Enabled = False
            End If

        Else

            ComboBoxTipoRicercaPUK.Enabled = False

            ' MSISDN's combo goes off only when it has become the first filled field, that is when
            ' PUK and all fourteen boxes before it are blank.
            If Trim$(TextBoxNomeNetBIOS.Text) = "" And Trim$(TextBoxDominioWorkgroup.Text) = "" And Trim$(TextBoxSerialNumber.Text) = "" And Trim$(TextBoxMatricola.Text) = "" And Trim$(TextBoxCodiceDocumento.Text) = "" And Trim$(TextBoxDataDocumento.Text) = "" And Trim$(TextBoxDescrizioneHardware.Text) = "" And Trim$(TextBoxIndirizzoMAC.Text) = "" And Trim$(TextBoxIndirizzoIPv4.Text) = "" And Trim$(TextBoxIndirizzoIPv6.Text) = "" And Trim$(TextBoxNote.Text) = "" And Trim$(TextBoxPartNumber.Text) = "" And Trim$(TextBoxUUID.Text) = "" And Trim$(TextBoxIMEI.Text) = "" Then

                If Trim$(TextBoxMSISDN.Text) <> "" Then
                    ComboBoxTipoRicercaMSISDN.Enabled = False
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' MSISDN is last in the order, so this handler sets only its own combo and never any other.
    ''' </summary>
    Private Sub TextBoxMSISDN_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMSISDN.TextChanged

        If Trim$(TextBoxMSISDN.Text) <> "" Then
            ' All fifteen earlier boxes are checked, and any one of them filled is enough to
            ' enable the combo.
            If Trim$(TextBoxNomeNetBIOS.Text) <> "" Or Trim$(TextBoxDominioWorkgroup.Text) <> "" Or Trim$(TextBoxSerialNumber.Text) <> "" Or Trim$(TextBoxMatricola.Text) <> "" Or Trim$(TextBoxCodiceDocumento.Text) <> "" Or Trim$(TextBoxDataDocumento.Text) <> "" Or Trim$(TextBoxDescrizioneHardware.Text) <> "" Or Trim$(TextBoxIndirizzoMAC.Text) <> "" Or Trim$(TextBoxIndirizzoIPv4.Text) <> "" Or Trim$(TextBoxIndirizzoIPv6.Text) <> "" Or Trim$(TextBoxNote.Text) <> "" Or Trim$(TextBoxPartNumber.Text) <> "" Or Trim$(TextBoxUUID.Text) <> "" Or Trim$(TextBoxIMEI.Text) <> "" Or Trim$(TextBoxPUK.Text) <> "" Then
                ComboBoxTipoRicercaMSISDN.Enabled = True
            Else
                ComboBoxTipoRicercaMSISDN.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaMSISDN.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Second chain in the order NumeroChiamata, AnnoRiferimento, NoteGuasto; the call number comes
    ''' first, so this handler sets no combo of its own and only affects the two fields after it.
    ''' </summary>
    Private Sub TextBoxNumeroChiamata_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroChiamata.TextChanged

        If Trim$(TextBoxNumeroChiamata.Text) <> "" Then

            ' With the call number filled, a filled year and a filled NoteGuasto both have a
            ' predecessor, so their combos are enabled.
            If Trim$(TextBoxAnnoRiferimento.Text) <> "" Then
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = True
            End If

            If Trim$(TextBoxNoteGuasto.Text) <> "" Then
                ComboBoxTipoRicercaNoteGuasto.Enabled = True
            End If

        Else

            ' Clearing the call number makes the first filled later field the first criterion: a
            ' filled year loses its combo while NoteGuasto keeps its state, since the year still
            ' precedes it; otherwise a filled NoteGuasto loses its combo.
            If Trim$(TextBoxAnnoRiferimento.Text) <> "" Then
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
            ElseIf Trim$(TextBoxNoteGuasto.Text) <> "" Then
                ComboBoxTipoRicercaNoteGuasto.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' The year's combo depends only on the call number, while the year itself counts as a
    ''' predecessor for NoteGuasto.
    ''' </summary>
    Private Sub TextBoxAnnoRiferimento_TextChanged(sender As Object, e As EventArgs) Handles TextBoxAnnoRiferimento.TextChanged

        If Trim$(TextBoxAnnoRiferimento.Text) <> "" Then

            ' A filled year gives a filled NoteGuasto a predecessor whatever the call number
            ' holds.
            If Trim$(TextBoxNoteGuasto.Text) <> "" Then
                ComboBoxTipoRicercaNoteGuasto.Enabled = True
            End If

            If Trim$(TextBoxNumeroChiamata.Text) <> "" Then
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = True
            Else
                ComboBoxTipoRicercaAnnoRiferimento.Enabled = False
            End If

        Else

            ComboBoxTipoRicercaAnnoRiferimento.Enabled = False

            ' Example: call number blank, year cleared, NoteGuasto "x"; the year combo goes off
            ' and NoteGuasto, now first, is disabled too, whereas with a call number present
            ' NoteGuasto keeps its combo.
            If Trim$(TextBoxNumeroChiamata.Text) = "" Then
                If Trim$(TextBoxNoteGuasto.Text) <> "" Then
                    ComboBoxTipoRicercaNoteGuasto.Enabled = False
                End If
            End If

        End If

    End Sub

End Class

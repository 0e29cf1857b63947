' Keeps the enabled state of each search box's companion TipoRicerca combo in step with which text
' boxes hold text, following a fixed order: NomeNetBIOS, DominioWorkgroup, SerialNumber,
' Matricola, CodiceDocumento, DataDocumento, DescrizioneHardware, IndirizzoMAC, IndirizzoIPv4,
' IndirizzoIPv6, Note, PartNumber, UUID, IMEI, PUK, MSISDN. A box's combo is active only when it
' is filled and some box earlier in that order is also filled, so the first filled box never gets
' an active combo. The four TextChanged handlers here share that rule and keep no state of their
' own, rereading every box on each edit. A text counts as filled when Trim leaves anything, so a
' box holding only spaces counts as empty.
Partial Public Class FormRicercaElementi302
    Inherits Form

    ''' <summary>
    ''' Runs on every edit of TextBoxMatricola. It only sets Enabled flags and never writes any
    ''' text, so it raises no further TextChanged events, and its result depends only on the current
    ''' contents of the boxes.
    ''' </summary>
    Private Sub TextBoxMatricola_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMatricola.TextChanged

        ' Filled branch: every filled box after Matricola now has a filled box before it, so its
        ' combo is enabled without further checks. The checks below only skip empty boxes, whose
        ' combos are left as they are.
        If Trim(TextBoxMatricola.Text) <> "" Then

            If Trim(TextBoxCodiceDocumento.Text) <> "" Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            End If

            If Trim(TextBoxDataDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            End If

            If Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            End If

            If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If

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

            ' Matricola's own combo depends only on the three boxes ahead of it. Example: with
            ' only Matricola and Note filled, this takes the Else path, so Matricola stays
            ' disabled as the leading criterion while Note was enabled above.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Then
                ComboBoxTipoRicercaMatricola.Enabled = True
            Else
                ComboBoxTipoRicercaMatricola.Enabled = False
            End If

        Else

            ' Empty branch: an emptied box never keeps an active combo, whatever comes before it.
            ComboBoxTipoRicercaMatricola.Enabled = False

            ' Clearing Matricola changes which box leads only when no box ahead of it holds text.
            ' Otherwise every later filled box still has a filled predecessor and keeps its combo.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" Then

                ' The ElseIf chain stops at the first filled box after Matricola and disables only
                ' that one, because it is now first in the order. Later filled boxes keep their
                ' combos because that box still precedes them. Example: clearing Matricola with
                ' CodiceDocumento and Note filled disables only CodiceDocumento's combo.
                If Trim(TextBoxCodiceDocumento.Text) <> "" Then
                    ComboBoxTipoRicercaCodiceDocumento.Enabled = False
                ElseIf Trim(TextBoxDataDocumento.Text) <> "" Then
                    ComboBoxTipoRicercaDataDocumento.Enabled = False
                ElseIf Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                    ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
                ElseIf Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
                ElseIf Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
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
    ''' Same pattern as the Matricola handler, shifted one place down the order. Matricola joins the
    ''' boxes that count as predecessors, and CodiceDocumento drops out of the successor list.
    ''' </summary>
    Private Sub TextBoxCodiceDocumento_TextChanged(sender As Object, e As EventArgs) Handles TextBoxCodiceDocumento.TextChanged

        If Trim(TextBoxCodiceDocumento.Text) <> "" Then

            If Trim(TextBoxDataDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            End If

            If Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            End If

            If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If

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

            ' Four predecessors are checked here. If CodiceDocumento is the first filled box, its
            ' combo is disabled even though its own text is not empty.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            Else
                ComboBoxTipoRicercaCodiceDocumento.Enabled = False
            End If

        Else

            ComboBoxTipoRicercaCodiceDocumento.Enabled = False

            ' Clearing CodiceDocumento affects later boxes only when none of the four boxes ahead
            ' of it holds text.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" Then

                ' Disables the combo of the first filled box from DataDocumento onward, which
                ' becomes the new leader. If none of these boxes is filled, nothing else changes.
                If Trim(TextBoxDataDocumento.Text) <> "" Then
                    ComboBoxTipoRicercaDataDocumento.Enabled = False
                ElseIf Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                    ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
                ElseIf Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
                ElseIf Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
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
    ''' Third handler in the chain: the predecessors are now the five boxes up to CodiceDocumento,
    ''' and the successors start at DescrizioneHardware. The rule stays consistent only while the
    ''' predecessor and successor lists in every handler follow the same order. A box added to one
    ''' handler but not the others would get a combo state that depends on which box was edited
    ''' last.
    ''' </summary>
    Private Sub TextBoxDataDocumento_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDataDocumento.TextChanged

        If Trim(TextBoxDataDocumento.Text) <> "" Then

            If Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            End If

            If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If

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

            ' Example: with only DataDocumento and IndirizzoIPv4 filled, none of these five boxes
            ' holds text. DataDocumento's combo is therefore disabled, while IndirizzoIPv4's was
            ' enabled above.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            Else
                ComboBoxTipoRicercaDataDocumento.Enabled = False
            End If

        Else

            ' Disabled unconditionally, so an emptied DataDocumento never keeps an active combo.
            ComboBoxTipoRicercaDataDocumento.Enabled = False

            ' The leader check uses all five preceding boxes. If any of them holds text, the later
            ' combos stay enabled.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" Then

                ' The chain runs from DescrizioneHardware to MSISDN in the same order as the
                ' successor checks above, so the box it disables is the first filled one.
                If Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                    ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
                ElseIf Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
                ElseIf Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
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
    ''' Last handler in the chain: its predecessors are the six boxes from NomeNetBIOS to
    ''' DataDocumento, and its successors run from IndirizzoMAC to MSISDN.
    ''' </summary>
    Private Sub TextBoxDescrizioneHardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizioneHardware.TextChanged

        If Trim(TextBoxDescrizioneHardware.Text) <> "" Then

            If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If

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

            ' Enabled only if one of the six earlier boxes holds text, that is, only when
            ' DescrizioneHardware is not the first filled criterion.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Or Trim(TextBoxDataDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            Else
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
            End If

        Else

            ' Emptying the box disables its combo before deciding whether a later box has become
            ' the leader.
            ComboBoxTipoRicercaDescrizioneHardware.Enabled = False

            ' True only when DescrizioneHardware was the first filled box. Clearing it passes that
            ' role to the next filled box.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" Then

                ' Stops at the first filled box from IndirizzoMAC onward and disables only its
                ' combo. If every later box is empty, no combo changes.
                If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
                ElseIf Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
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

End Class

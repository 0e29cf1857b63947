' Keeps each search-type combo box's Enabled state in line with which search text boxes hold text,
' and re-checks it in the TextChanged handler of the box just edited. The checks imply a fixed
' sequence of boxes: NetBIOS name, domain/workgroup, serial number, matricola, document code,
' document date, hardware description, MAC, IPv4, IPv6, notes, part number, UUID. A box's combo is
' enabled only when that box is filled and at least one box earlier in the sequence is filled too,
' so the first filled box never gets an enabled combo. Each handler has the same shape. When its
' box is filled, it enables the combos of filled later boxes and sets its own from the earlier
' ones; when its box is cleared, it disables its own combo and, if nothing earlier is filled,
' disables the combo of the first filled later box. A box counts as blank when Trim leaves it
' empty, so a box holding only spaces is treated as empty.
Partial Public Class FormRicercaElementi300
    Inherits System.Windows.Forms.Form

#Region "metodi private"

    'abilita la ricerca per tipo
    'QUESTO METODO ABILITA TUTTE LE COMBO BOX
    Private Sub TextBoxCodiceDocumento_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCodiceDocumento.TextChanged
        ' Once the document code is filled, every filled box after it has a predecessor, so its
        ' combo is switched on. Empty later boxes are left as they are, and nothing in this branch
        ' switches a later combo off.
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

            ' The own combo depends only on the four boxes that come before the document code.
            ' With only matricola filled, typing a code enables this combo; with all four empty it
            ' is disabled, even when later boxes are filled.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            Else
                ComboBoxTipoRicercaCodiceDocumento.Enabled = False
            End If
        Else
            ' A cleared document code is no longer a criterion, so its combo goes off whatever the
            ' other boxes hold.
            ComboBoxTipoRicercaCodiceDocumento.Enabled = False

            ' A later box can lose its only predecessor only when none of the earlier boxes is
            ' filled; otherwise every later combo keeps its current state.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" Then
                ' The ElseIf chain stops at the first filled box, because only that box becomes
                ' first in the sequence; boxes after it still have it as a predecessor. Example:
                ' document code, notes and UUID are filled and the code is cleared. The date,
                ' hardware, MAC, IPv4 and IPv6 tests fail, notes matches and its combo is
                ' disabled, while UUID keeps its combo because notes still comes before it.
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
                End If
            End If
        End If
    End Sub

    'abilita la ricerca per tipo
    Private Sub TextBoxDataDocumento_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDataDocumento.TextChanged
        ' The same rule moves one place along: the document date comes before hardware
        ' description, the addresses, notes, part number and UUID, and the document code joins the
        ' group of earlier boxes.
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

            ' Five earlier boxes decide the date combo. With only the date and part number filled,
            ' the date combo is disabled, while the part number combo is switched on by the check
            ' above because the date now comes before it.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            Else
                ComboBoxTipoRicercaDataDocumento.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaDataDocumento.Enabled = False

            ' With the date cleared and all five earlier boxes empty, the first filled box from
            ' hardware description onward has lost its only predecessor.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" Then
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
                End If
            End If
        End If
    End Sub

    'abilita la ricerca per tipo
    Private Sub TextBoxDescrizioneHardware_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneHardware.TextChanged
        ' A filled hardware description enables the combos of whichever of MAC, IPv4, IPv6, notes,
        ' part number and UUID are filled.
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

            ' Six earlier boxes, now including the document date, decide whether hardware
            ' description has a predecessor.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Or Trim(TextBoxDataDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            Else
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaDescrizioneHardware.Enabled = False

            ' Six empty earlier boxes mean a later box may have become first; only the first
            ' filled one among MAC through UUID has its combo turned off.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" Then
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
                End If
            End If
        End If
    End Sub

    'abilita la ricerca per tipo
    Private Sub TextBoxIndirizzoMAC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoMAC.TextChanged
        ' A filled MAC box is a predecessor for IPv4, IPv6, notes, part number and UUID, so their
        ' combos are enabled when those boxes are filled.
        If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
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

            ' Seven boxes come before MAC, and any single filled one is enough to enable the MAC
            ' combo.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Or Trim(TextBoxDataDocumento.Text) <> "" Or Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            Else
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaIndirizzoMAC.Enabled = False

            ' With all seven earlier boxes empty, the first filled box among IPv4, IPv6, notes,
            ' part number and UUID becomes the new first criterion. Example: MAC and IPv6 are
            ' filled and MAC is cleared; IPv4 is empty, so the IPv6 combo is disabled.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" And Trim(TextBoxDescrizioneHardware.Text) = "" Then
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
                End If
            End If
        End If
    End Sub

    'abilita la ricerca per tipo
    Private Sub TextBoxIndirizzoIP4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoIPv4.TextChanged
        ' A filled IPv4 box is a predecessor for IPv6, notes, part number and UUID, whose combos
        ' are enabled when those boxes are filled.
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

            ' Eight boxes come before IPv4, with MAC the last of them. If all eight are empty, the
            ' IPv4 combo stays disabled even though its box is filled.
            If Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Or Trim(TextBoxDataDocumento.Text) <> "" Or Trim(TextBoxDescrizioneHardware.Text) <> "" Or Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            Else
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
            End If
        Else
            ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False

            ' Clearing IPv4 while all eight earlier boxes are empty leaves the first filled box
            ' among IPv6, notes, part number and UUID with no predecessor, so only that box's
            ' combo is disabled.
            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" And Trim(TextBoxDescrizioneHardware.Text) = "" And Trim(TextBoxIndirizzoMAC.Text) = "" Then
                If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
                ElseIf Trim(TextBoxNote.Text) <> "" Then
                    ComboBoxTipoRicercaNote.Enabled = False
                ElseIf Trim(TextBoxPartNumber.Text) <> "" Then
                    ComboBoxTipoRicercaPartNumber.Enabled = False
                ElseIf Trim(TextBoxUUID.Text) <> "" Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                End If
            End If
        End If
    End Sub

#End Region
End Class

' Keeps the search-type combo box of each document and address field in step with the text boxes.
' A combo is enabled only while its own box has text and some box earlier in a fixed order also
' has text, so the first filled criterion never offers a search type. The order runs NomeNetBIOS,
' DominioWorkgroup, SerialNumber, Matricola, CodiceDocumento, DataDocumento, DescrizioneHardware,
' IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, Note, PartNumber, UUID. Each TextChanged handler
' keeps no state and works from the boxes' current text. Filling a box enables the combos of the
' filled boxes after it, and its own combo when something earlier is filled; clearing it disables
' its own combo and, if everything earlier is empty too, the combo of the next filled box.
Partial Public Class FormRicercaElementi301
    Inherits System.Windows.Forms.Form

#Region "Private procedures"

    ''' <summary>
    ''' CodiceDocumento is fifth in the order, so its predecessors are NomeNetBIOS,
    ''' DominioWorkgroup, SerialNumber and Matricola, and its successors run from DataDocumento to
    ''' UUID.
    ''' </summary>
    Private Sub TextBoxCodiceDocumento_TextChanged(sender As Object, e As EventArgs) Handles TextBoxCodiceDocumento.TextChanged

        ' Trim reduces a value made only of spaces to an empty string, so such text takes the
        ' cleared branch and a space alone never switches a combo on.
        If Not Trim(TextBoxCodiceDocumento.Text) = "" Then

            ' Each later box that already has text now has a filled field before it, so its combo
            ' is switched on; later blank boxes are left as they are.
            If Not Trim(TextBoxDataDocumento.Text) = "" Then

                ComboBoxTipoRicercaDataDocumento.Enabled = True

            End If

            If Not Trim(TextBoxDescrizioneHardware.Text) = "" Then

                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True

            End If

            If Not Trim(TextBoxIndirizzoMAC.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True

            End If

            If Not Trim(TextBoxIndirizzoIPv4.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True

            End If

            If Not Trim(TextBoxIndirizzoIPv6.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True

            End If

            If Not Trim(TextBoxNote.Text) = "" Then

                ComboBoxTipoRicercaNote.Enabled = True

            End If

            If Not Trim(TextBoxPartNumber.Text) = "" Then

                ComboBoxTipoRicercaPartNumber.Enabled = True

            End If

            If Not Trim(TextBoxUUID.Text) = "" Then

                ComboBoxTipoRicercaUUID.Enabled = True

            End If

            ' The own combo depends only on earlier fields: if none of these four has text, this
            ' field is the first filled criterion and gets no search type.
            If Not Trim(TextBoxNomeNetBIOS.Text) = "" Or Not Trim(TextBoxDominioWorkgroup.Text) = "" Or Not Trim(TextBoxSerialNumber.Text) = "" Or Not Trim(TextBoxMatricola.Text) = "" Then

                ComboBoxTipoRicercaCodiceDocumento.Enabled = True

            Else

                ComboBoxTipoRicercaCodiceDocumento.Enabled = False

            End If

        Else

            ' Once this box is cleared, its combo is off whatever else is filled.
            ComboBoxTipoRicercaCodiceDocumento.Enabled = False

            '*****************************************************************************************************************

            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" Then

                ' Reached only when every earlier field is empty as well, so the first later box
                ' with text has just become the first filled criterion and loses its combo. The
                ' Else chain stops at that box; combos after it stay enabled because that box
                ' still precedes them. Example: with only DataDocumento and Note filled, clearing
                ' CodiceDocumento disables the DataDocumento combo and leaves the Note combo
                ' untouched.
                If Not Trim(TextBoxDataDocumento.Text) = "" Then

                    ComboBoxTipoRicercaDataDocumento.Enabled = False

                Else

                    If Not Trim(TextBoxDescrizioneHardware.Text) = "" Then

                        ComboBoxTipoRicercaDescrizioneHardware.Enabled = False

                    Else

                        If Not Trim(TextBoxIndirizzoMAC.Text) = "" Then

                            ComboBoxTipoRicercaIndirizzoMAC.Enabled = False

                        Else

                            If Not Trim(TextBoxIndirizzoIPv4.Text) = "" Then

                                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False

                            Else

                                If Not Trim(TextBoxIndirizzoIPv6.Text) = "" Then

                                    ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False

                                Else

                                    If Not Trim(TextBoxNote.Text) = "" Then

                                        ComboBoxTipoRicercaNote.Enabled = False

                                    Else

                                        If Not Trim(TextBoxPartNumber.Text) = "" Then

                                            ComboBoxTipoRicercaPartNumber.Enabled = False

                                        Else

                                            If Not Trim(TextBoxUUID.Text) = "" Then

                                                ComboBoxTipoRicercaUUID.Enabled = False

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same scheme one step further along the order: DataDocumento has five predecessors, now
    ''' including CodiceDocumento, and its successors start at DescrizioneHardware.
    ''' </summary>
    Private Sub TextBoxDataDocumento_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDataDocumento.TextChanged

        If Not Trim(TextBoxDataDocumento.Text) = "" Then

            If Not Trim(TextBoxDescrizioneHardware.Text) = "" Then

                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True

            End If

            If Not Trim(TextBoxIndirizzoMAC.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True

            End If

            If Not Trim(TextBoxIndirizzoIPv4.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True

            End If

            If Not Trim(TextBoxIndirizzoIPv6.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True

            End If

            If Not Trim(TextBoxNote.Text) = "" Then

                ComboBoxTipoRicercaNote.Enabled = True

            End If

            If Not Trim(TextBoxPartNumber.Text) = "" Then

                ComboBoxTipoRicercaPartNumber.Enabled = True

            End If

            If Not Trim(TextBoxUUID.Text) = "" Then

                ComboBoxTipoRicercaUUID.Enabled = True

            End If

            ' CodiceDocumento joins the predecessor list here, so a document code alone before the
            ' date is enough to enable the date combo.
            If Not Trim(TextBoxNomeNetBIOS.Text) = "" Or Not Trim(TextBoxDominioWorkgroup.Text) = "" Or Not Trim(TextBoxSerialNumber.Text) = "" Or Not Trim(TextBoxMatricola.Text) = "" Or Not Trim(TextBoxCodiceDocumento.Text) = "" Then

                ComboBoxTipoRicercaDataDocumento.Enabled = True

            Else

                ComboBoxTipoRicercaDataDocumento.Enabled = False

            End If

        Else

            ComboBoxTipoRicercaDataDocumento.Enabled = False

            '*****************************************************************************************************************

            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" Then

                ' Example: with only DescrizioneHardware, IndirizzoIPv4 and UUID filled, clearing
                ' the date disables the DescrizioneHardware combo; IPv4 and UUID keep theirs
                ' because the hardware description still comes before them.
                If Not Trim(TextBoxDescrizioneHardware.Text) = "" Then

                    ComboBoxTipoRicercaDescrizioneHardware.Enabled = False

                Else

                    If Not Trim(TextBoxIndirizzoMAC.Text) = "" Then

                        ComboBoxTipoRicercaIndirizzoMAC.Enabled = False

                    Else

                        If Not Trim(TextBoxIndirizzoIPv4.Text) = "" Then

                            ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False

                        Else

                            If Not Trim(TextBoxIndirizzoIPv6.Text) = "" Then

                                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False

                            Else

                                If Not Trim(TextBoxNote.Text) = "" Then

                                    ComboBoxTipoRicercaNote.Enabled = False

                                Else

                                    If Not Trim(TextBoxPartNumber.Text) = "" Then

                                        ComboBoxTipoRicercaPartNumber.Enabled = False

                                    Else

                                        If Not Trim(TextBoxUUID.Text) = "" Then

                                            ComboBoxTipoRicercaUUID.Enabled = False

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Hardware description is seventh in the order; DataDocumento is added to the predecessor test
    ''' and IndirizzoMAC becomes the first successor.
    ''' </summary>
    Private Sub TextBoxDescrizioneHardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizioneHardware.TextChanged

        If Not Trim(TextBoxDescrizioneHardware.Text) = "" Then

            If Not Trim(TextBoxIndirizzoMAC.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True

            End If

            If Not Trim(TextBoxIndirizzoIPv4.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True

            End If

            If Not Trim(TextBoxIndirizzoIPv6.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True

            End If

            If Not Trim(TextBoxNote.Text) = "" Then

                ComboBoxTipoRicercaNote.Enabled = True

            End If

            If Not Trim(TextBoxPartNumber.Text) = "" Then

                ComboBoxTipoRicercaPartNumber.Enabled = True

            End If

            If Not Trim(TextBoxUUID.Text) = "" Then

                ComboBoxTipoRicercaUUID.Enabled = True

            End If

            ' Example: if only UUID and this box are filled, the UUID combo is enabled above,
            ' while this test finds no earlier text and disables this box's combo, making it the
            ' first criterion.
            If Not Trim(TextBoxNomeNetBIOS.Text) = "" Or Not Trim(TextBoxDominioWorkgroup.Text) = "" Or Not Trim(TextBoxSerialNumber.Text) = "" Or Not Trim(TextBoxMatricola.Text) = "" Or Not Trim(TextBoxCodiceDocumento.Text) = "" Or Not Trim(TextBoxDataDocumento.Text) = "" Then

                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True

            Else

                ComboBoxTipoRicercaDescrizioneHardware.Enabled = False

            End If

        Else

            ComboBoxTipoRicercaDescrizioneHardware.Enabled = False

            '*****************************************************************************************************************

            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" Then


                ' The next filled successor loses its combo only when the whole prefix is empty;
                ' this chain only ever sets Enabled to False, never back to True.
                If Not Trim(TextBoxIndirizzoMAC.Text) = "" Then

                    ComboBoxTipoRicercaIndirizzoMAC.Enabled = False

                Else

                    If Not Trim(TextBoxIndirizzoIPv4.Text) = "" Then

                        ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False

                    Else

                        If Not Trim(TextBoxIndirizzoIPv6.Text) = "" Then

                            ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False

                        Else

                            If Not Trim(TextBoxNote.Text) = "" Then

                                ComboBoxTipoRicercaNote.Enabled = False

                            Else

                                If Not Trim(TextBoxPartNumber.Text) = "" Then

                                    ComboBoxTipoRicercaPartNumber.Enabled = False

                                Else

                                    If Not Trim(TextBoxUUID.Text) = "" Then

                                        ComboBoxTipoRicercaUUID.Enabled = False

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' The MAC address box has the seven fields from NomeNetBIOS to DescrizioneHardware as
    ''' predecessors and IndirizzoIPv4 to UUID as successors.
    ''' </summary>
    Private Sub TextBoxIndirizzoMAC_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoMAC.TextChanged

        If Not Trim(TextBoxIndirizzoMAC.Text) = "" Then

            If Not Trim(TextBoxIndirizzoIPv4.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True

            End If

            If Not Trim(TextBoxIndirizzoIPv6.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True

            End If

            If Not Trim(TextBoxNote.Text) = "" Then

                ComboBoxTipoRicercaNote.Enabled = True

            End If

            If Not Trim(TextBoxPartNumber.Text) = "" Then

                ComboBoxTipoRicercaPartNumber.Enabled = True

            End If

            If Not Trim(TextBoxUUID.Text) = "" Then

                ComboBoxTipoRicercaUUID.Enabled = True

            End If

            ' Both branches set this combo explicitly, so after any edit its state follows from
            ' the current text alone, whatever it was before.
            If Not Trim(TextBoxNomeNetBIOS.Text) = "" Or Not Trim(TextBoxDominioWorkgroup.Text) = "" Or Not Trim(TextBoxSerialNumber.Text) = "" Or Not Trim(TextBoxMatricola.Text) = "" Or Not Trim(TextBoxCodiceDocumento.Text) = "" Or Not Trim(TextBoxDataDocumento.Text) = "" Or Not Trim(TextBoxDescrizioneHardware.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True

            Else

                ComboBoxTipoRicercaIndirizzoMAC.Enabled = False

            End If

        Else

            ComboBoxTipoRicercaIndirizzoMAC.Enabled = False

            '*****************************************************************************************************************

            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" And Trim(TextBoxDescrizioneHardware.Text) = "" Then


                ' Example: with no earlier field filled, IPv4 blank, and IPv6 and PartNumber
                ' filled, clearing the MAC address skips IPv4, disables the IPv6 combo and stops,
                ' leaving PartNumber's combo enabled.
                If Not Trim(TextBoxIndirizzoIPv4.Text) = "" Then

                    ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False

                Else

                    If Not Trim(TextBoxIndirizzoIPv6.Text) = "" Then

                        ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False

                    Else

                        If Not Trim(TextBoxNote.Text) = "" Then

                            ComboBoxTipoRicercaNote.Enabled = False

                        Else

                            If Not Trim(TextBoxPartNumber.Text) = "" Then

                                ComboBoxTipoRicercaPartNumber.Enabled = False

                            Else

                                If Not Trim(TextBoxUUID.Text) = "" Then

                                    ComboBoxTipoRicercaUUID.Enabled = False

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' The IPv4 box is ninth in the order; its successors are IPv6, Note, PartNumber and UUID, and
    ''' the predecessor test grows to eight fields including IndirizzoMAC.
    ''' </summary>
    Private Sub TextBoxIndirizzoIP4_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoIPv4.TextChanged

        If Not Trim(TextBoxIndirizzoIPv4.Text) = "" Then

            If Not Trim(TextBoxIndirizzoIPv6.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True

            End If

            If Not Trim(TextBoxNote.Text) = "" Then

                ComboBoxTipoRicercaNote.Enabled = True

            End If

            If Not Trim(TextBoxPartNumber.Text) = "" Then

                ComboBoxTipoRicercaPartNumber.Enabled = True

            End If

            If Not Trim(TextBoxUUID.Text) = "" Then

                ComboBoxTipoRicercaUUID.Enabled = True

            End If

            ' This Or list must name exactly the fields before IPv4 and mirror the And test in the
            ' cleared branch; a field missing from either would make filling and clearing leave
            ' the combo in different states for the same text.
            If Not Trim(TextBoxNomeNetBIOS.Text) = "" Or Not Trim(TextBoxDominioWorkgroup.Text) = "" Or Not Trim(TextBoxSerialNumber.Text) = "" Or Not Trim(TextBoxMatricola.Text) = "" Or Not Trim(TextBoxCodiceDocumento.Text) = "" Or Not Trim(TextBoxDataDocumento.Text) = "" Or Not Trim(TextBoxDescrizioneHardware.Text) = "" Or Not Trim(TextBoxIndirizzoMAC.Text) = "" Then

                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True

            Else

                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False

            End If

        Else

            ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False

            '*****************************************************************************************************************

            If Trim(TextBoxNomeNetBIOS.Text) = "" And Trim(TextBoxDominioWorkgroup.Text) = "" And Trim(TextBoxSerialNumber.Text) = "" And Trim(TextBoxMatricola.Text) = "" And Trim(TextBoxCodiceDocumento.Text) = "" And Trim(TextBoxDataDocumento.Text) = "" And Trim(TextBoxDescrizioneHardware.Text) = "" And Trim(TextBoxIndirizzoMAC.Text) = "" Then


                ' Only the first filled box among IPv6, Note, PartNumber and UUID is disabled; if
                ' all four are blank, only this box's own combo changes.
                If Not Trim(TextBoxIndirizzoIPv6.Text) = "" Then

                    ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False

                Else

                    If Not Trim(TextBoxNote.Text) = "" Then

                        ComboBoxTipoRicercaNote.Enabled = False

                    Else

                        If Not Trim(TextBoxPartNumber.Text) = "" Then

                            ComboBoxTipoRicercaPartNumber.Enabled = False

                        Else

                            ' UUID is last in the order, so no later field remains to check.
                            If Not Trim(TextBoxUUID.Text) = "" Then

                                ComboBoxTipoRicercaUUID.Enabled = False

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub

#End Region

End Class

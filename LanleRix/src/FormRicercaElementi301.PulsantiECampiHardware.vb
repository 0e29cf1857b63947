' Keeps the combo boxes that pick each field's search type in step with which search fields hold
' text, and handles the cancel and help buttons and the focus change when the user switches tabs.
' The fields follow a fixed order: NomeNetBIOS, DominioWorkgroup, SerialNumber, Matricola, then
' the document, description, address, note, part-number and UUID fields. Each TextChanged handler
' keeps one rule: a filled field's combo is enabled only when some earlier field in that order is
' also filled. The first filled field therefore always has its combo disabled. Cancelling clears
' the two SQL strings and sets TipoQueryRicerca to the cancel marker.
Imports LanleRix.StoredProcedures

Partial Public Class FormRicercaElementi301
    Inherits System.Windows.Forms.Form

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' After a cancel, both returned SQL strings are empty and TipoQueryRicerca holds
        ' PREMUTO_ANNULLA, so these three members carry only the cancel marker and no query text.
        StringaCountSQLRitorno = ""
        StringaQuerySQLRitorno = ""
        Me.TipoQueryRicerca = TipoRicerca.PREMUTO_ANNULLA
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ' Both helper objects are created anew on each click and are used only for this single
        ' ShowHelp call.
        Dim ClasseHelp30 As New Help35
        Dim ClasseModuliComuni As New ModuliComuni.ModuliComuni(30)
        With ClasseHelp30
            ' Me is passed as the owner so the help window is tied to this dialog. The topic shown
            ' is the one Help35 exposes as TPConsoleRicerca, opened from the file in its HelpFile.
            ClasseModuliComuni.ShowHelp(Me, .HelpFile, HelpNavigator.Topic, .TPConsoleRicerca)
        End With
    End Sub

    Private Sub TabControlRicerca_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlRicerca.SelectedIndexChanged
        ' Each tab puts the caret in its main search field, so the user can type straight away;
        ' any index not listed leaves focus where it was.
        Select Case TabControlRicerca.SelectedIndex
            Case 0
                TextBoxNomeNetBIOS.Focus()
            Case 1
                ' At index 1 the page is checked by reference rather than by position, so the
                ' call-number box gets focus whenever TabPageChiamate is the second page, and the
                ' workstation description box otherwise.
                If TabControlRicerca.SelectedTab Is TabPageChiamate Then TextBoxNumeroChiamata.Focus() Else TextBoxDescrizionePostazione.Focus()
            Case 2
                TextBoxNumeroChiamata.Focus()
        End Select
    End Sub

#Region " Text Box Ricerca "

    ''' <summary>
    '''   Questo metodo verifica, per la TextBox relativa al Nome del Dispositivo, se è vuota oppure no e:
    '''   - Visualizza od abilita la ComboBox relativa alla definizione del tipo di ricerca solo se il testo presente nei relativi controlli <b>TextBox</b> non risulta vuoto;
    '''   - Nasconde oppure disabilità la ComboBox relativa alla definizione del tipo di ricerca se il testo presente nella <b>TextBox</b> risulta vuoto.
    ''' </summary>
    Private Sub TextBoxNomeNetBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
        ' NomeNetBIOS is first in the field order and has no search-type combo of its own, so this
        ' handler only updates the combos of later fields. Text made only of spaces counts as
        ' empty, because every test is on the value returned by Trim$.
        If Trim$(TextBoxNomeNetBIOS.Text) <> "" Then
            ' A later field that holds text now has a filled field before it, so its combo is
            ' enabled. Empty fields are left untouched, which keeps their combos as they were.
            If Trim$(TextBoxDominioWorkgroup.Text) <> "" Then
                ComboBoxTipoRicercaDominioWorkGroup.Enabled = True
            End If
            If Trim$(TextBoxSerialNumber.Text) <> "" Then
                ComboBoxTipoRicercaSerialNumber.Enabled = True
            End If
            If Trim$(TextBoxMatricola.Text) <> "" Then
                ComboBoxTipoRicercaMatricola.Enabled = True
            End If
            If Trim$(TextBoxCodiceDocumento.Text) <> "" Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            End If
            If Trim$(TextBoxDataDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            End If
            If Trim$(TextBoxDescrizioneHardware.Text) <> "" Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoIPv4.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoIPv6.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            End If
            If Trim$(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If
            If Trim$(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If
            If Trim$(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
        Else
            ' With NomeNetBIOS empty, only the first later field that holds text becomes the
            ' leading filled field, so only its combo is disabled; the ElseIf chain stops there.
            ' Example: SerialNumber and Note are filled and DominioWorkgroup is empty, so the
            ' SerialNumber combo is disabled and the Note combo stays enabled.
            If Trim$(TextBoxDominioWorkgroup.Text) <> "" Then
                ComboBoxTipoRicercaDominioWorkGroup.Enabled = False
            ElseIf Trim$(TextBoxSerialNumber.Text) <> "" Then
                ComboBoxTipoRicercaSerialNumber.Enabled = False
            ElseIf Trim$(TextBoxMatricola.Text) <> "" Then
                ComboBoxTipoRicercaMatricola.Enabled = False
            ElseIf Trim$(TextBoxCodiceDocumento.Text) <> "" Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = False
            ElseIf Trim$(TextBoxDataDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDataDocumento.Enabled = False
            ElseIf Trim$(TextBoxDescrizioneHardware.Text) <> "" Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
            ElseIf Trim$(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
            ElseIf Trim$(TextBoxIndirizzoIPv4.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
            ElseIf Trim$(TextBoxIndirizzoIPv6.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
            ElseIf Trim$(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = False
            ElseIf Trim$(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = False
            ElseIf Trim$(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    '''   Questo metodo verifica, per la TextBox relativa al Workgroup di appartenanza, se è vuota oppure no e:
    '''   - Visualizza od abilita la ComboBox relativa alla definizione del tipo di ricerca solo se il testo presente nei relativi controlli <b>TextBox</b> non risulta vuoto;
    '''   - Nasconde oppure disabilità la ComboBox relativa alla definizione del tipo di ricerca se il testo presente nella <b>TextBox</b> risulta vuoto.
    ''' </summary>
    Private Sub TextBoxDominioWorkgroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
        ' The checks below do the same as in the NomeNetBIOS handler, but start from the field
        ' after DominioWorkgroup.
        If Trim$(TextBoxDominioWorkgroup.Text) <> "" Then
            If Trim$(TextBoxSerialNumber.Text) <> "" Then
                ComboBoxTipoRicercaSerialNumber.Enabled = True
            End If
            If Trim$(TextBoxMatricola.Text) <> "" Then
                ComboBoxTipoRicercaMatricola.Enabled = True
            End If
            If Trim$(TextBoxCodiceDocumento.Text) <> "" Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            End If
            If Trim$(TextBoxDataDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            End If
            If Trim$(TextBoxDescrizioneHardware.Text) <> "" Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoIPv4.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoIPv6.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            End If
            If Trim$(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If
            If Trim$(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If
            If Trim$(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
            ' This field's own combo is enabled only when the one earlier field, NomeNetBIOS, is
            ' also filled. Otherwise DominioWorkgroup is the leading filled field and its combo
            ' stays disabled.
            If Trim$(TextBoxNomeNetBIOS.Text) <> "" Then
                ComboBoxTipoRicercaDominioWorkGroup.Enabled = True
            Else
                ComboBoxTipoRicercaDominioWorkGroup.Enabled = False
            End If
        Else
            ' An empty field never needs its search-type combo, so it is disabled whatever the
            ' other fields hold.
            ComboBoxTipoRicercaDominioWorkGroup.Enabled = False
            ' The next filled field becomes the leading one only if no earlier field holds text.
            ' When NomeNetBIOS is filled, every later filled field still has a filled predecessor,
            ' so their combos stay enabled.
            If Trim$(TextBoxNomeNetBIOS.Text) = "" Then
                If Trim$(TextBoxSerialNumber.Text) <> "" Then
                    ComboBoxTipoRicercaSerialNumber.Enabled = False
                ElseIf Trim$(TextBoxMatricola.Text) <> "" Then
                    ComboBoxTipoRicercaMatricola.Enabled = False
                ElseIf Trim$(TextBoxCodiceDocumento.Text) <> "" Then
                    ComboBoxTipoRicercaCodiceDocumento.Enabled = False
                ElseIf Trim$(TextBoxDataDocumento.Text) <> "" Then
                    ComboBoxTipoRicercaDataDocumento.Enabled = False
                ElseIf Trim$(TextBoxDescrizioneHardware.Text) <> "" Then
                    ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
                ElseIf Trim$(TextBoxIndirizzoMAC.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
                ElseIf Trim$(TextBoxIndirizzoIPv4.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
                ElseIf Trim$(TextBoxIndirizzoIPv6.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
                ElseIf Trim$(TextBoxNote.Text) <> "" Then
                    ComboBoxTipoRicercaNote.Enabled = False
                ElseIf Trim$(TextBoxPartNumber.Text) <> "" Then
                    ComboBoxTipoRicercaPartNumber.Enabled = False
                ElseIf Trim$(TextBoxUUID.Text) <> "" Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    '''   Questo metodo verifica, per la TextBox relativa al Serial Number, se è vuota oppure no e:
    '''   - Visualizza od abilita la ComboBox relativa alla definizione del tipo di ricerca solo se il testo presente nei relativi controlli <b>TextBox</b> non risulta vuoto;
    '''   - Nasconde oppure disabilità la ComboBox relativa alla definizione del tipo di ricerca se il testo presente nella <b>TextBox</b> risulta vuoto.
    ''' </summary>
    Private Sub TextBoxSerialNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSerialNumber.TextChanged
        ' The checks below repeat the same steps for the fields after SerialNumber; the fields
        ' before it decide only this field's own combo.
        If Trim$(TextBoxSerialNumber.Text) <> "" Then
            If Trim$(TextBoxMatricola.Text) <> "" Then
                ComboBoxTipoRicercaMatricola.Enabled = True
            End If
            If Trim$(TextBoxCodiceDocumento.Text) <> "" Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            End If
            If Trim$(TextBoxDataDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            End If
            If Trim$(TextBoxDescrizioneHardware.Text) <> "" Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoIPv4.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoIPv6.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            End If
            If Trim$(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If
            If Trim$(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If
            If Trim$(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
            ' Example: NomeNetBIOS is empty and DominioWorkgroup holds text, so the condition is
            ' true and the SerialNumber combo is enabled. If both were empty, SerialNumber would
            ' be the leading filled field and its combo would be disabled.
            If Trim$(TextBoxNomeNetBIOS.Text) <> "" Or Trim$(TextBoxDominioWorkgroup.Text) <> "" Then
                ComboBoxTipoRicercaSerialNumber.Enabled = True
            Else
                ComboBoxTipoRicercaSerialNumber.Enabled = False
            End If
        Else
            ' Clearing SerialNumber always disables its own combo first; the chain below then runs
            ' only when neither earlier field holds text.
            ComboBoxTipoRicercaSerialNumber.Enabled = False
            ' The And joins the tests, so every earlier field must be blank before the first
            ' filled field after SerialNumber loses its combo. Example: with only Matricola and
            ' UUID filled, the Matricola combo is disabled and the UUID combo stays enabled.
            If Trim$(TextBoxNomeNetBIOS.Text) = "" And Trim$(TextBoxDominioWorkgroup.Text) = "" Then
                If Trim$(TextBoxMatricola.Text) <> "" Then
                    ComboBoxTipoRicercaMatricola.Enabled = False
                ElseIf Trim$(TextBoxCodiceDocumento.Text) <> "" Then
                    ComboBoxTipoRicercaCodiceDocumento.Enabled = False
                ElseIf Trim$(TextBoxDataDocumento.Text) <> "" Then
                    ComboBoxTipoRicercaDataDocumento.Enabled = False
                ElseIf Trim$(TextBoxDescrizioneHardware.Text) <> "" Then
                    ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
                ElseIf Trim$(TextBoxIndirizzoMAC.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
                ElseIf Trim$(TextBoxIndirizzoIPv4.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
                ElseIf Trim$(TextBoxIndirizzoIPv6.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
                ElseIf Trim$(TextBoxNote.Text) <> "" Then
                    ComboBoxTipoRicercaNote.Enabled = False
                ElseIf Trim$(TextBoxPartNumber.Text) <> "" Then
                    ComboBoxTipoRicercaPartNumber.Enabled = False
                ElseIf Trim$(TextBoxUUID.Text) <> "" Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    '''   Questo metodo verifica, per la TextBox relativa alla Matricola, se è vuota oppure no e:
    '''   - Visualizza od abilita la ComboBox relativa alla definizione del tipo di ricerca solo se il testo presente nei relativi controlli <b>TextBox</b> non risulta vuoto;
    '''   - Nasconde oppure disabilità la ComboBox relativa alla definizione del tipo di ricerca se il testo presente nella <b>TextBox</b> risulta vuoto.
    ''' </summary>
    Private Sub TextBoxMatricola_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMatricola.TextChanged
        ' The Matricola handler follows the same steps, now with three earlier fields deciding its
        ' own combo and the document fields onward updated after it.
        If Trim$(TextBoxMatricola.Text) <> "" Then
            If Trim$(TextBoxCodiceDocumento.Text) <> "" Then
                ComboBoxTipoRicercaCodiceDocumento.Enabled = True
            End If
            If Trim$(TextBoxDataDocumento.Text) <> "" Then
                ComboBoxTipoRicercaDataDocumento.Enabled = True
            End If
            If Trim$(TextBoxDescrizioneHardware.Text) <> "" Then
                ComboBoxTipoRicercaDescrizioneHardware.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoMAC.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoMAC.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoIPv4.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv4.Enabled = True
            End If
            If Trim$(TextBoxIndirizzoIPv6.Text) <> "" Then
                ComboBoxTipoRicercaIndirizzoIPv6.Enabled = True
            End If
            If Trim$(TextBoxNote.Text) <> "" Then
                ComboBoxTipoRicercaNote.Enabled = True
            End If
            If Trim$(TextBoxPartNumber.Text) <> "" Then
                ComboBoxTipoRicercaPartNumber.Enabled = True
            End If
            If Trim$(TextBoxUUID.Text) <> "" Then
                ComboBoxTipoRicercaUUID.Enabled = True
            End If
            ' Any one of NomeNetBIOS, DominioWorkgroup or SerialNumber holding text is enough for
            ' the Matricola combo to be enabled. With all three blank, Matricola leads the filled
            ' fields and its combo is disabled.
            If Trim$(TextBoxNomeNetBIOS.Text) <> "" Or Trim$(TextBoxDominioWorkgroup.Text) <> "" Or Trim$(TextBoxSerialNumber.Text) <> "" Then
                ComboBoxTipoRicercaMatricola.Enabled = True
            Else
                ComboBoxTipoRicercaMatricola.Enabled = False
            End If
        Else
            ' The Matricola combo is disabled on every clear, before the earlier fields are
            ' checked.
            ComboBoxTipoRicercaMatricola.Enabled = False
            ' Only when all three earlier fields are blank does the first filled field from
            ' CodiceDocumento onward lose its combo. Example: with only CodiceDocumento and Note
            ' filled, the CodiceDocumento combo is disabled and the Note combo remains enabled.
            If Trim$(TextBoxNomeNetBIOS.Text) = "" And Trim$(TextBoxDominioWorkgroup.Text) = "" And Trim$(TextBoxSerialNumber.Text) = "" Then
                If Trim$(TextBoxCodiceDocumento.Text) <> "" Then
                    ComboBoxTipoRicercaCodiceDocumento.Enabled = False
                ElseIf Trim$(TextBoxDataDocumento.Text) <> "" Then
                    ComboBoxTipoRicercaDataDocumento.Enabled = False
                ElseIf Trim$(TextBoxDescrizioneHardware.Text) <> "" Then
                    ComboBoxTipoRicercaDescrizioneHardware.Enabled = False
                ElseIf Trim$(TextBoxIndirizzoMAC.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoMAC.Enabled = False
                ElseIf Trim$(TextBoxIndirizzoIPv4.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoIPv4.Enabled = False
                ElseIf Trim$(TextBoxIndirizzoIPv6.Text) <> "" Then
                    ComboBoxTipoRicercaIndirizzoIPv6.Enabled = False
                ElseIf Trim$(TextBoxNote.Text) <> "" Then
                    ComboBoxTipoRicercaNote.Enabled = False
                ElseIf Trim$(TextBoxPartNumber.Text) <> "" Then
                    ComboBoxTipoRicercaPartNumber.Enabled = False
                ElseIf Trim$(TextBoxUUID.Text) <> "" Then
                    ComboBoxTipoRicercaUUID.Enabled = False
                End If
            End If
        End If
    End Sub

#End Region

End Class

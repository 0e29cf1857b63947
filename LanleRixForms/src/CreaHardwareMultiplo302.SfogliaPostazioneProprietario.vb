' Partial code of a user control that lets the user choose which workstation owns the hardware
' item being created and whether owner and cost centres are inherited. Two checkbox handlers
' switch inheritance on or off after a Yes/No confirmation and enable or disable the manual
' controls to match. The browse button and the owner checkbox both set SIDPostazioneProprietario
' before loading the owner and, if that checkbox is ticked, its cost centres. The shared
' FinestraInCaricamento flag keeps handlers from writing to fields or prompting while the window
' is loading or while another handler is changing a checkbox.
Imports LanleRix.ModuliComuni.ModuloFunzioni

Imports DormeNix.Metadata.Exceptions.Generic
Imports LanleRix.Utenti.SistemaSicurezza.SessionePostazione200

Partial Public Class CreaHardwareMultiplo302
    Inherits System.Windows.Forms.UserControl

    Private Sub CalendarioPersonalizzatoDataBIOS_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBIOS.ValueChanged
        ' While the window is loading, the picker's value is not copied, so only user edits reach
        ' DataBIOS.
        If FinestraInCaricamento = False Then
            DataBIOS = CalendarioPersonalizzatoDataBIOS.Valore
        End If
    End Sub
    Private Sub CalendarioPersonalizzatoDataBolla_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBolla.Load
    End Sub

    Private Sub ImageComboTipiPriorità_Load(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.Load
    End Sub

    Private Sub ButtonSfogliaPostazioneProprietario_Click(sender As Object, e As EventArgs) Handles ButtonSfogliaPostazioneProprietario.Click
        Dim FormRicerca As New FormRicercaPostazione
        Dim SIDPostazione As Guid
        ' The search dialog returns GUID_NULLO when no workstation is chosen, and then nothing
        ' changes.
        SIDPostazione = FormRicerca.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione)
        If SIDPostazione <> GUID_NULLO Then
            SIDPostazioneProprietario = SIDPostazione
            CaricaProprietarioOggetto(SIDPostazioneProprietario)
            ' Cost centres are reloaded only while they are inherited, so centres picked by hand
            ' are kept.
            If CheckBoxEreditaCentriCostoDaProprietario.Checked Then
                CaricaCentriDiCostoDaPostazione(SIDPostazioneProprietario)
            End If
        End If
    End Sub

    Private Sub CheckBoxEreditaProprietarioDaPostazione_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxEreditaProprietarioDaPostazione.CheckedChanged
        If FinestraInCaricamento = False Then
            ' Setting the flag first makes the CheckedChanged events fired by the rollbacks below
            ' return at once, so the user is not asked twice.
            FinestraInCaricamento = True

            EreditaProprietarioDaPostazione = CheckBoxEreditaProprietarioDaPostazione.Checked
            If EreditaProprietarioDaPostazione Then
                If MsgBox(My.Resources.Vuoi_sostituire_i_dati_correnti_con_quelli_ereditati_dalla_postazione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ' While inheriting, the owner cannot be browsed by hand and becomes this
                    ' control's own workstation.
                    ButtonSfogliaPostazioneProprietario.Enabled = False

                    SIDPostazioneProprietario = SIDPostazione
                    CaricaProprietarioOggetto(SIDPostazioneProprietario)
                    If CheckBoxEreditaCentriCostoDaProprietario.Checked Then
                        CaricaCentriDiCostoDaPostazione(SIDPostazioneProprietario)
                    End If
                Else
                    ' On No the checkbox and the field go back to unchecked, and the browse button
                    ' stays as it was.
                    CheckBoxEreditaProprietarioDaPostazione.Checked = False
                    EreditaProprietarioDaPostazione = False
                End If
            Else
                If MsgBox(My.Resources.Confermi_l_interruzione_dell_ereditarietà_dei_dati_dalla_postazione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ButtonSfogliaPostazioneProprietario.Enabled = True
                Else
                    CheckBoxEreditaProprietarioDaPostazione.Checked = True
                    EreditaProprietarioDaPostazione = True
                End If
            End If

            ' The guard must be cleared on every path, or later checkbox clicks and BIOS date
            ' changes would be ignored.
            FinestraInCaricamento = False
        End If

    End Sub

    Private Sub CheckBoxEreditaCentriCostoDaProprietario_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxEreditaCentriCostoDaProprietario.CheckedChanged
        If FinestraInCaricamento = False Then
            FinestraInCaricamento = True

            ' Same guarded confirm-or-revert pattern as the owner checkbox, applied to the three
            ' cost-centre combos.
            EreditaCentriCostoDaProprietario = CheckBoxEreditaCentriCostoDaProprietario.Checked
            If EreditaCentriCostoDaProprietario Then
                If MsgBox(My.Resources.Vuoi_sostituire_i_dati_correnti_con_quelli_ereditati_dal_proprietario, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False
                    ImageComboCentriSubSubCosto.Enabled = False
                    ' Centres come from the current owner workstation, so they follow whatever
                    ' owner was set last.
                    CaricaCentriDiCostoDaPostazione(SIDPostazioneProprietario)

                Else
                    CheckBoxEreditaCentriCostoDaProprietario.Checked = False
                    EreditaCentriCostoDaProprietario = False
                End If
            Else
                If MsgBox(My.Resources.Confermi_l_interruzione_dell_ereditarietà_dei_dati_dal_proprietario, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ImageComboCentriCosto.Enabled = True
                    ImageComboCentriSubCosto.Enabled = True
                    ImageComboCentriSubSubCosto.Enabled = True
                Else
                    CheckBoxEreditaCentriCostoDaProprietario.Checked = True
                    EreditaCentriCostoDaProprietario = True
                End If
            End If
            FinestraInCaricamento = False
        End If

    End Sub
End Class

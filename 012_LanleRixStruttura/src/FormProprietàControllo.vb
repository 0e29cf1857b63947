''' <summary>
''' Frame of the property forms that host one property control of part 007 above OK, Applica and
''' Annulla, laid out and behaving as FormProprietàTipoProblema: OK saves and closes when the save
''' succeeds, Applica saves and stays, Annulla closes; closing with unsaved changes asks first.
''' ShowDialogConDati of each form returns ValoreRitorno: the outcome of the last save, or True
''' after Annulla.
''' </summary>
Public MustInherit Class FormProprietàControllo
    Inherits System.Windows.Forms.Form

    Protected ValoreRitorno As Boolean = False
    Protected NuovaDescrizione_internal As String = ""
    Private SwValoriModificati_internal As Boolean = False
    Private ReadOnly ButtonApplica As New Button With {.Text = My.Resources.Applica, .Enabled = False, .AutoSize = True}

    ''' <summary>
    ''' Saves the control's values; on success it also sets NuovaDescrizione_internal.
    ''' </summary>
    Protected MustOverride Function Salva() As Boolean

    ''' <summary>
    ''' Puts the control and the button bar on the form.
    ''' </summary>
    Protected Sub Componi(ByVal Controllo As Control, ByVal Titolo As String)
        Dim ButtonOK As New Button With {.Text = My.Resources.OK, .AutoSize = True}
        Dim ButtonAnnulla As New Button With {.Text = My.Resources.Annulla, .AutoSize = True}
        Dim Barra As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        Barra.Controls.AddRange({ButtonAnnulla, ButtonApplica, ButtonOK})
        Controllo.Dock = DockStyle.Fill
        Controls.Add(Controllo)
        Controls.Add(Barra)
        Text = Titolo
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(Math.Max(Controllo.Width, 400), Controllo.Height + 40)
        AddHandler ButtonOK.Click, Sub()
                                       ValoreRitorno = Salva()
                                       If ValoreRitorno Then Close()
                                   End Sub
        AddHandler ButtonApplica.Click, Sub() ValoreRitorno = Salva()
        AddHandler ButtonAnnulla.Click, Sub()
                                            ValoreRitorno = True
                                            Close()
                                        End Sub
    End Sub

    Protected Sub ValoriModificati()
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub

    Protected Sub ValoriSalvati()
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False
    End Sub

    Private Sub FormProprietàControllo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then e.Cancel = True
        End If
    End Sub

End Class

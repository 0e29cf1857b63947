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
    ''' Puts the control and the button bar on the form. Without Applica (ConApplica False) for new
    ''' items whose key the save does not hand back, so that a second save makes no second item.
    ''' </summary>
    Protected Sub Componi(ByVal Controllo As Control, ByVal Titolo As String, Optional ByVal ConApplica As Boolean = True)
        ButtonApplica.Visible = ConApplica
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

    ''' <summary>
    ''' A panel of labelled fields (label, field, label, field, ...), one per row, for the forms
    ''' whose item has no property control in part 007; editing a field counts as a change.
    ''' </summary>
    Protected Function Campi(ByVal ParamArray EtichetteECampi() As Object) As Control
        Dim Tabella As New TableLayoutPanel With {.ColumnCount = 2, .Width = 460, .Height = 16, .Padding = New Padding(8)}
        For I As Integer = 0 To EtichetteECampi.Length - 1 Step 2
            Dim Campo As Control = EtichetteECampi(I + 1)
            Campo.Dock = DockStyle.Fill
            Tabella.Controls.Add(New Label With {.Text = EtichetteECampi(I), .AutoSize = True, .Anchor = AnchorStyles.Left})
            Tabella.Controls.Add(Campo)
            Tabella.Height += Campo.Height + 8
            AddHandler Campo.TextChanged, Sub() ValoriModificati()
            If TypeOf Campo Is CheckBox Then AddHandler DirectCast(Campo, CheckBox).CheckedChanged, Sub() ValoriModificati()
        Next
        Return Tabella
    End Function

    ''' <summary>
    ''' Outcome of a save through the procedures object: on success the description is kept for
    ''' the caller and the changes count as saved; on failure the procedure's error is shown.
    ''' </summary>
    Protected Function EsitoSalvataggio(ByVal Procedure As SP, ByVal Descrizione As String) As Boolean
        If Procedure.ErroreProcedura Then
            MsgBox(Procedure.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If
        NuovaDescrizione_internal = Descrizione
        ValoriSalvati()
        Return True
    End Function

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

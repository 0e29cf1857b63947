''' <summary>
''' A modal dialog wraps the ControlloContratto300 control so that one contract's data can be
''' loaded, edited and saved. ShowDialogConDati calls CaricaDati before ShowDialog, and the dialog
''' appears only if that load succeeds. The updated description and the OK result flow back to the
''' caller. The dirty flag is driven by the control's ValoriModificati and ValoriSalvati events.
''' FormClosing consults that flag to confirm discarding edits.
''' </summary>
Public Class FormProprietàContratto300
    ''' <summary>
    ''' Only ButtonOK sets this, after a successful save; every other path leaves the result False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    Private SwValoriModificati_internal As Boolean = False
    Private DescrizioneContratto_internal As String = ""

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDContratto As System.Guid, ByRef DescrizioneContratto As String) As Boolean
        ' A failed load skips ShowDialog entirely, and the ByRef argument is not written.
        If (ControlloContratto300.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDContratto)) Then
            ' Taken from the control right after loading, so cancelling still returns the current
            ' stored description rather than an empty string.
            Me.DescrizioneContratto_internal = ControlloContratto300.DescrizioneContratto
            Me.ShowDialog()
            DescrizioneContratto = Me.DescrizioneContratto_internal
        End If
        ShowDialogConDati = Me.ValoreRitorno_internal
    End Function

    Private Sub FormProprietàContratto301_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.SwValoriModificati_internal Then
            ' The prompt appears only while edits are unsaved; choosing No cancels the close and
            ' keeps the form open.
            If (MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    Private Sub FormProprietàContratto301_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()
    End Sub
    Private Sub FormProprietàContratto301_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ControlloContratto300.SetFocusIniziale()
    End Sub
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_del_contratto
        'Bottoni
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

#Region " Gestione bottoni "
    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim SPHelp As New LanleRix.StoredProcedures.Help35
        Dim MC As New LanleRix.ModuliComuni.ModuliComuni(30)

        MC.ShowHelp(Me, _
                    SPHelp.HelpFile, _
                    CStr(HelpNavigator.Topic), _
                    SPHelp.TPFornitoriSupportoContratti)
    End Sub
    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

    End Sub
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The description is re-read after saving, since the save may have changed it, and Close
        ' is reached only when SPContrattoCreaOModifica returns True.
        If ControlloContratto300.SPContrattoCreaOModifica Then
            Me.DescrizioneContratto_internal = ControlloContratto300.DescrizioneContratto
            Me.ValoreRitorno_internal = True
            Me.Close()
        End If
    End Sub
#End Region

    Private Sub ControlloContratto302_ValoriModificati() Handles ControlloContratto300.ValoriModificati
        Me.SwValoriModificati_internal = True
    End Sub

    Private Sub ControlloContratto302_ValoriSalvati() Handles ControlloContratto300.ValoriSalvati
        Me.SwValoriModificati_internal = False
    End Sub
End Class

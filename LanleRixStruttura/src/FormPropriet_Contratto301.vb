' Shows a modal dialog that hosts a contract-editing control, loads that control for one
' organization and contract, and reports back whether a save succeeded and what the contract
' description is afterwards. ShowDialogConDati is the entry point: it initializes the control
' before the form opens, then copies the description back to the caller once the dialog closes. A
' flag that the control's events raise and lower decides whether closing the window first asks the
' user to confirm discarding edits.
Imports System.Windows.Forms
Imports LanleRix.ModuliComuni

Public Class FormProprietàContratto301

    ''' <summary>
    ''' Becomes True only after a successful save in ButtonOK_Click; a dialog closed any other way
    ''' leaves it False, and ShowDialogConDati returns it.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Raised by the control's ValoriModificati event and cleared by ValoriSalvati; FormClosing
    ''' reads it to decide whether to warn.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Seeded from the control before the form opens, so a dialog closed without saving hands the
    ''' caller the description as it was loaded.
    ''' </summary>
    Private DescrizioneContratto_internal As String = ""

    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal ConnectionTimeOut As Int16, _
                                      ByVal SIDOrganizzazione As System.Guid, _
                                      ByVal SIDContratto As System.Guid, _
                                      ByRef DescrizioneContratto As String) As Boolean

        ' If initialization does not return True, the dialog is never shown, the ByRef description
        ' is left untouched and the method returns False.
        If ControlloContratto301.InizializzaOggetto(NomeServer, _
                                                    NomeDataBase, _
                                                    ConnectionTimeOut, _
                                                    SIDOrganizzazione, _
                                                    SIDContratto) = True Then

            DescrizioneContratto_internal = ControlloContratto301.DescrizioneContratto

            ' Blocks until the form closes; by then ButtonOK_Click may have replaced the
            ' description and set the return value.
            Me.ShowDialog()

            DescrizioneContratto = DescrizioneContratto_internal

        End If

        Return ValoreRitorno_internal

    End Function

    Private Sub FormProprietàContratto301_FormClosing(ByVal sender As Object, _
                                                      ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                      Handles Me.FormClosing
        ' Answering No sets e.Cancel, which keeps the window open with its edits; with no pending
        ' changes the form closes without asking.
        If SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo _
            Or MsgBoxStyle.Exclamation, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    Private Sub FormProprietàContratto301_Load(ByVal sender As Object, _
                                               ByVal e As System.EventArgs) _
                                               Handles Me.Load

        GlobalizzaControlli()

    End Sub

    Private Sub FormProprietàContratto301_Shown(ByVal sender As Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles Me.Shown

        ' Runs on Shown rather than Load, so focus is given to the control once the form is
        ' visible.
        ControlloContratto301.SetFocusIniziale()

    End Sub

    ''' <summary>
    ''' Sets the caption and button texts from the localized resources; Load calls it before the
    ''' form appears.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_del_contratto

        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim HelpFile As New StoredProcedures.Help35
        Dim ModuliComuni30 As New ModuliComuni.ModuliComuni(30)

        ModuliComuni30.ShowHelp(Me, HelpFile.HelpFile, CStr(HelpNavigator.Topic), HelpFile.TPFornitoriSupportoContratti)
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Only a True result from the control's create-or-modify call refreshes the description,
        ' marks success and closes; any other result leaves the dialog open.
        If ControlloContratto301.SPContrattoCreaOModifica() = True Then

            DescrizioneContratto_internal = ControlloContratto301.DescrizioneContratto

            ValoreRitorno_internal = True

            ' Close raises FormClosing, so the discard prompt still appears here unless
            ' ValoriSalvati has already cleared the modified flag.
            Me.Close()

        End If

    End Sub

    Private Sub ControlloContratto301_ValoriModificati() Handles ControlloContratto301.ValoriModificati

        SwValoriModificati_internal = True

    End Sub

    Private Sub ControlloContratto301_ValoriSalvati() Handles ControlloContratto301.ValoriSalvati

        SwValoriModificati_internal = False

    End Sub

End Class

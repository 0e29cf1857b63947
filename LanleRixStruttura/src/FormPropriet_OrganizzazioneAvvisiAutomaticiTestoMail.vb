' Modal dialog that edits the recipients, subject, body and HTML flag of an automatic e-mail
' notice through an embedded mail control. ShowDialogConDati copies the caller's ByRef values into
' private fields, loads them into the control with per-field read-only flags, shows the form
' modally, then writes the fields back to the caller. Only the OK handler refreshes the fields
' from the control, so closing any other way returns the original values. A flag raised by the
' control's change event makes FormClosing ask before discarding edits, and OK clears that flag
' first.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms.MailTemplate250
Public Class FormProprietàOrganizzazioneAvvisiAutomaticiTestoMail
    ''' <summary>
    ''' Set by the control's ValoriModificati event and cleared by OK. While it is True, FormClosing
    ''' asks the user to confirm before the window closes.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False

    Private IndirizzoTO_internal As String = ""
    Private IndirizzoCc_internal As String = ""
    Private IndirizzoCcn_internal As String = ""
    Private OggettoMail_internal As String = ""
    Private TestoMail_internal As String = ""
    Private SwInviaComeHTML_internal As Boolean = False

    ''' <summary>
    ''' TipoAvvisoMail and the read-only flags are only passed on to the control. The ByRef
    ''' arguments are updated after the dialog closes and keep their original values unless OK was
    ''' pressed.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal TipoAvvisoMail As String, ByRef IndirizzoTO As String, ByVal SwIndirizzoTOReadOnly As Boolean, ByRef IndirizzoCc As String, ByVal SwIndirizzoCCReadOnly As Boolean, ByRef IndirizzoCcn As String, ByVal SwIndirizzoCCNReadOnly As Boolean, ByRef OggettoMail As String, ByVal SwOggettoMailReadOnly As Boolean, ByRef TestoMail As String, ByRef SwInviaComeHTML As Boolean)

        IndirizzoTO_internal = IndirizzoTO
        IndirizzoCc_internal = IndirizzoCc
        IndirizzoCcn_internal = IndirizzoCcn
        OggettoMail_internal = OggettoMail
        TestoMail_internal = TestoMail
        SwInviaComeHTML_internal = SwInviaComeHTML

        ControlloMailForm.CaricaDati(TipoAvvisoMail, IndirizzoTO_internal, SwIndirizzoTOReadOnly, IndirizzoCc_internal, SwIndirizzoCCReadOnly, IndirizzoCcn_internal, SwIndirizzoCCNReadOnly, OggettoMail_internal, SwOggettoMailReadOnly, SwInviaComeHTML_internal, TestoMail_internal)

        ' This call blocks until the form closes, so the write-back below sees whatever OK stored.
        Me.ShowDialog()

        IndirizzoTO = IndirizzoTO_internal
        IndirizzoCc = IndirizzoCc_internal
        IndirizzoCcn = IndirizzoCcn_internal
        OggettoMail = OggettoMail_internal
        TestoMail = TestoMail_internal
        SwInviaComeHTML = SwInviaComeHTML_internal

    End Sub


    Private Sub FormProprietàContrattoAvvisiAutomatici_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            '2018-05-24
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                ' Cancelling the close keeps the dialog open, so ShowDialog does not return yet.
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FormProprietàContrattoAvvisiAutomatici_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()


        ' Sets the tab order to mail control, Help, OK, Cancel, numbered 0 to 3.
        Dim TabIndex As Integer = 0

        ControlloMailForm.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonHelp.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonOK.TabIndex = TabIndex : TabIndex = TabIndex + 1
        ButtonAnnulla.TabIndex = TabIndex
    End Sub

    Private Sub FormProprietàContrattoAvvisiAutomatici_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ControlloMailForm.SetFocusIniziale()
    End Sub

    Public Sub GlobalizzaControlli()
        Text = My.Resources.Configurazione_avvisi_automatici

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' The flag is cleared before Close so that FormClosing does not warn about values that are
        ' being kept.
        SwValoriModificati_internal = False

        IndirizzoTO_internal = ControlloMailForm.IndirizzoTO
        IndirizzoCc_internal = ControlloMailForm.IndirizzoCC
        IndirizzoCcn_internal = ControlloMailForm.IndirizzoCCN
        OggettoMail_internal = ControlloMailForm.OggettoMail
        TestoMail_internal = ControlloMailForm.TestoMail
        SwInviaComeHTML_internal = ControlloMailForm.InviaComeHTML

        Me.Close()
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim h As New Help35
        Dim Libreria As New LanleRix.ModuliComuni.ModuliComuni(0)
        Libreria.ShowHelp(Me, h.HelpFile, HelpNavigator.Topic, h.TPStrumentiGestioneEMail)
    End Sub


    Private Sub ControlloMailForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloMailForm.Load

    End Sub

    ''' <summary>
    ''' Any edit inside the mail control marks the form as modified, which arms the confirmation in
    ''' FormClosing.
    ''' </summary>
    Private Sub ControlloMailForm_ValoriModificati() Handles ControlloMailForm.ValoriModificati
        SwValoriModificati_internal = True
    End Sub


End Class

' Modal dialog that edits the recipients, subject, body and HTML flag of an automatic contract
' email notice, through an embedded mail control. The caller's values are copied into private
' fields, loaded into the control and written back through the ByRef parameters once the dialog
' closes. Only the OK button copies the control's contents into those fields, so any other way of
' closing returns the original values. Edits reported by the control set a flag, and closing with
' that flag set asks for confirmation.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ModuloTS
Imports LanleRix.Utenti.SistemaSicurezza.SessionePostazione200
Imports LanleRix.ModuliComuni.TraduzioneFormGeneric
Imports LanleRix.ModuliComuni.ModuloDatiContratto
Imports System.Windows.Forms


Partial Public Class FormProprietàContrattoAvvisiAutomatici300
    ''' <summary>
    ''' Set by the control's ValoriModificati event and cleared only by OK; it decides whether
    ''' closing asks for confirmation.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False

    Private IndirizzoTO_internal As String = ""
    Private IndirizzoCc_internal As String = ""
    Private IndirizzoCcn_internal As String = ""
    Private OggettoMail_internal As String = ""
    Private TestoMail_internal As String = ""
    Private SwInviaComeHTML_internal As Boolean = False


    ''' <summary>
    ''' The caller's variables change only if OK was pressed; otherwise they get back the values
    ''' they passed in.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal TipoAvvisoMail As String, ByRef IndirizzoTO As String, ByVal SwIndirizzoTOReadOnly As Boolean, ByRef IndirizzoCc As String, ByVal SwIndirizzoCCReadOnly As Boolean, ByRef IndirizzoCcn As String, ByVal SwIndirizzoCCNReadOnly As Boolean, ByRef OggettoMail As String, ByVal SwOggettoMailReadOnly As Boolean, ByRef TestoMail As String, ByRef SwInviaComeHTML As Boolean)

        IndirizzoTO_internal = IndirizzoTO
        IndirizzoCc_internal = IndirizzoCc
        IndirizzoCcn_internal = IndirizzoCcn
        OggettoMail_internal = OggettoMail
        TestoMail_internal = TestoMail
        SwInviaComeHTML_internal = SwInviaComeHTML
        ControlloMailForm.CaricaDati(TipoAvvisoMail, IndirizzoTO_internal, SwIndirizzoTOReadOnly, IndirizzoCc_internal, SwIndirizzoCCReadOnly, IndirizzoCcn_internal, SwIndirizzoCCNReadOnly, OggettoMail_internal, SwOggettoMailReadOnly, SwInviaComeHTML_internal, TestoMail_internal)

        ' Runs modally, so the write-back below happens only after the form has closed.
        ShowDialog()

        IndirizzoTO = IndirizzoTO_internal
        IndirizzoCc = IndirizzoCc_internal
        IndirizzoCcn = IndirizzoCcn_internal
        OggettoMail = OggettoMail_internal
        TestoMail = TestoMail_internal
        SwInviaComeHTML = SwInviaComeHTML_internal
    End Sub

    Private Sub FormProprietàContrattoAvvisiAutomatici_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                ' Cancelling the close keeps the dialog open with the edits still in the control.
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FormProprietàContrattoAvvisiAutomatici_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        Dim G As Integer = 0
        ' Tab order is numbered from 0 in sequence: mail control 0, Help 1, OK 2, Cancel 3.
        ControlloMailForm.TabIndex = G : G += 1
        ButtonHelp.TabIndex = G : G += 1
        ButtonOK.TabIndex = G : G += 1
        ButtonAnnulla.TabIndex = G

    End Sub
    Private Sub FormProprietàContrattoAvvisiAutomatici_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Focus is set on Shown, not Load, so that the controls are already visible when they take
        ' focus.
        ControlloMailForm.SetFocusIniziale()
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Configurazione_avvisi_automatici
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' Cleared before Close so that FormClosing does not ask to discard values that are being
        ' kept.
        SwValoriModificati_internal = False

        IndirizzoTO_internal = ControlloMailForm.IndirizzoTO
        IndirizzoCc_internal = ControlloMailForm.IndirizzoCC
        IndirizzoCcn_internal = ControlloMailForm.IndirizzoCCN
        OggettoMail_internal = ControlloMailForm.OggettoMail
        TestoMail_internal = ControlloMailForm.TestoMail
        SwInviaComeHTML_internal = ControlloMailForm.InviaComeHTML

        Close()

    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim ArgomentoCorrente As String
        Dim GestoreHelp As New Help35

        ArgomentoCorrente = GestoreHelp.TPStrumentiGestioneEMailAvvisiPerTicket

        Call New ModuliComuni.ModuliComuni(30).ShowHelp(Me, GestoreHelp.HelpFile, CStr(HelpNavigator.TopicId), ArgomentoCorrente)

    End Sub

    Private Sub ControlloMailForm_Load(sender As Object, e As EventArgs) Handles ControlloMailForm.Load
    End Sub

    ''' <summary>
    ''' Raised by the mail control when the user edits a field.
    ''' </summary>
    Private Sub ControlloMailForm_ValoriModificati() Handles ControlloMailForm.ValoriModificati
        SwValoriModificati_internal = True
    End Sub


End Class

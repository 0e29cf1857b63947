' Lets a user compose a test e-mail and send it through a stored procedure on a given server and
' database. ShowDialogConDati stores the connection values, clears the fields through CaricaDati
' and opens the form modally. The send button then builds an SP object from those stored values
' and passes the trimmed field contents to SPMailProvaInvio. A shared modified flag is set by
' every text box edit and cleared on load and after a successful send. FormClosing reads that flag
' to ask before unsent text is discarded.
Imports System.Windows.Forms

Imports LanleRix.StoredProcedures


Public Class FormProprietàEmailServer350Test
    ' Variabili locali.
    Private SwValoriModificati_internal As Boolean = False

    ''' <summary>
    ''' Connection values kept from ShowDialogConDati and used both to construct SP and as arguments
    ''' of the send call, so they must be set before the send button is clicked.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16


    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16)
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut

        ' The fields are cleared before the dialog opens, so each call starts empty and
        ' unmodified.
        CaricaDati()

        Me.ShowDialog()
    End Sub

    Public Sub CaricaDati()
        TextBoxIndirizzoA.Text = ""
        TextBoxIndirizzoCC.Text = ""
        TextBoxIndirizzoCCN.Text = ""
        TextBoxOggettoMail.Text = ""
        TextBoxTestoMail.Text = ""

        ' Reset after the clearing, because emptying a box that held text raises its TextChanged
        ' handler, which would set the flag back to True.
        SwValoriModificati_internal = False
    End Sub

    Private Sub FormProprietàEmailServer350Test_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Cont As Int32

        GlobalizzaControlli()

        LabelInviaA.BackColor = Drawing.Color.Transparent
        LabelInviaCC.BackColor = Drawing.Color.Transparent
        LabelInviaCCN.BackColor = Drawing.Color.Transparent
        LabelOggetto.BackColor = Drawing.Color.Transparent

        ' The tab order runs from 0 for the To box through 7 for the Annulla button, following the
        ' form top to bottom.
        Cont = 0

        TextBoxIndirizzoA.TabIndex = Cont
        Cont = Cont + 1

        TextBoxIndirizzoCC.TabIndex = Cont
        Cont = Cont + 1

        TextBoxIndirizzoCCN.TabIndex = Cont
        Cont = Cont + 1

        TextBoxOggettoMail.TabIndex = Cont
        Cont = Cont + 1

        TextBoxTestoMail.TabIndex = Cont
        Cont = Cont + 1

        CheckBoxTentaInvioSubito.TabIndex = Cont
        Cont = Cont + 1

        ButtonInvia.TabIndex = Cont
        Cont = Cont + 1

        ButtonAnnulla.TabIndex = Cont
    End Sub

    Private Sub FormProprietàEmailServer350Test_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If SwValoriModificati_internal Then
            ' Yes lets the close go ahead; any other answer cancels it and keeps the typed text.
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Test_di_invio_mail

        LabelInviaA.Text = My.Resources.A
        LabelInviaCC.Text = My.Resources.CC
        LabelInviaCCN.Text = My.Resources.CCN
        LabelOggetto.Text = My.Resources.Oggetto

        CheckBoxTentaInvioSubito.Text = My.Resources.Tenta_invio_subito

        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonInvia.Text = My.Resources.Invia
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInvia.Click
        Dim SP As SP = New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        Me.Cursor = Cursors.WaitCursor
        ' Lets pending messages run so the wait cursor is drawn before the blocking
        ' stored-procedure call.
        Application.DoEvents()
        ' Every text value is trimmed before sending. On error the dialog stays open, so the user
        ' can correct the fields and try again.
        SP.SPMailProvaInvio(NomeServer_internal, NomeDataBase_internal, False, TextBoxIndirizzoA.Text.Trim, TextBoxIndirizzoCC.Text.Trim, TextBoxIndirizzoCCN.Text.Trim, TextBoxOggettoMail.Text.Trim, TextBoxTestoMail.Text.Trim, CheckBoxTentaInvioSubito.Checked)
        If SP.ErroreProcedura Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' Cleared before Close so that FormClosing does not ask for confirmation after a
            ' successful send.
            SwValoriModificati_internal = False
            MsgBox(My.Resources.Il_messaggio_è_stato_spedito_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            Me.Close()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Each of the five TextChanged handlers marks the form as modified, and this includes changes
    ''' made by CaricaDati itself.
    ''' </summary>
    Private Sub TextBoxIndirizzoA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoA.TextChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub TextBoxIndirizzoCC_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoCC.TextChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub TextBoxIndirizzoCCN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoCCN.TextChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub TextBoxOggettoMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxOggettoMail.TextChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub TextBoxTestoMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTestoMail.TextChanged
        SwValoriModificati_internal = True
    End Sub


End Class

' Modal dialog that asks what to do when a similar workstation is found: create a new one or
' update the existing one. ShowDialogConDati fills in the title, question and icon, then blocks on
' ShowDialog. Once the form closes, it returns the button recorded by the click handlers and
' passes back the state of the don't-show-again checkbox through its ByRef argument.
Imports LanleRix.ModuliComuni
Public Class FormCaricamentoDatiDialogPostazioneSimile

    ''' <summary>
    ''' Result handed back to the caller. It starts as BUTTON_CREA, so closing the window without
    ''' pressing either button reports Crea.
    ''' </summary>
    Private BottonePremuto As LanleRix.BottoniDialogPostazioneSimile = BottoniDialogPostazioneSimile.BUTTON_CREA

    Public Function ShowDialogConDati(ByVal TitoloFinestra As String, _
                                        ByVal Domanda As String, _
                                        ByVal StatoIcona As LanleRix.IconeDialogPostazioneSimileSelezione, ByRef SwNonMostrarePiù As Boolean) _
                                        As LanleRix.BottoniDialogOggettoSimile

        Me.Text = TitoloFinestra
        Me.LabelDomanda.Text = Domanda

        ' Exactly one icon box is made visible for each known value; any other value leaves the
        ' designer's visibility settings untouched.
        Select Case StatoIcona
            Case LanleRix.IconeDialogPostazioneSimileSelezione.ICONA_QUESTION
                Me.PictureBoxQuestion.Visible = True
                Me.PictureBoxExclamation.Visible = False
                Me.PictureBoxCritical.Visible = False
            Case LanleRix.IconeDialogPostazioneSimileSelezione.ICONA_EXCLAMATION
                Me.PictureBoxQuestion.Visible = False
                Me.PictureBoxExclamation.Visible = True
                Me.PictureBoxCritical.Visible = False
            Case LanleRix.IconeDialogPostazioneSimileSelezione.ICONA_CRITICAL
                Me.PictureBoxQuestion.Visible = False
                Me.PictureBoxExclamation.Visible = False
                Me.PictureBoxCritical.Visible = True
        End Select

        ' Blocks until a click handler calls Close. A form shown with ShowDialog is hidden rather
        ' than disposed, so the checkbox can still be read afterwards.
        Me.ShowDialog()

        SwNonMostrarePiù = CheckBoxNonMostrarePiù.Checked

        ShowDialogConDati = BottonePremuto
    End Function

    Private Sub FormCaricamentoDatiDialogPostazioneSimile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load fires inside ShowDialog, after ShowDialogConDati has already set the title, so the
        ' localized title assigned here replaces TitoloFinestra.
        GlobalizzaControlli()

        Me.LabelDomanda.BackColor = Color.Transparent
        Me.CheckBoxNonMostrarePiù.BackColor = Color.Transparent


        ' Tab order: checkbox 0, Crea 1, Aggiorna 2.
        Dim IndiceTab As Integer = 0

        Me.CheckBoxNonMostrarePiù.TabIndex = IndiceTab
        IndiceTab += 1

        Me.ButtonCrea.TabIndex = IndiceTab
        IndiceTab += 1

        Me.ButtonAggiorna.TabIndex = IndiceTab


    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Trovata_postazione_simile

        Me.CheckBoxNonMostrarePiù.Text = My.Resources.Non_mostrare_più_questa_richiesta_in_futuro
        Me.ButtonCrea.Text = My.Resources.Crea_nuova_postazione
        Me.ButtonAggiorna.Text = My.Resources.Aggiorna_postazione_esistente
    End Sub

    Private Sub ButtonCrea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCrea.Click
        BottonePremuto = BottoniDialogPostazioneSimile.BUTTON_CREA
        Me.Close()
    End Sub

    Private Sub ButtonAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiorna.Click
        BottonePremuto = BottoniDialogPostazioneSimile.BUTTON_AGGIORNA
        Me.Close()
    End Sub
End Class

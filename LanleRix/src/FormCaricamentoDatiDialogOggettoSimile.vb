''' <summary>
''' Modal choice between creating a new item, updating the existing one or skipping it, with an
''' optional flag to stop asking.
''' </summary>
Public Class FormCaricamentoDatiDialogOggettoSimile

    ' ************************************************************************************************
    ' Variabili componenti la classe
    ' ************************************************************************************************

    Private BottonePremuto As BottoniDialogOggettoSimile

    ''' <summary>
    ''' Any close that does not come through Crea or Aggiorna reports skip, because this default
    ''' stays until a button handler replaces it.
    ''' </summary>
    Public Sub New()

        ' BottoneDefault
        BottonePremuto = BottoniDialogOggettoSimile.BUTTON_SALTA

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    ' ************************************************************************************************
    ' Routine per l'apertura della finestra
    ' ************************************************************************************************
    Public Function ShowDialogConDati(TitoloFinestra As String, Domanda As String, StatoIcona As IconeDialogOggettoSimileSelezione, ByRef SwNonMostrarePiù As Boolean) As BottoniDialogOggettoSimile

        ' SwNonMostrarePiù is output only: its incoming value is not shown in the checkbox.
        Me.Text = TitoloFinestra
        LabelDomanda.Text = Domanda

        ' Seleziona l'icona da mostrare
        Select Case StatoIcona
            ' A value outside these three cases leaves icon visibility as the designer resources
            ' set it.
            Case IconeDialogOggettoSimileSelezione.ICONA_QUESTION
                PictureBoxQuestion.Visible = True
                PictureBoxExclamation.Visible = False
                PictureBoxCritical.Visible = False
            Case IconeDialogOggettoSimileSelezione.ICONA_EXCLAMATION
                PictureBoxQuestion.Visible = False
                PictureBoxExclamation.Visible = True
                PictureBoxCritical.Visible = False
            Case IconeDialogOggettoSimileSelezione.ICONA_CRITICAL
                PictureBoxQuestion.Visible = False
                PictureBoxExclamation.Visible = False
                PictureBoxCritical.Visible = True
        End Select

        ' Mostra la Form
        Me.ShowDialog()

        ' Imposta il valore del flag
        SwNonMostrarePiù = CheckBoxNonMostrarePiù.Checked

        ' Ritorna il valore del bottono premuto
        Return BottonePremuto

    End Function

    Private Sub FormDialogSelezioneGenerico_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Inizializza le variabili
        GlobalizzaControlli()

        ' Imposta gli sfondi
        LabelDomanda.BackColor = System.Drawing.SystemColors.Control
        ' At run time both backgrounds take the system control colour, so the designer colour
        ' never shows.
        CheckBoxNonMostrarePiù.BackColor = System.Drawing.SystemColors.Control

        ' Imposta l'ordine di tabulazione
        Dim Cont As Integer = 0
        ' Focus order is the checkbox, then create, update, skip.
        CheckBoxNonMostrarePiù.TabIndex = Cont : Cont = Cont + 1
        ButtonCrea.TabIndex = Cont : Cont = Cont + 1
        ButtonAggiorna.TabIndex = Cont : Cont = Cont + 1
        ButtonSalta.TabIndex = Cont

    End Sub

    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Trovato_oggetto_simile
        CheckBoxNonMostrarePiù.Text = My.Resources.Non_mostrare_più_questa_richiesta_in_futuro
        ButtonCrea.Text = My.Resources.Crea_nuovo_oggetto
        ButtonAggiorna.Text = My.Resources.Aggiorna_oggetto_esistente
        ButtonSalta.Text = My.Resources.Ignora

    End Sub

    ''' <summary>
    ''' BottonePremuto must be set before Close, since ShowDialogConDati reads it only after
    ''' ShowDialog returns.
    ''' </summary>
    Private Sub ButtonCrea_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCrea.Click

        ' Imposta bottone premuto
        BottonePremuto = BottoniDialogOggettoSimile.BUTTON_CREA

        ' Chiude la form
        Me.Close()

    End Sub

    Private Sub ButtonAggiorna_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAggiorna.Click

        ' Imposta bottone premuto
        BottonePremuto = BottoniDialogOggettoSimile.BUTTON_AGGIORNA

        ' Chiude la form
        Me.Close()

    End Sub

    Private Sub ButtonSalta_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSalta.Click

        ' Imposta bottone premuto
        BottonePremuto = BottoniDialogOggettoSimile.BUTTON_SALTA

        ' Chiude la form
        Me.Close()

    End Sub

End Class

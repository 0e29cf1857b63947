' Shows a sent mail message in a modal dialog. ShowDialogConDati restores the saved window size on
' the first call. It then passes the connection data and the message to the embedded body control
' and opens the form. Load sets the translated texts and the tab order. Closing by any route saves
' the current size back to ChiaviRegistro.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Public Class FormProprietàMessaggioInviato
    ''' <summary>
    ''' Guard so that the registry object is created and the size restored only once per form
    ''' instance.
    ''' </summary>
    Dim SwControlloInizializzato_internal As Boolean = False
    Dim ChiaviRegistro_internal As ChiaviRegistro

    Private Sub InizializzaControllo()
        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            'inizializzazione variabili private
            ChiaviRegistro_internal = New ChiaviRegistro

            Me.Width = ChiaviRegistro_internal.FinestraMessaggioMail_Width
            Me.Height = ChiaviRegistro_internal.FinestraMessaggioMail_Height

        End If
    End Sub

    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal OggettoMessaggioMail As MessaggioMail)
        'inizializza le variabili di classe: connection string, ecc.
        InizializzaControllo()

        'carica i dati iniziali
        ControlloCorpoMail.CaricaDatiIniziali(NomeServer, NomeDatabase, CType(ConnectionTimeOut, Integer), OggettoMessaggioMail)

        Me.ShowDialog()

    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the size on every close, with no confirmation step. It uses the ChiaviRegistro object
    ''' created in InizializzaControllo, so ShowDialogConDati must be the way the form is opened.
    ''' </summary>
    Private Sub FormProprietàMessaggioInviato_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ChiaviRegistro_internal.FinestraMessaggioMail_Width = Me.Width
        ChiaviRegistro_internal.FinestraMessaggioMail_Height = Me.Height
    End Sub

    Private Sub FormProprietàMessaggioInviato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.GlobalizzaControlli()

        ' Tab order: the message body control first (0), then the Close button (1).
        Dim IndiceTabIndex As Int32 = 0
        ControlloCorpoMail.TabIndex = IndiceTabIndex
        IndiceTabIndex += 1
        Me.ButtonChiudi.TabIndex = IndiceTabIndex

    End Sub

    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_del_messaggio
        Me.ButtonChiudi.Text = My.Resources.Chiudi

    End Sub


End Class

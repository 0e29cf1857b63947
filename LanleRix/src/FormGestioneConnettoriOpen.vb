Imports LanleRix.My.Resources
Imports LanleRix.Forms
Imports LanleRix.Registry

Public Class FormGestioneConnettoriOpen
    ''' <summary>
    '''''''''''''''''''''''' DICHIARAZIONI 
    ''' </summary>
    ''' <remarks></remarks>
    '''VARIABILI
    Dim ChiaviRegistro_internal As ChiaviRegistro

    '''METODI

    Private Sub InizializzaFinestra()
        'Creo l'oggetto chiavi di registro'
        ChiaviRegistro_internal = New ChiaviRegistro
        ' Assigning a size outside MinimumSize and MaximumSize is clamped by Windows Forms, so a
        ' stored height of 800 becomes 600 and any width becomes 735.
        Me.Width = ChiaviRegistro_internal.FinestraListaConnettoriOpen_Width
        Me.Height = ChiaviRegistro_internal.FinestraListaConnettoriOpen_Height
    End Sub


    'Questa sub DEVE essere richiamata all'interno della superform dopo aver settato
    '   tutte le proprietà nel frame
    Public Sub ShowDialogConDati()


        'Inizializzo la finestra 
        InizializzaFinestra()

        'Leggo i dati dal database
        If ControlloListaControlliConnettoreOpen.CaricaDati() > 0 Then

            ' The saved size is read only after ShowDialog returns, so it is the size the user
            ' left when closing.
            Me.ShowDialog()

            'Scrivo le chiavi nel registro
            ChiaviRegistro_internal.FinestraListaConnettoriOpen_Width = Me.Width
            ChiaviRegistro_internal.FinestraListaConnettoriOpen_Height = Me.Height

        Else

            ' With no connectors the dialog is never shown and the stored size is left unchanged.
            MsgBox(My.Resources.Non_ci_sono_connettori_di_questo_tipo_installati_sul_computer_locale, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' The designer texts are placeholders, and this replaces them with the localized resource
    ''' strings.
    ''' </summary>
    Private Sub FormGestioneConnettoriOpen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Per il controllo d'errore chiamare le voci a modo cascata
        GlobalizzaControlli()


        'Imposto il Tab Index'
        Dim i As Integer
        i = 0
        ' TabIndex 0 puts the close button ahead of the list (TabIndex 2) in the tab order.
        ButtonChiudi.TabIndex = i

    End Sub


    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Lista_dei_connettori_Open_installati_sul_computer_locale
        ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

    Private Sub ButtonChiudi_Click(sender As Object, e As EventArgs) Handles ButtonChiudi.Click

        ' Closing the modal form ends ShowDialog in ShowDialogConDati, which then saves the size.
        Me.Close()

    End Sub


End Class

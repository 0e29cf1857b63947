''' <summary>
''' A modal window that shows the details of one mail message passed in by the caller: creation and
''' last-send times, the sending connector, whether it was sent, and the last send error.
''' ShowDialogConDati first runs the one-time setup, then fills the value labels from the message,
''' then opens the window. The Load handler runs after that, during ShowDialog. It sets the caption
''' and description texts from the resources and fixes the tab order.
''' </summary>
Public Class MailFormProprietàMessaggio350

    ''' <summary>
    ''' Set on the first call to InizializzaControllo so that its setup runs once per form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private LogiXSP_intenal As LanleRix.StoredProcedures.SP
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro


    ''' <summary>
    ''' Only the first call stores its arguments and builds the helper objects. Later calls leave
    ''' them as they are, so the SP object keeps the first timeout.
    ''' </summary>
    Private Sub InizializzaControllo(
            ByVal NomeServer As String,
            ByVal NomeDatabase As String,
            ByVal ConnectionTimeOut As Short)

        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            Me.NomeServer_internal = NomeServer
            Me.NomeDatabase_internal = NomeDatabase
            Me.ConnectionTimeOut_internal = ConnectionTimeOut
            Me.LogiXSP_intenal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Me.ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
        End If
    End Sub

    Public Sub ShowDialogConDati(ByVal NomeServer As String,
                                 ByVal NomeDatabase As String,
                                 ByVal ConnectionTimeOut As Short,
                                 ByVal OggettoMessaggio As LanleRix.StoredProcedures.MessaggioMail)

        Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        With OggettoMessaggio
            ' Both dates use the long date-time format read from the registry object, so that
            ' object must exist before this line.
            Me.LabelDataCreazione.Text = Format(.DataOraCreazione, Me.ChiaviRegistro_internal.FormatoDataOraLunga)
            ' A connector equal to GUID_NULLO is shown with a fixed resource text. Any other GUID
            ' is resolved to a name through the stored procedure object, using this call's server
            ' and database.
            If .GUIDConnettore = GUID_NULLO Then
                Me.LabelConnettoreInvio.Text = My.Resources.LanleRix_Database
            Else
                Me.LabelConnettoreInvio.Text = Me.LogiXSP_intenal.FNConnectorName(NomeServer, NomeDatabase, .GUIDConnettore)
            End If
            Me.LabelDataUltimoInvio.Text = Format(.DataOraUltimoInvio, Me.ChiaviRegistro_internal.FormatoDataOraLunga)

            If .SwMessaggioInviato = True Then

                Me.LabelStatoMessaggio.Text = My.Resources.Messaggio_inviato

            Else

                Me.LabelStatoMessaggio.Text = My.Resources.Messaggio_in_uscita


            End If

            ' Trimming makes an error that is only whitespace show the "no error" text.
            If .StringaErrore.Trim <> "" Then
                Me.TextBoxStringaErrore.Text = .StringaErrore
            Else
                Me.TextBoxStringaErrore.Text = My.Resources.Nessun_errore
            End If
        End With

        ' The call blocks until the user closes the window.
        Me.ShowDialog()

    End Sub

    Private Sub MailFormProprietàMessaggio350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.GlobalizzaControlli()

        Me.LabelDescrizioneDataCreazione.BackColor = Color.Transparent
        Me.LabelDescrizioneConnettoreInvio.BackColor = Color.Transparent
        Me.LabelDescrizioneDataUltimoInvio.BackColor = Color.Transparent
        Me.LabelDescrizioneStatoMessaggio.BackColor = Color.Transparent
        Me.LabelDescrizioneErroreInvio.BackColor = Color.Transparent

        ' Tab order puts the error box first (0) and the close button second (1).
        Dim Indice As Integer = 0

        Me.TextBoxStringaErrore.TabIndex = Indice
        Indice += 1

        Me.ButtonChiudi.TabIndex = Indice

    End Sub

    Private Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_avanzate
        Me.LabelDescrizioneDataCreazione.Text = My.Resources.Creazione
        Me.LabelDescrizioneConnettoreInvio.Text = My.Resources.Inviato_da
        Me.LabelDescrizioneDataUltimoInvio.Text = My.Resources.Ultimo_invio
        Me.LabelDescrizioneStatoMessaggio.Text = My.Resources.Stato
        Me.LabelDescrizioneErroreInvio.Text = My.Resources.Errore_riscontrato_nell_ultimo_invio
        Me.ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub
End Class

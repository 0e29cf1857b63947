' Shows an existing mail message for reading only: the owner must call CaricaDatiIniziali, which
' fills the status label, sender, recipients, subject and body from the MessaggioMail it is given.
' That call stores the server, database, timeout and message, which the advanced-properties button
' later passes on to MailFormProprietàMessaggio350. On Load the form sets localized captions and a
' fixed tab order. SetFocusIniziale puts the cursor in the TO box.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Public Class MailForm350CorpoMailSolaLettura

    '**** VARIABILI DI CONTROLLO
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 30
    Private LogiXSP_internal As SP
    Private ChiaviRegistro_internal As ChiaviRegistro

    Private OggettoMessaggioMail_internal As MessaggioMail

    '***** VARIABILI DI FORM
    Private SwControlloInCaricamento_internal As Boolean = True

    ''' <summary>
    ''' The SP and registry helpers are created here, so they exist only after CaricaDatiIniziali
    ''' has run.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        '***** CARICAMENTO DATI INIZIALI
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ChiaviRegistro_internal = New ChiaviRegistro
        End If
    End Sub
    ''' <summary>
    ''' CShort raises an OverflowException for timeouts above 32767, before any field is set.
    ''' </summary>
    Public Sub CaricaDatiIniziali(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Integer, _
                                  ByVal OggettoMessaggioMail As MessaggioMail)

        '***** CARICAMENTO DATI INIZIALI
        InizializzaControllo(NomeServer, NomeDatabase, CShort(ConnectionTimeOut))

        OggettoMessaggioMail_internal = OggettoMessaggioMail

        ' The status has three cases: sent with its time, outgoing with its last send time, or
        ' outgoing with "never" in upper case.
        If OggettoMessaggioMail.SwMessaggioInviato Then
            LabelStatoMessaggio.Text = My.Resources.Messaggio_inviato & " (" & Format(OggettoMessaggioMail.DataOraUltimoInvio, ChiaviRegistro_internal.FormatoDataOraBreve) & ")"
        Else
            ' DATA_DUMMY marks a message that was never attempted, so for an unsent message the
            ' date is shown only when it differs from that marker.
            If OggettoMessaggioMail.DataOraUltimoInvio <> DATA_DUMMY Then
                LabelStatoMessaggio.Text = My.Resources.Messaggio_in_uscita & " (" & My.Resources.Ultimo_invio & ": " & Format(OggettoMessaggioMail.DataOraUltimoInvio, ChiaviRegistro_internal.FormatoDataOraBreve) & ")"
            Else
                LabelStatoMessaggio.Text = My.Resources.Messaggio_in_uscita & " (" & My.Resources.Ultimo_invio & ": " & My.Resources.Mai.ToUpper & ")"
            End If
        End If

        ' A null connector GUID shows the database resource text, and the connector lookup is
        ' skipped. Note that the lookup uses the parameters passed in, not the stored fields.
        If OggettoMessaggioMail.GUIDConnettore = GUID_NULLO Then
            TextBoxIndirizzoFrom.Text = My.Resources.LanleRix_Database
        Else
            TextBoxIndirizzoFrom.Text = LogiXSP_internal.FNConnectorName(NomeServer, NomeDatabase, OggettoMessaggioMail.GUIDConnettore)
        End If

        TextBoxIndirizzoTO.Text = OggettoMessaggioMail.IndirizzoTO
        TextBoxIndirizzoCC.Text = OggettoMessaggioMail.IndirizzoCC
        TextBoxIndirizzoCCN.Text = OggettoMessaggioMail.IndirizzoCCN
        TextBoxOggettoMessaggio.Text = OggettoMessaggioMail.OggettoMail

        CheckBoxInviaComeHTML.Checked = OggettoMessaggioMail.SwInviaComeHTML

        ' Exactly one body control is left visible: the WebBrowser renders HTML text, and the
        ' TextBox shows plain text.
        If OggettoMessaggioMail.SwInviaComeHTML Then
            WebBrowserCorpoMessaggioHTML.DocumentText = OggettoMessaggioMail.TestoMail
            WebBrowserCorpoMessaggioHTML.Visible = True
            TextBoxCorpoMessaggioTXT.Visible = False
        Else
            TextBoxCorpoMessaggioTXT.Text = OggettoMessaggioMail.TestoMail
            TextBoxCorpoMessaggioTXT.Visible = True
            WebBrowserCorpoMessaggioHTML.Visible = False
        End If

        '***** CHIUSURA CONTROLLO DI CARICAMENTO
        SwControlloInCaricamento_internal = False

    End Sub
    Private Sub MailFormAvanzatoCorpoMail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Tab order runs 0 to 8 in the listed order, starting from the advanced-properties button.
        Dim TabIndex As Integer = 0

        GlobalizzaControlli()

        LabelFROM.BackColor = Color.Transparent
        LabelTO.BackColor = Color.Transparent
        LabelCC.BackColor = Color.Transparent
        LabelCCN.BackColor = Color.Transparent
        LabelOggetto.BackColor = Color.Transparent
        CheckBoxInviaComeHTML.BackColor = Color.Transparent

        ButtonProprietàAvanzate.TabIndex = TabIndex
        TabIndex += 1
        TextBoxIndirizzoFrom.TabIndex = TabIndex
        TabIndex += 1
        TextBoxIndirizzoTO.TabIndex = TabIndex
        TabIndex += 1
        TextBoxIndirizzoCC.TabIndex = TabIndex
        TabIndex += 1
        TextBoxIndirizzoCCN.TabIndex = TabIndex
        TabIndex += 1
        TextBoxOggettoMessaggio.TabIndex = TabIndex
        TabIndex += 1
        CheckBoxInviaComeHTML.TabIndex = TabIndex
        TabIndex += 1
        WebBrowserCorpoMessaggioHTML.TabIndex = TabIndex
        TabIndex += 1
        TextBoxCorpoMessaggioTXT.TabIndex = TabIndex
    End Sub

    Private Sub GlobalizzaControlli()

        ButtonProprietàAvanzate.Text = My.Resources.Proprietà_avanzate
        LabelTO.Text = My.Resources.A
        LabelCC.Text = My.Resources.Cc
        LabelCCN.Text = My.Resources.Ccn
        LabelOggetto.Text = My.Resources.Oggetto
        CheckBoxInviaComeHTML.Text = My.Resources.Invia_come_HTML

    End Sub

    Public Sub SetFocusIniziale()
        TextBoxIndirizzoTO.Focus()
    End Sub

    Private Sub ButtonProprietàAvanzate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProprietàAvanzate.Click

        Dim MailFormProprietàMessaggio As New MailFormProprietàMessaggio350

        ' If CaricaDatiIniziali has not run, this passes empty server and database names, a
        ' timeout of 30 and a Nothing message.
        MailFormProprietàMessaggio.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, OggettoMessaggioMail_internal)

    End Sub

End Class

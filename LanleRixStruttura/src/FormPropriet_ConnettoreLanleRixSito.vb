' Edits or creates one site entry (an IP network with its subnet mask and description) through a
' modal dialog that talks to a remote connector. ShowDialogConDati loads the caller's site into
' the octet boxes and the prefix spinner, shows the form, and then hands back the new site through
' its ByRef argument along with an outcome code. The OK handler masks the typed address down to
' its network and calls the connector's add or modify method over a TCP remoting proxy. The prefix
' spinner and the four mask boxes are kept in step by the ValueChanged handler.
Imports LanleRixCon.MetodiRemoti

Public Class FormProprietàConnettoreLanleRixSito
    Private NomeServerSQL As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private NomeServerConnettore As String
    Private PortaTCP As Integer
    Private StringaDataShare As String
    ''' <summary>
    ''' Site received from the caller. An Ip1 of zero marks it as a new site, since the OK handler
    ''' refuses a zero first octet. It is replaced by NuovoSitoIP after a successful save.
    ''' </summary>
    Private VecchioSitoIP As SitoAggiornamento
    ''' <summary>
    ''' Site built from the text boxes by the OK handler and handed back to the caller through the
    ''' ByRef argument once the dialog closes.
    ''' </summary>
    Private NuovoSitoIP As New SitoAggiornamento
    ''' <summary>
    ''' Outcome code returned by ShowDialogConDati, set either by the OK handler from the remote
    ''' call or by Annulla.
    ''' </summary>
    Private ValoreRitorno As ReturnGestioneSiti

    ''' <summary>
    ''' Stores the connection settings for the OK handler, fills the form from Sito and blocks in
    ''' ShowDialog until the form closes. Afterwards Sito is replaced with NuovoSitoIP whichever
    ''' button closed the form, so a caller that cancels receives the object built on the last OK
    ''' attempt or the freshly created instance.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal ServerConnettore As String, ByVal Porta As String,
                                      ByVal StringaShare As String, ByRef Sito As SitoAggiornamento) As ReturnGestioneSiti
        NomeServerSQL = ServerSQL
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        NomeServerConnettore = ServerConnettore
        ' Porta arrives as text and is converted implicitly to the integer port used in the
        ' remoting URL.
        PortaTCP = Porta
        StringaDataShare = StringaShare
        VecchioSitoIP = Sito
        TextBoxIP1.Text = VecchioSitoIP.Ip1
        TextBoxIP2.Text = VecchioSitoIP.Ip2
        TextBoxIP3.Text = VecchioSitoIP.Ip3
        TextBoxIP4.Text = VecchioSitoIP.Ip4
        If VecchioSitoIP.Sm1 = 0 Then
            TextBoxSM1.Text = 255
            TextBoxSM2.Text = 0
            TextBoxSM3.Text = 0
            TextBoxSM4.Text = 0
        Else
            TextBoxSM1.Text = VecchioSitoIP.Sm1
            TextBoxSM2.Text = VecchioSitoIP.Sm2
            TextBoxSM3.Text = VecchioSitoIP.Sm3
            TextBoxSM4.Text = VecchioSitoIP.Sm4
        End If
        If Val(VecchioSitoIP.Sm1) = 255 Then
            Select Case Val(VecchioSitoIP.Sm2)
                Case 0
                    UpDownSubnetMask.Value = 8
                Case 128
                    UpDownSubnetMask.Value = 9
                Case 192
                    UpDownSubnetMask.Value = 10
                Case 224
                    UpDownSubnetMask.Value = 11
                Case 240
                    UpDownSubnetMask.Value = 12
                Case 248
                    UpDownSubnetMask.Value = 13
                Case 252
                    UpDownSubnetMask.Value = 14
                Case 254
                    UpDownSubnetMask.Value = 15
                Case 255
                    Select Case Val(VecchioSitoIP.Sm3)
                        Case 0
                            UpDownSubnetMask.Value = 16
                        Case 128
                            UpDownSubnetMask.Value = 17
                        Case 192
                            UpDownSubnetMask.Value = 18
                        Case 224
                            UpDownSubnetMask.Value = 19
                        Case 240
                            UpDownSubnetMask.Value = 20
                        Case 248
                            UpDownSubnetMask.Value = 21
                        Case 252
                            UpDownSubnetMask.Value = 22
                        Case 254
                            UpDownSubnetMask.Value = 23
                        Case 255
                            Select Case Val(VecchioSitoIP.Sm4)
                                Case 0
                                    UpDownSubnetMask.Value = 24
                                Case 128
                                    UpDownSubnetMask.Value = 25
                                Case 192
                                    UpDownSubnetMask.Value = 26
                                Case 224
                                    UpDownSubnetMask.Value = 27
                                Case 240
                                    UpDownSubnetMask.Value = 28
                                Case 248
                                    UpDownSubnetMask.Value = 29
                                Case 252
                                    UpDownSubnetMask.Value = 30
                            End Select
                    End Select
            End Select
        End If
        ' Modal; control returns here only once the form has closed.
        ShowDialog()
        Sito = NuovoSitoIP
        Return ValoreRitorno
    End Function

    ''' <summary>
    ''' Applies the localized texts, paints the labels with the system control colour and fills the
    ''' description, which ShowDialogConDati leaves unset. The tab order is set at runtime so that
    ''' Tab moves through the four address octets, the prefix spinner, the four mask octets, the
    ''' description, then OK and Annulla.
    ''' </summary>
    Private Sub FormProprietàConnettoreLanleRixSito_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()
        LabelIndirizzoIP.BackColor = System.Drawing.SystemColors.Control
        LabelSubnetMask.BackColor = System.Drawing.SystemColors.Control
        LabelDescrizioneSito.BackColor = System.Drawing.SystemColors.Control
        LabelSlash.BackColor = System.Drawing.SystemColors.Control
        TextBoxDescrizioneSito.Text = VecchioSitoIP.Descrizione
        Dim NumeroTabIndex As Integer = 0
        TextBoxIP1.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        TextBoxIP2.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        TextBoxIP3.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        TextBoxIP4.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        UpDownSubnetMask.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        TextBoxSM1.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        TextBoxSM2.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        TextBoxSM3.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        TextBoxSM4.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        TextBoxDescrizioneSito.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        ButtonOK.TabIndex = NumeroTabIndex
        NumeroTabIndex += 1
        ButtonAnnulla.TabIndex = NumeroTabIndex
    End Sub

    ''' <summary>
    ''' Replaces the caption, label and button texts with strings from the project resources, so the
    ''' dialog follows the resource language.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Text = My.Resources.Proprietà_sito
        LabelIndirizzoIP.Text = My.Resources.Indirizzo_IP
        LabelSubnetMask.Text = My.Resources.Subnet_mask
        LabelDescrizioneSito.Text = My.Resources.Descrizione_sito
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Typing a dot in an address octet normalises the box through Val, so 012 becomes 12. It then
    ''' moves focus to the next octet and swallows the dot, which lets the user type a dotted
    ''' address straight through. The fourth octet has no such handler.
    ''' </summary>
    Private Sub TextBoxIP1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxIP1.KeyPress
        If e.KeyChar = "." Then
            TextBoxIP1.Text = Val(TextBoxIP1.Text)
            TextBoxIP2.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub TextBoxIP2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxIP2.KeyPress
        If e.KeyChar = "." Then
            TextBoxIP2.Text = Val(TextBoxIP2.Text)
            TextBoxIP3.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub TextBoxIP3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxIP3.KeyPress
        If e.KeyChar = "." Then
            TextBoxIP3.Text = Val(TextBoxIP3.Text)
            TextBoxIP4.Focus()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the outcome returned to the caller on cancel; NuovoSitoIP is left as it stands.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = ReturnGestioneSiti.SITO_NON_TROVATO
    End Sub

    ''' <summary>
    ''' Validates the form, builds the new site and sends it to the connector. The form stays open
    ''' unless the connector reports success, so the user can correct the data and retry.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim ErroreMetodo As Boolean = False
        Dim Metodo As New Metodi
        ' A first octet of zero is rejected, which keeps zero free as the new-site marker in
        ' VecchioSitoIP.Ip1.
        If Val(TextBoxIP1.Text) = 0 Then
            MsgBox(My.Resources.Indirizzo_IP_non_valido, MsgBoxStyle.Critical, My.Resources.Attenzione)
            TextBoxIP1.Focus()
            Return
        End If
        Dim TCPRichiesta As String = "tcp://" & NomeServerConnettore & ":" & PortaTCP & "/Metodi"
        Metodo = CType(Activator.GetObject(Metodo.GetType, TCPRichiesta), Metodi)
        If Metodo Is Nothing Then MsgBox(My.Resources.Server_non_trovato_o_console_del_servizio_non_disponibile, MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel, My.Resources.Attenzione)
        NuovoSitoIP.Sm1 = Val(TextBoxSM1.Text)
        NuovoSitoIP.Sm2 = Val(TextBoxSM2.Text)
        NuovoSitoIP.Sm3 = Val(TextBoxSM3.Text)
        NuovoSitoIP.Sm4 = Val(TextBoxSM4.Text)
        NuovoSitoIP.Ip1 = Val(TextBoxIP1.Text) And Val(TextBoxSM1.Text)
        NuovoSitoIP.Ip2 = Val(TextBoxIP2.Text) And Val(TextBoxSM2.Text)
        NuovoSitoIP.Ip3 = Val(TextBoxIP3.Text) And Val(TextBoxSM3.Text)
        NuovoSitoIP.Ip4 = Val(TextBoxIP4.Text) And Val(TextBoxSM4.Text)
        NuovoSitoIP.Descrizione = Trim(TextBoxDescrizioneSito.Text)
        ' A zero first octet in the original site means the dialog is creating a site, so
        ' AggiungiSito is called.
        If VecchioSitoIP.Ip1 = 0 Then
            Try
                ValoreRitorno = Metodo.AggiungiSito(StringaDataShare, NuovoSitoIP)
            Catch ex As Exception
                ErroreMetodo = True
            End Try
        Else
            ' The old and new sites are compared by their string forms, and ModificaSito is called
            ' only when they differ. An unchanged site reports MODIFICA_SITO_ESEGUITA without
            ' contacting the connector.
            If VecchioSitoIP.ToString <> NuovoSitoIP.ToString Then
                Try
                    ValoreRitorno = Metodo.ModificaSito(StringaDataShare, VecchioSitoIP, NuovoSitoIP)
                Catch ex As Exception
                    ErroreMetodo = True
                End Try
            Else
                ValoreRitorno = ReturnGestioneSiti.MODIFICA_SITO_ESEGUITA
            End If
        End If
        ' Only the two success codes update VecchioSitoIP and close the form. The listed error
        ' codes show a message, and any other code neither closes the form nor shows anything.
        If ErroreMetodo = False Then
            Select Case ValoreRitorno
                Case ReturnGestioneSiti.CREAZIONE_SITO_ESEGUITA
                    VecchioSitoIP = NuovoSitoIP
                    Me.Close()
                Case ReturnGestioneSiti.MODIFICA_SITO_ESEGUITA
                    VecchioSitoIP = NuovoSitoIP
                    Me.Close()
                Case ReturnGestioneSiti.CHIAVE_DATASHARE_NON_TROVATA
                    MsgBox(My.Resources.Chiave_DataShares_non_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Case ReturnGestioneSiti.LETTURA_VALORE_DATASHARE_FALLITO
                    MsgBox(My.Resources.Lettura_valore_DataShare_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Case ReturnGestioneSiti.CREAZIONE_SITO_FALLITA
                    MsgBox(My.Resources.Creazione_sito_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Case ReturnGestioneSiti.LETTURA_CHIAVE_DATASHARES_FALLITA
                    MsgBox(My.Resources.Lettura_chiave_DataShares_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Case ReturnGestioneSiti.SITO_GIA_PRESENTE
                    MsgBox(My.Resources.Il_sito_è_già_presente_per_la_condivisione_dati_corrente_o_per_un_altra_condivisione, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End Select
        Else
            ' Any exception from AggiungiSito or ModificaSito ends up here, whatever its cause,
            ' and is reported as an unresponsive connector.
            MsgBox(My.Resources.La_console_comandi_del_connettore_non_risponde_Il_connettore_potrebbe_essere_non_avviato_o_avere_una_porta_di_comunicazione_sbagliata, _
                   MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Converts the prefix length into four dotted mask octets, where /n sets the top n bits: 20
    ''' gives 255.255.240.0. Values outside 8 to 30 leave the boxes unchanged. The OK handler reads
    ''' the boxes and not the spinner, so hand-typed mask octets take precedence.
    ''' </summary>
    Private Sub UpDownSubnetMask_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownSubnetMask.ValueChanged
        Select Case UpDownSubnetMask.Value
            Case 8
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 0
                TextBoxSM3.Text = 0
                TextBoxSM4.Text = 0
            Case 9
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 128
                TextBoxSM3.Text = 0
                TextBoxSM4.Text = 0
            Case 10
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 192
                TextBoxSM3.Text = 0
                TextBoxSM4.Text = 0
            Case 11
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 224
                TextBoxSM3.Text = 0
                TextBoxSM4.Text = 0
            Case 12
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 240
                TextBoxSM3.Text = 0
                TextBoxSM4.Text = 0
            Case 13
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 248
                TextBoxSM3.Text = 0
                TextBoxSM4.Text = 0
            Case 14
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 252
                TextBoxSM3.Text = 0
                TextBoxSM4.Text = 0
            Case 15
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 254
                TextBoxSM3.Text = 0
                TextBoxSM4.Text = 0
            Case 16
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 0
                TextBoxSM4.Text = 0
            Case 17
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 128
                TextBoxSM4.Text = 0
            Case 18
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 192
                TextBoxSM4.Text = 0
            Case 19
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 224
                TextBoxSM4.Text = 0
            Case 20
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 240
                TextBoxSM4.Text = 0
            Case 21
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 248
                TextBoxSM4.Text = 0
            Case 22
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 252
                TextBoxSM4.Text = 0
            Case 23
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 254
                TextBoxSM4.Text = 0
            Case 24
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 255
                TextBoxSM4.Text = 0
            Case 25
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 255
                TextBoxSM4.Text = 128
            Case 26
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 255
                TextBoxSM4.Text = 192
            Case 27
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 255
                TextBoxSM4.Text = 224
            Case 28
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 255
                TextBoxSM4.Text = 240
            Case 29
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 255
                TextBoxSM4.Text = 248
            Case 30
                TextBoxSM1.Text = 255
                TextBoxSM2.Text = 255
                TextBoxSM3.Text = 255
                TextBoxSM4.Text = 252
        End Select
    End Sub

End Class

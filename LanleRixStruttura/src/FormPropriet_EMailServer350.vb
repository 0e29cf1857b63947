' Shows and saves the SMTP mail settings kept in the ConfigurazioneMail table of one server and
' database. ShowDialogConDati is the entry point. It stores the server, database and timeout in
' fields, reads the assembly permission set and warns when it limits mail, fills the controls
' through CaricaDati, and only then clears the loading flag and opens the dialog modally. Control
' changes set a shared modified flag and enable Applica. OK and Applica send the control values to
' SPServerConfiguraMail and clear the flag on success, and FormClosing asks before unsaved changes
' are lost. The stored password arrives as hex text, and DecrittaMail turns it back into plain
' text with Rijndael.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports LanleRix.StoredProcedures

Public Class FormProprietàEMailServer350
    ''' <summary>
    ''' Shared modified flag. The change handlers set it, and CaricaDati and a successful save clear
    ''' it. FormClosing and the Test button read it, so any path that saves must clear it before
    ''' calling Close, or the discard question appears.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Stays True until ShowDialogConDati has run CaricaDati. Only the InviaMailSubito checkbox
    ''' handler tests it. The other handlers still fire while the boxes are filled, and the reset at
    ''' the end of CaricaDati undoes their effect.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True
    ''' <summary>
    ''' Set by the password box handler, which also fires when CaricaDati writes the decrypted
    ''' password.
    ''' </summary>
    Private SwPasswordModificata_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    ''' <summary>
    ''' Passed to every SP constructor in this class, so all database work uses the same timeout.
    ''' </summary>
    Private ConnectionTimeOut_internal As Int16
    Private PermissionSet_internal As LanleRix.StoredProcedures.AssemblyPermissionSet
    ''' <summary>
    ''' Created once in InizializzaFinestra and reused by ButtonModificaPermissionSet_Click, so that
    ''' handler relies on the form having been opened through ShowDialogConDati.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Must run before CaricaDati, which builds its connection from the three fields set here. The
    ''' Errore text given to both reads is never shown to the user.
    ''' </summary>
    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        Dim Errore As String = ""
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        PermissionSet_internal = LogiXSP_internal.LeggiAssemblyPermissionSet(NomeServer, NomeDatabase, Errore)
        ' The description label is filled before the Select because both warnings build their text
        ' from it.
        LabelPermissionSetDesc.Text = LogiXSP_internal.LeggiAssemblyPermissionSetDesc(NomeServer, NomeDatabase, Errore)

        ' Only SAFE and EXTERNAL_ACCESS raise a warning: SAFE as critical and EXTERNAL_ACCESS as
        ' exclamation. Any other value opens the form with no message.
        Select Case PermissionSet_internal
            Case StoredProcedures.AssemblyPermissionSet.SAFE
                MsgBox(My.Resources.L_assembly_ha_il_valore_PermissionSet_impostato_a & " " & Me.LabelPermissionSetDesc.Text & ". " & My.Resources.Questo_valore_non_consente_a_LanleRix_di_inviare_messaggi_di_posta_elettronica, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Case StoredProcedures.AssemblyPermissionSet.EXTERNAL_ACCESS
                MsgBox(My.Resources.L_assembly_ha_il_valore_PermissionSet_impostato_a & " " & Me.LabelPermissionSetDesc.Text & ". " & My.Resources.Questo_valore_consente_a_LanleRix_di_inviare_messaggi_di_posta_elettronica_solamente_sulla_porta_25, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

        End Select
    End Sub
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16)
        Me.InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut)
        Me.CaricaDati()
        ' Cleared only after loading, so that setting the InviaMailSubito checkbox from the
        ' database does not count as a user change. ShowDialog then blocks until the form closes.
        SwControlloInCaricamento_internal = False
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Answering No sets Cancel and keeps the form open with the edits. The OK handler clears the
    ''' flag first, so a successful OK closes without this question.
    ''' </summary>
    Private Sub FormProprietàEMailServer350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Raised by ShowDialog, so it runs after CaricaDati has already filled the controls. Only
    ''' captions, label backgrounds and tab order are set here, no data.
    ''' </summary>
    Private Sub FormGestioneEMail350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelDescrizionePermissionSet.BackColor = Color.Transparent
        LabelSMTPNomeServer.BackColor = Color.Transparent
        LabelSMTPPort.BackColor = Color.Transparent
        LabelUser.BackColor = Color.Transparent
        LabelPassword.BackColor = Color.Transparent
        LabelSMTPInviaDaIndirizzo.BackColor = Color.Transparent
        LabelSMTPInviaDaDisplayAs.BackColor = Color.Transparent
        LabelSMTPGiorniDurataLog.BackColor = Color.Transparent


        'il tab index è impostato nel corretto ordine
        Dim intTabIndex As Int32 = 0
        ' The sequence runs from 0 for the permission set button to 15 for Annulla, and labels are
        ' left out. A new control goes in at its place here, and the controls after it shift up by
        ' one.
        ButtonModificaPermissionSet.TabIndex = intTabIndex
        intTabIndex += 1
        TextBoxSMTPNomeServer.TabIndex = intTabIndex
        intTabIndex += 1
        NumericUpDownSMTPPort.TabIndex = intTabIndex
        intTabIndex += 1
        CheckBoxSMTPAuthenticate.TabIndex = intTabIndex
        intTabIndex += 1
        TextBoxSMTPUser.TabIndex = intTabIndex
        intTabIndex += 1
        TextBoxSMTPPassword.TabIndex = intTabIndex
        intTabIndex += 1
        CheckBoxSMTPEnableSSL.TabIndex = intTabIndex
        intTabIndex += 1
        TextBoxSMTPInviaDaIndirizzo.TabIndex = intTabIndex
        intTabIndex += 1
        TextBoxSMTPInviaDaDisplayAs.TabIndex = intTabIndex
        intTabIndex += 1
        NumericUpDownGiorniDurataLog.TabIndex = intTabIndex
        intTabIndex += 1
        CheckBoxSMTPInviaMailSubito.TabIndex = intTabIndex
        intTabIndex += 1
        ButtonHelp.TabIndex = intTabIndex
        intTabIndex += 1
        ButtonTestMail.TabIndex = intTabIndex
        intTabIndex += 1
        ButtonOK.TabIndex = intTabIndex
        intTabIndex += 1
        ButtonApplica.TabIndex = intTabIndex
        intTabIndex += 1
        ButtonAnnulla.TabIndex = intTabIndex

    End Sub

    ''' <summary>
    ''' Fills the form title and captions from resource strings. LabelPermissionSetDesc is not
    ''' touched, since InizializzaFinestra fills it from the database.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Configurazione_eMail
        LabelDescrizionePermissionSet.Text = My.Resources.Set_di_permessi_dell_assembly
        ButtonModificaPermissionSet.Text = My.Resources.Modifica
        LabelSMTPNomeServer.Text = My.Resources.Nome_server_SMTP
        LabelSMTPPort.Text = My.Resources.Porta_SMTP
        CheckBoxSMTPAuthenticate.Text = My.Resources.Il_server_SMTP_richiede_l_autenticazione
        LabelUser.Text = My.Resources.Utente
        LabelPassword.Text = My.Resources.Password
        CheckBoxSMTPEnableSSL.Text = My.Resources.Il_server_SMTP_richiede_una_connessione_crittografata_SSL
        LabelSMTPInviaDaIndirizzo.Text = My.Resources.Invia_da & " (" & My.Resources.indirizzo & ")"
        LabelSMTPInviaDaDisplayAs.Text = My.Resources.Invia_da & " (" & My.Resources.mostra_come & ")"
        LabelSMTPGiorniDurataLog.Text = My.Resources.Giorni_di_permanenza_dei_messaggi_nel_log_errori
        CheckBoxSMTPInviaMailSubito.Text = My.Resources.Invia_le_mail_immediatamente
        ButtonTestMail.Text = My.Resources.Test
        ButtonOK.Text = My.Resources.OK
        ButtonApplica.Text = My.Resources.Applica
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Opens its own connection, reads the first row of ConfigurazioneMail by column position and
    ''' copies it into the controls, using defaults when the table is empty. A failed open or query
    ''' shows the message and leaves the controls untouched. Either way it ends by clearing the
    ''' modified flag and disabling Applica, which also cancels what the change handlers recorded
    ''' while the boxes were being filled.
    ''' </summary>
    Public Sub CaricaDati()
        Dim Sqlconnessione As System.Data.SqlClient.SqlConnection
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqlDR As System.Data.SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim Errore As String = ""
        Dim sSQL As String = ""
        ' X is the column ordinal, and each increment must follow the column order of the Select,
        ' so the two change together. For example SMTPPassword is the fifth column and is read
        ' with X = 4.
        Dim X As Integer = 0

        Dim LogiXSP_locale As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Sqlconnessione = New System.Data.SqlClient.SqlConnection(LogiXSP_locale.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        'prova ad aprire la connessione al DB
        Try
            Sqlconnessione.Open()
        Catch ex As Exception
            SwErrore = True
            Errore = ex.Message
        End Try
        If Not SwErrore Then
            sSQL = "Select SMTPServer, SMTPPort, SMTPAuthenticate, SMTPUser, SMTPPassword, SMTPEnableSSL,"
            sSQL += "   SMTPInviaDaIndirizzo, SMTPInviaDaDisplayAs, SMTPGiorniDurataLog, SMTPInviaMailSubito"
            sSQL += " from ConfigurazioneMail"
            SqlCmd = New System.Data.SqlClient.SqlCommand(sSQL, Sqlconnessione)
            Try
                SqlDR = SqlCmd.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                Errore = ex.Message
            End Try
            If Not SwErrore Then
                Try
                With SqlDR
                    If .HasRows Then
                        ' Only the first row is used; any further rows in ConfigurazioneMail are
                        ' ignored.
                        .Read()
                        X = 0

                        'server SMTP
                        TextBoxSMTPNomeServer.Text = .GetString(X).Trim
                        X += 1
                        'porta SMTP
                        Try
                            ' Falls back to 25 when GetInt16 fails, for a NULL or a type other
                            ' than smallint. It also falls back when the value lies outside the
                            ' control's Minimum and Maximum, since the Value setter then throws.
                            NumericUpDownSMTPPort.Value = .GetInt16(X)
                        Catch ex As Exception
                            NumericUpDownSMTPPort.Value = 25
                        End Try
                        X += 1
                        CheckBoxSMTPAuthenticate.Checked = .GetBoolean(X)
                        X += 1
                        TextBoxSMTPUser.Text = .GetString(X).Trim
                        X += 1
                        ' The raw column text is passed without Trim; a blank value gives an empty
                        ' password.
                        TextBoxSMTPPassword.Text = DecrittaMail(.GetString(X))
                        X += 1
                        CheckBoxSMTPEnableSSL.Checked = .GetBoolean(X)

                        X += 1
                        'mittente del messaggio
                        TextBoxSMTPInviaDaIndirizzo.Text = .GetString(X).Trim
                        X += 1
                        TextBoxSMTPInviaDaDisplayAs.Text = .GetString(X).Trim
                        X += 1

                        'giorni di durata log
                        Try
                            ' Same fallback as the port, with 10 days.
                            NumericUpDownGiorniDurataLog.Value = .GetInt16(X)
                        Catch ex As Exception
                            NumericUpDownGiorniDurataLog.Value = 10
                        End Try
                        X += 1

                        'invia le mail immediatamente
                        CheckBoxSMTPInviaMailSubito.Checked = .GetBoolean(X)


                        ' Without authentication the stored user and password are cleared as well
                        ' as disabled, so a later save writes them back empty.
                        If Not (CheckBoxSMTPAuthenticate.Checked) Then
                            'se non è prevista l'autenticazione
                            TextBoxSMTPUser.Enabled = False
                            TextBoxSMTPUser.Text = ""
                            TextBoxSMTPPassword.Enabled = False
                            TextBoxSMTPPassword.Text = ""
                        Else
                            'se è prevista l'autenticazione
                            TextBoxSMTPUser.Enabled = True
                            TextBoxSMTPPassword.Enabled = True
                        End If
                    Else
                        'server SMTP
                        TextBoxSMTPNomeServer.Text = ""
                        NumericUpDownSMTPPort.Value = 25
                        CheckBoxSMTPAuthenticate.Checked = False
                        TextBoxSMTPUser.Enabled = False
                        TextBoxSMTPUser.Text = ""
                        TextBoxSMTPPassword.Enabled = False
                        TextBoxSMTPPassword.Text = ""
                        CheckBoxSMTPEnableSSL.Checked = False

                        'mittente del messaggio
                        TextBoxSMTPInviaDaIndirizzo.Text = ""
                        TextBoxSMTPInviaDaDisplayAs.Text = ""

                        'giorni di durata log
                        NumericUpDownGiorniDurataLog.Value = 10
                        'invia le mail immediatamente
                        CheckBoxSMTPInviaMailSubito.Checked = True

                    End If
                    .Close()
                End With
                Finally
                    ' Runs even when a Get call throws, closing the reader and connection before
                    ' the exception continues outward.
                    SqlDR.Close()
                    Sqlconnessione.Close()
                End Try
            Else
                MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Reached after both a completed read and a query failure; closing a connection that
            ' is already closed has no effect.
            Sqlconnessione.Close()

        Else
            MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Runs after an error too, so a failed load leaves Applica disabled until the user edits
        ' something.
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False


    End Sub
    ''' <summary>
    ''' Saves the controls through SPServerConfiguraMail and closes on success. Convert.ToInt16
    ''' throws OverflowException for a value outside -32768..32767, such as a port of 40000. Nothing
    ''' is then saved and the form stays open; only that exception is caught. The password is sent
    ''' as typed, while the other texts are trimmed.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim LogiXSP_locale As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Try
        LogiXSP_locale.SPServerConfiguraMail(NomeServer_internal, NomeDataBase_internal, False, TextBoxSMTPNomeServer.Text.Trim, Convert.ToInt16(NumericUpDownSMTPPort.Value), TextBoxSMTPUser.Text.Trim, TextBoxSMTPPassword.Text, CheckBoxSMTPAuthenticate.Checked, CheckBoxSMTPEnableSSL.Checked, TextBoxSMTPInviaDaIndirizzo.Text.Trim, TextBoxSMTPInviaDaDisplayAs.Text.Trim, Convert.ToInt16(NumericUpDownGiorniDurataLog.Value), CheckBoxSMTPInviaMailSubito.Checked)
        Catch ex As OverflowException
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End Try
        ' Procedure errors come back through ErroreProcedura and DescrizioneErrore rather than as
        ' exceptions. The form stays open with the flag unchanged.
        If LogiXSP_locale.ErroreProcedura Then
            MsgBox(LogiXSP_locale.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' Cleared before Close so FormClosing does not ask about losing changes that were just
            ' saved.
            SwValoriModificati_internal = False
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same save as ButtonOK_Click, but the form stays open and Applica is disabled until the next
    ''' change.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        Dim LogiXSP_locale As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Try
        LogiXSP_locale.SPServerConfiguraMail(NomeServer_internal, NomeDataBase_internal, False, TextBoxSMTPNomeServer.Text.Trim, Convert.ToInt16(NumericUpDownSMTPPort.Value), TextBoxSMTPUser.Text.Trim, TextBoxSMTPPassword.Text, CheckBoxSMTPAuthenticate.Checked, CheckBoxSMTPEnableSSL.Checked, TextBoxSMTPInviaDaIndirizzo.Text.Trim, TextBoxSMTPInviaDaDisplayAs.Text.Trim, Convert.ToInt16(NumericUpDownGiorniDurataLog.Value), CheckBoxSMTPInviaMailSubito.Checked)
        Catch ex As OverflowException
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End Try
        If LogiXSP_locale.ErroreProcedura Then
            MsgBox(LogiXSP_locale.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            SwValoriModificati_internal = False
            ButtonApplica.Enabled = False

            MsgBox(My.Resources.I_valori_sono_stati_modificati_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
        End If
    End Sub
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim nomefilehelp As New Help35
        Dim modulo_comune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        modulo_comune.ShowHelp(Me, nomefilehelp.HelpFile, -System.Int32.MaxValue, nomefilehelp.TPStrumentiGestioneEMail)
    End Sub
    ''' <summary>
    ''' The change handlers below mark the values as modified and enable Applica. They also fire
    ''' while CaricaDati fills the controls, where only the InviaMailSubito one ignores the change,
    ''' so CaricaDati resets both at its end.
    ''' </summary>
    Private Sub TextBoxSMTPNomeServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSMTPNomeServer.TextChanged
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub
    Private Sub NumericUpDownSMTPPort_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownSMTPPort.ValueChanged
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub
    ''' <summary>
    ''' Only enables or disables the user and password boxes. Unlike CaricaDati it keeps their text,
    ''' so unchecking and saving still sends the typed user and password.
    ''' </summary>
    Private Sub CheckBoxSMTPAuthenticate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSMTPAuthenticate.CheckedChanged
        SwValoriModificati_internal = True
        If Me.CheckBoxSMTPAuthenticate.Checked Then
            TextBoxSMTPUser.Enabled = True
            TextBoxSMTPPassword.Enabled = True
        Else
            TextBoxSMTPUser.Enabled = False
            TextBoxSMTPPassword.Enabled = False
        End If
        ButtonApplica.Enabled = True
    End Sub
    Private Sub TextBoxSMTPUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSMTPUser.TextChanged
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub
    Private Sub TextBoxSMTPPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSMTPPassword.TextChanged
        SwValoriModificati_internal = True
        SwPasswordModificata_internal = True
        ButtonApplica.Enabled = True
    End Sub
    Private Sub CheckBoxSMTPEnableSSL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSMTPEnableSSL.CheckedChanged
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub
    Private Sub TextBoxSMTPInviaDaIndirizzo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSMTPInviaDaIndirizzo.TextChanged
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub
    Private Sub TextBoxSMTPInviaDaDisplayAs_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSMTPInviaDaDisplayAs.TextChanged
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub
    Private Sub NumericUpDownGiorniDurataLog_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownGiorniDurataLog.ValueChanged
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub
    ''' <summary>
    ''' Bound through its Handles clause to CheckBoxSMTPInviaMailSubito, and the only handler that
    ''' skips changes while SwControlloInCaricamento_internal is True.
    ''' </summary>
    Private Sub CheckBoxSMTPInviaLeMailInBlocco_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSMTPInviaMailSubito.CheckedChanged
        If Not SwControlloInCaricamento_internal Then
            SwValoriModificati_internal = True
            ButtonApplica.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' The test is refused while edits are unsaved. Otherwise the test form opens only when
    ''' ControllaConfigurazioneSMTPPresente returns exactly 1. With no row the user sees a message;
    ''' with two rows nothing happens at all.
    ''' </summary>
    Private Sub ButtonTestMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTestMail.Click
        Dim FormTestEMailServer350 As New FormProprietàEmailServer350Test
        If SwValoriModificati_internal Then
            MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati & " " & My.Resources.Premere_il_bottone_Applica_per_confermare_i_valori_prima_di_eseguire_la_prova_richiesta, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            If Me.ControllaConfigurazioneSMTPPresente = 1 Then
                FormTestEMailServer350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns count(*) of ConfigurazioneMail. A failed connection or query leaves the result at 0,
    ''' so the user sees the error and then also the message that no configuration exists.
    ''' </summary>
    Public Function ControllaConfigurazioneSMTPPresente() As Integer
        Dim Ritorno As Integer = 0
        Dim Sqlconnessione As System.Data.SqlClient.SqlConnection
        Dim SqlCmd As System.Data.SqlClient.SqlCommand
        Dim SqldR As System.Data.SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim Errore As String = ""
        Dim sSQL As String = ""


        Dim LogiXSP_locale As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Sqlconnessione = New System.Data.SqlClient.SqlConnection(LogiXSP_locale.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        'prova ad aprire la connessione al DB
        Try
            Sqlconnessione.Open()
        Catch ex As Exception
            SwErrore = True
            Errore = ex.Message
        End Try
        If Not SwErrore Then
            sSQL = "Select count(*) from ConfigurazioneMail"
            SqlCmd = New System.Data.SqlClient.SqlCommand(sSQL, Sqlconnessione)
            Try
                SqldR = SqlCmd.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                Errore = ex.Message
            End Try
            If Not SwErrore Then
                With SqldR
                    If .HasRows Then
                        .Read()
                        ' count(*) is an int in SQL Server, which matches GetInt32.
                        Ritorno = .GetInt32(0)
                    End If
                    .Close()
                End With
            Else
                MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Sqlconnessione.Close()
        Else
            MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        If Ritorno = 0 Then
            MsgBox(My.Resources.La_configurazione_del_server_SMTP_non_è_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return Ritorno
    End Function

    ''' <summary>
    ''' Turns hex text, two characters per byte, back into bytes and decrypts them with
    ''' RijndaelManaged using the key and IV below, then reads the plain bytes as ASCII. Blank input
    ''' and a hex parsing error both return an empty string. A decryption failure such as bad
    ''' padding throws CryptographicException, which is not caught here.
    ''' </summary>
    Public Function DecrittaMail(ByVal StringaCrypt As String) As String
        Dim StringaDecrypt As String = ""
        Dim ms As New MemoryStream()
        Dim z As New ASCIIEncoding()
        Dim lenStringa As Long
        Dim Read As Int32
        Dim NumeroTemporaneo As String
        Dim rm As New RijndaelManaged()
        Dim SwErrore As Boolean = False
        Dim StringaErrore As String = ""

        'chiave del simmetric provider (valore da impostare)
        Dim key() As Byte = New Byte(31) {}
        'vettore applicato (valore da impostare)
        Dim IV() As Byte = New Byte(15) {}

        ' Whitespace-only input counts as empty and returns "" without decrypting.
        If Trim(StringaCrypt) <> "" Then
            'adesso è criptato
            'prima ri-trasforma in array di byte
            Dim _Bytes(Len(StringaCrypt) / 2 - 1) As Byte
            ' Steps two characters at a time, so the pair starting at position k goes to byte k/2.
            ' For "1F0A" the pairs at positions 0 and 2 land in bytes 0 and 1. The array holds one
            ' byte per pair, 32 bytes for 64 characters.
            For lenStringa = 0 To Len(StringaCrypt) - 1 Step 2
                ' The "&H" prefix makes Val read the pair as hexadecimal, so "1F" becomes 31.
                NumeroTemporaneo = "&H" + Mid$(StringaCrypt, lenStringa + 1, 2)
                Try
                    _Bytes(lenStringa / 2) = Val(NumeroTemporaneo)
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = ex.Message
                End Try
            Next

            If Not SwErrore Then
                ms.Write(_Bytes, 0, _Bytes.Length)
                ms.Flush()
                ' Rewound after writing so the CryptoStream reads the ciphertext from its start.
                ms.Position = 0
                rm.Key = key
                rm.IV = IV

                '------ decripta tutto
                Dim cs As CryptoStream = New CryptoStream(ms, rm.CreateDecryptor(key, IV), CryptoStreamMode.Read)
                ' The decrypted bytes overwrite the ciphertext in _Bytes. Read returns how many
                ' there are, and GetString uses that count, so leftover ciphertext at the end of
                ' the buffer is ignored.
                Read = cs.Read(_Bytes, 0, (ms.ToArray).Length)
                StringaDecrypt = z.GetString(_Bytes, 0, Read)
                cs.Close()

            Else
                'si è verificato un errore
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
        Return StringaDecrypt

    End Function

    ''' <summary>
    ''' Opens the permission set dialog and, when it returns True, reads the permission set again
    ''' and repeats the warnings of InizializzaFinestra. It uses LogiXSP_internal, so
    ''' InizializzaFinestra must have run first.
    ''' </summary>
    Private Sub ButtonModificaPermissionSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonModificaPermissionSet.Click
        Dim frm As New FormImpostaAssemblyPermissionSet
        Dim Errore As String = ""
        If frm.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal) Then
            LabelPermissionSetDesc.Text = LogiXSP_internal.LeggiAssemblyPermissionSetDesc(NomeServer_internal, NomeDataBase_internal, Errore)
            PermissionSet_internal = LogiXSP_internal.LeggiAssemblyPermissionSet(NomeServer_internal, NomeDataBase_internal, Errore)
            LabelPermissionSetDesc.Text = LogiXSP_internal.LeggiAssemblyPermissionSetDesc(NomeServer_internal, NomeDataBase_internal, Errore)

            Select Case PermissionSet_internal
                Case StoredProcedures.AssemblyPermissionSet.SAFE
                    MsgBox(My.Resources.L_assembly_ha_il_valore_PermissionSet_impostato_a & " " & Me.LabelPermissionSetDesc.Text & ". " & My.Resources.Questo_valore_non_consente_a_LanleRix_di_inviare_messaggi_di_posta_elettronica, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub

                Case StoredProcedures.AssemblyPermissionSet.EXTERNAL_ACCESS
                    MsgBox(My.Resources.L_assembly_ha_il_valore_PermissionSet_impostato_a & " " & Me.LabelPermissionSetDesc.Text & ". " & My.Resources.Questo_valore_consente_a_LanleRix_di_inviare_messaggi_di_posta_elettronica_solamente_sulla_porta_25, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    Exit Sub

            End Select

        End If
    End Sub
End Class

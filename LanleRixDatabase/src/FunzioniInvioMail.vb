' Sends one e-mail over SMTP with System.Net.Mail. It builds the client, sender, subject and body,
' then fills the TO, CC and BCC lists from semicolon-separated strings, and finally calls Send.
' Each stage runs only while the shared blnErrore flag is still False, so a failing stage stops
' the stages after it. Each failure is reported through StringaErrore as "[InviaMessaggio - NNNN]
' - text", where NNNN is the zero-padded My_Step of the stage that failed, and the function
' returns the negation of the flag. The client and the message are disposed before returning.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports LanleRix.Localization.IT
Imports LanleRix.ApplicationLog
Imports LanleRix.Utility
Imports LanleRix.Security.Credenziali

Friend Module FunzioniInvioMail
    ''' <summary>
    ''' Returns True when the message was handed to the SMTP server without error and False
    ''' otherwise, with the reason left in StringaErrore.
    ''' </summary>
    Public Function InviaMessaggio(ByVal SMTPServer As String, _
                                   ByVal SMTPPort As Short, _
                                   ByVal SMTPUser As String, _
                                   ByVal SMTPPasswordCrittografata As String, _
                                   ByVal SMTPPassword As String, _
                                   ByVal SMTPAuthenticate As Boolean, _
                                   ByVal SMTPEnableSSL As Boolean, _
                                   ByVal SMTPInviaDaIndirizzo As String, _
                                   ByVal SMTPInviaDaDisplayAs As String, _
                                   ByVal GUIDConnettore As SqlGuid, _
                                   ByVal DataOraCreazione As SqlDateTime, _
                                   ByVal GUIDMessaggio As SqlGuid, _
                                   ByVal IndirizzoTO As String, _
                                   ByVal IndirizzoCC As String, _
                                   ByVal IndirizzoCCN As String, _
                                   ByVal OggettoMail As String, _
                                   ByVal TestoMail As String, _
                                   ByVal SwInviaComeHTML As Boolean, _
                                   ByRef StringaErrore As SqlString) As Boolean

        Dim Destinatari() As String
        Dim DestinatariCC() As String
        Dim DestinatariCCN() As String
        Dim i As Int32

        Dim DestinatariIndirizzi As System.Net.Mail.MailAddressCollection
        Dim DestinatariIndirizziCC As System.Net.Mail.MailAddressCollection
        Dim DestinatariIndirizziCCN As System.Net.Mail.MailAddressCollection

        Dim SmtpMail As System.Net.Mail.SmtpClient
        Dim ObjMessage As System.Net.Mail.MailMessage

        Dim MyFunctionName As String = "InviaMessaggio"
        Dim My_Step As Int32 = 0
        Dim blnErrore As Boolean = False

        ' Becomes True once any of the TO, CC or BCC lists has a non-blank first entry; if it
        ' stays False the send is skipped and step 11 is reported.
        Dim SwDestinatariAmmissibili As Boolean

        ' Created before any check so the Dispose call at the end has an object to release,
        ' whichever branch is taken.
        ObjMessage = New System.Net.Mail.MailMessage

        SwDestinatariAmmissibili = False
        ' A blank TO string ends the function at step 13 without contacting the server, so CC or
        ' BCC addresses alone never get a message sent.
        If (IndirizzoTO.Trim <> "") Then

            ' A blank server name is reported as step 12; StringaErrore is cleared only after both
            ' checks pass.
            If SMTPServer.Trim <> "" Then
                StringaErrore = ""

                'Definisce i dati del Server mail e le credenziali di accesso
                My_Step = 1
                Try
                    ' Construction failures are caught and recorded as step 1, and SmtpMail then
                    ' stays Nothing, which is why the disposal at the end tests it first.
                    SmtpMail = New System.Net.Mail.SmtpClient(SMTPServer, SMTPPort)
                Catch ex As Exception
                    blnErrore = True
                    ' Right keeps the last four characters, so step 1 becomes "0001" and the text
                    ' reads "[InviaMessaggio - 0001] - " followed by the exception message.
                    StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & ex.Message
                End Try

                If blnErrore = False Then
                    'Definisce i dati del messaggio e/o gli allegati
                    'Si definisce i dati del mittente
                    My_Step = 2
                    Try
                        ' MailAddress parses the sender address together with its display name; a
                        ' malformed address makes this stage fail with step 2.
                        ObjMessage.From = New System.Net.Mail.MailAddress(SMTPInviaDaIndirizzo, SMTPInviaDaDisplayAs)
                    Catch ex As Exception
                        blnErrore = True
                        StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & ex.Message
                    End Try
                    If blnErrore = False Then
                        'Si definisce il SUBJECT del messaggio
                        ObjMessage.Subject = OggettoMail

                        'Si definisce il BODY del messaggio
                        ObjMessage.Body = TestoMail
                        ObjMessage.IsBodyHtml = SwInviaComeHTML

                        'Si definisce l'elenco dei TO
                        My_Step = 3
                        Try
                            Destinatari = Split(IndirizzoTO, ";")
                        Catch ex As Exception
                            blnErrore = True
                            StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & ex.Message
                        End Try
                        If blnErrore = False Then
                            If Destinatari(0).Trim <> "" Then
                                SwDestinatariAmmissibili = True

                                For i = 0 To Destinatari.Length - 1
                                    DestinatariIndirizzi = ObjMessage.To

                                    ' Blank entries, such as the one after a trailing separator,
                                    ' are skipped instead of being parsed.
                                    If Destinatari(i).Trim <> "" Then
                                        My_Step = 4
                                        Try
                                            DestinatariIndirizzi.Add(New System.Net.Mail.MailAddress(Destinatari(i)))
                                        Catch ex As Exception
                                            ' A bad address does not end the loop: the remaining
                                            ' entries are still tried, StringaErrore ends up
                                            ' holding the last failure, and the flag then blocks
                                            ' the CC, BCC and send stages.
                                            blnErrore = True
                                            StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & ex.Message
                                        End Try
                                    End If
                                Next
                            End If

                            ' The CC split runs after the TO loop whether or not that loop failed;
                            ' the flag test that follows decides whether its entries are used.
                            My_Step = 5
                            Try
                                DestinatariCC = Split(IndirizzoCC, ";")
                            Catch ex As Exception
                                blnErrore = True
                                StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & ex.Message
                            End Try

                            If blnErrore = False Then
                                ' Same first-entry rule as for TO, applied to the CC list with
                                ' steps 5 and 6.
                                If DestinatariCC(0).Trim <> "" Then
                                    SwDestinatariAmmissibili = True

                                    For i = 0 To DestinatariCC.Length - 1
                                        DestinatariIndirizziCC = ObjMessage.CC

                                        If DestinatariCC(i).Trim <> "" Then
                                            My_Step = 6

                                            Try
                                                DestinatariIndirizziCC.Add(New System.Net.Mail.MailAddress(DestinatariCC(i)))
                                            Catch ex As Exception
                                                blnErrore = True
                                                StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & ex.Message
                                            End Try
                                        End If
                                    Next
                                End If

                                My_Step = 7
                                Try
                                    DestinatariCCN = Split(IndirizzoCCN, ";")
                                Catch ex As Exception
                                    blnErrore = True
                                    StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & ex.Message
                                End Try

                                If blnErrore = False Then
                                    ' BCC follows the same pattern with steps 7 and 8; these
                                    ' addresses go to ObjMessage.Bcc, so they are not shown to the
                                    ' other recipients.
                                    If DestinatariCCN(0).Trim <> "" Then
                                        SwDestinatariAmmissibili = True

                                        For i = 0 To DestinatariCCN.Length - 1
                                            DestinatariIndirizziCCN = ObjMessage.Bcc

                                            If DestinatariCCN(i).Trim <> "" Then
                                                My_Step = 8
                                                Try
                                                    DestinatariIndirizziCCN.Add(New System.Net.Mail.MailAddress(DestinatariCCN(i)))
                                                Catch ex As Exception
                                                    blnErrore = True
                                                    StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & ex.Message
                                                End Try
                                            End If
                                        Next
                                    End If

                                    If blnErrore = False Then
                                        If SwDestinatariAmmissibili = True Then
                                            If SMTPAuthenticate Then
                                                ' Credentials are built only when SMTPAuthenticate
                                                ' is set; the password used comes from
                                                ' AAA_Funzioni_Visual_Basic.Decritta applied to
                                                ' SMTPPasswordCrittografata and replaces the
                                                ' SMTPPassword argument.
                                                SMTPPassword = AAA_Funzioni_Visual_Basic.Decritta(SMTPPasswordCrittografata)
                                                My_Step = 9
                                                Try
                                                    SmtpMail.Credentials = New System.Net.NetworkCredential(SMTPUser, SMTPPassword)
                                                Catch ex As Exception
                                                    blnErrore = True
                                                    StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & ex.Message
                                                End Try
                                            End If

                                            ' EnableSsl is applied whether or not credentials were
                                            ' set, and before Send, which is when the connection
                                            ' is opened.
                                            SmtpMail.EnableSsl = SMTPEnableSSL

                                            'Invia il messaggio
                                            If blnErrore = False Then
                                                My_Step = 10

                                                Try
                                                    ' Send is synchronous; any SMTP or network failure
                                                    ' raised here is recorded as step 10.
                                                    SmtpMail.Send(ObjMessage)
                                                Catch ex As Exception
                                                    blnErrore = True
                                                    StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & ex.Message
                                                End Try
                                            End If
                                        Else
                                            My_Step = 11
                                            blnErrore = True
                                            StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & "Message must have at least one address"
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                My_Step = 12
                blnErrore = True
                StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & "SMTP server cannot be an empty string"
            End If
        Else
            My_Step = 13
            blnErrore = True
            StringaErrore = "[" & MyFunctionName & " - " & Right("0000" & My_Step.ToString, 4) & "] - " & "Sender address cannot be an empty string"
        End If

        ' Both objects are released before the result is set, on success and on failure alike.
        If SmtpMail IsNot Nothing Then SmtpMail.Dispose()
        ObjMessage.Dispose()

        ' True only when no stage set the flag, so a True result means Send returned normally.
        InviaMessaggio = Not blnErrore

    End Function
End Module

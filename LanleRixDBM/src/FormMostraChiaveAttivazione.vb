' Reads an activation-key XML file, shows its license details on this form and checks the key
' against the server, database and key version that the caller requires. ShowDialogConDati calls
' CaricaConfigurazioneXML to fill a set of ByRef variables from the file. It then decrypts the
' Codice text with DecrittaCodice and splits the result with PrimaDelSeparatore and
' DopoDelSeparatore into a server name and a database name. Mismatches turn labels red and raise
' message boxes, then the form is shown modally. The OLD_ variants repeat the loading and the
' comparisons without filling the form.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Security.Cryptography
Imports LanleRix.StoredProcedures

''' <summary>
''' Every value label is written by ShowDialogConDati before ShowDialog runs, and the Load handler
''' only sets captions, colours and tab order. That order is why Load does not overwrite the data
''' shown.
''' </summary>
Public Class FormMostraChiaveAttivazione

    ''' <summary>
    ''' VersioneChiave is ByRef, so after the call the caller holds the version read from the file,
    ''' or 0.0 when the Versione attribute could not be parsed. The other parameters are the values
    ''' the key must match, plus the date pattern used for display.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef VersioneChiave As Version, _
                                       ByVal VersioneChiaveRichiesta As Version, _
                                       ByVal NomeFileChiave As String, _
                                       ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal FormatoData As String _
                                       ) As Boolean

        ' Starts True, and each failed check (expiry, version, server, database) only ever sets it
        ' to False, so a single failure decides the result and later checks cannot undo it.
        Dim ok As Boolean = True
        ' Arguments to CaricaConfigurazioneXML bind by position, so this variable receives the
        ' callee's CodiceProdotto, which is the inner text of the Codice element. That text is
        ' what DecrittaCodice later decrypts into the server and database names.
        Dim StringaLicenza As String = ""
        Dim StringaLicenzaDecriptata As String = ""
        Dim NomeServerCifrato As String = ""
        Dim NomeDataBaseCifrato As String = ""
        Dim DataLicenza As Date
        Dim TipoLicenza As TipoLicenza
        Dim NumeroOggetti As Integer = 0
        Dim NumeroOggettiAggiornabili As Integer = 0
        Dim SwLicenzaAScadenza As Boolean = False
        Dim AnnoScadenzaLicenza As Integer = 0
        Dim MeseScadenzaLicenza As Integer = 0
        Dim GiornoScadenzaLicenza As Integer = 0
        ' Nothing for a DateTime is DateTime.MinValue. If building the expiry date fails below,
        ' the value stays at MinValue, which is earlier than today, so the key is then reported as
        ' expired.
        Dim DataScadenzaLicenza As DateTime = Nothing
        Dim SwLanleRixConnector As Boolean = False
        Dim SwLanleRixWebConnector As Boolean = False
        Dim SwBrariDexConnector As Boolean = False
        Dim SwDormeNixConnector As Boolean = False
        ' Bound to the callee's last ByRef parameter, so it ends up holding the StringaLicenza
        ' attribute of the Oggetto element, and that text is shown as the licensee.
        Dim AgliNElementi As String = ""

        Dim SpConnessione As New SP(ConnectionTimeOut)

        'VERSIONE che deve avere la chiave di attivazione (richiesta per l'operazione)
        'escludo la revisione piuttosto che la build
        Dim VersioneChiaveDaValidare As New Version(VersioneChiaveRichiesta.Major, VersioneChiaveRichiesta.Minor)

        ' The form is filled and shown only when the XML itself could be read. Missing or
        ' malformed individual fields have already been replaced with defaults inside the loader.
        If CaricaConfigurazioneXML(NomeFileChiave, _
                                    VersioneChiave, _
                                    DataLicenza, _
                                    StringaLicenza, _
                                    TipoLicenza, _
                                    NumeroOggetti, _
                                    NumeroOggettiAggiornabili, _
                                    SwLicenzaAScadenza, _
                                    AnnoScadenzaLicenza, _
                                    MeseScadenzaLicenza, _
                                    GiornoScadenzaLicenza, _
                                    SwLanleRixConnector, _
                                    SwBrariDexConnector, _
                                    SwLanleRixWebConnector, _
                                    SwDormeNixConnector, _
                                    AgliNElementi _
                                    ) Then

            LabelVersioneDellaChiave.Text = VersioneChiave.ToString

            ' A TipoLicenza value outside these four cases leaves LabelTipoLicenza with whatever
            ' text it already had.
            Select Case TipoLicenza
                Case LanleRix.DBM.TipoLicenza.DEMO
                    LabelTipoLicenza.Text = "LanleRix demo"
                Case LanleRix.DBM.TipoLicenza.ASSET
                    LabelTipoLicenza.Text = "LanleRix Small Business Edition"
                Case LanleRix.DBM.TipoLicenza.STANDARD
                    LabelTipoLicenza.Text = "LanleRix Standard Edition"
                Case LanleRix.DBM.TipoLicenza.ENTERPRISE
                    LabelTipoLicenza.Text = "LanleRix Enterprise Edition"
            End Select

            ' FormatoData is a Format pattern supplied by the caller, so the same date can be
            ' shown in the caller's chosen style.
            LabelDataLicenza.Text = Format(DataLicenza, FormatoData)

            ' The loader stores -1 when the NumeroOggetti element is missing or not an integer,
            ' and that case is shown as "---". A stored 0 means unlimited, and any other number,
            ' for example 250, is shown as "250".
            If NumeroOggetti = -1 Then
                LabelNumeroOggettiCreabili.Text = "---"
            ElseIf NumeroOggetti = 0 Then
                LabelNumeroOggettiCreabili.Text = My.Resources.ILLIMITATI
            Else
                LabelNumeroOggettiCreabili.Text = CStr(NumeroOggetti)
            End If
            ' Same convention as the created-objects count: -1 for unreadable, 0 for unlimited,
            ' otherwise the number itself.
            If NumeroOggettiAggiornabili = -1 Then
                LabelNumeroOggettiAggiornabili.Text = "---"
            ElseIf NumeroOggettiAggiornabili = 0 Then
                LabelNumeroOggettiAggiornabili.Text = My.Resources.ILLIMITATI
            Else
                LabelNumeroOggettiAggiornabili.Text = CStr(NumeroOggettiAggiornabili)
            End If

            If SwLicenzaAScadenza Then
                Try
                    ' Parts that are missing or out of range, such as month 0 or day 31 in a
                    ' 30-day month, make the constructor throw. After the message the date stays
                    ' at MinValue.
                    DataScadenzaLicenza = New DateTime(AnnoScadenzaLicenza, MeseScadenzaLicenza, GiornoScadenzaLicenza)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                LabelLicenziatoA.Text = AgliNElementi
                LabelScadenzaLicenza.Text = Format(DataScadenzaLicenza, FormatoData)
                ' Date.Today is midnight and the expiry date carries no time, so a key whose
                ' expiry day is today is still accepted for the whole of that day. Only a strictly
                ' earlier day counts as expired.
                If DataScadenzaLicenza < Date.Today Then
                    LabelScadenzaLicenza.ForeColor = Color.Red
                    MsgBox(My.Resources.La_chiave_di_attivazione_è_scaduta, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ErrorProviderParametriDiscordanti.SetError(LabelScadenzaLicenza, My.Resources.La_chiave_di_attivazione_è_scaduta)
                    ok = False
                End If
            Else
                LabelLicenziatoA.Text = AgliNElementi
                ' A license without expiry shows the localized "never" text in upper case.
                LabelScadenzaLicenza.Text = My.Resources.Mai.ToUpper
            End If

            'Legge la stringa cifrata
            StringaLicenzaDecriptata = DecrittaCodice(StringaLicenza)

            ' The decrypted text is expected to start with the server name, then "*", then the
            ' database name, then "@". For "SRV01*SALES@x", this line yields "SRV01" and the next
            ' line leaves "SALES@x". Names are trimmed and uppercased. Without a "*", the whole
            ' text becomes the server name and DopoDelSeparatore returns "".
            NomeServerCifrato = PrimaDelSeparatore(StringaLicenzaDecriptata, "*").Trim.ToUpper
            StringaLicenzaDecriptata = DopoDelSeparatore(StringaLicenzaDecriptata, "*")
            ' PrimaDelSeparatore stops at the first "@", so for "SALES@x" the database name is
            ' "SALES". If no "@" is present, the whole remainder is taken.
            NomeDataBaseCifrato = PrimaDelSeparatore(StringaLicenzaDecriptata, "@").Trim.ToUpper
            StringaLicenzaDecriptata = DopoDelSeparatore(StringaLicenzaDecriptata, "*")

            LabelNomeServer.Text = NomeServerCifrato
            LabelNomeDataBase.Text = NomeDataBaseCifrato

            ' Both branches use black text, so a missing connector license is signalled only by
            ' the NO text and does not affect ok.
            If SwLanleRixConnector Then
                LabelLicenzaLanleRixConStatus.Text = My.Resources.OK
                LabelLicenzaLanleRixConStatus.ForeColor = Color.Black
            Else
                LabelLicenzaLanleRixConStatus.Text = My.Resources.No.ToUpper
                LabelLicenzaLanleRixConStatus.ForeColor = Color.Black
            End If

            If SwLanleRixWebConnector Then
                LabelLicenzaLogiXSCCMStatus.Text = My.Resources.OK
                LabelLicenzaLogiXSCCMStatus.ForeColor = Color.Black
            Else
                LabelLicenzaLogiXSCCMStatus.Text = My.Resources.No.ToUpper
                LabelLicenzaLogiXSCCMStatus.ForeColor = Color.Black
            End If

            ' Version's <> operator compares Major, Minor, Build and Revision. A key read as 3.2.0
            ' differs from a required 3.2, because Build 0 is not -1, and so it fails this check.
            If VersioneChiave <> VersioneChiaveDaValidare Then
                LabelVersioneDellaChiave.ForeColor = Color.Red
                MsgBox(My.Resources.La_versione_della_chiave_di_attivazione_non_è_quella_richiesta, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ErrorProviderParametriDiscordanti.SetError(LabelVersioneDellaChiave, My.Resources.La_versione_della_chiave_di_attivazione_non_è_quella_richiesta)
                ok = False
            End If
            ' UCase on both sides makes the match case-insensitive. Only the key side was trimmed,
            ' so a caller value with trailing spaces does not match.
            If UCase(NomeServerCifrato) <> UCase(NomeServer) Then
                LabelNomeServer.ForeColor = Color.Red
                MsgBox(My.Resources.Il_nome_del_server_non_corrisponde_a_quello_riportato_nella_chiave, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ErrorProviderParametriDiscordanti.SetError(LabelNomeServer, My.Resources.Il_nome_del_server_non_corrisponde_a_quello_riportato_nella_chiave)
                ok = False
            End If
            If UCase(NomeDataBaseCifrato) <> UCase(NomeDataBase) Then
                LabelNomeDataBase.ForeColor = Color.Red
                MsgBox(My.Resources.Il_nome_del_database_non_corrisponde_a_quello_riportato_nella_chiave, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ErrorProviderParametriDiscordanti.SetError(LabelNomeDataBase, My.Resources.Il_nome_del_database_non_corrisponde_a_quello_riportato_nella_chiave)
                ok = False
            End If
            ' The summary line and the background of the license-type label both reflect the
            ' combined verdict of every check above.
            If ok Then
                LabelApplicazioneChiave.Text = My.Resources.La_chiave_può_essere_applicata_al_database_selezionato
                LabelApplicazioneChiave.ForeColor = Color.Green
                LabelTipoLicenza.BackColor = Color.Green
            Else
                LabelApplicazioneChiave.Text = My.Resources.La_chiave_non_può_essere_applicata_al_database_selezionato
                LabelApplicazioneChiave.ForeColor = Color.Red
                LabelTipoLicenza.BackColor = Color.Red
            End If

            ' ShowDialog blocks until the user closes the form. The verdict was fixed before the
            ' dialog opened, so nothing the user does in the dialog changes the returned value.
            Me.ShowDialog()
        End If

        Return ok

    End Function

    ''' <summary>
    ''' Loads the key file and runs the version, server and database comparisons without writing to
    ''' any label. Message boxes can still come from CaricaConfigurazioneXML while fields are being
    ''' read.
    ''' </summary>
    Public Function OLD_ControllaChiaveValida(ByRef VersioneChiave As Version, _
                                           ByVal VersioneChiaveRichiesta As Version, _
                                           ByVal NomeFileChiave As String, _
                                           ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal FormatoData As String _
                                           ) As Boolean

        Dim ok As Boolean = True


        Dim StringaLicenza As String = ""
        Dim NomeServerCifrato As String = ""
        Dim NomeDataBaseCifrato As String = ""
        Dim DataLicenza As Date
        Dim TipoLicenza As TipoLicenza
        Dim NumeroOggetti As Integer = 0
        Dim NumeroOggettiAggiornabili As Integer = 0
        Dim SwLicenzaAScadenza As Boolean = False
        Dim AnnoScadenzaLicenza As Integer = 0
        Dim MeseScadenzaLicenza As Integer = 0
        Dim GiornoScadenzaLicenza As Integer = 0
        Dim SwLanleRixConnector As Boolean = False
        Dim SwLanleRixWebConnector As Boolean = False
        Dim SwBrariDexConnector As Boolean = False
        Dim SwDormeNixConnector As Boolean = False
        Dim LicenzaAgliNElementi As String = ""

        Dim SpConnessione As New SP(ConnectionTimeOut)

        'VERSIONE che deve avere la chiave di attivazione (richiesta per l'operazione)
        'escludo la revisione piuttosto che la build
        Dim VersioneChiaveDaValidare As New Version(VersioneChiaveRichiesta.Major, VersioneChiaveRichiesta.Minor)

        If CaricaConfigurazioneXML(NomeFileChiave, _
                                    VersioneChiave, _
                                    DataLicenza, _
                                    StringaLicenza, _
                                    TipoLicenza, _
                                    NumeroOggetti, _
                                    NumeroOggettiAggiornabili, _
                                    SwLicenzaAScadenza, _
                                    AnnoScadenzaLicenza, _
                                    MeseScadenzaLicenza, _
                                    GiornoScadenzaLicenza, _
                                    SwLanleRixConnector, _
                                    SwBrariDexConnector, _
                                    SwLanleRixWebConnector, _
                                    SwDormeNixConnector, _
                                    LicenzaAgliNElementi _
                                    ) Then

            If VersioneChiave <> VersioneChiaveDaValidare Then
                ok = False
            End If

            If UCase(NomeServerCifrato) <> UCase(NomeServer) Then
                ok = False
            End If

            If UCase(NomeDataBaseCifrato) <> UCase(NomeDataBase) Then
                ok = False
            End If

        Else
            ' Unlike ShowDialogConDati, a key file whose XML cannot be read makes this function
            ' return False.
            ok = False
        End If

        Return ok

    End Function

    ''' <summary>
    ''' Streams the file and, for each element whose name is "OGGETTO" in any letter case, reads
    ''' that element as a node and copies its attributes and child elements into the ByRef
    ''' parameters. Each field has its own Try, so a missing attribute or element gives a default
    ''' value and, for most fields, a message box. When there are several such elements, later ones
    ''' overwrite earlier ones. When there are none, the ByRef values keep whatever the caller
    ''' passed in. Child names such as "Licenza" are looked up case-sensitively.
    ''' </summary>
    Private Function CaricaConfigurazioneXML(ByVal NomeFileChiave As String, _
                                             ByRef VersioneChiave As Version, _
                                             ByRef DataLicenza As Date, _
                                             ByRef CodiceProdotto As String, _
                                             ByRef TipoLicenza As TipoLicenza, _
                                             ByRef NumeroOggetti As Integer, _
                                             ByRef NumeroOggettiAggiornabili As Integer, _
                                             ByRef SwLicenzaAScadenza As Boolean, _
                                             ByRef AnnoScadenzaLicenza As Integer, _
                                             ByRef MeseScadenzaLicenza As Integer, _
                                             ByRef GiornoScadenzaLicenza As Integer, _
                                             ByRef SwLanleRixConnector As Boolean, _
                                             ByRef SwLanleRixWebConnector As Boolean, _
                                             ByRef SwBrariDexConnector As Boolean, _
                                             ByRef SwDormeNixConnector As Boolean, _
                                             ByRef StringaLicenza As String _
                                             ) As Boolean

        Dim FileReader As XmlTextReader
        Dim nodoXML As XmlNode
        Dim Doc As New XmlDocument
        Dim Encode As Encoding = Encoding.UTF8
        Dim AnnoDataLicenza As Integer
        Dim MeseDataLicenza As Integer
        Dim GiornoDataLicenza As Integer
        Dim OraDataLicenza As Integer
        Dim MinuteDataLicenza As Integer
        Dim ErroreCaricamento As Boolean = False

        FileReader = New XmlTextReader(NomeFileChiave)
        ' With no resolver, the reader does not fetch external DTDs or entities that the file
        ' references.
        FileReader.XmlResolver = Nothing

        ' The loop stops at end of file or at the first exception from Read or ReadNode. Per-field
        ' failures do not stop it.
        While Not FileReader.EOF And Not ErroreCaricamento
            Try
                ' A missing, locked or malformed file shows up here as an exception. The exception
                ' sets the error flag, so the function returns False.
                FileReader.Read()
            Catch ex As Exception
                ErroreCaricamento = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErroreCaricamento Then
                ' Only the element name is tested, and in upper case, so "Oggetto" and "OGGETTO"
                ' both match. ReadNode below consumes the matching end tag, so the same element is
                ' not processed a second time.
                If UCase(FileReader.Name) = "OGGETTO" Then
                    Dim xDoc As New XmlDocument
                    Try
                        ' ReadNode copies the whole element, including its children, into a
                        ' detached node and moves the reader past it. xDoc serves only as the
                        ' owner document for that node.
                        nodoXML = xDoc.ReadNode(FileReader)
                    Catch ex As Exception
                        ErroreCaricamento = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Not ErroreCaricamento Then
                        Try
                            ' Val reads the leading digits and ignores the rest, so "12x" gives 12
                            ' and "x" gives 0. A missing attribute makes Item return Nothing, so
                            ' .Value throws and the catch sets 0.
                            AnnoDataLicenza = CInt(Val(nodoXML.Attributes.Item("Anno").Value))
                        Catch ex As Exception
                            AnnoDataLicenza = 0
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            MeseDataLicenza = CInt(Val(nodoXML.Attributes.Item("Mese").Value))
                        Catch ex As Exception
                            MeseDataLicenza = 0
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            GiornoDataLicenza = CInt(Val(nodoXML.Attributes.Item("Giorno").Value))
                        Catch ex As Exception
                            GiornoDataLicenza = 0
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            OraDataLicenza = CInt(Val(nodoXML.Attributes.Item("Ora").Value))
                        Catch ex As Exception
                            OraDataLicenza = 0
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            MinuteDataLicenza = CInt(Val(nodoXML.Attributes.Item("Minuti").Value))
                        Catch ex As Exception
                            MinuteDataLicenza = 0
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            ' Seconds are always 0. Any invalid part, including a 0 left by a
                            ' missing attribute, makes the constructor throw, and the license date
                            ' then falls back to the current date and time.
                            DataLicenza = New Date(AnnoDataLicenza, MeseDataLicenza, GiornoDataLicenza, OraDataLicenza, MinuteDataLicenza, 0)
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            DataLicenza = DateTime.Now
                        End Try


                        Try
                            ' The caller shows this attribute as the licensee, not as the
                            ' encrypted payload.
                            StringaLicenza = CStr(nodoXML.Attributes.Item("StringaLicenza").Value)
                        Catch ex As Exception
                            StringaLicenza = ""
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try


                        Try
                            ' Item returns Nothing when the Codice child is absent, and the
                            ' resulting NullReferenceException is turned into an empty code.
                            CodiceProdotto = CStr(nodoXML.Item("Codice").InnerText)
                        Catch ex As Exception
                            CodiceProdotto = ""
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            ' CByte accepts only 0 to 255, so a larger or non-numeric value falls
                            ' back to DEMO. Any byte value converts, even one that matches no
                            ' TipoLicenza member.
                            TipoLicenza = CType(CByte(nodoXML.Item("Licenza").Attributes.Item("TipoLicenza").Value), LanleRix.DBM.TipoLicenza)
                        Catch ex As Exception
                            TipoLicenza = LanleRix.DBM.TipoLicenza.DEMO
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        'se nn c'è
                        Try
                            ' CBool accepts "True" or "False" in any case, or a number such as "1"
                            ' or "0". When the attribute is missing or unparseable, this field
                            ' alone falls back to False without a message box.
                            SwLicenzaAScadenza = CBool(nodoXML.Item("Licenza").Attributes.Item("LicenzaAScadenza").Value)
                        Catch ex As Exception
                            SwLicenzaAScadenza = False
                        End Try

                        ' Without an expiry, the three expiry parts are not assigned here, so they
                        ' keep the values the caller passed in.
                        If SwLicenzaAScadenza Then
                            Try
                                AnnoScadenzaLicenza = CInt(Val(nodoXML.Item("Licenza").Attributes.Item("ScadenzaLicenzaAnno").Value))
                            Catch ex As Exception
                                AnnoScadenzaLicenza = 0
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                            Try
                                MeseScadenzaLicenza = CInt(Val(nodoXML.Item("Licenza").Attributes.Item("ScadenzaLicenzaMese").Value))
                            Catch ex As Exception
                                MeseScadenzaLicenza = 0
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                            Try
                                GiornoScadenzaLicenza = CInt(Val(nodoXML.Item("Licenza").Attributes.Item("ScadenzaLicenzaGiorno").Value))
                            Catch ex As Exception
                                GiornoScadenzaLicenza = 0
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                            Try
                                ' The date is built only to check the parts. It is discarded, so
                                ' the only effect is the message box for invalid parts, and the
                                ' caller builds the date again.
                                Dim DataScadenzaLicenza As New Date(AnnoScadenzaLicenza, MeseScadenzaLicenza, GiornoScadenzaLicenza)
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                        End If


                        Try
                            ' CInt is used here instead of Val, so text such as "abc" or an empty
                            ' element throws and becomes -1. Callers read -1 as "unknown" and 0 as
                            ' unlimited.
                            NumeroOggetti = CInt(nodoXML.Item("Licenza").Item("NumeroOggetti").InnerText)
                        Catch ex As Exception
                            NumeroOggetti = -1
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            NumeroOggettiAggiornabili = CInt(nodoXML.Item("Licenza").Item("NumeroOggettiAggiornabili").InnerText)
                        Catch ex As Exception
                            NumeroOggettiAggiornabili = -1
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try


                        Try
                            ' Connector flags follow the same CBool rules. A missing Connettori
                            ' element or an unexpected word such as "yes" gives False with a
                            ' message.
                            SwLanleRixConnector = CBool(nodoXML.Item("Connettori").Item("LanleRixConnector").InnerText)
                        Catch ex As Exception
                            SwLanleRixConnector = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            SwLanleRixWebConnector = CBool(nodoXML.Item("Connettori").Item("LanleRixWebConnector").InnerText)
                        Catch ex As Exception
                            SwLanleRixWebConnector = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            SwBrariDexConnector = CBool(nodoXML.Item("Connettori").Item("BrariDexConnector").InnerText)
                        Catch ex As Exception
                            SwBrariDexConnector = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            SwDormeNixConnector = CBool(nodoXML.Item("Connettori").Item("DormeNixConnector").InnerText)
                        Catch ex As Exception
                            SwDormeNixConnector = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            ' Version requires two to four numeric components, so a single number
                            ' such as "3" throws. The fallback 0.0 is silent and then fails the
                            ' caller's version check unless 0.0 was required.
                            VersioneChiave = New Version(nodoXML.Item("Chiave").Attributes.Item("Versione").Value)
                        Catch ex As Exception
                            VersioneChiave = New Version(0, 0)
                        End Try

                    End If
                End If
            End If
        End While

        Try
            ' Any exception from closing is discarded, so a Close failure never changes the
            ' result.
            FileReader.Close()
        Catch ex As Exception

        End Try

        ' True even when many fields fell back to defaults. False only when the XML itself could
        ' not be read or parsed.
        Return Not ErroreCaricamento

    End Function

    ''' <summary>
    ''' Same loading as CaricaConfigurazioneXML, plus a whole-date ScadenzaLicenza attribute
    ''' returned through StringaDataScadenzaLicenza. Because of that extra ByRef parameter, the
    ''' positions of the later arguments differ from the other loader.
    ''' </summary>
    Private Function OLD_CaricaConfigurazioneXML(ByVal NomeFileChiave As String, _
                                             ByRef VersioneChiave As Version, _
                                             ByRef DataLicenza As Date, _
                                             ByRef CodiceProdotto As String, _
                                             ByRef TipoLicenza As TipoLicenza, _
                                             ByRef NumeroOggetti As Integer, _
                                             ByRef NumeroOggettiAggiornabili As Integer, _
                                             ByRef SwLicenzaAScadenza As Boolean, _
                                             ByRef StringaDataScadenzaLicenza As String, _
                                             ByRef AnnoScadenzaLicenza As Integer, _
                                             ByRef MeseScadenzaLicenza As Integer, _
                                             ByRef GiornoScadenzaLicenza As Integer, _
                                             ByRef SwLanleRixConnector As Boolean, _
                                             ByRef SwLanleRixWebConnector As Boolean, _
                                             ByRef SwBrariDexConnector As Boolean, _
                                             ByRef SwDormeNixConnector As Boolean, _
                                             ByRef StringaLicenza As String _
                                             ) As Boolean

        Dim FileReader As XmlTextReader
        Dim nodoXML As XmlNode
        Dim Doc As New XmlDocument
        Dim Encode As Encoding = Encoding.UTF8
        Dim AnnoDataLicenza As Integer
        Dim MeseDataLicenza As Integer
        Dim GiornoDataLicenza As Integer
        Dim OraDataLicenza As Integer
        Dim MinuteDataLicenza As Integer
        Dim ErroreCaricamento As Boolean = False

        FileReader = New XmlTextReader(NomeFileChiave)
        FileReader.XmlResolver = Nothing

        While Not FileReader.EOF And Not ErroreCaricamento
            Try
                FileReader.Read()
            Catch ex As Exception
                ErroreCaricamento = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErroreCaricamento Then
                If UCase(FileReader.Name) = "OGGETTO" Then
                    Dim xDoc As New XmlDocument
                    Try
                        nodoXML = xDoc.ReadNode(FileReader)
                    Catch ex As Exception
                        ErroreCaricamento = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Not ErroreCaricamento Then
                        Try
                            AnnoDataLicenza = CInt(Val(nodoXML.Attributes.Item("Anno").Value))
                        Catch ex As Exception
                            AnnoDataLicenza = 0
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            MeseDataLicenza = CInt(Val(nodoXML.Attributes.Item("Mese").Value))
                        Catch ex As Exception
                            MeseDataLicenza = 0
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            GiornoDataLicenza = CInt(Val(nodoXML.Attributes.Item("Giorno").Value))
                        Catch ex As Exception
                            GiornoDataLicenza = 0
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            OraDataLicenza = CInt(Val(nodoXML.Attributes.Item("Ora").Value))
                        Catch ex As Exception
                            OraDataLicenza = 0
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            MinuteDataLicenza = CInt(Val(nodoXML.Attributes.Item("Minuti").Value))
                        Catch ex As Exception
                            MinuteDataLicenza = 0
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            DataLicenza = New Date(AnnoDataLicenza, MeseDataLicenza, GiornoDataLicenza, OraDataLicenza, MinuteDataLicenza, 0)
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            DataLicenza = DateTime.Now
                        End Try


                        Try
                            StringaLicenza = CStr(nodoXML.Attributes.Item("StringaLicenza").Value)
                        Catch ex As Exception
                            StringaLicenza = ""
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try


                        Try
                            CodiceProdotto = CStr(nodoXML.Item("Codice").InnerText)
                        Catch ex As Exception
                            CodiceProdotto = ""
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            TipoLicenza = CType(CByte(nodoXML.Item("Licenza").Attributes.Item("TipoLicenza").Value), LanleRix.DBM.TipoLicenza)
                        Catch ex As Exception
                            TipoLicenza = LanleRix.DBM.TipoLicenza.DEMO
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        'se nn c'è
                        Try
                            SwLicenzaAScadenza = CBool(nodoXML.Item("Licenza").Attributes.Item("LicenzaAScadenza").Value)
                        Catch ex As Exception
                            SwLicenzaAScadenza = False
                        End Try

                        If SwLicenzaAScadenza Then
                            Try
                                StringaDataScadenzaLicenza = CStr(nodoXML.Item("Licenza").Attributes.Item("ScadenzaLicenza").Value)
                            Catch ex As Exception
                                ' CStr on a Date uses the current culture's format, so the IsDate
                                ' test below accepts this fallback text.
                                StringaDataScadenzaLicenza = CStr(DateTime.Now)
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                            Try
                                AnnoScadenzaLicenza = CInt(Val(nodoXML.Item("Licenza").Attributes.Item("ScadenzaLicenzaAnno").Value))
                            Catch ex As Exception
                                AnnoScadenzaLicenza = 0
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                            Try
                                MeseScadenzaLicenza = CInt(Val(nodoXML.Item("Licenza").Attributes.Item("ScadenzaLicenzaMese").Value))
                            Catch ex As Exception
                                MeseScadenzaLicenza = 0
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                            Try
                                GiornoScadenzaLicenza = CInt(Val(nodoXML.Item("Licenza").Attributes.Item("ScadenzaLicenzaGiorno").Value))
                            Catch ex As Exception
                                GiornoScadenzaLicenza = 0
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                            ' IsDate and CDate parse with the current culture. The whole-date
                            ' string is preferred, and the three separate parts are used only when
                            ' it does not parse. Both dates built here are locals and are
                            ' discarded.
                            If IsDate(StringaDataScadenzaLicenza) Then
                                Dim DataScadenzaLicenza As Date = CDate(StringaDataScadenzaLicenza)
                            Else
                                Try
                                    Dim DataScadenzaLicenza As New Date(AnnoScadenzaLicenza, MeseScadenzaLicenza, GiornoScadenzaLicenza)
                                Catch ex As Exception
                                End Try

                            End If

                        End If


                        Try
                            NumeroOggetti = CInt(nodoXML.Item("Licenza").Item("NumeroOggetti").InnerText)
                        Catch ex As Exception
                            NumeroOggetti = -1
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            NumeroOggettiAggiornabili = CInt(nodoXML.Item("Licenza").Item("NumeroOggettiAggiornabili").InnerText)
                        Catch ex As Exception
                            NumeroOggettiAggiornabili = -1
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try


                        Try
                            SwLanleRixConnector = CBool(nodoXML.Item("Connettori").Item("LanleRixConnector").InnerText)
                        Catch ex As Exception
                            SwLanleRixConnector = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            SwLanleRixWebConnector = CBool(nodoXML.Item("Connettori").Item("LanleRixWebConnector").InnerText)
                        Catch ex As Exception
                            SwLanleRixWebConnector = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            SwBrariDexConnector = CBool(nodoXML.Item("Connettori").Item("BrariDexConnector").InnerText)
                        Catch ex As Exception
                            SwBrariDexConnector = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            SwDormeNixConnector = CBool(nodoXML.Item("Connettori").Item("DormeNixConnector").InnerText)
                        Catch ex As Exception
                            SwDormeNixConnector = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        Try
                            VersioneChiave = New Version(nodoXML.Item("Chiave").Attributes.Item("Versione").Value)
                        Catch ex As Exception
                            VersioneChiave = New Version(0, 0)
                        End Try

                    End If
                End If
            End If
        End While

        Try
            FileReader.Close()
        Catch ex As Exception

        End Try

        Return Not ErroreCaricamento

    End Function


    ''' <summary>
    ''' Returns the text before the first occurrence of Separatore, or the whole string when there
    ''' is none. For example, "AB*C" with "*" gives "AB", and an empty string gives "". Characters
    ''' are compared one at a time, so a separator longer than one character never matches.
    ''' </summary>
    Public Function PrimaDelSeparatore(ByVal Stringa As String, ByVal Separatore As String) As String

        Dim Posizione As Integer = 1
        PrimaDelSeparatore = ""

        ' And does not short-circuit, but Mid past the end returns "" instead of throwing, so
        ' evaluating both operands at the last position does no harm.
        Do While Mid(Stringa, Posizione, 1) <> Separatore And Posizione <= Len(Stringa)
            PrimaDelSeparatore = PrimaDelSeparatore & Mid(Stringa, Posizione, 1)
            Posizione = Posizione + 1
        Loop

    End Function

    ''' <summary>
    ''' Returns the text after the first occurrence of Separatore. "AB*C" gives "C", and a string
    ''' with no separator, or with the separator as its last character, gives "".
    ''' </summary>
    Public Function DopoDelSeparatore(ByVal Stringa As String, ByVal Separatore As String) As String

        Dim Posizione As Integer = 1

        ' The scan stops on the separator or on the last character, whichever comes first, so
        ' Posizione never passes Len(Stringa).
        While Mid(Stringa, Posizione, 1) <> Separatore And Posizione < Len(Stringa)
            Posizione = Posizione + 1
        End While

        ' For "AB*C", Posizione is 3 and Mid(s, 4, 1) returns "C". An empty input leaves Posizione
        ' at 1 and passes a length of -1, which Mid rejects with an ArgumentException.
        DopoDelSeparatore = Mid(Stringa, Posizione + 1, Len(Stringa) - Posizione)

    End Function

    ''' <summary>
    ''' Expects a hex string with two characters per byte, laid out as ciphertext, then a 32-byte
    ''' key, then a 16-byte IV at the very end. It decrypts the ciphertext with Rijndael and returns
    ''' the plaintext as ASCII. For example, 128 hex characters give 64 bytes: 16 of ciphertext, 32
    ''' of key and 16 of IV. Returns "" when a hex pair fails to convert.
    ''' </summary>
    Public Function DecrittaCodice(ByVal StringaCrypt As String) As String
        ' Len/2 - 1 is the upper bound, so the array holds one byte for every two hex characters.
        Dim ENCRYT() As Byte = New Byte(CInt(Len(StringaCrypt) / 2 - 1)) {}
        ' Sized to the ciphertext length, which is enough for the plaintext once padding is
        ' removed. Despite its name, this buffer receives the decrypted bytes. Input shorter than
        ' 96 hex characters gives a negative size and makes this line throw, and an empty string
        ' is one such input.
        Dim ENCRYTIV() As Byte = New Byte(CInt(Len(StringaCrypt) / 2 - 48 - 1)) {}
        Dim DECRIT As New MemoryStream()
        Dim INCOD As String = ""
        Dim Enc As New System.Text.ASCIIEncoding()
        Dim i As Long
        Dim BytesLetti As Integer
        Dim cod As String

        Dim RM As New RijndaelManaged
        Dim KeyBytes(31) As Byte
        Dim BytesIV(15) As Byte
        Dim CS As CryptoStream

        Dim Msg As String = ""
        Dim Errore As Boolean = False


        ' i counts from 0 but Mid is 1-based, hence i + 1. Pair n of the string fills byte n of
        ' ENCRYT.
        For i = 0 To Len(StringaCrypt) - 1 Step 2
            ' The "&H" prefix makes Val read the pair as hexadecimal, so "3F" becomes 63. A
            ' non-hex pair such as "ZZ" yields 0 instead of raising.
            cod = "&H" & Mid(StringaCrypt, CInt(i + 1), 2)
            Try
                ENCRYT(CInt(i / 2)) = CByte(Val(cod))
            Catch ex As Exception
                Errore = True
                Msg = ex.Message
            End Try
        Next

        If Not Errore Then

            ' Copies the last 16 bytes into BytesIV in their original order: BytesIV(15) is the
            ' final byte and BytesIV(0) is the 16th byte from the end.
            For i = 0 To 15
                BytesIV(CInt(15 - i)) = ENCRYT(CInt(ENCRYT.Length - (i + 1)))
            Next i

            ' Copies the 32 bytes just before the IV into KeyBytes in order. KeyBytes(31) is the
            ' 17th byte from the end and KeyBytes(0) is the 48th.
            For i = 16 To 47
                KeyBytes(CInt(47 - i)) = ENCRYT(CInt(ENCRYT.Length - (i + 1)))
            Next i

            ' Only the leading ciphertext goes into the stream. The trailing 48 key and IV bytes
            ' are left out.
            DECRIT.Write(ENCRYT, 0, ENCRYT.Length - 48)

            DECRIT.Flush()
            ' Rewinding is required: at the end of the written data, the CryptoStream would read
            ' nothing.
            DECRIT.Position = 0

            ' RijndaelManaged keeps its default 128-bit block, CBC mode and PKCS7 padding. A
            ' 32-byte key selects 256-bit keys.
            RM.Key = KeyBytes
            RM.IV = BytesIV

            CS = New CryptoStream(DECRIT, RM.CreateDecryptor(KeyBytes, BytesIV), CryptoStreamMode.Read)
            ' BytesLetti is the plaintext length after padding removal. A wrong key, IV or
            ' ciphertext typically raises a CryptographicException here, and this method does not
            ' catch it.
            BytesLetti = CS.Read(ENCRYTIV, 0, DECRIT.ToArray.Length)

            ' ASCII decoding turns any byte above 127 into "?", so the server and database names
            ' must be plain ASCII to compare correctly.
            INCOD = Enc.GetString(ENCRYTIV, 0, BytesLetti)
            CS.Close()
        Else
            MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' INCOD is still "" when hex conversion failed, and the split in ShowDialogConDati then
        ' yields empty names.
        Return INCOD

    End Function


    ''' <summary>
    ''' Closing the form ends the modal ShowDialog call in ShowDialogConDati.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs _
                                   ) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs when ShowDialog is called, which is after the value labels were filled. It touches only
    ''' captions and background colours, so the data and red highlights stay as set.
    ''' </summary>
    Private Sub FormMostraChiaveAttivazione_Load(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs _
                                                 ) Handles MyBase.Load
        GlobalizzaControlli()

        LabelVersioneDellaChiave1.BackColor = Color.Transparent
        LabelLicenziatoA1.BackColor = Color.Transparent
        LabelDataLicenza1.BackColor = Color.Transparent
        LabelScadenzaLicenza1.BackColor = Color.Transparent
        LabelNomeServer1.BackColor = Color.Transparent
        LabelNomeDataBase1.BackColor = Color.Transparent
        LabelNumeroOggettiCreabili1.BackColor = Color.Transparent
        LabelNumeroOggettiAggiornabili1.BackColor = Color.Transparent
        LabelLicenzaLanleRixCon.BackColor = Color.Transparent
        LabelLicenzaLogiXSCCM.BackColor = Color.Transparent
        LabelApplicazioneChiave.BackColor = Color.Transparent

        Dim z As Integer = 0
        ' TabIndex 0 puts the Close button first in the tab order, so it takes focus when the form
        ' opens.
        ButtonChiudi.TabIndex = z

    End Sub

    ''' <summary>
    ''' Sets every caption from My.Resources, which looks up strings for the current UI culture.
    ''' Being Public, it can be called again to relabel the form after a culture change.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Chiave_di_attivazione_di_LanleRix
        LabelVersioneDellaChiave1.Text = My.Resources.Versione_della_chiave_di_attivazione
        LabelLicenziatoA1.Text = My.Resources.Licenziato_a
        LabelDataLicenza1.Text = My.Resources.Licenziato_il
        LabelScadenzaLicenza1.Text = My.Resources.Scadenza_licenza
        LabelNomeServer1.Text = My.Resources.Nome_server
        LabelNomeDataBase1.Text = My.Resources.Nome_database
        LabelNumeroOggettiCreabili1.Text = My.Resources.Numero_di_oggetti_creabili_nel_database
        LabelNumeroOggettiAggiornabili1.Text = My.Resources.Numero_di_oggetti_aggiornabili_automaticamente
        LabelLicenzaLanleRixCon.Text = My.Resources.Licenza_di_LanleRix_Connector
        LabelLicenzaLogiXSCCM.Text = My.Resources.Licenza_di_LanleRix_Connector_per_Microsoft_SCCM
        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub
End Class

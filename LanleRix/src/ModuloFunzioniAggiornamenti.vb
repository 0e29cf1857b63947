' Checks a web location for newer releases of four components by downloading an XML manifest and
' copying, for each recognised entry, its version, location, file name and required framework
' version into the caller's ByRef arguments. Control runs in a straight line: build the URL,
' download the text, scan it with an XmlTextReader, read each versioni element whole into a node,
' then dispatch each elemento child by its nome attribute. The Boolean result is False only when
' the download or the creation of the reader fails. Outputs are reset to defaults after a failed
' download and after a malformed entry.
Imports Microsoft.Win32
Imports LanleRix.ModuloFunzioniRegistry

Module ModuloFunzioniAggiornamenti

    Private Const REGISTRY_KEY_LM_GarbeVo_Connettori_DormeNix As String = "GarbeVo\Connettori\DormeNix"

    ''' <summary>
    ''' The outputs come in groups of four per component: version, location, file name and framework
    ''' version. An output keeps the value the caller passed in when the path is blank, when the
    ''' downloaded text is blank, when no matching elemento appears, or when the scan stops early.
    ''' </summary>
    Public Function CercaVersioniNuoveConnettoriLegacyInRete(ByVal PercorsoAggiornamentiAutomatici As String, ByRef VersioneLanleRixConsoleSulWeb As Version, ByRef PosizioneLanleRixConsoleSulWeb As String, ByRef NomeFileLanleRixConsoleSulWeb As String, ByRef VersioneFrameworkLanleRixConsole As Version, ByRef VersioneLanleRixConnectorSulWeb As Version, ByRef PosizioneLanleRixConnectorSulWeb As String, ByRef NomeFileLanleRixConnectorSulWeb As String, ByRef VersioneFrameworkLanleRixConnector As Version, ByRef VersioneLanleRixWebConnectorSulWeb As Version, ByRef PosizioneLanleRixWebConnectorSulWeb As String, ByRef NomeFileLanleRixWebConnectorSulWeb As String, ByRef VersioneFrameworkLanleRixWebConnector As Version, ByRef VersioneLogiXSCCMConnectorSulWeb As Version, ByRef PosizioneLogiXSCCMConnectorSulWeb As String, ByRef NomeFileLogiXSCCMConnectorSulWeb As String, ByRef VersioneFrameworkLogiXSCCMConnector As Version) As Boolean

        Dim XMLText As String = ""

        Dim WCliente As New System.Net.WebClient
        ' Lets the message loop handle pending window messages before the blocking download below.
        System.Windows.Forms.Application.DoEvents()

        Dim TestoFileXML As System.Xml.XmlTextReader
        Dim ErroreLettura As Boolean = False

        Dim NomeGruppo As String
        Dim VersioneGruppo As Version
        Dim PosizioneGruppo As String
        Dim VersioneFramework As String
        Dim NomeFileGruppo As String

        ' A blank path only shows an error box. ErroreLettura is never set, so the function
        ' returns True and every output is left as passed.
        If PercorsoAggiornamentiAutomatici.Trim <> "" Then

            ' Verifica la possibilita` di utilizzare un file remoto per gli aggiornamenti
            PercorsoAggiornamentiAutomatici = PercorsoAggiornamentiAutomatici + "/versioni2.xml?" +
                Date.Today.Year.ToString + Date.Today.Month.ToString + Date.Today.Day.ToString

            'Legge il file di testo remoto
            Try
                ' The URL is the base path plus /versioni2.xml and a query made of year, month and
                ' day joined without padding. For example, month 3 and day 7 add the characters 37
                ' after the year, so the requested text changes with the day. DownloadString
                ' throws on network or HTTP errors, which are caught just below.
                XMLText = WCliente.DownloadString(PercorsoAggiornamentiAutomatici)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ErroreLettura = True
            Finally
                ' Runs whether or not the download succeeded, so the WebClient is released on both
                ' paths.
                WCliente.Dispose()
            End Try


            If ErroreLettura = False Then

                ' Whitespace-only content skips parsing entirely and the function returns True
                ' with the outputs unchanged.
                If XMLText.Trim <> "" Then

                    Try
                        ' Ne estrae il testo XML
                        TestoFileXML = New System.Xml.XmlTextReader(New System.IO.StringReader(XMLText))
                        ' With DTD processing ignored and no resolver set, the reader does not
                        ' process a DTD or fetch external resources named in the text.
                        TestoFileXML.DtdProcessing = System.Xml.DtdProcessing.Ignore
                        TestoFileXML.XmlResolver = Nothing
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ' Unlike a failed download, this path returns False without resetting the
                        ' outputs.
                        ErroreLettura = True
                    End Try

                    If ErroreLettura = False Then

                        ' Legge ogni nodo fino alla fine del file
                        Do While TestoFileXML.EOF = False

                            Try
                                ' Legge il primo nodo
                                TestoFileXML.Read()
                            Catch ex As Exception
                                ' A Read exception on malformed XML ends the scan without a
                                ' message. Values gathered so far are kept, and the result stays
                                ' True.
                                Exit Do
                            End Try

                            ' Verifica se e` un Nodo Versioni
                            If TestoFileXML.Name = "versioni" Then
                                ' The versioni name test is case-sensitive. ReadNode consumes the
                                ' whole versioni subtree, so Read does not visit its children
                                ' again.
                                Dim documento As New System.Xml.XmlDocument
                                Dim NodoGruppi As System.Xml.XmlNode

                                ' Ne legge il contenuto
                                Try
                                    NodoGruppi = documento.ReadNode(TestoFileXML)
                                Catch ex As Exception
                                    Exit Do
                                End Try

                                ' Cicla per ogni nodo 
                                For Each infogruppi As System.Xml.XmlNode In NodoGruppi.ChildNodes

                                    ' Child names are compared case-insensitively. Text, comments
                                    ' and other child names match no case and are skipped.
                                    Select Case infogruppi.Name.ToUpper
                                        ' Estrae le informazioni in base al Gruppo
                                        Case "ELEMENTO"

                                            Try
                                                ' Attribute names must match exactly, because a
                                                ' missing attribute yields Nothing and its Value
                                                ' then throws. New Version needs two to four numeric
                                                ' parts, so an inner text of "2.1.0" parses but "2"
                                                ' throws. FrameWork must be present here even though
                                                ' a bad value is tolerated later.
                                                NomeGruppo = UCase(infogruppi.Attributes("nome").Value)
                                                VersioneGruppo = New Version(infogruppi.InnerText)
                                                NomeFileGruppo = infogruppi.Attributes("NomeFile").Value
                                                PosizioneGruppo = infogruppi.Attributes("Posizione").Value
                                                VersioneFramework = infogruppi.Attributes("FrameWork").Value.ToString

                                            Catch ex As Exception
                                                MsgBox(My.Resources.Resources.Durante_il_controllo_per_la_presenza_di_nuove_versioni_del_software_il_sistema_ha_risposto_con_il_seguente_messaggio +
                                                       ": " + ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                ' A single bad entry resets all sixteen outputs,
                                                ' including those filled by earlier entries.
                                                ' Versions become 0.0.0 and strings become empty.
                                                ' Framework versions become 3.5, except the web
                                                ' connector's, which becomes 2.0.
                                                VersioneLanleRixConsoleSulWeb = New Version(0, 0, 0)
                                                PosizioneLanleRixConsoleSulWeb = ""
                                                NomeFileLanleRixConsoleSulWeb = ""
                                                VersioneFrameworkLanleRixConsole = New Version(3, 5)
                                                VersioneLanleRixWebConnectorSulWeb = New Version(0, 0, 0)
                                                PosizioneLanleRixWebConnectorSulWeb = ""
                                                NomeFileLanleRixWebConnectorSulWeb = ""
                                                VersioneFrameworkLanleRixWebConnector = New Version(2, 0)
                                                VersioneLanleRixConnectorSulWeb = New Version(0, 0, 0)
                                                PosizioneLanleRixConnectorSulWeb = ""
                                                NomeFileLanleRixConnectorSulWeb = ""
                                                VersioneFrameworkLanleRixConnector = New Version(3, 5)
                                                VersioneLogiXSCCMConnectorSulWeb = New Version(0, 0, 0)
                                                PosizioneLogiXSCCMConnectorSulWeb = ""
                                                NomeFileLogiXSCCMConnectorSulWeb = ""
                                                VersioneFrameworkLogiXSCCMConnector = New Version(3, 5)
                                                ErroreLettura = True
                                            End Try

                                            If ErroreLettura = False Then

                                                ' Each recognised nome feeds one group of outputs,
                                                ' and unknown names are ignored. If a name repeats,
                                                ' the later entry overwrites the earlier one.
                                                Select Case UCase(NomeGruppo)

                                                    ' Recupera le Versioni delle componenti
                                                    Case "LOGIXNET"
                                                        VersioneLanleRixConsoleSulWeb = VersioneGruppo
                                                        PosizioneLanleRixConsoleSulWeb = PosizioneGruppo
                                                        NomeFileLanleRixConsoleSulWeb = NomeFileGruppo
                                                        Try
                                                            ' An unparsable FrameWork value falls back to 3.5
                                                            ' instead of discarding the entry.
                                                            VersioneFrameworkLanleRixConsole = New Version(VersioneFramework)
                                                        Catch ex As Exception
                                                            VersioneFrameworkLanleRixConsole = New Version(3, 5)
                                                        End Try

                                                    Case "LOGIXWEB"
                                                        VersioneLanleRixWebConnectorSulWeb = VersioneGruppo
                                                        PosizioneLanleRixWebConnectorSulWeb = PosizioneGruppo
                                                        NomeFileLanleRixWebConnectorSulWeb = NomeFileGruppo
                                                        Try
                                                            VersioneFrameworkLanleRixWebConnector = New Version(VersioneFramework)
                                                        Catch ex As Exception
                                                            ' This group's fallback is 2.0, matching its reset
                                                            ' default.
                                                            VersioneFrameworkLanleRixWebConnector = New Version(2, 0)
                                                        End Try

                                                    Case "LOGIXCON"
                                                        VersioneLanleRixConnectorSulWeb = VersioneGruppo
                                                        PosizioneLanleRixConnectorSulWeb = PosizioneGruppo
                                                        NomeFileLanleRixConnectorSulWeb = NomeFileGruppo
                                                        Try
                                                            VersioneFrameworkLanleRixConnector = New Version(VersioneFramework)
                                                        Catch ex As Exception
                                                            VersioneFrameworkLanleRixConnector = New Version(3, 5)
                                                        End Try

                                                    Case "BRARIDEX"
                                                        VersioneLogiXSCCMConnectorSulWeb = VersioneGruppo
                                                        PosizioneLogiXSCCMConnectorSulWeb = PosizioneGruppo
                                                        NomeFileLogiXSCCMConnectorSulWeb = NomeFileGruppo
                                                        Try
                                                            VersioneFrameworkLogiXSCCMConnector = New Version(VersioneFramework)
                                                        Catch ex As Exception
                                                            VersioneFrameworkLogiXSCCMConnector = New Version(3, 5)
                                                        End Try
                                                End Select
                                            Else
                                                ' The flag is cleared at once, so a malformed entry
                                                ' never makes the function return False. Later
                                                ' entries still fill their outputs, which means only
                                                ' entries after the last bad one survive.
                                                ErroreLettura = False
                                            End If
                                    End Select
                                Next
                            End If
                        Loop
                        ' Reached only when the reader was created. It runs after the scan ends
                        ' normally or through Exit Do.
                        TestoFileXML.Close()
                    End If
                End If
            Else

                ' A failed download applies the same defaults as a malformed entry. ErroreLettura
                ' stays True, so the function returns False.
                VersioneLanleRixConsoleSulWeb = New Version(0, 0, 0)
                PosizioneLanleRixConsoleSulWeb = ""
                NomeFileLanleRixConsoleSulWeb = ""
                VersioneFrameworkLanleRixConsole = New Version(3, 5)
                VersioneLanleRixWebConnectorSulWeb = New Version(0, 0, 0)
                PosizioneLanleRixWebConnectorSulWeb = ""
                NomeFileLanleRixWebConnectorSulWeb = ""
                VersioneFrameworkLanleRixWebConnector = New Version(2, 0)
                VersioneLanleRixConnectorSulWeb = New Version(0, 0, 0)
                PosizioneLanleRixConnectorSulWeb = ""
                NomeFileLanleRixConnectorSulWeb = ""
                VersioneFrameworkLanleRixConnector = New Version(3, 5)
                VersioneLogiXSCCMConnectorSulWeb = New Version(0, 0, 0)
                PosizioneLogiXSCCMConnectorSulWeb = ""
                NomeFileLogiXSCCMConnectorSulWeb = ""
                VersioneFrameworkLogiXSCCMConnector = New Version(3, 5)
                ErroreLettura = True
            End If
        Else
            MsgBox(My.Resources.Resources.Il_percorso_web_per_gli_aggiornamenti_automatici_non_è_definito, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return Not ErroreLettura
    End Function

End Module

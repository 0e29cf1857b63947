' Drives a connector-management form for the legacy connectors: it prepares the wizard pages,
' checks a web-hosted XML list for newer packages, and shows which products are installed locally.
' The Load handler applies localized texts through GlobalizzaControlli, overlays the installation
' picture on the download progress bar, fixes the tab order and shows only the start page.
' CercaVersioniNuoveInRete builds its request from
' ModuloInizio.PercorsoAggiornamentiAutomatici_global and returns four values per product through
' its ByRef parameters. LeggiPercorsoAggiornamentiAutomatici reads such a base path from the
' registry. CaricaPacchettiInstallati fills the form's *_internal installed-state fields and then
' refreshes each connector's action combo box.
Imports System.ServiceProcess
Imports System.Xml
Imports Microsoft.Web.Administration
Imports LanleRix.WindowsSoftwareLibrary
Imports LanleRix.Struttura

Partial Public Class FormGestioneConnettoriLegacy
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs when the form loads. The localized texts are applied first, and the final visibility
    ''' settings make the start group the only visible page.
    ''' </summary>
    Private Sub FormGestioneConnettori_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IndiceTabulazione As Integer

        ' Disabilito il bottone sinistro
        ' ------------------------------
        GlobalizzaControlli()
        ' The back button starts disabled because GroupBoxAvvio, the first page, is the one made
        ' visible at the end of this handler.
        ButtonIndietro.Enabled = False

        ' Ridimensiono PictureBoxInstallazione
        ' ------------------------------------
        PictureBoxInstallazione.Top = ProgressBarScaricamento.Top
        ' Together with Top above, this copies all four bounds of the progress bar, so the picture
        ' box covers exactly the same rectangle and can stand in for the bar in the same spot.
        PictureBoxInstallazione.Left = ProgressBarScaricamento.Left
        PictureBoxInstallazione.Height = ProgressBarScaricamento.Height
        PictureBoxInstallazione.Width = ProgressBarScaricamento.Width

        ' Imposto trasparenti le label degli stati di installazione
        ' ---------------------------------------------------------
        LabelInstallaLanleRixConsole.BackColor = Color.Transparent
        ' Transparent backgrounds let these status labels show whatever is painted behind them
        ' instead of a solid block of colour.
        LabelInstallaLanleRixConnector.BackColor = Color.Transparent
        LabelInstallaLanleRixWebConnector.BackColor = Color.Transparent
        LabelInstallaBrariDexConnector.BackColor = Color.Transparent
        LabelInstallaLanleRixPortalConnector.BackColor = Color.Transparent

        ' Imposto trasparenti le label della progress bar totale
        ' ------------------------------------------------------
        LabelProgressoParziale.BackColor = Color.Transparent
        LabelProgressoTotale.BackColor = Color.Transparent


        ' Imposto l'indice di tabulazione
        IndiceTabulazione = 0
        ' The counter hands out consecutive tab stops starting at 0. The connector row controls
        ' get 0 to 9, the licence page controls get 10 to 12, and Help, Back, Next and Close get
        ' 13 to 16. Inserting a control in the middle means every later control shifts by one.
        ImageComboBoxAzioneConnector.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ButtonConfiguraLanleRixConnector.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ImageComboBoxAzioneRALBETOConnector.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ButtonConfiguraLogiXSCCMConnector.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ' In the web connector group, the report button takes its tab stop before that row's
        ' action combo and configure button, so Tab visits it first.
        ButtonWebConnectorRapporto.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ImageComboBoxAzioneWebConnector.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ButtonConfiguraLanleRixWebConnector.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ButtonPortalConnectorRapporto.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ImageComboBoxAzionePortalConnector.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ButtonConfiguraLanleRixPortalConnector.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ' Assegno al tabulatore gli elementi della seconda pagina
        RichTextBoxContrattoLicenza.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        RadioButtonLicenzaAccetto.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        RadioButtonLicenzaRifiuto.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1

        ' Assegno al tabulatore gli elementi della quarta pagina
        ButtonHelp.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonIndietro.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonAvanti.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ' Close is the last tab stop, so the counter is not advanced after it.
        ButtonChiudi.TabIndex = IndiceTabulazione

        ' Only the start group is shown. The licence and installation groups stay hidden until
        ' other code switches pages.
        GroupBoxAvvio.Visible = True
        GroupBoxLicenza.Visible = False
        GroupBoxInstallazione.Visible = False

    End Sub


    ''' <summary>
    ''' Every caption comes from My.Resources, so the texts follow the resource culture in use. A
    ''' colon is appended to two labels, and the arrows on Back and Next are added here rather than
    ''' stored in the resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Gestione_connettori
        LabelInstallaLanleRixConsole.Text = My.Resources.LanleRix_Console_corrente + ":"
        LabelInstallaLanleRixConnector.Text = My.Resources.LanleRix_Connector
        LabelInstallaLanleRixWebConnector.Text = My.Resources.LanleRix_Web_Connector
        LabelInstallaBrariDexConnector.Text = My.Resources.LanleRix_Connector_per_Microsoft_SCCM
        LabelConnettori.Text = My.Resources.Connettori
        LabelStatoInstallazioneLocale.Text = My.Resources.Stato_installazione
        LabelAzioni.Text = My.Resources.Azioni
        ButtonConfiguraLanleRixConnector.Text = My.Resources.Configura
        ButtonConfiguraLogiXSCCMConnector.Text = My.Resources.Configura
        ButtonConfiguraLanleRixWebConnector.Text = My.Resources.Configura
        ButtonConfiguraLanleRixPortalConnector.Text = My.Resources.Configura
        LabelAvvisoLicenza.Text = My.Resources.Leggere_il_contratto_di_licenza_Scegliere_Accetto_per_accettare_i_termini_del_contratto_quindi_fare_clic_su_Avanti_In_caso_contrario_scegliere_Annulla
        ' The licence resource is assigned to the Rtf property, so it must contain RTF markup
        ' rather than plain text. RichTextBox rejects text that is not valid RTF.
        RichTextBoxContrattoLicenza.Rtf = My.Resources.Licenza
        RadioButtonLicenzaRifiuto.Text = My.Resources.Non_accetto
        RadioButtonLicenzaAccetto.Text = My.Resources.Accetto
        LabelProgressoTotale.Text = My.Resources.Progresso_complessivo + ":"
        ButtonIndietro.Text = "< " + My.Resources.Indietro
        ButtonAvanti.Text = My.Resources.Avanti + " >"
        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    ''' <summary>
    ''' Fills four outputs for each of five products: web version, location, file name and framework
    ''' version. When the base path is empty, it shows a message, leaves every output untouched and
    ''' returns True. When the download fails, it sets all outputs to defaults and returns False.
    ''' When the reader cannot be created, it returns False without touching the outputs. A product
    ''' missing from the XML keeps whatever value the caller passed in.
    ''' </summary>
    Public Function CercaVersioniNuoveInRete(ByRef VersioneLanleRixConsoleSulWeb As Version, ByRef PosizioneLanleRixConsoleSulWeb As String, ByRef NomeFileLanleRixConsoleSulWeb As String, ByRef VersioneFrameworkLanleRixConsole As Version, ByRef VersioneLanleRixConnectorSulWeb As Version, ByRef PosizioneLanleRixConnectorSulWeb As String, ByRef NomeFileLanleRixConnectorSulWeb As String, ByRef VersioneFrameworkLanleRixConnector As Version, ByRef VersioneLanleRixWebConnectorSulWeb As Version, ByRef PosizioneLanleRixWebConnectorSulWeb As String, ByRef NomeFileLanleRixWebConnectorSulWeb As String, ByRef VersioneFrameworkLanleRixWebConnector As Version, ByRef VersioneLogiXSCCMConnectorSulWeb As Version, ByRef PosizioneLogiXSCCMConnectorSulWeb As String, ByRef NomeFileLogiXSCCMConnectorSulWeb As String, ByRef VersioneFrameworkLogiXSCCMConnector As Version, ByRef VersioneLanleRixPortalConnectorSulWeb As Version, ByRef PosizioneLanleRixPortalConnectorSulWeb As String, ByRef NomeFileLanleRixPortalConnectorSulWeb As String, ByRef VersioneFrameworkLanleRixPortalConnector As Version) As Boolean
        Dim XmlLettoreDati As XmlTextReader
        Dim ElementoNodoIscrizioni As XmlNode
        Dim ElementoNodoIscrizioneMicrosoftDynamicsCRM As XmlNode
        Dim RispostaPHP As String = ""
        Dim PosizioneMsi As String = ""
        ' The starting value is 0.0.0. It is replaced by the first element that parses.
        Dim VersioneMsi As New Version(0, 0, 0)
        Dim NomeFileMsi As String = ""
        Dim VersioneFramework As String = ""
        Dim NomeProdotto As String = ""
        Dim UscitaConErrore As Boolean = False

        ' Istanzio il client web
        IstanzaClientWeb_internal = New System.Net.WebClient()
        ' Lo uso per la prima volta. Windows prova a connettersi ad internet tramite la proxy dell'utente
        Application.DoEvents()
        ' Scarico l'elenco delle versioni disponibili, se possibile
        ' --------------------------------------------------------
        If ModuloInizio.PercorsoAggiornamentiAutomatici_global.Trim <> "" Then
            ' The query string changes with the date. Month and day are not zero-padded, so month
            ' 1 day 12 and month 11 day 2 both add "112" after the year. The global itself keeps
            ' the base address.
            Dim PercorsoFileVersioni As String = ModuloInizio.PercorsoAggiornamentiAutomatici_global + "/versioni2.xml?" + System.DateTime.Today.Year.ToString + System.DateTime.Today.Month.ToString + System.DateTime.Today.Day.ToString

            Try
                ' Any exception from DownloadString, such as an unreachable host or an HTTP error,
                ' is shown to the user and sends control to the branch that sets every output to
                ' its default.
                RispostaPHP = IstanzaClientWeb_internal.DownloadString(PercorsoFileVersioni)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                UscitaConErrore = True
            End Try

            If UscitaConErrore = False Then
                ' An empty or blank response skips parsing completely, so the outputs keep their
                ' incoming values and the function returns True.
                If Trim(RispostaPHP) <> "" Then
                    ' Apro il contenuto XML delle versioni
                    Try
                        ' The reader works over the downloaded string held in memory. With
                        ' XmlResolver set to Nothing on the next line, external DTDs or entities
                        ' referenced by the document are not fetched.
                        XmlLettoreDati = New XmlTextReader(New System.IO.StringReader(RispostaPHP))
                        XmlLettoreDati.XmlResolver = Nothing
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        UscitaConErrore = True
                    End Try

                    If UscitaConErrore = False Then
                        ' Leggo i dati del file XML
                        While XmlLettoreDati.EOF = False
                            ' A malformed document makes Read throw. The loop then stops quietly,
                            ' without a message, and keeps every value already assigned from
                            ' earlier elements.
                            Try
                                XmlLettoreDati.Read()
                            Catch ex As Exception
                                ' Errore imprevisto
                                Exit While
                            End Try

                            ' The check matches any node named versioni at any depth. ReadNode
                            ' loads that node with its whole subtree and moves the reader past it,
                            ' so the matching end tag is never reached by this check.
                            If XmlLettoreDati.Name = "versioni" Then
                                ' Leggo gli elementi per vedere se è presente una versione più recente
                                ' --------------------------------------------------------------------
                                ElementoNodoIscrizioni = New System.Xml.XmlDocument().ReadNode(XmlLettoreDati)
                                ' Only children named elemento are used. Any other child node,
                                ' including whitespace or comments, is skipped.
                                For Each ElementoNodoIscrizioneMicrosoftDynamicsCRM In ElementoNodoIscrizioni.ChildNodes
                                    If ElementoNodoIscrizioneMicrosoftDynamicsCRM.Name = "elemento" Then
                                        Try
                                            ' Each element is expected to look like <elemento
                                            ' nome="..." NomeFile="..." Posizione="..."
                                            ' FrameWork="...">x.y.z</elemento>. A missing
                                            ' attribute gives Nothing, so reading its Value
                                            ' throws. Element text of "3" also throws, because
                                            ' System.Version needs at least two parts, while
                                            ' "3.2.15" parses to 3.2.15.
                                            NomeProdotto = UCase(ElementoNodoIscrizioneMicrosoftDynamicsCRM.Attributes("nome").Value)
                                            VersioneMsi = New System.Version(ElementoNodoIscrizioneMicrosoftDynamicsCRM.InnerText)
                                            NomeFileMsi = ElementoNodoIscrizioneMicrosoftDynamicsCRM.Attributes("NomeFile").Value
                                            PosizioneMsi = ElementoNodoIscrizioneMicrosoftDynamicsCRM.Attributes("Posizione").Value
                                            VersioneFramework = ElementoNodoIscrizioneMicrosoftDynamicsCRM.Attributes("FrameWork").Value.ToString
                                        Catch ex1 As Exception
                                            ' One bad element shows this message and then sets all
                                            ' five products' outputs back to defaults, including
                                            ' products already filled by earlier elements.
                                            MsgBox(My.Resources.Durante_il_controllo_per_la_presenza_di_nuove_versioni_del_software_il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + ex1.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            VersioneLanleRixConsoleSulWeb = New System.Version(0, 0, 0)
                                            PosizioneLanleRixConsoleSulWeb = ""
                                            NomeFileLanleRixConsoleSulWeb = ""
                                            VersioneFrameworkLanleRixConsole = New System.Version(4, 0)

                                            ' Posiziono WebConnector
                                            VersioneLanleRixWebConnectorSulWeb = New System.Version(0, 0, 0)
                                            PosizioneLanleRixWebConnectorSulWeb = ""
                                            NomeFileLanleRixWebConnectorSulWeb = ""
                                            VersioneFrameworkLanleRixWebConnector = New System.Version(4, 0)

                                            ' Posiziono Connector
                                            VersioneLanleRixConnectorSulWeb = New System.Version(0, 0, 0)
                                            PosizioneLanleRixConnectorSulWeb = ""
                                            NomeFileLanleRixConnectorSulWeb = ""
                                            VersioneFrameworkLanleRixConnector = New System.Version(4, 0)

                                            ' Posiziono Connector per SCCM
                                            VersioneLogiXSCCMConnectorSulWeb = New System.Version(0, 0, 0)
                                            PosizioneLogiXSCCMConnectorSulWeb = ""
                                            NomeFileLogiXSCCMConnectorSulWeb = ""
                                            VersioneFrameworkLogiXSCCMConnector = New System.Version(4, 0)

                                            ' Posiziono Portal Connector
                                            VersioneLanleRixPortalConnectorSulWeb = New System.Version(0, 0, 0)
                                            PosizioneLanleRixPortalConnectorSulWeb = ""
                                            NomeFileLanleRixPortalConnectorSulWeb = ""
                                            VersioneFrameworkLanleRixPortalConnector = New System.Version(4, 0)

                                            ' Setting the flag skips the product match below for
                                            ' this element only.
                                            UscitaConErrore = True
                                        End Try

                                        If UscitaConErrore = False Then
                                            ' NomeProdotto is already upper-cased, so product
                                            ' names match regardless of case. BRARIDEX fills the
                                            ' SCCM connector outputs. An unknown name is ignored,
                                            ' and a repeated name lets the later element overwrite
                                            ' the earlier one.
                                            Select Case UCase(NomeProdotto)
                                                Case "LOGIXNET"
                                                    ' Posizione LanleRixConsole
                                                    VersioneLanleRixConsoleSulWeb = VersioneMsi
                                                    PosizioneLanleRixConsoleSulWeb = PosizioneMsi
                                                    NomeFileLanleRixConsoleSulWeb = NomeFileMsi
                                                    Try
                                                        ' The framework text is parsed on its own. An empty
                                                        ' or one-part value such as "4" fails and falls back
                                                        ' to 4.0, while "4.5" gives 4.5.
                                                        VersioneFrameworkLanleRixConsole = New System.Version(VersioneFramework)
                                                    Catch ex As Exception
                                                        VersioneFrameworkLanleRixConsole = New System.Version(4, 0)
                                                    End Try
                                                Case "LOGIXWEB"
                                                    ' Posizione WebConnector
                                                    VersioneLanleRixWebConnectorSulWeb = VersioneMsi
                                                    PosizioneLanleRixWebConnectorSulWeb = PosizioneMsi
                                                    NomeFileLanleRixWebConnectorSulWeb = NomeFileMsi
                                                    Try
                                                        VersioneFrameworkLanleRixWebConnector = New System.Version(VersioneFramework)
                                                    Catch ex As Exception
                                                        VersioneFrameworkLanleRixWebConnector = New System.Version(4, 0)
                                                    End Try
                                                Case "LOGIXCON"
                                                    ' Posizione Connector
                                                    VersioneLanleRixConnectorSulWeb = VersioneMsi
                                                    PosizioneLanleRixConnectorSulWeb = PosizioneMsi
                                                    NomeFileLanleRixConnectorSulWeb = NomeFileMsi
                                                    Try
                                                        VersioneFrameworkLanleRixConnector = New System.Version(VersioneFramework)
                                                    Catch ex As Exception
                                                        VersioneFrameworkLanleRixConnector = New System.Version(4, 0)
                                                    End Try
                                                Case "BRARIDEX"
                                                    ' Posizione Connector per SCCM
                                                    VersioneLogiXSCCMConnectorSulWeb = VersioneMsi
                                                    PosizioneLogiXSCCMConnectorSulWeb = PosizioneMsi
                                                    NomeFileLogiXSCCMConnectorSulWeb = NomeFileMsi
                                                    Try
                                                        VersioneFrameworkLogiXSCCMConnector = New System.Version(VersioneFramework)
                                                    Catch ex As Exception
                                                        VersioneFrameworkLogiXSCCMConnector = New System.Version(4, 0)
                                                    End Try
                                                Case "LOGIXPORTAL"
                                                    ' Posizione Portal Connector
                                                    VersioneLanleRixPortalConnectorSulWeb = VersioneMsi
                                                    PosizioneLanleRixPortalConnectorSulWeb = PosizioneMsi
                                                    NomeFileLanleRixPortalConnectorSulWeb = NomeFileMsi
                                                    Try
                                                        VersioneFrameworkLanleRixPortalConnector = New System.Version(VersioneFramework)
                                                    Catch ex As Exception
                                                        VersioneFrameworkLanleRixPortalConnector = New System.Version(4, 0)
                                                    End Try
                                            End Select


                                        Else
                                            ' Clearing the flag lets the following elements be
                                            ' processed. It also means a per-element error does
                                            ' not change the final result, which stays True.
                                            UscitaConErrore = False
                                        End If
                                    End If
                                Next
                            End If
                        End While
                        ' The reader is closed only on the path where it was created.
                        XmlLettoreDati.Close()
                    End If
                End If
            Else
                ' Non c'è una connessione ad internet
                ' -----------------------------------
                ' Posizione LanleRixConsole
                VersioneLanleRixConsoleSulWeb = New System.Version(0, 0, 0)
                ' This branch is reached only when the download threw. Every output gets version
                ' 0.0.0, an empty location and file name, and framework 4.0.
                PosizioneLanleRixConsoleSulWeb = ""
                NomeFileLanleRixConsoleSulWeb = ""
                VersioneFrameworkLanleRixConsole = New System.Version(4, 0)

                ' Posizione WebConnector
                VersioneLanleRixWebConnectorSulWeb = New System.Version(0, 0, 0)
                PosizioneLanleRixWebConnectorSulWeb = ""
                NomeFileLanleRixWebConnectorSulWeb = ""
                VersioneFrameworkLanleRixWebConnector = New System.Version(4, 0)

                ' Posizione Connector
                VersioneLanleRixConnectorSulWeb = New System.Version(0, 0, 0)
                PosizioneLanleRixConnectorSulWeb = ""
                NomeFileLanleRixConnectorSulWeb = ""
                VersioneFrameworkLanleRixConnector = New System.Version(4, 0)

                ' Posizione Connector per SCCM
                VersioneLogiXSCCMConnectorSulWeb = New System.Version(0, 0, 0)
                PosizioneLogiXSCCMConnectorSulWeb = ""
                NomeFileLogiXSCCMConnectorSulWeb = ""
                VersioneFrameworkLogiXSCCMConnector = New System.Version(4, 0)

                ' Posizione Portal Connector
                VersioneLanleRixPortalConnectorSulWeb = New System.Version(0, 0, 0)
                PosizioneLanleRixPortalConnectorSulWeb = ""
                NomeFileLanleRixPortalConnectorSulWeb = ""
                VersioneFrameworkLanleRixPortalConnector = New System.Version(4, 0)

                ' Marks the failure so the function returns False.
                UscitaConErrore = True
            End If
        Else
            ' With no base path configured, nothing is downloaded and the flag stays False. The
            ' caller therefore gets True even though no output was assigned.
            MsgBox(My.Resources.Il_percorso_web_per_gli_aggiornamenti_automatici_non_è_definito, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' True means no download or reader error occurred. It does not mean any product was found
        ' in the list.
        Return Not UscitaConErrore
    End Function

    ''' <summary>
    ''' Reads the update base path from the 32-bit view of HKLM\Software, key "GarbeVo\LanleRixNet",
    ''' value "PercorsoAggiornamenti", opened read-only. A missing key gives an empty string.
    ''' </summary>
    Public Function LeggiPercorsoAggiornamentiAutomatici() As String
        Dim ChiaveRegistro As Microsoft.Win32.RegistryKey = Nothing
        Dim ChiaveBase As Microsoft.Win32.RegistryKey = Nothing
        Dim PercorsoAggiornamentiAutomatici As String = ""

        Try
            ChiaveBase = ModuloInizio.ChiaviRegistro_public.ChiaveLocalMachineSoftware32Bit(False)
            ' OpenSubKey gives Nothing when the key does not exist. The check below then leaves
            ' the result empty.
            ChiaveRegistro = ChiaveBase.OpenSubKey("GarbeVo\LanleRixNet", False)
            If Not ChiaveRegistro Is Nothing Then
                PercorsoAggiornamentiAutomatici = CStr(ChiaveRegistro.GetValue("PercorsoAggiornamenti"))
            End If
        Catch ex As Exception
            ' Any registry exception, such as denied access, is swallowed and yields an empty
            ' path.
            PercorsoAggiornamentiAutomatici = ""
        Finally
            ' Both handles are closed whether or not an exception occurred. The Nothing checks
            ' cover the case where the failure happened before a key was opened.
            If ChiaveRegistro IsNot Nothing Then ChiaveRegistro.Close()
            If ChiaveBase IsNot Nothing Then ChiaveBase.Close()
        End Try

        Return PercorsoAggiornamentiAutomatici
    End Function

    ''' <summary>
    ''' Checks four products the same way: Console, Connector, Web Connector and Portal Connector,
    ''' plus the BrariDex connector shown in the SCCM row. Each lookup result sets the matching
    ''' Sw*Installato_internal flag, colours the status label blue for installed or gray for not
    ''' installed, and for connectors enables or disables the configure button. Each connector's
    ''' combo setup runs after its flag and label have been updated.
    ''' </summary>
    Public Sub CaricaPacchettiInstallati()
        Dim VersioneFramework As New System.Version(0, 0, 0)

        If ModuloChiaviRegistro.LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.LanleRixConsole, ProductCodeLanleRixConsoleInstallato_internal, VersioneLanleRixConsoleLocale_internal) = True Then
            SwLanleRixConsoleInstallato_internal = True
            LabelStatoInstallazioneLanleRixConsole.ForeColor = Color.Blue
            LabelStatoInstallazioneLanleRixConsole.Text = My.Resources.Versione + " " + VersioneLanleRixConsoleLocale_internal.Major.ToString + "." + VersioneLanleRixConsoleLocale_internal.Minor.ToString + "." + VersioneLanleRixConsoleLocale_internal.Build.ToString
            ' The Build part of the available assembly version chooses the suffix. A negative
            ' value shows beta with the sign removed, so 3.1 with build -2 gives "3.1 beta 2". A
            ' version defined with only two parts has Build -1 and so shows as beta 1. Zero shows
            ' "(build N)" using MinorRevision, the low 16 bits of Revision. A positive value adds
            ' "Service Pack" with that number.
            Select Case VersioneAssemblyDisponibile_internal.Build
                Case Is < 0
                    LabelStatoInstallazioneLanleRixConsole.Text += " " + My.Resources.con_assembly_versione + " " + VersioneAssemblyDisponibile_internal.Major.ToString + "." + VersioneAssemblyDisponibile_internal.Minor.ToString + " beta " + (-VersioneAssemblyDisponibile_internal.Build).ToString
                Case 0
                    LabelStatoInstallazioneLanleRixConsole.Text += " " + My.Resources.con_assembly_versione + " " + VersioneAssemblyDisponibile_internal.Major.ToString + "." + VersioneAssemblyDisponibile_internal.Minor.ToString + " (build " + VersioneAssemblyDisponibile_internal.MinorRevision.ToString + ")"
                Case Is > 0
                    LabelStatoInstallazioneLanleRixConsole.Text += " " + My.Resources.con_assembly_versione + " " + VersioneAssemblyDisponibile_internal.Major.ToString + "." + VersioneAssemblyDisponibile_internal.Minor.ToString + " Service Pack " + VersioneAssemblyDisponibile_internal.Build.ToString + " (build " + VersioneAssemblyDisponibile_internal.MinorRevision.ToString + ")"
            End Select
        Else
            ' The Console row has no configure button or action combo, so only the flag and label
            ' change here.
            SwLanleRixConsoleInstallato_internal = False
            LabelStatoInstallazioneLanleRixConsole.ForeColor = Color.Gray
            LabelStatoInstallazioneLanleRixConsole.Text = My.Resources.Non_installato
        End If

        If ModuloChiaviRegistro.LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.LanleRixConnector, ProductCodeLanleRixConnectorInstallato_internal, VersioneLanleRixConnectorLocale_internal) = True Then
            SwLanleRixConnectorInstallato_internal = True
            LabelStatoInstallazioneLanleRixConnector.ForeColor = Color.Blue
            LabelStatoInstallazioneLanleRixConnector.Text = My.Resources.Versione + " " + VersioneLanleRixConnectorLocale_internal.Major.ToString + "." + VersioneLanleRixConnectorLocale_internal.Minor.ToString + "." + VersioneLanleRixConnectorLocale_internal.Build.ToString
            ' The configure button is usable only while the connector is installed.
            ButtonConfiguraLanleRixConnector.Enabled = True
        Else
            SwLanleRixConnectorInstallato_internal = False
            LabelStatoInstallazioneLanleRixConnector.ForeColor = Color.Gray
            LabelStatoInstallazioneLanleRixConnector.Text = My.Resources.Non_installato
            ButtonConfiguraLanleRixConnector.Enabled = False
        End If
        ' The combo refresh runs after this connector's installed flag and label are set.
        ImpostaComboBoxConnector()


        If ModuloChiaviRegistro.LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.LanleRixWebConnector, ProductCodeLanleRixWebConnectorInstallato_internal, VersioneLanleRixWebConnectorLocale_internal) = True Then
            SwLanleRixWebConnectorInstallato_internal = True
            LabelStatoInstallazioneLanleRixWebConnector.ForeColor = Color.Blue
            LabelStatoInstallazioneLanleRixWebConnector.Text = My.Resources.Versione + " " + VersioneLanleRixWebConnectorLocale_internal.Major.ToString + "." + VersioneLanleRixWebConnectorLocale_internal.Minor.ToString + "." + VersioneLanleRixWebConnectorLocale_internal.Build.ToString
            ButtonConfiguraLanleRixWebConnector.Enabled = True
        Else
            SwLanleRixWebConnectorInstallato_internal = False
            LabelStatoInstallazioneLanleRixWebConnector.ForeColor = Color.Gray
            LabelStatoInstallazioneLanleRixWebConnector.Text = My.Resources.Non_installato
            ButtonConfiguraLanleRixWebConnector.Enabled = False
        End If
        ImpostaComboBoxWebConnector()

        If ModuloChiaviRegistro.LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.LanleRixPortalConnector, ProductCodeLanleRixPortalConnectorInstallato_internal, VersioneLanleRixPortalConnectorLocale_internal) = True Then
            SwLanleRixPortalConnectorInstallato_internal = True
            LabelStatoInstallazioneLanleRixPortalConnector.ForeColor = Color.Blue
            LabelStatoInstallazioneLanleRixPortalConnector.Text = My.Resources.Versione + " " + VersioneLanleRixPortalConnectorLocale_internal.Major.ToString + "." + VersioneLanleRixPortalConnectorLocale_internal.Minor.ToString + "." + VersioneLanleRixPortalConnectorLocale_internal.Build.ToString
            ButtonConfiguraLanleRixPortalConnector.Enabled = True
        Else
            SwLanleRixPortalConnectorInstallato_internal = False
            LabelStatoInstallazioneLanleRixPortalConnector.ForeColor = Color.Gray
            LabelStatoInstallazioneLanleRixPortalConnector.Text = My.Resources.Non_installato
            ButtonConfiguraLanleRixPortalConnector.Enabled = False
        End If
        ImpostaComboBoxPortalConnector()

        ' This product is shown in the SCCM row: its label, the configure button named LogiXSCCM,
        ' and the combo refreshed by ImpostaComboBoxRALBETOConnector.
        If ModuloChiaviRegistro.LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.BrariDexConnector, ProductCodeBrariDexConnectorInstallato_internal, VersioneBrariDexConnectorLocale_internal) = True Then
            SwBrariDexConnectorInstallato_internal = True
            LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.ForeColor = Color.Blue
            LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.Text = My.Resources.Versione + " " + VersioneBrariDexConnectorLocale_internal.Major.ToString + "." + VersioneBrariDexConnectorLocale_internal.Minor.ToString + "." + VersioneBrariDexConnectorLocale_internal.Build.ToString
            ButtonConfiguraLogiXSCCMConnector.Enabled = True
        Else
            SwBrariDexConnectorInstallato_internal = False
            LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.ForeColor = Color.Gray
            LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.Text = My.Resources.Non_installato
            ButtonConfiguraLogiXSCCMConnector.Enabled = False
        End If
        ' This is the last of the four combo refreshes, each run after its own product's check.
        ImpostaComboBoxRALBETOConnector()
    End Sub

End Class

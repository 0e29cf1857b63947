Imports System.Windows.Forms

''' <summary>
''' 004 Strumenti ▸ Gestione connettori under Mono, through the Windows service manager's stand-in
''' (stubs/ServiceProcess). LanleRixCon is recorded as its installer leaves it: its product key and its
''' service's key, an automatic service. The window shows it installed; removing it stops its service
''' through the stand-in, and msiexec's absence ends on the code's own messages; Configura opens 005's wizard.
''' The keys it sets are put back as they were.
''' </summary>
Public Class GestioneConnettoriTest
    Implements IDisposable

    Private ReadOnly Ripristini As New List(Of Action)

    ''' <summary>Notes how to put a key back: deleted from its first missing parent, or with its old values.</summary>
    Private Sub Salva(Radice As Microsoft.Win32.RegistryKey, Percorso As String)
        Dim Parti = Percorso.Split("\"c)
        For I = 1 To Parti.Length
            Dim Parziale = String.Join("\", Parti.Take(I))
            Using Chiave = Radice.OpenSubKey(Parziale)
                If Chiave Is Nothing Then Ripristini.Add(Sub() Radice.DeleteSubKeyTree(Parziale, False)) : Return
                If I < Parti.Length Then Continue For
                Dim Valori = Chiave.GetValueNames().ToDictionary(Function(N) N, Function(N) Tuple.Create(Chiave.GetValue(N), Chiave.GetValueKind(N)))
                Ripristini.Add(Sub()
                                   Using K = Radice.CreateSubKey(Percorso)
                                       For Each N In K.GetValueNames() : K.DeleteValue(N) : Next
                                       For Each V In Valori : K.SetValue(V.Key, V.Value.Item1, V.Value.Item2) : Next
                                   End Using
                               End Sub)
            End Using
        Next
    End Sub

    Public Sub New()
        Salva(Microsoft.Win32.Registry.CurrentUser, "Software\GarbeVo\Connessioni")
        Salva(Microsoft.Win32.Registry.CurrentUser, "Software\GarbeVo\DimensioneFinestre\FinestraMDIMain")
        Salva(Microsoft.Win32.Registry.CurrentUser, "Software\GarbeVo\Opzioni\Avanzate")
        Salva(Microsoft.Win32.Registry.CurrentUser, "Software\GarbeVo\Varie")
        Salva(Microsoft.Win32.Registry.LocalMachine, SoftwareChiaviRegistro().Name.Substring("HKEY_LOCAL_MACHINE\".Length) & "\GarbeVo\Connettori\LanleRixCon")
        Salva(Microsoft.Win32.Registry.LocalMachine, "SYSTEM\CurrentControlSet\Services\LanleRixCon")
        ' One unreachable saved connection, licence reminder postponed: the main window opens with no question.
        Using Connessioni = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GarbeVo\Connessioni")
            Dim Rinvio As Date = Today.AddYears(1)
            Connessioni.SetValue("Server0", "np:nessuno") : Connessioni.SetValue("DataBase0", "LanleRix")
            Connessioni.SetValue("GiornoAvvisoLicenza0", Rinvio.Day) : Connessioni.SetValue("MeseAvvisoLicenza0", Rinvio.Month) : Connessioni.SetValue("AnnoAvvisoLicenza0", Rinvio.Year)
        End Using
        AvvioSenzaDomande()
        Using Connettore = SoftwareChiaviRegistro().CreateSubKey("GarbeVo\Connettori\LanleRixCon")
            Connettore.SetValue("ProductCode", "{6F1C2B0E-27A4-4C51-9E3D-2A7B5C8D9E10}") : Connettore.SetValue("ProductVersion", "3.5.100")
            Connettore.SetValue("NomeServerLanleRix", "np:nessuno") : Connettore.SetValue("NomeDataBaseLanleRix", "LanleRix")
        End Using
        Using Servizio = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services\LanleRixCon")
            Servizio.SetValue("Start", 2)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For I = Ripristini.Count - 1 To 0 Step -1 : Ripristini(I)() : Next
    End Sub

    Private Shared Function StatoServizio() As System.ServiceProcess.ServiceControllerStatus
        Return New System.ServiceProcess.ServiceController("LanleRixCon").Status
    End Function

    <Xunit.Fact>
    Public Sub GestioneConnettoriDalMenuArrestaIlServizioDelConnettoreEApreLaSuaConfigurazione()
        Dim Stato As String = "", Configurabile As Boolean, Prima, Dopo As System.ServiceProcess.ServiceControllerStatus, Procedura As String = ""
        Using Finestra As New LanleRix.FormMDIMain, Orologio As New Timer With {.Interval = 200}
            Finestra.Show()
            Application.DoEvents()
            ' Answers each modal window as a user would: message boxes with Yes/OK, any other window but the
            ' connectors' one by closing it. The connectors' window is walked from its own message loop (a tick
            ' does not run while the previous one has not returned): LanleRixCon removed, its configuration
            ' opened, the window closed.
            AddHandler Orologio.Tick, Sub()
                                          Dim F = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(A) A.Modal AndAlso A.Visible)
                                          If F Is Nothing Then Return
                                          Dim Bottone = Function(Nome As String) DirectCast(F.Controls.Find(Nome, True)(0), Button)
                                          Select Case F.GetType().Name
                                              Case "MessageBoxForm"
                                                  F.Controls.OfType(Of Button)().OrderBy(Function(B) If(B.Text = "Yes" OrElse B.Text = "OK", 0, 1)).First().PerformClick()
                                              Case "FormGestioneConnettoriLegacy"
                                                  If Stato <> "" Then Exit Select
                                                  Stato = F.Controls.Find("LabelStatoInstallazioneLanleRixConnector", True)(0).Text
                                                  Configurabile = Bottone("ButtonConfiguraLanleRixConnector").Enabled
                                                  Prima = StatoServizio()
                                                  Dim Azione = DirectCast(F.Controls.Find("ImageComboBoxAzioneConnector", True)(0), LanleRix.ImageControls.ImageComboBox)
                                                  Azione.SelectedIndex = Azione.Items.Count - 1
                                                  F.BeginInvoke(New MethodInvoker(Sub()
                                                                    Bottone("ButtonAvanti").PerformClick()
                                                                    Dopo = StatoServizio()
                                                                    Bottone("ButtonConfiguraLanleRixConnector").PerformClick()
                                                                    Bottone("ButtonChiudi").PerformClick()
                                                                End Sub))
                                              Case Else
                                                  Procedura = F.GetType().FullName
                                                  F.Close()
                                          End Select
                                      End Sub
            Orologio.Start()
            Dim Strumenti = DirectCast(DirectCast(Finestra.Controls.Find("StrisciaMenuPrincipale", True)(0), MenuStrip).Items("MainMenuStripStrumenti"), ToolStripMenuItem)
            Strumenti.DropDownItems("MainMenuStripStrumentiGestioneConnettori").PerformClick()
            Orologio.Stop()
            Finestra.Close()
        End Using
        Xunit.Assert.StartsWith("Versione 3.5", Stato)
        Xunit.Assert.True(Configurabile)
        Xunit.Assert.Equal(System.ServiceProcess.ServiceControllerStatus.Running, Prima)
        Xunit.Assert.Equal(System.ServiceProcess.ServiceControllerStatus.Stopped, Dopo)
        Xunit.Assert.Equal("LanleRix.ConfigurazioneConnettore.FormWizardConfigurazione", Procedura)
    End Sub

End Class

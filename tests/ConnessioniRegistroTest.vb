Imports System.Windows.Forms

''' <summary>
''' The saved connections are read and written while another handle of the same key is opened and
''' closed (the licence check on start, the reload during a configuration import). Part of the start test's
''' class, whose Dispose puts the connections and window keys back as they were.
''' </summary>
Partial Public Class LanleRixStartTest

    ' Saved connections with no postponed reminder, so the licence check runs for each one.
    Private Shared Sub ScriviConnessioni(ParamArray ServerDataBase() As String)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(CHIAVE_CONNESSIONI, False)
        Using Connessioni = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(CHIAVE_CONNESSIONI)
            For i = 0 To ServerDataBase.Length \ 2 - 1
                Connessioni.SetValue("Server" & i, ServerDataBase(2 * i)) : Connessioni.SetValue("DataBase" & i, ServerDataBase(2 * i + 1))
            Next
        End Using
    End Sub

    Private Shared Function ServerNellAlbero(Finestra As Form) As String()
        Dim Albero = DirectCast(Finestra.Controls.Find("Asset1", True)(0), LanleRix.Struttura.Asset).Albero
        Return Albero.Nodes.Cast(Of TreeNode)().Select(Function(N) CStr(N.Tag.NomeServer) & "\" & CStr(N.Tag.NomeDataBase)).ToArray()
    End Function

    <Xunit.Fact>
    Public Sub AvvioConLaLicenzaDaControllareMetteNellAlberoTutteLeConnessioniSalvate()
        PreparaRegistro(0, 0, 1000, 700)
        ScriviConnessioni("np:nessuno", "Primo", "np:altro", "Secondo")
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            Xunit.Assert.Equal({"np:nessuno\Primo", "np:altro\Secondo"}, ServerNellAlbero(Finestra))
            Finestra.Close()
        End Using
    End Sub

    ' File > Open on a configuration as FormOpzioni's Save writes it. Mono's file dialog is given the file in its
    ' name box and accepted; Mono's message box keeps its text in msgbox_text, read before it is closed.
    <Xunit.Fact>
    Public Sub ApriUnaConfigurazioneSostituisceLeConnessioniEMostraleNellAlbero()
        PreparaRegistro(0, 0, 1000, 700)
        Dim File = IO.Path.Combine(IO.Path.GetTempPath(), "ConnessioniRegistro.lxc")
        IO.File.WriteAllText(File, "<?xml version='1.0' encoding='UTF-8'?><Oggetto VersioneMinima=""3.0.0"" TipoOggetto=""ConfigurazioneConsole""><Connessioni>" &
                             "<Connessione NomeServer=""np:primo"" NomeDataBase=""A"" /><Connessione NomeServer=""np:secondo"" NomeDataBase=""B"" /></Connessioni></Oggetto>")
        Dim Messaggi As New List(Of String), Accettato As Boolean
        Using Finestra As New LanleRix.FormMDIMain, Orologio As New Timer With {.Interval = 200}
            Finestra.Show()
            Application.DoEvents()
            AddHandler Orologio.Tick, Sub()
                                          Dim Aperta = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(F) F.Modal)
                                          If Aperta Is Nothing Then Return
                                          If Aperta.GetType().Name = "MessageBoxForm" Then
                                              Messaggi.Add(CStr(Aperta.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Aperta)))
                                              Aperta.Close()
                                          ElseIf Accettato Then
                                              Aperta.Close()
                                          Else
                                              Accettato = True
                                              Aperta.Controls.OfType(Of ComboBox)().First(Function(C) C.GetType() Is GetType(ComboBox) AndAlso C.DropDownStyle = ComboBoxStyle.DropDown).Text = File
                                              DirectCast(Aperta.AcceptButton, Button).PerformClick()
                                          End If
                                      End Sub
            Orologio.Start()
            VoceMenu(Menu(Finestra), "MainMenuStripFileApri").PerformClick()
            Orologio.Stop()
            IO.File.Delete(File)
            Xunit.Assert.Equal({"La configurazione di LanleRix Console è stata sovrascritta"}, Messaggi)
            Xunit.Assert.Equal({"np:primo\A", "np:secondo\B"}, ServerNellAlbero(Finestra))
            Finestra.Close()
        End Using
        Using Connessioni = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CHIAVE_CONNESSIONI)
            Xunit.Assert.Equal({"np:primo", "A", "np:secondo", "B"}, {"Server0", "DataBase0", "Server1", "DataBase1"}.Select(Function(N) Connessioni.GetValue(N)))
        End Using
    End Sub

End Class

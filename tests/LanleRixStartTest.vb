Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the start (the main window created and loaded as My.Application's OnCreateMainForm does),
''' then the main window's jobs that need no SQL Server: geometry restored and saved, child windows arranged.
''' Runs under the test user's registry: the keys it sets are put back as they were when the test ends; the
''' saved connection points at a server that fails at once, the language is chosen and the update check at start skipped.
''' </summary>
Public Class LanleRixStartTest
    Implements IDisposable

    Private Const CHIAVE_FINESTRA As String = "Software\GarbeVo\DimensioneFinestre\FinestraMDIMain"
    Private Const CHIAVE_CONNESSIONI As String = "Software\GarbeVo\Connessioni"
    Private Const CHIAVE_LINGUA As String = "Software\GarbeVo\Opzioni\Avanzate", CHIAVE_VARIE As String = "Software\GarbeVo\Varie"

    ' One unreachable saved connection whose licence reminder is postponed past today: Load finds a
    ' database (no "create one?" question) and the licence check is not due; no question of a first start.
    Private Shared Sub PreparaRegistro(Left As Integer, Top As Integer, Width As Integer, Height As Integer)
        With Microsoft.Win32.Registry.CurrentUser
            .DeleteSubKeyTree(CHIAVE_FINESTRA, False)
            .DeleteSubKeyTree(CHIAVE_CONNESSIONI, False)
            Using Finestra = .CreateSubKey(CHIAVE_FINESTRA)
                Finestra.SetValue("FormLeft", Left) : Finestra.SetValue("FormTop", Top)
                Finestra.SetValue("FormWidth", Width) : Finestra.SetValue("FormHeight", Height)
                Finestra.SetValue("FormMaximized", 0)
            End Using
            Using Connessioni = .CreateSubKey(CHIAVE_CONNESSIONI)
                Dim Rinvio As Date = Today.AddYears(1)
                Connessioni.SetValue("Server0", "np:nessuno") : Connessioni.SetValue("DataBase0", "LanleRix")
                Connessioni.SetValue("GiornoAvvisoLicenza0", Rinvio.Day) : Connessioni.SetValue("MeseAvvisoLicenza0", Rinvio.Month) : Connessioni.SetValue("AnnoAvvisoLicenza0", Rinvio.Year)
            End Using
        End With
        AvvioSenzaDomande()
    End Sub

    ' The user's own values under the keys (they hold values only), restored by Dispose.
    Private ReadOnly Salvati As New Dictionary(Of String, Dictionary(Of String, Object))

    Public Sub New()
        For Each Percorso In {CHIAVE_FINESTRA, CHIAVE_CONNESSIONI, CHIAVE_LINGUA, CHIAVE_VARIE}
            Using K = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Percorso)
                If K IsNot Nothing Then Salvati(Percorso) = K.GetValueNames().ToDictionary(Function(N) N, Function(N) K.GetValue(N))
            End Using
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Percorso In {CHIAVE_FINESTRA, CHIAVE_CONNESSIONI, CHIAVE_LINGUA, CHIAVE_VARIE}
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(Percorso, False)
            If Salvati.ContainsKey(Percorso) Then
                Using K = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Percorso)
                    For Each Valore In Salvati(Percorso) : K.SetValue(Valore.Key, Valore.Value) : Next
                End Using
            End If
        Next
    End Sub

    Private Shared Function VoceMenu(Menu As ToolStripItemCollection, Nome As String) As ToolStripMenuItem
        For Each Voce As ToolStripItem In Menu
            If Voce.Name = Nome Then Return DirectCast(Voce, ToolStripMenuItem)
            If TypeOf Voce Is ToolStripMenuItem Then
                Dim Trovata = VoceMenu(DirectCast(Voce, ToolStripMenuItem).DropDownItems, Nome)
                If Trovata IsNot Nothing Then Return Trovata
            End If
        Next
        Return Nothing
    End Function

    <Xunit.Fact>
    Public Sub AvvioCaricaLaFinestraPrincipaleERipristinaLaGeometria()
        PreparaRegistro(120, 60, 900, 650)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            Xunit.Assert.True(Finestra.Visible AndAlso Finestra.IsMdiContainer)
            Xunit.Assert.Equal(New Drawing.Rectangle(120, 60, 900, 650), Finestra.Bounds)
            Finestra.Close()
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub ChiusuraSalvaLaGeometriaNelRegistro()
        PreparaRegistro(120, 60, 900, 650)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            Finestra.SetBounds(200, 100, 800, 600)
            Finestra.Close()
        End Using
        Using Chiave = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CHIAVE_FINESTRA)
            Xunit.Assert.Equal({200, 100, 800, 600}, {CInt(Chiave.GetValue("FormLeft")), CInt(Chiave.GetValue("FormTop")), CInt(Chiave.GetValue("FormWidth")), CInt(Chiave.GetValue("FormHeight"))})
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub AffiancaVerticalmenteDisponeLeFinestreFiglieUnaAccantoAllAltra()
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Dim Figlie = {New Form With {.MdiParent = Finestra}, New Form With {.MdiParent = Finestra}}
            For Each Figlia In Figlie : Figlia.Show() : Next
            VoceMenu(Menu(Finestra), "MainMenuStripFinestreAffiancaVerticalmente").PerformClick()
            Application.DoEvents()
            Xunit.Assert.Equal(Figlie(0).Top, Figlie(1).Top)
            Xunit.Assert.NotEqual(Figlie(0).Left, Figlie(1).Left)
            Finestra.Close()
        End Using
    End Sub

    ' Runs Azione (which opens a modal window) and hands that window to Risposta, or closes it.
    Private Shared Function FinestraModale(Azione As Action, Optional Risposta As Action(Of Form) = Nothing) As Form
        Dim Aperta As Form = Nothing
        Using Orologio As New Timer With {.Interval = 200}
            AddHandler Orologio.Tick, Sub()
                                          Aperta = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(F) F.Modal)
                                          If Aperta Is Nothing Then Return
                                          Orologio.Stop()
                                          If Risposta IsNot Nothing Then Risposta(Aperta) Else Aperta.Close()
                                      End Sub
            Orologio.Start()
            Azione()
        End Using
        Return Aperta
    End Function

    ' The tree's root nodes as AAA_Connetti leaves them for the databases it connected (012 Asset.AAA_CaricaStruttura).
    Private Shared Sub RadiciConnesse(Finestra As Form, ParamArray Tipi() As LanleRix.StoredProcedures.TipoNodoAlberoStruttura)
        Dim Albero = DirectCast(Finestra.Controls.Find("Asset1", True)(0), LanleRix.Struttura.Asset).Albero
        Albero.Nodes.Clear()
        For Each Tipo In Tipi
            Albero.Nodes.Add(New TreeNode(Tipo.ToString) With {.Tag = New LanleRix.Forms.TipoNodo(Tipo) With {.NomeServer = "np:nessuno", .NomeDataBase = Tipo.ToString, .VersioneDataBase = New Version(3, 5, 0)}})
        Next
    End Sub

    Private Shared Function Menu(Finestra As Form) As ToolStripItemCollection
        Return DirectCast(Finestra.Controls.Find("StrisciaMenuPrincipale", True)(0), MenuStrip).Items
    End Function

    ' Search (M5): with two connected databases the user first picks one of them.
    <Xunit.Fact>
    Public Sub CercaConDueDatabaseConnessiFaScegliereFraLeDue()
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            RadiciConnesse(Finestra, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ServerAggiornato, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ServerLegacy)
            Dim Voci As Integer = -1
            Dim Scelta = FinestraModale(Sub() VoceMenu(Menu(Finestra), "MainMenuStripVisualizzaCerca").PerformClick(),
                                        Sub(F)
                                            Voci = DirectCast(F.Controls.Find("ImageComboSceltaConnessione", True)(0), LanleRix.ImageControls.ImageComboBox).Items.Count
                                            F.Close()
                                        End Sub)
            Xunit.Assert.IsType(Of LanleRix.FormSceltaConnessione)(Scelta)
            Xunit.Assert.Equal(2, Voci)
            Finestra.Close()
        End Using
    End Sub

    ' Import of external data (M9): with one connected database it goes straight to the choice of the file.
    <Xunit.Fact>
    Public Sub ImportaDatiEsterniConUnDatabaseConnessoChiedeIlFile()
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            RadiciConnesse(Finestra, LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ServerAggiornabile)
            Dim Dialogo = FinestraModale(Sub() VoceMenu(Menu(Finestra), "MainMenuStripStrumentiImportaDatiEsterni").PerformClick())
            Xunit.Assert.NotNull(Dialogo)
            Xunit.Assert.DoesNotContain("MessageBox", Dialogo.GetType().FullName)
            Finestra.Close()
        End Using
    End Sub

    ' A list window that records what its closing hook receives.
    Private Class FinestraElenco
        Inherits LanleRix.FormMDIChildGenerico
        Public Chiusura As FormClosingEventArgs
        Public Overrides Sub EseguiClosing(sender As Object, e As FormClosingEventArgs)
            Chiusura = e
        End Sub
    End Class

    ' Close all windows (M16): once confirmed, the list windows close through their closing hook.
    <Xunit.Fact>
    Public Sub ChiudiTutteChiudeLeFinestreElencoDopoLaConferma()
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Dim Elenco As New FinestraElenco With {.MdiParent = Finestra}
            Elenco.Show()
            Application.DoEvents()
            FinestraModale(Sub() VoceMenu(Menu(Finestra), "MainMenuStripFinestreChiudiTutte").PerformClick(), Sub(F) F.DialogResult = DialogResult.Yes)
            Application.DoEvents()
            Xunit.Assert.Empty(Finestra.MdiChildren)
            Xunit.Assert.NotNull(Elenco.Chiusura)
            Finestra.Close()
        End Using
    End Sub

End Class

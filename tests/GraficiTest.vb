Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' The forms that hold a chart open under Mono. Strumenti > Opzioni from the main menu draws its
''' example chart and keeps a setting saved with OK; a chart window draws the data a list hands it.
''' Everything under HKCU\Software\GarbeVo (OK writes all the options) is put back when a test ends.
''' </summary>
Public Class GraficiTest
    Implements IDisposable

    Private Const CHIAVE As String = "Software\GarbeVo"
    Private ReadOnly Salvati As New List(Of Tuple(Of String, String, Object, Microsoft.Win32.RegistryValueKind))

    Public Sub New()
        Fotografa(CHIAVE)
        ' One unreachable saved connection whose licence reminder is not due: the main window starts quietly.
        Using Connessioni = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(CHIAVE & "\Connessioni")
            Dim Rinvio As Date = Today.AddYears(1)
            Connessioni.SetValue("Server0", "np:nessuno") : Connessioni.SetValue("DataBase0", "LanleRix")
            Connessioni.SetValue("GiornoAvvisoLicenza0", Rinvio.Day) : Connessioni.SetValue("MeseAvvisoLicenza0", Rinvio.Month) : Connessioni.SetValue("AnnoAvvisoLicenza0", Rinvio.Year)
        End Using
        AvvioSenzaDomande()
    End Sub

    Private Sub Fotografa(Percorso As String)
        Using K = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Percorso)
            If K Is Nothing Then Return
            For Each N In K.GetValueNames() : Salvati.Add(Tuple.Create(Percorso, N, K.GetValue(N), K.GetValueKind(N))) : Next
            For Each S In K.GetSubKeyNames() : Fotografa(Percorso & "\" & S) : Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(CHIAVE, False)
        For Each V In Salvati
            Using K = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(V.Item1) : K.SetValue(V.Item2, V.Item3, V.Item4) : End Using
        Next
    End Sub

    ' Message boxes met on the way (closed, so that no test waits on one).
    Private Avvisi As Integer

    ' Clicks Strumenti > Opzioni and hands the options window, once shown, to Risposta.
    Private Sub Opzioni(Finestra As Form, Risposta As Action(Of Form))
        Dim Menu = DirectCast(Finestra.Controls.Find("StrisciaMenuPrincipale", True)(0), MenuStrip).Items.OfType(Of ToolStripMenuItem)
        Dim Voce = Menu.SelectMany(Function(M) M.DropDownItems.OfType(Of ToolStripMenuItem)).First(Function(V) V.Name = "MainMenuStripStrumentiOpzioni")
        Dim Consegnata As Boolean
        Using Orologio As New Timer With {.Interval = 200}
            AddHandler Orologio.Tick, Sub()
                                          Dim F = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(X) X.Modal AndAlso X.Visible)
                                          If F Is Nothing Then Return
                                          If TypeOf F IsNot LanleRix.FormOpzioni Then Avvisi += 1 : F.Close() : Return
                                          If Consegnata Then Return
                                          Consegnata = True
                                          F.BeginInvoke(Sub() Risposta(F))
                                      End Sub
            Orologio.Start()
            Voce.PerformClick()
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub OpzioniDalMenuDisegnanoLEsempioERileggonoLAncoraggioSalvato()
        Dim Punti As Integer, Ancoraggio As Object = Nothing, Legenda As Docking
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            Opzioni(Finestra, Sub(F)
                                  Punti = Trova(Of Chart)(F, "GraficoEsempio").Series.Sum(Function(S) S.Points.Count)
                                  Trova(Of ComboBox)(F, "ComboBoxGraficiLegendaAncoraggio").SelectedItem = "Bottom"
                                  Trova(Of Button)(F, "ButtonImposta").PerformClick()
                              End Sub)
            Opzioni(Finestra, Sub(F)
                                  Ancoraggio = Trova(Of ComboBox)(F, "ComboBoxGraficiLegendaAncoraggio").SelectedItem
                                  Legenda = Trova(Of Chart)(F, "GraficoEsempio").Legends(0).Docking
                                  F.Close()
                              End Sub)
            Finestra.Close()
        End Using
        Xunit.Assert.Equal(0, Avvisi)
        Xunit.Assert.True(Punti > 0)
        Xunit.Assert.Equal("Bottom", Ancoraggio)
        Xunit.Assert.Equal(Docking.Bottom, Legenda)
    End Sub

    ' The composition list hands its two-column grid (name, count) to the pie chart window as AttivaGrafico does.
    <Xunit.Fact>
    Public Sub FinestraGraficoDisegnaLeRigheDellElenco()
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Dim Elenco As New LanleRix.FormMDIChildGenerico With {.MdiParent = Finestra, .Text = "Composizione"}
            Elenco.Show()
            Dim Griglia As New DataGridView With {.AllowUserToAddRows = False}
            Griglia.Columns.Add("Descrizione", "Descrizione") : Griglia.Columns.Add("Quantità", "Quantità")
            Griglia.Rows.Add("Stampanti", 3) : Griglia.Rows.Add("Monitor", 1)
            Dim Torta As New LanleRix.FormGraficoTortaEreditato With {.MdiParent = Finestra}
            Torta.ShowNoDialogConDati(Griglia, Elenco, "Titolo", "Sottotitolo")
            Torta.Show()
            Application.DoEvents()
            Dim Serie = Trova(Of Chart)(Torta, "Grafico").Series.Single()
            Xunit.Assert.True(Torta.Visible AndAlso Elenco.HaUnGrafico)
            Xunit.Assert.Equal(SeriesChartType.Pie, Serie.ChartType)
            Xunit.Assert.Equal({3.0, 1.0}, Serie.Points.Select(Function(P) P.YValue))
            Xunit.Assert.StartsWith("Stampanti", CStr(Serie.Points(0).XValue))
            Finestra.Close()
        End Using
    End Sub

End Class

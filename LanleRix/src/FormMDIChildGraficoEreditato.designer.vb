<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMDIChildGraficoEreditato
    Inherits LanleRix.FormMDIChildGenerico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea4 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend4 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMDIChildGraficoEreditato))
        Me.Grafico = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ContextMenuStripGrafico = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripGraficoOpzioni = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripGraficoCopia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripGraficoAnteprima = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripGraficoAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.Grafico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripGrafico.SuspendLayout()
        Me.SuspendLayout()
        '
        'Grafico
        '
        ChartArea4.Name = "ChartArea1"
        Me.Grafico.ChartAreas.Add(ChartArea4)
        Me.Grafico.ContextMenuStrip = Me.ContextMenuStripGrafico
        resources.ApplyResources(Me.Grafico, "Grafico")
        Legend4.Name = "Legend1"
        Me.Grafico.Legends.Add(Legend4)
        Me.Grafico.Name = "Grafico"
        Series4.ChartArea = "ChartArea1"
        Series4.Legend = "Legend1"
        Series4.Name = "Series1"
        Me.Grafico.Series.Add(Series4)
        '
        'ContextMenuStripGrafico
        '
        Me.ContextMenuStripGrafico.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripGraficoOpzioni, Me.MenuStripGraficoCopia, Me.MenuStripGraficoAnteprima, Me.MenuStripGraficoAggiorna})
        Me.ContextMenuStripGrafico.Name = "ContextMenuStripGrafico"
        resources.ApplyResources(Me.ContextMenuStripGrafico, "ContextMenuStripGrafico")
        '
        'MenuStripGraficoOpzioni
        '
        resources.ApplyResources(Me.MenuStripGraficoOpzioni, "MenuStripGraficoOpzioni")
        Me.MenuStripGraficoOpzioni.Name = "MenuStripGraficoOpzioni"
        '
        'MenuStripGraficoCopia
        '
        resources.ApplyResources(Me.MenuStripGraficoCopia, "MenuStripGraficoCopia")
        Me.MenuStripGraficoCopia.Name = "MenuStripGraficoCopia"
        '
        'MenuStripGraficoAnteprima
        '
        resources.ApplyResources(Me.MenuStripGraficoAnteprima, "MenuStripGraficoAnteprima")
        Me.MenuStripGraficoAnteprima.Name = "MenuStripGraficoAnteprima"
        '
        'MenuStripGraficoAggiorna
        '
        resources.ApplyResources(Me.MenuStripGraficoAggiorna, "MenuStripGraficoAggiorna")
        Me.MenuStripGraficoAggiorna.Name = "MenuStripGraficoAggiorna"
        '
        'FormMDIChildGraficoEreditato
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Grafico)
        Me.Name = "FormMDIChildGraficoEreditato"
        Me.Controls.SetChildIndex(Me.Grafico, 0)
        CType(Me.Grafico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripGrafico.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Grafico As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ContextMenuStripGrafico As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripGraficoOpzioni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripGraficoCopia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripGraficoAnteprima As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripGraficoAggiorna As System.Windows.Forms.ToolStripMenuItem
End Class

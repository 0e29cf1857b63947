<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMDIChildModuloStampaPaginaDesignMode
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMDIChildModuloStampaPaginaDesignMode))
        Me.ControlloComposizionePaginaDiStampa = New LanleRix.ModuliStampa.ComposizionePaginaDiStampaDesignMode()
        Me.SuspendLayout()
        '
        'ControlloComposizionePaginaDiStampa
        '
        Me.ControlloComposizionePaginaDiStampa.AllineamentoTestoOrizzontale = CType(0, LanleRix.ModuliStampa.TipoAllineamentoOrizzontale)
        Me.ControlloComposizionePaginaDiStampa.AllineamentoTestoVerticale = CType(0, LanleRix.ModuliStampa.TipoAllineamentoVerticale)
        Me.ControlloComposizionePaginaDiStampa.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ControlloComposizionePaginaDiStampa.ColoreSfondoCorrente = System.Drawing.Color.White
        Me.ControlloComposizionePaginaDiStampa.ColoreTestoCorrente = System.Drawing.Color.Black
        Me.ControlloComposizionePaginaDiStampa.DimensioneFontCorrente = CType(10, Short)
        Me.ControlloComposizionePaginaDiStampa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloComposizionePaginaDiStampa.FontBoldCorrente = False
        Me.ControlloComposizionePaginaDiStampa.FontBorderCorrente = False
        Me.ControlloComposizionePaginaDiStampa.FontItalicCorrente = False
        Me.ControlloComposizionePaginaDiStampa.FontUnderlineCorrente = False
        Me.ControlloComposizionePaginaDiStampa.Location = New System.Drawing.Point(0, 0)
        Me.ControlloComposizionePaginaDiStampa.Name = "ControlloComposizionePaginaDiStampa"
        Me.ControlloComposizionePaginaDiStampa.NomeFontCorrente = "Verdana"
        Me.ControlloComposizionePaginaDiStampa.Size = New System.Drawing.Size(512, 589)
        Me.ControlloComposizionePaginaDiStampa.TabIndex = 1
        '
        'FormMDIChildModuloStampaPagina
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(512, 589)
        Me.Controls.Add(Me.ControlloComposizionePaginaDiStampa)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMDIChildModuloStampaPagina"
        Me.ShowInTaskbar = False
        Me.Text = "FormMDIChildModuloStampaPagina"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ControlloComposizionePaginaDiStampa As LanleRix.ModuliStampa.ComposizionePaginaDiStampaDesignMode
End Class

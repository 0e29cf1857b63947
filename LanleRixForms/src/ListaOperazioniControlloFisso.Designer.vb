<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListaOperazioniControlloFisso
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.ScrollBarVerticale = New System.Windows.Forms.VScrollBar
        Me.ControlloListaControlliScorrevole = New LanleRix.Forms.ListaOperazioniControlloScorrevole
        Me.SuspendLayout()
        '
        'ScrollBarVerticale
        '
        Me.ScrollBarVerticale.Dock = System.Windows.Forms.DockStyle.Right
        Me.ScrollBarVerticale.LargeChange = 100
        Me.ScrollBarVerticale.Location = New System.Drawing.Point(657, 0)
        Me.ScrollBarVerticale.Name = "ScrollBarVerticale"
        Me.ScrollBarVerticale.Size = New System.Drawing.Size(17, 309)
        Me.ScrollBarVerticale.SmallChange = 10
        Me.ScrollBarVerticale.TabIndex = 6
        '
        'ControlloListaControlliScorrevole
        '
        Me.ControlloListaControlliScorrevole.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloListaControlliScorrevole.Location = New System.Drawing.Point(0, 0)
        Me.ControlloListaControlliScorrevole.Name = "ControlloListaControlliScorrevole"
        Me.ControlloListaControlliScorrevole.Size = New System.Drawing.Size(656, 48)
        Me.ControlloListaControlliScorrevole.TabIndex = 7
        '
        'ListaOperazioniControlloFisso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlloListaControlliScorrevole)
        Me.Controls.Add(Me.ScrollBarVerticale)
        Me.Name = "ListaOperazioniControlloFisso"
        Me.Size = New System.Drawing.Size(674, 309)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ScrollBarVerticale As System.Windows.Forms.VScrollBar
    Friend WithEvents ControlloListaControlliScorrevole As LanleRix.Forms.ListaOperazioniControlloScorrevole

End Class

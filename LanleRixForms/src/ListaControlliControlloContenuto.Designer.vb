<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListaControlliControlloContenuto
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelProgressivo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelProgressivo
        '
        Me.LabelProgressivo.BackColor = System.Drawing.SystemColors.Window
        Me.LabelProgressivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelProgressivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelProgressivo.Location = New System.Drawing.Point(8, 8)
        Me.LabelProgressivo.Name = "LabelProgressivo"
        Me.LabelProgressivo.Size = New System.Drawing.Size(32, 32)
        Me.LabelProgressivo.TabIndex = 1
        Me.LabelProgressivo.Text = "1"
        Me.LabelProgressivo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OggettoControllo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelProgressivo)
        Me.Name = "OggettoControllo"
        Me.Size = New System.Drawing.Size(368, 67)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelProgressivo As System.Windows.Forms.Label

End Class

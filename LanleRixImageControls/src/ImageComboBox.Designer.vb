<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageComboBox
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Private WithEvents OggettoComboBox As System.Windows.Forms.ComboBox

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OggettoComboBox = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'OggettoComboBox
        '
        Me.OggettoComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OggettoComboBox.Location = New System.Drawing.Point(0, 0)
        Me.OggettoComboBox.Name = "OggettoComboBox"
        Me.OggettoComboBox.Size = New System.Drawing.Size(231, 21)
        Me.OggettoComboBox.TabIndex = 0
        Me.OggettoComboBox.Text = "ComboBox1"
        '
        'ImageComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.OggettoComboBox)
        Me.Name = "ImageComboBox"
        Me.Size = New System.Drawing.Size(231, 48)
        Me.ResumeLayout(False)

    End Sub
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalendarioPersonalizzato
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents OggettoTextBox As System.Windows.Forms.TextBox

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.OggettoTextBox = New System.Windows.Forms.TextBox()
        Me.ContextMenuStripCalendario = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopiaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncollaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OggettoCalendario = New System.Windows.Forms.DateTimePicker()
        Me.ContextMenuStripCalendario.SuspendLayout()
        Me.SuspendLayout()
        '
        'OggettoTextBox
        '
        Me.OggettoTextBox.ContextMenuStrip = Me.ContextMenuStripCalendario
        Me.OggettoTextBox.Location = New System.Drawing.Point(0, 0)
        Me.OggettoTextBox.Name = "OggettoTextBox"
        Me.OggettoTextBox.Size = New System.Drawing.Size(168, 20)
        Me.OggettoTextBox.TabIndex = 0
        '
        'ContextMenuStripCalendario
        '
        Me.ContextMenuStripCalendario.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopiaToolStripMenuItem, Me.IncollaToolStripMenuItem})
        Me.ContextMenuStripCalendario.Name = "ContextMenuStripCalendario"
        Me.ContextMenuStripCalendario.Size = New System.Drawing.Size(110, 48)
        '
        'CopiaToolStripMenuItem
        '
        Me.CopiaToolStripMenuItem.Name = "CopiaToolStripMenuItem"
        Me.CopiaToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.CopiaToolStripMenuItem.Text = "Copia"
        '
        'IncollaToolStripMenuItem
        '
        Me.IncollaToolStripMenuItem.Name = "IncollaToolStripMenuItem"
        Me.IncollaToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.IncollaToolStripMenuItem.Text = "Incolla"
        '
        'OggettoCalendario
        '
        Me.OggettoCalendario.ContextMenuStrip = Me.ContextMenuStripCalendario
        Me.OggettoCalendario.CustomFormat = ""
        Me.OggettoCalendario.Location = New System.Drawing.Point(8, 16)
        Me.OggettoCalendario.Name = "OggettoCalendario"
        Me.OggettoCalendario.Size = New System.Drawing.Size(200, 20)
        Me.OggettoCalendario.TabIndex = 1
        '
        'CalendarioPersonalizzato
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.OggettoTextBox)
        Me.Controls.Add(Me.OggettoCalendario)
        Me.Name = "CalendarioPersonalizzato"
        Me.Size = New System.Drawing.Size(208, 48)
        Me.ContextMenuStripCalendario.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OggettoCalendario As System.Windows.Forms.DateTimePicker
    Friend WithEvents ContextMenuStripCalendario As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopiaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncollaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class

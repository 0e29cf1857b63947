<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormOggettoRichTextBox
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    'NOTA: la procedura che segue è obbligatoria per Progettazione Windows Form
    'Può essere modificata  in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ControlloRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.ControlloPictureBox = New System.Windows.Forms.PictureBox()
        CType(Me.ControlloPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ControlloRichTextBox
        '
        Me.ControlloRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ControlloRichTextBox.Location = New System.Drawing.Point(0, 0)
        Me.ControlloRichTextBox.Name = "ControlloRichTextBox"
        Me.ControlloRichTextBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.ControlloRichTextBox.Size = New System.Drawing.Size(120, 120)
        Me.ControlloRichTextBox.TabIndex = 0
        Me.ControlloRichTextBox.Text = ""
        Me.ControlloRichTextBox.Visible = False
        '
        'ControlloPictureBox
        '
        Me.ControlloPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.ControlloPictureBox.Name = "ControlloPictureBox"
        Me.ControlloPictureBox.Size = New System.Drawing.Size(100, 50)
        Me.ControlloPictureBox.TabIndex = 1
        Me.ControlloPictureBox.TabStop = False
        '
        'FormOggettoRichTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.ControlloPictureBox)
        Me.Controls.Add(Me.ControlloRichTextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FormOggettoRichTextBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormOggettoRichTextBox"
        CType(Me.ControlloPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ControlloRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents ControlloPictureBox As System.Windows.Forms.PictureBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLogModificheProgressBarCaricamento
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ProgressBarCaricamento = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        'ProgressBarCaricamento
        Me.ProgressBarCaricamento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressBarCaricamento.Location = New System.Drawing.Point(0, 0)
        Me.ProgressBarCaricamento.Name = "ProgressBarCaricamento"
        Me.ProgressBarCaricamento.Size = New System.Drawing.Size(473, 11)
        Me.ProgressBarCaricamento.TabIndex = 0
        'FormLogModificheProgressBarCaricamento
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 11)
        Me.ControlBox = False
        Me.Controls.Add(Me.ProgressBarCaricamento)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLogModificheProgressBarCaricamento"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ProgressBarCaricamento As System.Windows.Forms.ProgressBar
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSceltaIndirizzoConnessioneRemota302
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
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ControlloSceltaIndirizzoConnessioneRemota = New LanleRix.Forms.SceltaIndirizzoConnessioneRemota302
        Me.SuspendLayout()
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAnnulla.Location = New System.Drawing.Point(128, 104)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(96, 24)
        Me.ButtonAnnulla.TabIndex = 30
        Me.ButtonAnnulla.Text = "ButtonAnnulla"
        '
        'ButtonOK
        '
        Me.ButtonOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonOK.Location = New System.Drawing.Point(24, 104)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(96, 24)
        Me.ButtonOK.TabIndex = 29
        Me.ButtonOK.Text = "ButtonOK"
        '
        'ControlloSceltaIndirizzoConnessioneRemota
        '
        Me.ControlloSceltaIndirizzoConnessioneRemota.Location = New System.Drawing.Point(0, 0)
        Me.ControlloSceltaIndirizzoConnessioneRemota.Name = "ControlloSceltaIndirizzoConnessioneRemota"
        Me.ControlloSceltaIndirizzoConnessioneRemota.Size = New System.Drawing.Size(150, 98)
        Me.ControlloSceltaIndirizzoConnessioneRemota.TabIndex = 34
        '
        'FormSceltaIndirizzoConnessioneRemota302
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(228, 133)
        Me.Controls.Add(Me.ControlloSceltaIndirizzoConnessioneRemota)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSceltaIndirizzoConnessioneRemota302"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scegli il tipo di connessione"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ControlloSceltaIndirizzoConnessioneRemota As LanleRix.Forms.SceltaIndirizzoConnessioneRemota302
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSplash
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSplash))
        Me.TimerChiudiFinestra = New System.Windows.Forms.Timer(Me.components)
        Me.LabelVersioneConsole = New System.Windows.Forms.Label()
        Me.LabelDesignedFor = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TimerChiudiFinestra
        '
        Me.TimerChiudiFinestra.Enabled = True
        Me.TimerChiudiFinestra.Interval = 3000
        '
        'LabelVersioneConsole
        '
        Me.LabelVersioneConsole.AutoSize = True
        Me.LabelVersioneConsole.BackColor = System.Drawing.Color.Transparent
        Me.LabelVersioneConsole.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVersioneConsole.ForeColor = System.Drawing.Color.White
        Me.LabelVersioneConsole.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelVersioneConsole.Location = New System.Drawing.Point(32, 88)
        Me.LabelVersioneConsole.Name = "LabelVersioneConsole"
        Me.LabelVersioneConsole.Size = New System.Drawing.Size(150, 17)
        Me.LabelVersioneConsole.TabIndex = 6
        Me.LabelVersioneConsole.Text = "LabelVersioneConsole"
        Me.LabelVersioneConsole.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDesignedFor
        '
        Me.LabelDesignedFor.AutoSize = True
        Me.LabelDesignedFor.BackColor = System.Drawing.Color.Transparent
        Me.LabelDesignedFor.ForeColor = System.Drawing.Color.White
        Me.LabelDesignedFor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDesignedFor.Location = New System.Drawing.Point(8, 232)
        Me.LabelDesignedFor.Name = "LabelDesignedFor"
        Me.LabelDesignedFor.Size = New System.Drawing.Size(93, 13)
        Me.LabelDesignedFor.TabIndex = 7
        Me.LabelDesignedFor.Text = "LabelDesignedFor"
        Me.LabelDesignedFor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(495, 253)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelDesignedFor)
        Me.Controls.Add(Me.LabelVersioneConsole)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TimerChiudiFinestra As System.Windows.Forms.Timer
    Friend WithEvents LabelVersioneConsole As System.Windows.Forms.Label
    Friend WithEvents LabelDesignedFor As System.Windows.Forms.Label
End Class

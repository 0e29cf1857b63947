<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ProprietàTicketITControlloFisso
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ScrollBarVerticale = New System.Windows.Forms.VScrollBar()
        Me.ControlloScorrevoleProprietàTicketIT = New LanleRix.Forms.ProprietàTicketITControlloScorrevole()
        Me.SuspendLayout()
        '
        'ScrollBarVerticale
        '
        Me.ScrollBarVerticale.Dock = System.Windows.Forms.DockStyle.Right
        Me.ScrollBarVerticale.LargeChange = 100
        Me.ScrollBarVerticale.Location = New System.Drawing.Point(554, 0)
        Me.ScrollBarVerticale.Name = "ScrollBarVerticale"
        Me.ScrollBarVerticale.Size = New System.Drawing.Size(17, 1590)
        Me.ScrollBarVerticale.SmallChange = 10
        Me.ScrollBarVerticale.TabIndex = 6
        '
        'ControlloScorrevoleProprietàTicketIT
        '
        Me.ControlloScorrevoleProprietàTicketIT.AutoSize = True
        Me.ControlloScorrevoleProprietàTicketIT.BackColor = System.Drawing.Color.Transparent
        Me.ControlloScorrevoleProprietàTicketIT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloScorrevoleProprietàTicketIT.Location = New System.Drawing.Point(0, 0)
        Me.ControlloScorrevoleProprietàTicketIT.Name = "ControlloScorrevoleProprietàTicketIT"
        Me.ControlloScorrevoleProprietàTicketIT.Size = New System.Drawing.Size(554, 1590)
        Me.ControlloScorrevoleProprietàTicketIT.TabIndex = 7
        '
        'ProprietàTicketITControlloFisso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlloScorrevoleProprietàTicketIT)
        Me.Controls.Add(Me.ScrollBarVerticale)
        Me.Name = "ProprietàTicketITControlloFisso"
        Me.Size = New System.Drawing.Size(571, 1590)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ScrollBarVerticale As VScrollBar
    Friend WithEvents ControlloScorrevoleProprietàTicketIT As ProprietàTicketITControlloScorrevole
End Class

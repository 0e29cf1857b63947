<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelezionaOggettiPostazioniEServizi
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
        Me.ControlloSfogliaStruttura = New LanleRix.Forms.SfogliaStruttura()
        Me.SuspendLayout()
        '
        'ControlloSfogliaStruttura
        '
        Me.ControlloSfogliaStruttura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloSfogliaStruttura.Location = New System.Drawing.Point(0, 0)
        Me.ControlloSfogliaStruttura.Margin = New System.Windows.Forms.Padding(4)
        Me.ControlloSfogliaStruttura.Name = "ControlloSfogliaStruttura"
        Me.ControlloSfogliaStruttura.Size = New System.Drawing.Size(434, 362)
        Me.ControlloSfogliaStruttura.TabIndex = 0
        '
        'FormSelezionaOggettiPostazioniEServizi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 362)
        Me.Controls.Add(Me.ControlloSfogliaStruttura)
        Me.MinimumSize = New System.Drawing.Size(450, 400)
        Me.Name = "FormSelezionaOggettiPostazioniEServizi"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormSelezionaOggettiPostazioniEServizi"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ControlloSfogliaStruttura As LanleRix.Forms.SfogliaStruttura
End Class

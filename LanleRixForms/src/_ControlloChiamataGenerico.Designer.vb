<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _ControlloChiamataGenerico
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
        Me.LabelControlloNonInizializzato = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LabelControlloNonInizializzato
        '
        Me.LabelControlloNonInizializzato.BackColor = System.Drawing.Color.White
        Me.LabelControlloNonInizializzato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelControlloNonInizializzato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControlloNonInizializzato.ForeColor = System.Drawing.Color.Red
        Me.LabelControlloNonInizializzato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelControlloNonInizializzato.Location = New System.Drawing.Point(103, 67)
        Me.LabelControlloNonInizializzato.Name = "LabelControlloNonInizializzato"
        Me.LabelControlloNonInizializzato.Size = New System.Drawing.Size(232, 24)
        Me.LabelControlloNonInizializzato.TabIndex = 49
        Me.LabelControlloNonInizializzato.Text = "Il controllo non è inizializzato"
        Me.LabelControlloNonInizializzato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelControlloNonInizializzato.Visible = False
        '
        '_ControlloChiamataGenerico350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelControlloNonInizializzato)
        Me.Name = "_ControlloChiamataGenerico350"
        Me.Size = New System.Drawing.Size(439, 159)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelControlloNonInizializzato As System.Windows.Forms.Label

End Class

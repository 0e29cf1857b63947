<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormApriChiamataFigliaMostraLimiti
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormApriChiamataFigliaMostraLimiti))
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.LabelLimiteChiusura2 = New System.Windows.Forms.Label()
        Me.LabelLimiteAssegnazione2 = New System.Windows.Forms.Label()
        Me.LabelPartenzaTimer2 = New System.Windows.Forms.Label()
        Me.LabelLimiteChiusura1 = New System.Windows.Forms.Label()
        Me.LabelLimiteAssegnazione1 = New System.Windows.Forms.Label()
        Me.LabelPartenzaTimer1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'LabelLimiteChiusura2
        '
        Me.LabelLimiteChiusura2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelLimiteChiusura2, "LabelLimiteChiusura2")
        Me.LabelLimiteChiusura2.ForeColor = System.Drawing.Color.Red
        Me.LabelLimiteChiusura2.Name = "LabelLimiteChiusura2"
        '
        'LabelLimiteAssegnazione2
        '
        Me.LabelLimiteAssegnazione2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelLimiteAssegnazione2, "LabelLimiteAssegnazione2")
        Me.LabelLimiteAssegnazione2.ForeColor = System.Drawing.Color.Blue
        Me.LabelLimiteAssegnazione2.Name = "LabelLimiteAssegnazione2"
        '
        'LabelPartenzaTimer2
        '
        Me.LabelPartenzaTimer2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelPartenzaTimer2, "LabelPartenzaTimer2")
        Me.LabelPartenzaTimer2.Name = "LabelPartenzaTimer2"
        '
        'LabelLimiteChiusura1
        '
        Me.LabelLimiteChiusura1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLimiteChiusura1, "LabelLimiteChiusura1")
        Me.LabelLimiteChiusura1.Name = "LabelLimiteChiusura1"
        '
        'LabelLimiteAssegnazione1
        '
        Me.LabelLimiteAssegnazione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLimiteAssegnazione1, "LabelLimiteAssegnazione1")
        Me.LabelLimiteAssegnazione1.Name = "LabelLimiteAssegnazione1"
        '
        'LabelPartenzaTimer1
        '
        Me.LabelPartenzaTimer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPartenzaTimer1, "LabelPartenzaTimer1")
        Me.LabelPartenzaTimer1.Name = "LabelPartenzaTimer1"
        '
        'FormApriChiamataFigliaMostraLimiti
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonChiudi
        Me.Controls.Add(Me.LabelLimiteChiusura2)
        Me.Controls.Add(Me.LabelLimiteAssegnazione2)
        Me.Controls.Add(Me.LabelPartenzaTimer2)
        Me.Controls.Add(Me.LabelLimiteChiusura1)
        Me.Controls.Add(Me.LabelLimiteAssegnazione1)
        Me.Controls.Add(Me.LabelPartenzaTimer1)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormApriChiamataFigliaMostraLimiti"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonChiudi As Button
    Friend WithEvents LabelLimiteChiusura2 As Label
    Friend WithEvents LabelLimiteAssegnazione2 As Label
    Friend WithEvents LabelPartenzaTimer2 As Label
    Friend WithEvents LabelLimiteChiusura1 As Label
    Friend WithEvents LabelLimiteAssegnazione1 As Label
    Friend WithEvents LabelPartenzaTimer1 As Label
End Class

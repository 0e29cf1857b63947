<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormModificaHardware300DatiRilevati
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormModificaHardware300DatiRilevati))
        Me.TextBoxNomeProduttoreRilevato = New System.Windows.Forms.TextBox()
        Me.LabelNomeProduttoreRilevato = New System.Windows.Forms.Label()
        Me.TextBoxNomeModelloRilevato = New System.Windows.Forms.TextBox()
        Me.LabelNomeModelloRilevato = New System.Windows.Forms.Label()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBoxNomeProduttoreRilevato
        '
        resources.ApplyResources(Me.TextBoxNomeProduttoreRilevato, "TextBoxNomeProduttoreRilevato")
        Me.TextBoxNomeProduttoreRilevato.Name = "TextBoxNomeProduttoreRilevato"
        Me.TextBoxNomeProduttoreRilevato.ReadOnly = True
        '
        'LabelNomeProduttoreRilevato
        '
        Me.LabelNomeProduttoreRilevato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeProduttoreRilevato, "LabelNomeProduttoreRilevato")
        Me.LabelNomeProduttoreRilevato.Name = "LabelNomeProduttoreRilevato"
        '
        'TextBoxNomeModelloRilevato
        '
        resources.ApplyResources(Me.TextBoxNomeModelloRilevato, "TextBoxNomeModelloRilevato")
        Me.TextBoxNomeModelloRilevato.Name = "TextBoxNomeModelloRilevato"
        Me.TextBoxNomeModelloRilevato.ReadOnly = True
        '
        'LabelNomeModelloRilevato
        '
        Me.LabelNomeModelloRilevato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeModelloRilevato, "LabelNomeModelloRilevato")
        Me.LabelNomeModelloRilevato.Name = "LabelNomeModelloRilevato"
        '
        'ButtonChiudi
        '
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'FormModificaHardware300DatiRilevati
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.TextBoxNomeModelloRilevato)
        Me.Controls.Add(Me.LabelNomeModelloRilevato)
        Me.Controls.Add(Me.TextBoxNomeProduttoreRilevato)
        Me.Controls.Add(Me.LabelNomeProduttoreRilevato)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormModificaHardware300DatiRilevati"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxNomeProduttoreRilevato As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeProduttoreRilevato As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeModelloRilevato As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeModelloRilevato As System.Windows.Forms.Label
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
End Class

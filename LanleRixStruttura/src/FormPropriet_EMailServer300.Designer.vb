<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàEMailServer300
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàEMailServer300))
        Me.NumericUpDownGiorniDurataLog = New System.Windows.Forms.NumericUpDown()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.NumericUpDownSMTPPort = New System.Windows.Forms.NumericUpDown()
        Me.LabelSMTPGiorniDurataLog = New System.Windows.Forms.Label()
        Me.LabelSMTPInviaDaDisplayAs = New System.Windows.Forms.Label()
        Me.TextBoxSMTPInviaDaDisplayAs = New System.Windows.Forms.TextBox()
        Me.LabelSMTPInviaDaIndirizzo = New System.Windows.Forms.Label()
        Me.TextBoxSMTPInviaDaIndirizzo = New System.Windows.Forms.TextBox()
        Me.LabelSMTPPort = New System.Windows.Forms.Label()
        Me.LabelSMTPNomeServer = New System.Windows.Forms.Label()
        Me.TextBoxSMTPNomeServer = New System.Windows.Forms.TextBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownGiorniDurataLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownSMTPPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumericUpDownGiorniDurataLog
        '
        resources.ApplyResources(Me.NumericUpDownGiorniDurataLog, "NumericUpDownGiorniDurataLog")
        Me.NumericUpDownGiorniDurataLog.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.NumericUpDownGiorniDurataLog.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownGiorniDurataLog.Name = "NumericUpDownGiorniDurataLog"
        Me.NumericUpDownGiorniDurataLog.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'NumericUpDownSMTPPort
        '
        resources.ApplyResources(Me.NumericUpDownSMTPPort, "NumericUpDownSMTPPort")
        Me.NumericUpDownSMTPPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NumericUpDownSMTPPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownSMTPPort.Name = "NumericUpDownSMTPPort"
        Me.NumericUpDownSMTPPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelSMTPGiorniDurataLog
        '
        resources.ApplyResources(Me.LabelSMTPGiorniDurataLog, "LabelSMTPGiorniDurataLog")
        Me.LabelSMTPGiorniDurataLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSMTPGiorniDurataLog.Name = "LabelSMTPGiorniDurataLog"
        '
        'LabelSMTPInviaDaDisplayAs
        '
        resources.ApplyResources(Me.LabelSMTPInviaDaDisplayAs, "LabelSMTPInviaDaDisplayAs")
        Me.LabelSMTPInviaDaDisplayAs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSMTPInviaDaDisplayAs.Name = "LabelSMTPInviaDaDisplayAs"
        '
        'TextBoxSMTPInviaDaDisplayAs
        '
        resources.ApplyResources(Me.TextBoxSMTPInviaDaDisplayAs, "TextBoxSMTPInviaDaDisplayAs")
        Me.TextBoxSMTPInviaDaDisplayAs.Name = "TextBoxSMTPInviaDaDisplayAs"
        '
        'LabelSMTPInviaDaIndirizzo
        '
        resources.ApplyResources(Me.LabelSMTPInviaDaIndirizzo, "LabelSMTPInviaDaIndirizzo")
        Me.LabelSMTPInviaDaIndirizzo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSMTPInviaDaIndirizzo.Name = "LabelSMTPInviaDaIndirizzo"
        '
        'TextBoxSMTPInviaDaIndirizzo
        '
        resources.ApplyResources(Me.TextBoxSMTPInviaDaIndirizzo, "TextBoxSMTPInviaDaIndirizzo")
        Me.TextBoxSMTPInviaDaIndirizzo.Name = "TextBoxSMTPInviaDaIndirizzo"
        '
        'LabelSMTPPort
        '
        resources.ApplyResources(Me.LabelSMTPPort, "LabelSMTPPort")
        Me.LabelSMTPPort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSMTPPort.Name = "LabelSMTPPort"
        '
        'LabelSMTPNomeServer
        '
        resources.ApplyResources(Me.LabelSMTPNomeServer, "LabelSMTPNomeServer")
        Me.LabelSMTPNomeServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSMTPNomeServer.Name = "LabelSMTPNomeServer"
        '
        'TextBoxSMTPNomeServer
        '
        resources.ApplyResources(Me.TextBoxSMTPNomeServer, "TextBoxSMTPNomeServer")
        Me.TextBoxSMTPNomeServer.Name = "TextBoxSMTPNomeServer"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'FormProprietàEMailServer300
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.NumericUpDownGiorniDurataLog)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.NumericUpDownSMTPPort)
        Me.Controls.Add(Me.LabelSMTPGiorniDurataLog)
        Me.Controls.Add(Me.LabelSMTPInviaDaDisplayAs)
        Me.Controls.Add(Me.TextBoxSMTPInviaDaDisplayAs)
        Me.Controls.Add(Me.LabelSMTPInviaDaIndirizzo)
        Me.Controls.Add(Me.TextBoxSMTPInviaDaIndirizzo)
        Me.Controls.Add(Me.LabelSMTPPort)
        Me.Controls.Add(Me.LabelSMTPNomeServer)
        Me.Controls.Add(Me.TextBoxSMTPNomeServer)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàEMailServer300"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.NumericUpDownGiorniDurataLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownSMTPPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NumericUpDownGiorniDurataLog As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents NumericUpDownSMTPPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSMTPGiorniDurataLog As System.Windows.Forms.Label
    Friend WithEvents LabelSMTPInviaDaDisplayAs As System.Windows.Forms.Label
    Friend WithEvents TextBoxSMTPInviaDaDisplayAs As System.Windows.Forms.TextBox
    Friend WithEvents LabelSMTPInviaDaIndirizzo As System.Windows.Forms.Label
    Friend WithEvents TextBoxSMTPInviaDaIndirizzo As System.Windows.Forms.TextBox
    Friend WithEvents LabelSMTPPort As System.Windows.Forms.Label
    Friend WithEvents LabelSMTPNomeServer As System.Windows.Forms.Label
    Friend WithEvents TextBoxSMTPNomeServer As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
End Class

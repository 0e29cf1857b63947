<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàEMailServer350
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàEMailServer350))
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
        Me.CheckBoxSMTPAuthenticate = New System.Windows.Forms.CheckBox()
        Me.LabelPassword = New System.Windows.Forms.Label()
        Me.TextBoxSMTPPassword = New System.Windows.Forms.TextBox()
        Me.LabelUser = New System.Windows.Forms.Label()
        Me.TextBoxSMTPUser = New System.Windows.Forms.TextBox()
        Me.CheckBoxSMTPEnableSSL = New System.Windows.Forms.CheckBox()
        Me.ButtonTestMail = New System.Windows.Forms.Button()
        Me.ButtonApplica = New System.Windows.Forms.Button()
        Me.CheckBoxSMTPInviaMailSubito = New System.Windows.Forms.CheckBox()
        Me.LabelPermissionSetDesc = New System.Windows.Forms.Label()
        Me.LabelDescrizionePermissionSet = New System.Windows.Forms.Label()
        Me.ButtonModificaPermissionSet = New System.Windows.Forms.Button()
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
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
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
        Me.LabelSMTPGiorniDurataLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSMTPGiorniDurataLog, "LabelSMTPGiorniDurataLog")
        Me.LabelSMTPGiorniDurataLog.Name = "LabelSMTPGiorniDurataLog"
        '
        'LabelSMTPInviaDaDisplayAs
        '
        Me.LabelSMTPInviaDaDisplayAs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSMTPInviaDaDisplayAs, "LabelSMTPInviaDaDisplayAs")
        Me.LabelSMTPInviaDaDisplayAs.Name = "LabelSMTPInviaDaDisplayAs"
        '
        'TextBoxSMTPInviaDaDisplayAs
        '
        resources.ApplyResources(Me.TextBoxSMTPInviaDaDisplayAs, "TextBoxSMTPInviaDaDisplayAs")
        Me.TextBoxSMTPInviaDaDisplayAs.Name = "TextBoxSMTPInviaDaDisplayAs"
        '
        'LabelSMTPInviaDaIndirizzo
        '
        Me.LabelSMTPInviaDaIndirizzo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSMTPInviaDaIndirizzo, "LabelSMTPInviaDaIndirizzo")
        Me.LabelSMTPInviaDaIndirizzo.Name = "LabelSMTPInviaDaIndirizzo"
        '
        'TextBoxSMTPInviaDaIndirizzo
        '
        resources.ApplyResources(Me.TextBoxSMTPInviaDaIndirizzo, "TextBoxSMTPInviaDaIndirizzo")
        Me.TextBoxSMTPInviaDaIndirizzo.Name = "TextBoxSMTPInviaDaIndirizzo"
        '
        'LabelSMTPPort
        '
        Me.LabelSMTPPort.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSMTPPort, "LabelSMTPPort")
        Me.LabelSMTPPort.Name = "LabelSMTPPort"
        '
        'LabelSMTPNomeServer
        '
        Me.LabelSMTPNomeServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSMTPNomeServer, "LabelSMTPNomeServer")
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
        'CheckBoxSMTPAuthenticate
        '
        resources.ApplyResources(Me.CheckBoxSMTPAuthenticate, "CheckBoxSMTPAuthenticate")
        Me.CheckBoxSMTPAuthenticate.Name = "CheckBoxSMTPAuthenticate"
        Me.CheckBoxSMTPAuthenticate.UseVisualStyleBackColor = True
        '
        'LabelPassword
        '
        Me.LabelPassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPassword, "LabelPassword")
        Me.LabelPassword.Name = "LabelPassword"
        '
        'TextBoxSMTPPassword
        '
        resources.ApplyResources(Me.TextBoxSMTPPassword, "TextBoxSMTPPassword")
        Me.TextBoxSMTPPassword.Name = "TextBoxSMTPPassword"
        Me.TextBoxSMTPPassword.UseSystemPasswordChar = True
        '
        'LabelUser
        '
        Me.LabelUser.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelUser, "LabelUser")
        Me.LabelUser.Name = "LabelUser"
        '
        'TextBoxSMTPUser
        '
        resources.ApplyResources(Me.TextBoxSMTPUser, "TextBoxSMTPUser")
        Me.TextBoxSMTPUser.Name = "TextBoxSMTPUser"
        '
        'CheckBoxSMTPEnableSSL
        '
        resources.ApplyResources(Me.CheckBoxSMTPEnableSSL, "CheckBoxSMTPEnableSSL")
        Me.CheckBoxSMTPEnableSSL.Name = "CheckBoxSMTPEnableSSL"
        Me.CheckBoxSMTPEnableSSL.UseVisualStyleBackColor = True
        '
        'ButtonTestMail
        '
        resources.ApplyResources(Me.ButtonTestMail, "ButtonTestMail")
        Me.ButtonTestMail.Name = "ButtonTestMail"
        Me.ButtonTestMail.UseVisualStyleBackColor = True
        '
        'ButtonApplica
        '
        resources.ApplyResources(Me.ButtonApplica, "ButtonApplica")
        Me.ButtonApplica.Name = "ButtonApplica"
        Me.ButtonApplica.UseVisualStyleBackColor = True
        '
        'CheckBoxSMTPInviaMailSubito
        '
        resources.ApplyResources(Me.CheckBoxSMTPInviaMailSubito, "CheckBoxSMTPInviaMailSubito")
        Me.CheckBoxSMTPInviaMailSubito.Name = "CheckBoxSMTPInviaMailSubito"
        Me.CheckBoxSMTPInviaMailSubito.UseVisualStyleBackColor = True
        '
        'LabelPermissionSetDesc
        '
        Me.LabelPermissionSetDesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelPermissionSetDesc, "LabelPermissionSetDesc")
        Me.LabelPermissionSetDesc.Name = "LabelPermissionSetDesc"
        '
        'LabelDescrizionePermissionSet
        '
        Me.LabelDescrizionePermissionSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizionePermissionSet, "LabelDescrizionePermissionSet")
        Me.LabelDescrizionePermissionSet.Name = "LabelDescrizionePermissionSet"
        '
        'ButtonModificaPermissionSet
        '
        resources.ApplyResources(Me.ButtonModificaPermissionSet, "ButtonModificaPermissionSet")
        Me.ButtonModificaPermissionSet.Name = "ButtonModificaPermissionSet"
        '
        'FormProprietàEMailServer350
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.LabelPermissionSetDesc)
        Me.Controls.Add(Me.LabelDescrizionePermissionSet)
        Me.Controls.Add(Me.ButtonModificaPermissionSet)
        Me.Controls.Add(Me.CheckBoxSMTPInviaMailSubito)
        Me.Controls.Add(Me.ButtonApplica)
        Me.Controls.Add(Me.ButtonTestMail)
        Me.Controls.Add(Me.CheckBoxSMTPEnableSSL)
        Me.Controls.Add(Me.LabelPassword)
        Me.Controls.Add(Me.TextBoxSMTPPassword)
        Me.Controls.Add(Me.LabelUser)
        Me.Controls.Add(Me.TextBoxSMTPUser)
        Me.Controls.Add(Me.CheckBoxSMTPAuthenticate)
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
        Me.Name = "FormProprietàEMailServer350"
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
    Friend WithEvents CheckBoxSMTPAuthenticate As System.Windows.Forms.CheckBox
    Friend WithEvents LabelPassword As System.Windows.Forms.Label
    Friend WithEvents TextBoxSMTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents LabelUser As System.Windows.Forms.Label
    Friend WithEvents TextBoxSMTPUser As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxSMTPEnableSSL As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonTestMail As System.Windows.Forms.Button
    Friend WithEvents ButtonApplica As System.Windows.Forms.Button
    Friend WithEvents CheckBoxSMTPInviaMailSubito As System.Windows.Forms.CheckBox
    Friend WithEvents LabelPermissionSetDesc As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizionePermissionSet As System.Windows.Forms.Label
    Friend WithEvents ButtonModificaPermissionSet As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàConnettoreLanleRixSito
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàConnettoreLanleRixSito))
        Me.TextBoxSM4 = New System.Windows.Forms.TextBox()
        Me.TextBoxSM3 = New System.Windows.Forms.TextBox()
        Me.TextBoxSM2 = New System.Windows.Forms.TextBox()
        Me.TextBoxSM1 = New System.Windows.Forms.TextBox()
        Me.LabelSlash = New System.Windows.Forms.Label()
        Me.UpDownSubnetMask = New System.Windows.Forms.NumericUpDown()
        Me.LabelSubnetMask = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneSito = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneSito = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxIP4 = New System.Windows.Forms.TextBox()
        Me.TextBoxIP3 = New System.Windows.Forms.TextBox()
        Me.TextBoxIP2 = New System.Windows.Forms.TextBox()
        Me.TextBoxIP1 = New System.Windows.Forms.TextBox()
        Me.LabelIndirizzoIP = New System.Windows.Forms.Label()
        CType(Me.UpDownSubnetMask, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxSM4
        '
        resources.ApplyResources(Me.TextBoxSM4, "TextBoxSM4")
        Me.TextBoxSM4.Name = "TextBoxSM4"
        Me.TextBoxSM4.ReadOnly = True
        '
        'TextBoxSM3
        '
        resources.ApplyResources(Me.TextBoxSM3, "TextBoxSM3")
        Me.TextBoxSM3.Name = "TextBoxSM3"
        Me.TextBoxSM3.ReadOnly = True
        '
        'TextBoxSM2
        '
        resources.ApplyResources(Me.TextBoxSM2, "TextBoxSM2")
        Me.TextBoxSM2.Name = "TextBoxSM2"
        Me.TextBoxSM2.ReadOnly = True
        '
        'TextBoxSM1
        '
        resources.ApplyResources(Me.TextBoxSM1, "TextBoxSM1")
        Me.TextBoxSM1.Name = "TextBoxSM1"
        Me.TextBoxSM1.ReadOnly = True
        '
        'LabelSlash
        '
        Me.LabelSlash.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSlash, "LabelSlash")
        Me.LabelSlash.Name = "LabelSlash"
        '
        'UpDownSubnetMask
        '
        resources.ApplyResources(Me.UpDownSubnetMask, "UpDownSubnetMask")
        Me.UpDownSubnetMask.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.UpDownSubnetMask.Minimum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.UpDownSubnetMask.Name = "UpDownSubnetMask"
        Me.UpDownSubnetMask.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'LabelSubnetMask
        '
        Me.LabelSubnetMask.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSubnetMask, "LabelSubnetMask")
        Me.LabelSubnetMask.Name = "LabelSubnetMask"
        '
        'TextBoxDescrizioneSito
        '
        resources.ApplyResources(Me.TextBoxDescrizioneSito, "TextBoxDescrizioneSito")
        Me.TextBoxDescrizioneSito.Name = "TextBoxDescrizioneSito"
        '
        'LabelDescrizioneSito
        '
        Me.LabelDescrizioneSito.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneSito, "LabelDescrizioneSito")
        Me.LabelDescrizioneSito.Name = "LabelDescrizioneSito"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'TextBoxIP4
        '
        resources.ApplyResources(Me.TextBoxIP4, "TextBoxIP4")
        Me.TextBoxIP4.Name = "TextBoxIP4"
        '
        'TextBoxIP3
        '
        resources.ApplyResources(Me.TextBoxIP3, "TextBoxIP3")
        Me.TextBoxIP3.Name = "TextBoxIP3"
        '
        'TextBoxIP2
        '
        resources.ApplyResources(Me.TextBoxIP2, "TextBoxIP2")
        Me.TextBoxIP2.Name = "TextBoxIP2"
        '
        'TextBoxIP1
        '
        resources.ApplyResources(Me.TextBoxIP1, "TextBoxIP1")
        Me.TextBoxIP1.Name = "TextBoxIP1"
        '
        'LabelIndirizzoIP
        '
        Me.LabelIndirizzoIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelIndirizzoIP, "LabelIndirizzoIP")
        Me.LabelIndirizzoIP.Name = "LabelIndirizzoIP"
        '
        'FormProprietàConnettoreLanleRixSito
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.TextBoxSM4)
        Me.Controls.Add(Me.TextBoxSM3)
        Me.Controls.Add(Me.TextBoxSM2)
        Me.Controls.Add(Me.TextBoxSM1)
        Me.Controls.Add(Me.LabelSlash)
        Me.Controls.Add(Me.UpDownSubnetMask)
        Me.Controls.Add(Me.LabelSubnetMask)
        Me.Controls.Add(Me.TextBoxDescrizioneSito)
        Me.Controls.Add(Me.LabelDescrizioneSito)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TextBoxIP4)
        Me.Controls.Add(Me.TextBoxIP3)
        Me.Controls.Add(Me.TextBoxIP2)
        Me.Controls.Add(Me.TextBoxIP1)
        Me.Controls.Add(Me.LabelIndirizzoIP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàConnettoreLanleRixSito"
        Me.ShowInTaskbar = False
        CType(Me.UpDownSubnetMask, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxSM4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSM3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSM2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSM1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelSlash As System.Windows.Forms.Label
    Friend WithEvents UpDownSubnetMask As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSubnetMask As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneSito As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneSito As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxIP4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxIP3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxIP2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxIP1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelIndirizzoIP As System.Windows.Forms.Label
End Class

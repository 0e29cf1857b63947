<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWizardConfigurazione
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBoxConnessioneLanleRixAttuale = New System.Windows.Forms.GroupBox
        Me.LabelConnessioneAttuale = New System.Windows.Forms.Label
        Me.GroupBoxConnessioneLanleRixNuova = New System.Windows.Forms.GroupBox
        Me.LabelNomeServerLanleRix = New System.Windows.Forms.Label
        Me.TextBoxNomeServerLanleRix = New System.Windows.Forms.TextBox
        Me.LabelNomeDataBaseLanleRix = New System.Windows.Forms.Label
        Me.TextBoxNomeDataBaseLanleRix = New System.Windows.Forms.TextBox
        Me.LabelConnectionTimeOut = New System.Windows.Forms.Label
        Me.UpDownConnectionTimeOut = New System.Windows.Forms.NumericUpDown
        Me.GroupBoxConnessioneRALBETO = New System.Windows.Forms.GroupBox
        Me.LabelNomeServerRALBETO = New System.Windows.Forms.Label
        Me.TextBoxNomeServerRALBETO = New System.Windows.Forms.TextBox
        Me.LabelNomeDataBaseRALBETO = New System.Windows.Forms.Label
        Me.TextBoxNomeDataBaseRALBETO = New System.Windows.Forms.TextBox
        Me.ButtonIndietro = New System.Windows.Forms.Button
        Me.ButtonAvanti = New System.Windows.Forms.Button
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.GroupBoxConnessioneLanleRixAttuale.SuspendLayout()
        Me.GroupBoxConnessioneLanleRixNuova.SuspendLayout()
        CType(Me.UpDownConnectionTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxConnessioneRALBETO.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxConnessioneLanleRixAttuale
        '
        Me.GroupBoxConnessioneLanleRixAttuale.Controls.Add(Me.LabelConnessioneAttuale)
        Me.GroupBoxConnessioneLanleRixAttuale.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxConnessioneLanleRixAttuale.Name = "GroupBoxConnessioneLanleRixAttuale"
        Me.GroupBoxConnessioneLanleRixAttuale.Size = New System.Drawing.Size(420, 140)
        Me.GroupBoxConnessioneLanleRixAttuale.TabIndex = 0
        Me.GroupBoxConnessioneLanleRixAttuale.TabStop = False
        '
        'LabelConnessioneAttuale
        '
        Me.LabelConnessioneAttuale.Location = New System.Drawing.Point(12, 24)
        Me.LabelConnessioneAttuale.Name = "LabelConnessioneAttuale"
        Me.LabelConnessioneAttuale.Size = New System.Drawing.Size(396, 104)
        Me.LabelConnessioneAttuale.TabIndex = 0
        '
        'GroupBoxConnessioneLanleRixNuova
        '
        Me.GroupBoxConnessioneLanleRixNuova.Controls.Add(Me.LabelNomeServerLanleRix)
        Me.GroupBoxConnessioneLanleRixNuova.Controls.Add(Me.TextBoxNomeServerLanleRix)
        Me.GroupBoxConnessioneLanleRixNuova.Controls.Add(Me.LabelNomeDataBaseLanleRix)
        Me.GroupBoxConnessioneLanleRixNuova.Controls.Add(Me.TextBoxNomeDataBaseLanleRix)
        Me.GroupBoxConnessioneLanleRixNuova.Controls.Add(Me.LabelConnectionTimeOut)
        Me.GroupBoxConnessioneLanleRixNuova.Controls.Add(Me.UpDownConnectionTimeOut)
        Me.GroupBoxConnessioneLanleRixNuova.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxConnessioneLanleRixNuova.Name = "GroupBoxConnessioneLanleRixNuova"
        Me.GroupBoxConnessioneLanleRixNuova.Size = New System.Drawing.Size(420, 140)
        Me.GroupBoxConnessioneLanleRixNuova.TabIndex = 1
        Me.GroupBoxConnessioneLanleRixNuova.TabStop = False
        Me.GroupBoxConnessioneLanleRixNuova.Visible = False
        '
        'LabelNomeServerLanleRix
        '
        Me.LabelNomeServerLanleRix.Location = New System.Drawing.Point(12, 28)
        Me.LabelNomeServerLanleRix.Name = "LabelNomeServerLanleRix"
        Me.LabelNomeServerLanleRix.Size = New System.Drawing.Size(150, 20)
        Me.LabelNomeServerLanleRix.TabIndex = 0
        '
        'TextBoxNomeServerLanleRix
        '
        Me.TextBoxNomeServerLanleRix.Location = New System.Drawing.Point(168, 25)
        Me.TextBoxNomeServerLanleRix.Name = "TextBoxNomeServerLanleRix"
        Me.TextBoxNomeServerLanleRix.Size = New System.Drawing.Size(240, 20)
        Me.TextBoxNomeServerLanleRix.TabIndex = 1
        '
        'LabelNomeDataBaseLanleRix
        '
        Me.LabelNomeDataBaseLanleRix.Location = New System.Drawing.Point(12, 62)
        Me.LabelNomeDataBaseLanleRix.Name = "LabelNomeDataBaseLanleRix"
        Me.LabelNomeDataBaseLanleRix.Size = New System.Drawing.Size(150, 20)
        Me.LabelNomeDataBaseLanleRix.TabIndex = 2
        '
        'TextBoxNomeDataBaseLanleRix
        '
        Me.TextBoxNomeDataBaseLanleRix.Location = New System.Drawing.Point(168, 59)
        Me.TextBoxNomeDataBaseLanleRix.Name = "TextBoxNomeDataBaseLanleRix"
        Me.TextBoxNomeDataBaseLanleRix.Size = New System.Drawing.Size(240, 20)
        Me.TextBoxNomeDataBaseLanleRix.TabIndex = 3
        '
        'LabelConnectionTimeOut
        '
        Me.LabelConnectionTimeOut.Location = New System.Drawing.Point(12, 96)
        Me.LabelConnectionTimeOut.Name = "LabelConnectionTimeOut"
        Me.LabelConnectionTimeOut.Size = New System.Drawing.Size(150, 20)
        Me.LabelConnectionTimeOut.TabIndex = 4
        '
        'UpDownConnectionTimeOut
        '
        Me.UpDownConnectionTimeOut.Location = New System.Drawing.Point(168, 93)
        Me.UpDownConnectionTimeOut.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.UpDownConnectionTimeOut.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.UpDownConnectionTimeOut.Name = "UpDownConnectionTimeOut"
        Me.UpDownConnectionTimeOut.Size = New System.Drawing.Size(72, 20)
        Me.UpDownConnectionTimeOut.TabIndex = 5
        Me.UpDownConnectionTimeOut.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'GroupBoxConnessioneRALBETO
        '
        Me.GroupBoxConnessioneRALBETO.Controls.Add(Me.LabelNomeServerRALBETO)
        Me.GroupBoxConnessioneRALBETO.Controls.Add(Me.TextBoxNomeServerRALBETO)
        Me.GroupBoxConnessioneRALBETO.Controls.Add(Me.LabelNomeDataBaseRALBETO)
        Me.GroupBoxConnessioneRALBETO.Controls.Add(Me.TextBoxNomeDataBaseRALBETO)
        Me.GroupBoxConnessioneRALBETO.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxConnessioneRALBETO.Name = "GroupBoxConnessioneRALBETO"
        Me.GroupBoxConnessioneRALBETO.Size = New System.Drawing.Size(420, 140)
        Me.GroupBoxConnessioneRALBETO.TabIndex = 2
        Me.GroupBoxConnessioneRALBETO.TabStop = False
        Me.GroupBoxConnessioneRALBETO.Visible = False
        '
        'LabelNomeServerRALBETO
        '
        Me.LabelNomeServerRALBETO.Location = New System.Drawing.Point(12, 28)
        Me.LabelNomeServerRALBETO.Name = "LabelNomeServerRALBETO"
        Me.LabelNomeServerRALBETO.Size = New System.Drawing.Size(150, 20)
        Me.LabelNomeServerRALBETO.TabIndex = 0
        '
        'TextBoxNomeServerRALBETO
        '
        Me.TextBoxNomeServerRALBETO.Location = New System.Drawing.Point(168, 25)
        Me.TextBoxNomeServerRALBETO.Name = "TextBoxNomeServerRALBETO"
        Me.TextBoxNomeServerRALBETO.Size = New System.Drawing.Size(240, 20)
        Me.TextBoxNomeServerRALBETO.TabIndex = 1
        '
        'LabelNomeDataBaseRALBETO
        '
        Me.LabelNomeDataBaseRALBETO.Location = New System.Drawing.Point(12, 62)
        Me.LabelNomeDataBaseRALBETO.Name = "LabelNomeDataBaseRALBETO"
        Me.LabelNomeDataBaseRALBETO.Size = New System.Drawing.Size(150, 20)
        Me.LabelNomeDataBaseRALBETO.TabIndex = 2
        '
        'TextBoxNomeDataBaseRALBETO
        '
        Me.TextBoxNomeDataBaseRALBETO.Location = New System.Drawing.Point(168, 59)
        Me.TextBoxNomeDataBaseRALBETO.Name = "TextBoxNomeDataBaseRALBETO"
        Me.TextBoxNomeDataBaseRALBETO.Size = New System.Drawing.Size(240, 20)
        Me.TextBoxNomeDataBaseRALBETO.TabIndex = 3
        '
        'ButtonIndietro
        '
        Me.ButtonIndietro.Location = New System.Drawing.Point(195, 164)
        Me.ButtonIndietro.Name = "ButtonIndietro"
        Me.ButtonIndietro.Size = New System.Drawing.Size(75, 23)
        Me.ButtonIndietro.TabIndex = 3
        Me.ButtonIndietro.UseVisualStyleBackColor = True
        '
        'ButtonAvanti
        '
        Me.ButtonAvanti.Location = New System.Drawing.Point(276, 164)
        Me.ButtonAvanti.Name = "ButtonAvanti"
        Me.ButtonAvanti.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAvanti.TabIndex = 4
        Me.ButtonAvanti.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(357, 164)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 5
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'FormWizardConfigurazione
        '
        Me.AcceptButton = Me.ButtonAvanti
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(444, 199)
        Me.Controls.Add(Me.GroupBoxConnessioneLanleRixAttuale)
        Me.Controls.Add(Me.GroupBoxConnessioneLanleRixNuova)
        Me.Controls.Add(Me.GroupBoxConnessioneRALBETO)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormWizardConfigurazione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.GroupBoxConnessioneLanleRixAttuale.ResumeLayout(False)
        Me.GroupBoxConnessioneLanleRixNuova.ResumeLayout(False)
        Me.GroupBoxConnessioneLanleRixNuova.PerformLayout()
        CType(Me.UpDownConnectionTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxConnessioneRALBETO.ResumeLayout(False)
        Me.GroupBoxConnessioneRALBETO.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxConnessioneLanleRixAttuale As System.Windows.Forms.GroupBox
    Friend WithEvents LabelConnessioneAttuale As System.Windows.Forms.Label
    Friend WithEvents GroupBoxConnessioneLanleRixNuova As System.Windows.Forms.GroupBox
    Friend WithEvents LabelNomeServerLanleRix As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeServerLanleRix As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeDataBaseLanleRix As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeDataBaseLanleRix As System.Windows.Forms.TextBox
    Friend WithEvents LabelConnectionTimeOut As System.Windows.Forms.Label
    Friend WithEvents UpDownConnectionTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBoxConnessioneRALBETO As System.Windows.Forms.GroupBox
    Friend WithEvents LabelNomeServerRALBETO As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeServerRALBETO As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeDataBaseRALBETO As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeDataBaseRALBETO As System.Windows.Forms.TextBox
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
End Class

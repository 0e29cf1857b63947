<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConnettiConnettore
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.UpDownSleepThreadTimeOut = New System.Windows.Forms.NumericUpDown
        Me.LabelSleepThreadTimeOut = New System.Windows.Forms.Label
        Me.UpDownAsynchronousQueryTimeOut = New System.Windows.Forms.NumericUpDown
        Me.LabelAsynchronousQueryTimeOut = New System.Windows.Forms.Label
        Me.UpDownConnectionTimeOut = New System.Windows.Forms.NumericUpDown
        Me.LabelNomeServerLanleRix = New System.Windows.Forms.Label
        Me.LabelConnectionTimeOut = New System.Windows.Forms.Label
        Me.LabelNomeDataBaseLanleRix = New System.Windows.Forms.Label
        Me.TextBoxNomeServerLanleRix = New System.Windows.Forms.TextBox
        Me.LabelPortaTCP = New System.Windows.Forms.Label
        Me.TextBoxNomeDataBaseLanleRix = New System.Windows.Forms.TextBox
        Me.ButtonAttach = New System.Windows.Forms.Button
        Me.UpDownTCPPort = New System.Windows.Forms.NumericUpDown
        Me.LabelNomeConnettore = New System.Windows.Forms.Label
        Me.ButtonDetach = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.ButtonResetTCPPort = New System.Windows.Forms.Button
        Me.LabelDescrizioneTipoConnettore = New System.Windows.Forms.Label
        Me.LabelTipoConnettore = New System.Windows.Forms.Label
        Me.CheckBoxRichiediLaPreApprovazioneDegliOggetti = New System.Windows.Forms.CheckBox
        Me.LabelRequiresClientPreApprovation = New System.Windows.Forms.Label
        Me.ButtonResetRequiresClientsPreApprovation = New System.Windows.Forms.Button
        Me.LabelManageHardwareObjects = New System.Windows.Forms.Label
        Me.CheckBoxManageHardwareObjects = New System.Windows.Forms.CheckBox
        Me.LabelManageWorkstations = New System.Windows.Forms.Label
        Me.CheckBoxManageWorkstations = New System.Windows.Forms.CheckBox
        CType(Me.UpDownSleepThreadTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownAsynchronousQueryTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownConnectionTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownTCPPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UpDownSleepThreadTimeOut
        '
        Me.UpDownSleepThreadTimeOut.Location = New System.Drawing.Point(232, 248)
        Me.UpDownSleepThreadTimeOut.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.UpDownSleepThreadTimeOut.Name = "UpDownSleepThreadTimeOut"
        Me.UpDownSleepThreadTimeOut.Size = New System.Drawing.Size(72, 20)
        Me.UpDownSleepThreadTimeOut.TabIndex = 45
        Me.UpDownSleepThreadTimeOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.UpDownSleepThreadTimeOut.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'LabelSleepThreadTimeOut
        '
        Me.LabelSleepThreadTimeOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSleepThreadTimeOut.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelSleepThreadTimeOut.Location = New System.Drawing.Point(8, 248)
        Me.LabelSleepThreadTimeOut.Name = "LabelSleepThreadTimeOut"
        Me.LabelSleepThreadTimeOut.Size = New System.Drawing.Size(216, 16)
        Me.LabelSleepThreadTimeOut.TabIndex = 44
        Me.LabelSleepThreadTimeOut.Text = "Attesa thread (millisecondi)"
        Me.LabelSleepThreadTimeOut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UpDownAsynchronousQueryTimeOut
        '
        Me.UpDownAsynchronousQueryTimeOut.Location = New System.Drawing.Point(232, 216)
        Me.UpDownAsynchronousQueryTimeOut.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.UpDownAsynchronousQueryTimeOut.Name = "UpDownAsynchronousQueryTimeOut"
        Me.UpDownAsynchronousQueryTimeOut.Size = New System.Drawing.Size(72, 20)
        Me.UpDownAsynchronousQueryTimeOut.TabIndex = 43
        Me.UpDownAsynchronousQueryTimeOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.UpDownAsynchronousQueryTimeOut.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'LabelAsynchronousQueryTimeOut
        '
        Me.LabelAsynchronousQueryTimeOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAsynchronousQueryTimeOut.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAsynchronousQueryTimeOut.Location = New System.Drawing.Point(8, 216)
        Me.LabelAsynchronousQueryTimeOut.Name = "LabelAsynchronousQueryTimeOut"
        Me.LabelAsynchronousQueryTimeOut.Size = New System.Drawing.Size(216, 16)
        Me.LabelAsynchronousQueryTimeOut.TabIndex = 42
        Me.LabelAsynchronousQueryTimeOut.Text = "Timeout per query asincrone (minuti)"
        Me.LabelAsynchronousQueryTimeOut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UpDownConnectionTimeOut
        '
        Me.UpDownConnectionTimeOut.Location = New System.Drawing.Point(232, 152)
        Me.UpDownConnectionTimeOut.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.UpDownConnectionTimeOut.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.UpDownConnectionTimeOut.Name = "UpDownConnectionTimeOut"
        Me.UpDownConnectionTimeOut.Size = New System.Drawing.Size(72, 20)
        Me.UpDownConnectionTimeOut.TabIndex = 41
        Me.UpDownConnectionTimeOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.UpDownConnectionTimeOut.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'LabelNomeServerLanleRix
        '
        Me.LabelNomeServerLanleRix.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomeServerLanleRix.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeServerLanleRix.Location = New System.Drawing.Point(8, 88)
        Me.LabelNomeServerLanleRix.Name = "LabelNomeServerLanleRix"
        Me.LabelNomeServerLanleRix.Size = New System.Drawing.Size(152, 16)
        Me.LabelNomeServerLanleRix.TabIndex = 36
        Me.LabelNomeServerLanleRix.Text = "Nome server"
        Me.LabelNomeServerLanleRix.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelConnectionTimeOut
        '
        Me.LabelConnectionTimeOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelConnectionTimeOut.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelConnectionTimeOut.Location = New System.Drawing.Point(8, 152)
        Me.LabelConnectionTimeOut.Name = "LabelConnectionTimeOut"
        Me.LabelConnectionTimeOut.Size = New System.Drawing.Size(216, 16)
        Me.LabelConnectionTimeOut.TabIndex = 40
        Me.LabelConnectionTimeOut.Text = "Timeout di connessione (secondi)"
        Me.LabelConnectionTimeOut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelNomeDataBaseLanleRix
        '
        Me.LabelNomeDataBaseLanleRix.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomeDataBaseLanleRix.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeDataBaseLanleRix.Location = New System.Drawing.Point(8, 120)
        Me.LabelNomeDataBaseLanleRix.Name = "LabelNomeDataBaseLanleRix"
        Me.LabelNomeDataBaseLanleRix.Size = New System.Drawing.Size(152, 16)
        Me.LabelNomeDataBaseLanleRix.TabIndex = 37
        Me.LabelNomeDataBaseLanleRix.Text = "Nome database"
        Me.LabelNomeDataBaseLanleRix.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxNomeServerLanleRix
        '
        Me.TextBoxNomeServerLanleRix.AcceptsReturn = True
        Me.TextBoxNomeServerLanleRix.Location = New System.Drawing.Point(168, 88)
        Me.TextBoxNomeServerLanleRix.MaxLength = 30
        Me.TextBoxNomeServerLanleRix.Name = "TextBoxNomeServerLanleRix"
        Me.TextBoxNomeServerLanleRix.Size = New System.Drawing.Size(216, 20)
        Me.TextBoxNomeServerLanleRix.TabIndex = 34
        Me.TextBoxNomeServerLanleRix.Text = "TextBoxNomeServerLanleRix"
        '
        'LabelPortaTCP
        '
        Me.LabelPortaTCP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelPortaTCP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelPortaTCP.Location = New System.Drawing.Point(8, 184)
        Me.LabelPortaTCP.Name = "LabelPortaTCP"
        Me.LabelPortaTCP.Size = New System.Drawing.Size(216, 16)
        Me.LabelPortaTCP.TabIndex = 39
        Me.LabelPortaTCP.Text = "Porta del servizio"
        Me.LabelPortaTCP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxNomeDataBaseLanleRix
        '
        Me.TextBoxNomeDataBaseLanleRix.Location = New System.Drawing.Point(168, 120)
        Me.TextBoxNomeDataBaseLanleRix.MaxLength = 30
        Me.TextBoxNomeDataBaseLanleRix.Name = "TextBoxNomeDataBaseLanleRix"
        Me.TextBoxNomeDataBaseLanleRix.Size = New System.Drawing.Size(216, 20)
        Me.TextBoxNomeDataBaseLanleRix.TabIndex = 35
        Me.TextBoxNomeDataBaseLanleRix.Text = "TextBoxNomeDataBaseLanleRix"
        '
        'ButtonAttach
        '
        Me.ButtonAttach.Location = New System.Drawing.Point(152, 376)
        Me.ButtonAttach.Name = "ButtonAttach"
        Me.ButtonAttach.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAttach.TabIndex = 46
        Me.ButtonAttach.Text = "Attach"
        Me.ButtonAttach.UseVisualStyleBackColor = True
        '
        'UpDownTCPPort
        '
        Me.UpDownTCPPort.Location = New System.Drawing.Point(232, 184)
        Me.UpDownTCPPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.UpDownTCPPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDownTCPPort.Name = "UpDownTCPPort"
        Me.UpDownTCPPort.Size = New System.Drawing.Size(72, 20)
        Me.UpDownTCPPort.TabIndex = 49
        Me.UpDownTCPPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.UpDownTCPPort.Value = New Decimal(New Integer() {10620, 0, 0, 0})
        '
        'LabelNomeConnettore
        '
        Me.LabelNomeConnettore.BackColor = System.Drawing.Color.White
        Me.LabelNomeConnettore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelNomeConnettore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNomeConnettore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeConnettore.Location = New System.Drawing.Point(8, 8)
        Me.LabelNomeConnettore.Name = "LabelNomeConnettore"
        Me.LabelNomeConnettore.Size = New System.Drawing.Size(376, 32)
        Me.LabelNomeConnettore.TabIndex = 50
        Me.LabelNomeConnettore.Text = "Nome Connettore"
        Me.LabelNomeConnettore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonDetach
        '
        Me.ButtonDetach.Location = New System.Drawing.Point(232, 376)
        Me.ButtonDetach.Name = "ButtonDetach"
        Me.ButtonDetach.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDetach.TabIndex = 53
        Me.ButtonDetach.Text = "Detach"
        Me.ButtonDetach.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(312, 376)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 23)
        Me.ButtonClose.TabIndex = 54
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'ButtonResetTCPPort
        '
        Me.ButtonResetTCPPort.Location = New System.Drawing.Point(312, 184)
        Me.ButtonResetTCPPort.Name = "ButtonResetTCPPort"
        Me.ButtonResetTCPPort.Size = New System.Drawing.Size(72, 23)
        Me.ButtonResetTCPPort.TabIndex = 55
        Me.ButtonResetTCPPort.Text = "Reset"
        Me.ButtonResetTCPPort.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneTipoConnettore
        '
        Me.LabelDescrizioneTipoConnettore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoConnettore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoConnettore.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneTipoConnettore.Name = "LabelDescrizioneTipoConnettore"
        Me.LabelDescrizioneTipoConnettore.Size = New System.Drawing.Size(152, 16)
        Me.LabelDescrizioneTipoConnettore.TabIndex = 56
        Me.LabelDescrizioneTipoConnettore.Text = "Tipo di connettore"
        Me.LabelDescrizioneTipoConnettore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTipoConnettore
        '
        Me.LabelTipoConnettore.BackColor = System.Drawing.Color.White
        Me.LabelTipoConnettore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTipoConnettore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTipoConnettore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoConnettore.Location = New System.Drawing.Point(168, 48)
        Me.LabelTipoConnettore.Name = "LabelTipoConnettore"
        Me.LabelTipoConnettore.Size = New System.Drawing.Size(216, 32)
        Me.LabelTipoConnettore.TabIndex = 57
        Me.LabelTipoConnettore.Text = "LabelTipoConnettore"
        Me.LabelTipoConnettore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBoxRichiediLaPreApprovazioneDegliOggetti
        '
        Me.CheckBoxRichiediLaPreApprovazioneDegliOggetti.AutoSize = True
        Me.CheckBoxRichiediLaPreApprovazioneDegliOggetti.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxRichiediLaPreApprovazioneDegliOggetti.Location = New System.Drawing.Point(232, 328)
        Me.CheckBoxRichiediLaPreApprovazioneDegliOggetti.Name = "CheckBoxRichiediLaPreApprovazioneDegliOggetti"
        Me.CheckBoxRichiediLaPreApprovazioneDegliOggetti.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxRichiediLaPreApprovazioneDegliOggetti.TabIndex = 58
        Me.CheckBoxRichiediLaPreApprovazioneDegliOggetti.UseVisualStyleBackColor = True
        '
        'LabelRequiresClientPreApprovation
        '
        Me.LabelRequiresClientPreApprovation.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelRequiresClientPreApprovation.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRequiresClientPreApprovation.Location = New System.Drawing.Point(8, 328)
        Me.LabelRequiresClientPreApprovation.Name = "LabelRequiresClientPreApprovation"
        Me.LabelRequiresClientPreApprovation.Size = New System.Drawing.Size(216, 16)
        Me.LabelRequiresClientPreApprovation.TabIndex = 59
        Me.LabelRequiresClientPreApprovation.Text = "Richiedi la pre-approvazione degli oggetti"
        Me.LabelRequiresClientPreApprovation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonResetRequiresClientsPreApprovation
        '
        Me.ButtonResetRequiresClientsPreApprovation.Location = New System.Drawing.Point(312, 328)
        Me.ButtonResetRequiresClientsPreApprovation.Name = "ButtonResetRequiresClientsPreApprovation"
        Me.ButtonResetRequiresClientsPreApprovation.Size = New System.Drawing.Size(72, 23)
        Me.ButtonResetRequiresClientsPreApprovation.TabIndex = 60
        Me.ButtonResetRequiresClientsPreApprovation.Text = "Reset"
        Me.ButtonResetRequiresClientsPreApprovation.UseVisualStyleBackColor = True
        '
        'LabelManageHardwareObjects
        '
        Me.LabelManageHardwareObjects.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelManageHardwareObjects.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelManageHardwareObjects.Location = New System.Drawing.Point(8, 280)
        Me.LabelManageHardwareObjects.Name = "LabelManageHardwareObjects"
        Me.LabelManageHardwareObjects.Size = New System.Drawing.Size(216, 16)
        Me.LabelManageHardwareObjects.TabIndex = 62
        Me.LabelManageHardwareObjects.Text = "Gestisci gli oggetti"
        Me.LabelManageHardwareObjects.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxManageHardwareObjects
        '
        Me.CheckBoxManageHardwareObjects.AutoSize = True
        Me.CheckBoxManageHardwareObjects.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxManageHardwareObjects.Location = New System.Drawing.Point(232, 280)
        Me.CheckBoxManageHardwareObjects.Name = "CheckBoxManageHardwareObjects"
        Me.CheckBoxManageHardwareObjects.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxManageHardwareObjects.TabIndex = 61
        Me.CheckBoxManageHardwareObjects.UseVisualStyleBackColor = True
        '
        'LabelManageWorkstations
        '
        Me.LabelManageWorkstations.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelManageWorkstations.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelManageWorkstations.Location = New System.Drawing.Point(8, 304)
        Me.LabelManageWorkstations.Name = "LabelManageWorkstations"
        Me.LabelManageWorkstations.Size = New System.Drawing.Size(216, 16)
        Me.LabelManageWorkstations.TabIndex = 64
        Me.LabelManageWorkstations.Text = "Gestisci le postazioni"
        Me.LabelManageWorkstations.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxManageWorkstations
        '
        Me.CheckBoxManageWorkstations.AutoSize = True
        Me.CheckBoxManageWorkstations.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxManageWorkstations.Location = New System.Drawing.Point(232, 304)
        Me.CheckBoxManageWorkstations.Name = "CheckBoxManageWorkstations"
        Me.CheckBoxManageWorkstations.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxManageWorkstations.TabIndex = 63
        Me.CheckBoxManageWorkstations.UseVisualStyleBackColor = True
        '
        'FormConnettiConnettore
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 404)
        Me.Controls.Add(Me.LabelManageWorkstations)
        Me.Controls.Add(Me.CheckBoxManageWorkstations)
        Me.Controls.Add(Me.LabelManageHardwareObjects)
        Me.Controls.Add(Me.CheckBoxManageHardwareObjects)
        Me.Controls.Add(Me.ButtonResetRequiresClientsPreApprovation)
        Me.Controls.Add(Me.LabelRequiresClientPreApprovation)
        Me.Controls.Add(Me.CheckBoxRichiediLaPreApprovazioneDegliOggetti)
        Me.Controls.Add(Me.LabelTipoConnettore)
        Me.Controls.Add(Me.LabelDescrizioneTipoConnettore)
        Me.Controls.Add(Me.ButtonResetTCPPort)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonDetach)
        Me.Controls.Add(Me.LabelNomeConnettore)
        Me.Controls.Add(Me.UpDownTCPPort)
        Me.Controls.Add(Me.ButtonAttach)
        Me.Controls.Add(Me.UpDownSleepThreadTimeOut)
        Me.Controls.Add(Me.LabelSleepThreadTimeOut)
        Me.Controls.Add(Me.UpDownAsynchronousQueryTimeOut)
        Me.Controls.Add(Me.LabelAsynchronousQueryTimeOut)
        Me.Controls.Add(Me.UpDownConnectionTimeOut)
        Me.Controls.Add(Me.LabelNomeServerLanleRix)
        Me.Controls.Add(Me.LabelConnectionTimeOut)
        Me.Controls.Add(Me.LabelNomeDataBaseLanleRix)
        Me.Controls.Add(Me.TextBoxNomeServerLanleRix)
        Me.Controls.Add(Me.LabelPortaTCP)
        Me.Controls.Add(Me.TextBoxNomeDataBaseLanleRix)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormConnettiConnettore"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormConfiguration"
        CType(Me.UpDownSleepThreadTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownAsynchronousQueryTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownConnectionTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownTCPPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents UpDownSleepThreadTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSleepThreadTimeOut As System.Windows.Forms.Label
    Friend WithEvents UpDownAsynchronousQueryTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelAsynchronousQueryTimeOut As System.Windows.Forms.Label
    Friend WithEvents UpDownConnectionTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelNomeServerLanleRix As System.Windows.Forms.Label
    Friend WithEvents LabelConnectionTimeOut As System.Windows.Forms.Label
    Friend WithEvents LabelNomeDataBaseLanleRix As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeServerLanleRix As System.Windows.Forms.TextBox
    Friend WithEvents LabelPortaTCP As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeDataBaseLanleRix As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAttach As System.Windows.Forms.Button
    Friend WithEvents UpDownTCPPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelNomeConnettore As System.Windows.Forms.Label
    Friend WithEvents ButtonDetach As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ButtonResetTCPPort As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneTipoConnettore As System.Windows.Forms.Label
    Friend WithEvents LabelTipoConnettore As System.Windows.Forms.Label
    Friend WithEvents CheckBoxRichiediLaPreApprovazioneDegliOggetti As System.Windows.Forms.CheckBox
    Friend WithEvents LabelRequiresClientPreApprovation As System.Windows.Forms.Label
    Friend WithEvents ButtonResetRequiresClientsPreApprovation As System.Windows.Forms.Button
    Friend WithEvents LabelManageHardwareObjects As System.Windows.Forms.Label
    Friend WithEvents CheckBoxManageHardwareObjects As System.Windows.Forms.CheckBox
    Friend WithEvents LabelManageWorkstations As System.Windows.Forms.Label
    Friend WithEvents CheckBoxManageWorkstations As System.Windows.Forms.CheckBox
End Class

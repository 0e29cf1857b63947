<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDiscoLogicoProprietà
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
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.TextBoxDescription = New System.Windows.Forms.TextBox
        Me.LabelDescription = New System.Windows.Forms.Label
        Me.LabelDeviceID = New System.Windows.Forms.Label
        Me.TextBoxDeviceID = New System.Windows.Forms.TextBox
        Me.TextBoxFileSystem = New System.Windows.Forms.TextBox
        Me.LabelFileSystem = New System.Windows.Forms.Label
        Me.TextBoxVolumeSerialNumber = New System.Windows.Forms.TextBox
        Me.LabelVolumeSerialNumber = New System.Windows.Forms.Label
        Me.TextBoxProviderName = New System.Windows.Forms.TextBox
        Me.LabelProviderName = New System.Windows.Forms.Label
        Me.LabelSize = New System.Windows.Forms.Label
        Me.TextBoxVolumeName = New System.Windows.Forms.TextBox
        Me.LabelVolumeName = New System.Windows.Forms.Label
        Me.NumericUpDownSize = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDownFreeSpace = New System.Windows.Forms.NumericUpDown
        Me.LabelFreeSpace = New System.Windows.Forms.Label
        CType(Me.NumericUpDownSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownFreeSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(408, 216)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 64
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(328, 216)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 63
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'TextBoxDescription
        '
        Me.TextBoxDescription.Location = New System.Drawing.Point(168, 24)
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxDescription.TabIndex = 66
        Me.TextBoxDescription.Text = "TextBoxDescription"
        '
        'LabelDescription
        '
        Me.LabelDescription.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescription.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescription.Location = New System.Drawing.Point(168, 8)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(312, 16)
        Me.LabelDescription.TabIndex = 65
        Me.LabelDescription.Text = "Description"
        Me.LabelDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDeviceID
        '
        Me.LabelDeviceID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDeviceID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDeviceID.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDeviceID.Location = New System.Drawing.Point(8, 8)
        Me.LabelDeviceID.Name = "LabelDeviceID"
        Me.LabelDeviceID.Size = New System.Drawing.Size(152, 16)
        Me.LabelDeviceID.TabIndex = 67
        Me.LabelDeviceID.Text = "Device ID"
        Me.LabelDeviceID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDeviceID
        '
        Me.TextBoxDeviceID.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxDeviceID.Name = "TextBoxDeviceID"
        Me.TextBoxDeviceID.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxDeviceID.TabIndex = 68
        Me.TextBoxDeviceID.Text = "TextBoxDeviceID"
        '
        'TextBoxFileSystem
        '
        Me.TextBoxFileSystem.Location = New System.Drawing.Point(8, 72)
        Me.TextBoxFileSystem.Name = "TextBoxFileSystem"
        Me.TextBoxFileSystem.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxFileSystem.TabIndex = 70
        Me.TextBoxFileSystem.Text = "TextBoxFileSystem"
        '
        'LabelFileSystem
        '
        Me.LabelFileSystem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFileSystem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFileSystem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFileSystem.Location = New System.Drawing.Point(8, 56)
        Me.LabelFileSystem.Name = "LabelFileSystem"
        Me.LabelFileSystem.Size = New System.Drawing.Size(152, 16)
        Me.LabelFileSystem.TabIndex = 69
        Me.LabelFileSystem.Text = "File system"
        Me.LabelFileSystem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxVolumeSerialNumber
        '
        Me.TextBoxVolumeSerialNumber.Location = New System.Drawing.Point(8, 168)
        Me.TextBoxVolumeSerialNumber.Name = "TextBoxVolumeSerialNumber"
        Me.TextBoxVolumeSerialNumber.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxVolumeSerialNumber.TabIndex = 78
        Me.TextBoxVolumeSerialNumber.Text = "TextBoxVolumeSerialNumber"
        '
        'LabelVolumeSerialNumber
        '
        Me.LabelVolumeSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelVolumeSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelVolumeSerialNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelVolumeSerialNumber.Location = New System.Drawing.Point(8, 152)
        Me.LabelVolumeSerialNumber.Name = "LabelVolumeSerialNumber"
        Me.LabelVolumeSerialNumber.Size = New System.Drawing.Size(152, 16)
        Me.LabelVolumeSerialNumber.TabIndex = 77
        Me.LabelVolumeSerialNumber.Text = "Volume serial number"
        Me.LabelVolumeSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxProviderName
        '
        Me.TextBoxProviderName.Location = New System.Drawing.Point(8, 120)
        Me.TextBoxProviderName.Name = "TextBoxProviderName"
        Me.TextBoxProviderName.Size = New System.Drawing.Size(472, 20)
        Me.TextBoxProviderName.TabIndex = 76
        Me.TextBoxProviderName.Text = "TextBoxProviderName"
        '
        'LabelProviderName
        '
        Me.LabelProviderName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelProviderName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelProviderName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelProviderName.Location = New System.Drawing.Point(8, 104)
        Me.LabelProviderName.Name = "LabelProviderName"
        Me.LabelProviderName.Size = New System.Drawing.Size(472, 16)
        Me.LabelProviderName.TabIndex = 75
        Me.LabelProviderName.Text = "Provider name"
        Me.LabelProviderName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSize
        '
        Me.LabelSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelSize.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelSize.Location = New System.Drawing.Point(168, 56)
        Me.LabelSize.Name = "LabelSize"
        Me.LabelSize.Size = New System.Drawing.Size(152, 16)
        Me.LabelSize.TabIndex = 81
        Me.LabelSize.Text = "Size"
        Me.LabelSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxVolumeName
        '
        Me.TextBoxVolumeName.Location = New System.Drawing.Point(168, 168)
        Me.TextBoxVolumeName.Name = "TextBoxVolumeName"
        Me.TextBoxVolumeName.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxVolumeName.TabIndex = 80
        Me.TextBoxVolumeName.Text = "TextBoxVolumeName"
        '
        'LabelVolumeName
        '
        Me.LabelVolumeName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelVolumeName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelVolumeName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelVolumeName.Location = New System.Drawing.Point(168, 152)
        Me.LabelVolumeName.Name = "LabelVolumeName"
        Me.LabelVolumeName.Size = New System.Drawing.Size(312, 16)
        Me.LabelVolumeName.TabIndex = 79
        Me.LabelVolumeName.Text = "Volume name"
        Me.LabelVolumeName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDownSize
        '
        Me.NumericUpDownSize.Location = New System.Drawing.Point(168, 72)
        Me.NumericUpDownSize.Name = "NumericUpDownSize"
        Me.NumericUpDownSize.Size = New System.Drawing.Size(152, 20)
        Me.NumericUpDownSize.TabIndex = 82
        Me.NumericUpDownSize.ThousandsSeparator = True
        '
        'NumericUpDownFreeSpace
        '
        Me.NumericUpDownFreeSpace.Location = New System.Drawing.Point(328, 72)
        Me.NumericUpDownFreeSpace.Name = "NumericUpDownFreeSpace"
        Me.NumericUpDownFreeSpace.Size = New System.Drawing.Size(152, 20)
        Me.NumericUpDownFreeSpace.TabIndex = 84
        Me.NumericUpDownFreeSpace.ThousandsSeparator = True
        '
        'LabelFreeSpace
        '
        Me.LabelFreeSpace.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFreeSpace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFreeSpace.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFreeSpace.Location = New System.Drawing.Point(328, 56)
        Me.LabelFreeSpace.Name = "LabelFreeSpace"
        Me.LabelFreeSpace.Size = New System.Drawing.Size(152, 16)
        Me.LabelFreeSpace.TabIndex = 83
        Me.LabelFreeSpace.Text = "Free space"
        Me.LabelFreeSpace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormDiscoLogicoProprietà
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(489, 245)
        Me.Controls.Add(Me.NumericUpDownFreeSpace)
        Me.Controls.Add(Me.LabelFreeSpace)
        Me.Controls.Add(Me.NumericUpDownSize)
        Me.Controls.Add(Me.LabelSize)
        Me.Controls.Add(Me.TextBoxVolumeName)
        Me.Controls.Add(Me.LabelVolumeName)
        Me.Controls.Add(Me.TextBoxVolumeSerialNumber)
        Me.Controls.Add(Me.LabelVolumeSerialNumber)
        Me.Controls.Add(Me.TextBoxProviderName)
        Me.Controls.Add(Me.LabelProviderName)
        Me.Controls.Add(Me.TextBoxFileSystem)
        Me.Controls.Add(Me.LabelFileSystem)
        Me.Controls.Add(Me.TextBoxDeviceID)
        Me.Controls.Add(Me.LabelDeviceID)
        Me.Controls.Add(Me.TextBoxDescription)
        Me.Controls.Add(Me.LabelDescription)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDiscoLogicoProprietà"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormDiscoLogicoProprietà"
        CType(Me.NumericUpDownSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownFreeSpace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents LabelDeviceID As System.Windows.Forms.Label
    Friend WithEvents TextBoxDeviceID As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFileSystem As System.Windows.Forms.TextBox
    Friend WithEvents LabelFileSystem As System.Windows.Forms.Label
    Friend WithEvents TextBoxVolumeSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents LabelVolumeSerialNumber As System.Windows.Forms.Label
    Friend WithEvents TextBoxProviderName As System.Windows.Forms.TextBox
    Friend WithEvents LabelProviderName As System.Windows.Forms.Label
    Friend WithEvents LabelSize As System.Windows.Forms.Label
    Friend WithEvents TextBoxVolumeName As System.Windows.Forms.TextBox
    Friend WithEvents LabelVolumeName As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownFreeSpace As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelFreeSpace As System.Windows.Forms.Label
End Class

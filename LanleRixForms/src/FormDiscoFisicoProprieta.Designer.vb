<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDiscoFisicoProprietà
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxCaption = New System.Windows.Forms.TextBox()
        Me.LabelCaption = New System.Windows.Forms.Label()
        Me.LabelDeviceID = New System.Windows.Forms.Label()
        Me.TextBoxDeviceID = New System.Windows.Forms.TextBox()
        Me.TextBoxInterfaceType = New System.Windows.Forms.TextBox()
        Me.LabelInterfaceType = New System.Windows.Forms.Label()
        Me.TextBoxMediaType = New System.Windows.Forms.TextBox()
        Me.LabelMediaType = New System.Windows.Forms.Label()
        Me.TextBoxFirmwareRevision = New System.Windows.Forms.TextBox()
        Me.LabelFirmwareRevision = New System.Windows.Forms.Label()
        Me.TextBoxModel = New System.Windows.Forms.TextBox()
        Me.LabelModel = New System.Windows.Forms.Label()
        Me.TextBoxManufacturer = New System.Windows.Forms.TextBox()
        Me.LabelManufacturer = New System.Windows.Forms.Label()
        Me.LabelSize = New System.Windows.Forms.Label()
        Me.TextBoxSerialNumber = New System.Windows.Forms.TextBox()
        Me.LabelSerialNumber = New System.Windows.Forms.Label()
        Me.NumericUpDownSize = New System.Windows.Forms.NumericUpDown()
        CType(Me.NumericUpDownSize, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'TextBoxCaption
        '
        Me.TextBoxCaption.Location = New System.Drawing.Point(168, 24)
        Me.TextBoxCaption.Name = "TextBoxCaption"
        Me.TextBoxCaption.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxCaption.TabIndex = 66
        Me.TextBoxCaption.Text = "TextBoxCaption"
        '
        'LabelCaption
        '
        Me.LabelCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCaption.Location = New System.Drawing.Point(168, 8)
        Me.LabelCaption.Name = "LabelCaption"
        Me.LabelCaption.Size = New System.Drawing.Size(312, 16)
        Me.LabelCaption.TabIndex = 65
        Me.LabelCaption.Text = "Caption"
        Me.LabelCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'TextBoxInterfaceType
        '
        Me.TextBoxInterfaceType.Location = New System.Drawing.Point(8, 72)
        Me.TextBoxInterfaceType.Name = "TextBoxInterfaceType"
        Me.TextBoxInterfaceType.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxInterfaceType.TabIndex = 70
        Me.TextBoxInterfaceType.Text = "TextBoxInterfaceType"
        '
        'LabelInterfaceType
        '
        Me.LabelInterfaceType.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelInterfaceType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelInterfaceType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelInterfaceType.Location = New System.Drawing.Point(8, 56)
        Me.LabelInterfaceType.Name = "LabelInterfaceType"
        Me.LabelInterfaceType.Size = New System.Drawing.Size(152, 16)
        Me.LabelInterfaceType.TabIndex = 69
        Me.LabelInterfaceType.Text = "InterfaceType"
        Me.LabelInterfaceType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxMediaType
        '
        Me.TextBoxMediaType.Location = New System.Drawing.Point(168, 72)
        Me.TextBoxMediaType.Name = "TextBoxMediaType"
        Me.TextBoxMediaType.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxMediaType.TabIndex = 72
        Me.TextBoxMediaType.Text = "TextBoxMediaType"
        '
        'LabelMediaType
        '
        Me.LabelMediaType.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMediaType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelMediaType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMediaType.Location = New System.Drawing.Point(168, 56)
        Me.LabelMediaType.Name = "LabelMediaType"
        Me.LabelMediaType.Size = New System.Drawing.Size(152, 16)
        Me.LabelMediaType.TabIndex = 71
        Me.LabelMediaType.Text = "MediaType"
        Me.LabelMediaType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxFirmwareRevision
        '
        Me.TextBoxFirmwareRevision.Location = New System.Drawing.Point(328, 72)
        Me.TextBoxFirmwareRevision.Name = "TextBoxFirmwareRevision"
        Me.TextBoxFirmwareRevision.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxFirmwareRevision.TabIndex = 74
        Me.TextBoxFirmwareRevision.Text = "TextBoxFirmwareRevision"
        '
        'LabelFirmwareRevision
        '
        Me.LabelFirmwareRevision.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFirmwareRevision.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFirmwareRevision.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFirmwareRevision.Location = New System.Drawing.Point(328, 56)
        Me.LabelFirmwareRevision.Name = "LabelFirmwareRevision"
        Me.LabelFirmwareRevision.Size = New System.Drawing.Size(152, 16)
        Me.LabelFirmwareRevision.TabIndex = 73
        Me.LabelFirmwareRevision.Text = "FirmwareRevision"
        Me.LabelFirmwareRevision.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxModel
        '
        Me.TextBoxModel.Location = New System.Drawing.Point(168, 120)
        Me.TextBoxModel.Name = "TextBoxModel"
        Me.TextBoxModel.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxModel.TabIndex = 78
        Me.TextBoxModel.Text = "TextBoxModel"
        '
        'LabelModel
        '
        Me.LabelModel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelModel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelModel.Location = New System.Drawing.Point(168, 104)
        Me.LabelModel.Name = "LabelModel"
        Me.LabelModel.Size = New System.Drawing.Size(312, 16)
        Me.LabelModel.TabIndex = 77
        Me.LabelModel.Text = "Model"
        Me.LabelModel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxManufacturer
        '
        Me.TextBoxManufacturer.Location = New System.Drawing.Point(8, 120)
        Me.TextBoxManufacturer.Name = "TextBoxManufacturer"
        Me.TextBoxManufacturer.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxManufacturer.TabIndex = 76
        Me.TextBoxManufacturer.Text = "TextBoxManufacturer"
        '
        'LabelManufacturer
        '
        Me.LabelManufacturer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelManufacturer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelManufacturer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelManufacturer.Location = New System.Drawing.Point(8, 104)
        Me.LabelManufacturer.Name = "LabelManufacturer"
        Me.LabelManufacturer.Size = New System.Drawing.Size(152, 16)
        Me.LabelManufacturer.TabIndex = 75
        Me.LabelManufacturer.Text = "Manufacturer"
        Me.LabelManufacturer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSize
        '
        Me.LabelSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelSize.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelSize.Location = New System.Drawing.Point(328, 152)
        Me.LabelSize.Name = "LabelSize"
        Me.LabelSize.Size = New System.Drawing.Size(152, 16)
        Me.LabelSize.TabIndex = 81
        Me.LabelSize.Text = "Size"
        Me.LabelSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxSerialNumber
        '
        Me.TextBoxSerialNumber.Location = New System.Drawing.Point(8, 168)
        Me.TextBoxSerialNumber.Name = "TextBoxSerialNumber"
        Me.TextBoxSerialNumber.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxSerialNumber.TabIndex = 80
        Me.TextBoxSerialNumber.Text = "TextBoxSerialNumber"
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelSerialNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelSerialNumber.Location = New System.Drawing.Point(8, 152)
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        Me.LabelSerialNumber.Size = New System.Drawing.Size(312, 16)
        Me.LabelSerialNumber.TabIndex = 79
        Me.LabelSerialNumber.Text = "SerialNumber"
        Me.LabelSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDownSize
        '
        Me.NumericUpDownSize.Location = New System.Drawing.Point(328, 168)
        Me.NumericUpDownSize.Name = "NumericUpDownSize"
        Me.NumericUpDownSize.Size = New System.Drawing.Size(152, 20)
        Me.NumericUpDownSize.TabIndex = 82
        Me.NumericUpDownSize.ThousandsSeparator = True
        '
        'FormDiscoFisicoProprietà
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(488, 245)
        Me.Controls.Add(Me.NumericUpDownSize)
        Me.Controls.Add(Me.LabelSize)
        Me.Controls.Add(Me.TextBoxSerialNumber)
        Me.Controls.Add(Me.LabelSerialNumber)
        Me.Controls.Add(Me.TextBoxModel)
        Me.Controls.Add(Me.LabelModel)
        Me.Controls.Add(Me.TextBoxManufacturer)
        Me.Controls.Add(Me.LabelManufacturer)
        Me.Controls.Add(Me.TextBoxFirmwareRevision)
        Me.Controls.Add(Me.LabelFirmwareRevision)
        Me.Controls.Add(Me.TextBoxMediaType)
        Me.Controls.Add(Me.LabelMediaType)
        Me.Controls.Add(Me.TextBoxInterfaceType)
        Me.Controls.Add(Me.LabelInterfaceType)
        Me.Controls.Add(Me.TextBoxDeviceID)
        Me.Controls.Add(Me.LabelDeviceID)
        Me.Controls.Add(Me.TextBoxCaption)
        Me.Controls.Add(Me.LabelCaption)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDiscoFisicoProprietà"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormDiscoFisicoProprietà"
        CType(Me.NumericUpDownSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxCaption As System.Windows.Forms.TextBox
    Friend WithEvents LabelCaption As System.Windows.Forms.Label
    Friend WithEvents LabelDeviceID As System.Windows.Forms.Label
    Friend WithEvents TextBoxDeviceID As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxInterfaceType As System.Windows.Forms.TextBox
    Friend WithEvents LabelInterfaceType As System.Windows.Forms.Label
    Friend WithEvents TextBoxMediaType As System.Windows.Forms.TextBox
    Friend WithEvents LabelMediaType As System.Windows.Forms.Label
    Friend WithEvents TextBoxFirmwareRevision As System.Windows.Forms.TextBox
    Friend WithEvents LabelFirmwareRevision As System.Windows.Forms.Label
    Friend WithEvents TextBoxModel As System.Windows.Forms.TextBox
    Friend WithEvents LabelModel As System.Windows.Forms.Label
    Friend WithEvents TextBoxManufacturer As System.Windows.Forms.TextBox
    Friend WithEvents LabelManufacturer As System.Windows.Forms.Label
    Friend WithEvents LabelSize As System.Windows.Forms.Label
    Friend WithEvents TextBoxSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents LabelSerialNumber As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownSize As System.Windows.Forms.NumericUpDown
End Class

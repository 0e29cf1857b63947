<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoHardwareEreditatoFlag350
    Inherits LanleRix.Forms._ControlloOggettoGenerico350

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneFlag1 = New System.Windows.Forms.Label
        Me.LabelDescrizioneFlag3 = New System.Windows.Forms.Label
        Me.LabelDescrizioneFlag2 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ImageComboBoxFlag1Hardware = New LanleRix.ImageControls.ImageComboBox
        Me.TextBoxNoteFlag1Hardware = New System.Windows.Forms.TextBox
        Me.ImageComboBoxFlag2Hardware = New LanleRix.ImageControls.ImageComboBox
        Me.TextBoxNoteFlag2Hardware = New System.Windows.Forms.TextBox
        Me.ImageComboBoxFlag3Hardware = New LanleRix.ImageControls.ImageComboBox
        Me.TextBoxNoteFlag3Hardware = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescrizioneFlag1
        '
        Me.LabelDescrizioneFlag1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag1.Location = New System.Drawing.Point(3, 8)
        Me.LabelDescrizioneFlag1.Name = "LabelDescrizioneFlag1"
        Me.LabelDescrizioneFlag1.Size = New System.Drawing.Size(738, 16)
        Me.LabelDescrizioneFlag1.TabIndex = 147
        Me.LabelDescrizioneFlag1.Text = "Flag1"
        '
        'LabelDescrizioneFlag3
        '
        Me.LabelDescrizioneFlag3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag3.Location = New System.Drawing.Point(3, 332)
        Me.LabelDescrizioneFlag3.Name = "LabelDescrizioneFlag3"
        Me.LabelDescrizioneFlag3.Size = New System.Drawing.Size(738, 16)
        Me.LabelDescrizioneFlag3.TabIndex = 145
        Me.LabelDescrizioneFlag3.Text = "Flag3"
        '
        'LabelDescrizioneFlag2
        '
        Me.LabelDescrizioneFlag2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag2.Location = New System.Drawing.Point(3, 170)
        Me.LabelDescrizioneFlag2.Name = "LabelDescrizioneFlag2"
        Me.LabelDescrizioneFlag2.Size = New System.Drawing.Size(738, 16)
        Me.LabelDescrizioneFlag2.TabIndex = 148
        Me.LabelDescrizioneFlag2.Text = "Flag2"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFlag1Hardware, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag1Hardware, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFlag2Hardware, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag2Hardware, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFlag3Hardware, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag3Hardware, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag2, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag3, 0, 9)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 13
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(744, 494)
        Me.TableLayoutPanel1.TabIndex = 154
        '
        'ImageComboBoxFlag1Hardware
        '
        Me.ImageComboBoxFlag1Hardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxFlag1Hardware.Location = New System.Drawing.Point(3, 27)
        Me.ImageComboBoxFlag1Hardware.Name = "ImageComboBoxFlag1Hardware"
        Me.ImageComboBoxFlag1Hardware.SelectedIndex = -1
        Me.ImageComboBoxFlag1Hardware.Size = New System.Drawing.Size(738, 22)
        Me.ImageComboBoxFlag1Hardware.TabIndex = 150
        '
        'TextBoxNoteFlag1Hardware
        '
        Me.TextBoxNoteFlag1Hardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag1Hardware.Location = New System.Drawing.Point(3, 55)
        Me.TextBoxNoteFlag1Hardware.Multiline = True
        Me.TextBoxNoteFlag1Hardware.Name = "TextBoxNoteFlag1Hardware"
        Me.TextBoxNoteFlag1Hardware.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag1Hardware.Size = New System.Drawing.Size(738, 104)
        Me.TextBoxNoteFlag1Hardware.TabIndex = 151
        Me.TextBoxNoteFlag1Hardware.Text = "TextBoxNoteFlag1Postazione"
        '
        'ImageComboBoxFlag2Hardware
        '
        Me.ImageComboBoxFlag2Hardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxFlag2Hardware.Location = New System.Drawing.Point(3, 189)
        Me.ImageComboBoxFlag2Hardware.Name = "ImageComboBoxFlag2Hardware"
        Me.ImageComboBoxFlag2Hardware.SelectedIndex = -1
        Me.ImageComboBoxFlag2Hardware.Size = New System.Drawing.Size(738, 22)
        Me.ImageComboBoxFlag2Hardware.TabIndex = 149
        '
        'TextBoxNoteFlag2Hardware
        '
        Me.TextBoxNoteFlag2Hardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag2Hardware.Location = New System.Drawing.Point(3, 217)
        Me.TextBoxNoteFlag2Hardware.Multiline = True
        Me.TextBoxNoteFlag2Hardware.Name = "TextBoxNoteFlag2Hardware"
        Me.TextBoxNoteFlag2Hardware.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag2Hardware.Size = New System.Drawing.Size(738, 104)
        Me.TextBoxNoteFlag2Hardware.TabIndex = 152
        Me.TextBoxNoteFlag2Hardware.Text = "TextBoxNoteFlag2Postazione"
        '
        'ImageComboBoxFlag3Hardware
        '
        Me.ImageComboBoxFlag3Hardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxFlag3Hardware.Location = New System.Drawing.Point(3, 351)
        Me.ImageComboBoxFlag3Hardware.Name = "ImageComboBoxFlag3Hardware"
        Me.ImageComboBoxFlag3Hardware.SelectedIndex = -1
        Me.ImageComboBoxFlag3Hardware.Size = New System.Drawing.Size(738, 22)
        Me.ImageComboBoxFlag3Hardware.TabIndex = 146
        '
        'TextBoxNoteFlag3Hardware
        '
        Me.TextBoxNoteFlag3Hardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag3Hardware.Location = New System.Drawing.Point(3, 379)
        Me.TextBoxNoteFlag3Hardware.Multiline = True
        Me.TextBoxNoteFlag3Hardware.Name = "TextBoxNoteFlag3Hardware"
        Me.TextBoxNoteFlag3Hardware.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag3Hardware.Size = New System.Drawing.Size(738, 104)
        Me.TextBoxNoteFlag3Hardware.TabIndex = 153
        Me.TextBoxNoteFlag3Hardware.Text = "TextBoxNoteFlag3Postazione"
        '
        'ControlloOggettoHardwareEreditatoFlag350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloOggettoHardwareEreditatoFlag350"
        Me.Size = New System.Drawing.Size(744, 494)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneFlag1 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneFlag3 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneFlag2 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ImageComboBoxFlag1Hardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag1Hardware As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboBoxFlag2Hardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag2Hardware As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboBoxFlag3Hardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag3Hardware As System.Windows.Forms.TextBox
End Class

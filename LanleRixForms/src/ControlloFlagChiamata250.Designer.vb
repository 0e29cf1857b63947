<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloFlagChiamata250
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.LabelDescrizioneFlag1 = New System.Windows.Forms.Label
        Me.ImageComboFlag3 = New LanleRix.ImageControls.ImageComboBox
        Me.LabelDescrizioneFlag3 = New System.Windows.Forms.Label
        Me.LabelDescrizioneFlag2 = New System.Windows.Forms.Label
        Me.ImageComboFlag1 = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboFlag2 = New LanleRix.ImageControls.ImageComboBox
        Me.TextBoxNoteFlag1 = New System.Windows.Forms.TextBox
        Me.TextBoxNoteFlag2 = New System.Windows.Forms.TextBox
        Me.TextBoxNoteFlag3 = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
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
        Me.LabelDescrizioneFlag1.Size = New System.Drawing.Size(53, 28)
        Me.LabelDescrizioneFlag1.TabIndex = 138
        Me.LabelDescrizioneFlag1.Text = "Flag1"
        Me.LabelDescrizioneFlag1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboFlag3
        '
        Me.ImageComboFlag3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboFlag3.Location = New System.Drawing.Point(62, 357)
        Me.ImageComboFlag3.Name = "ImageComboFlag3"
        Me.ImageComboFlag3.SelectedIndex = -1
        Me.ImageComboFlag3.Size = New System.Drawing.Size(530, 22)
        Me.ImageComboFlag3.TabIndex = 137
        '
        'LabelDescrizioneFlag3
        '
        Me.LabelDescrizioneFlag3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag3.Location = New System.Drawing.Point(3, 354)
        Me.LabelDescrizioneFlag3.Name = "LabelDescrizioneFlag3"
        Me.LabelDescrizioneFlag3.Size = New System.Drawing.Size(53, 28)
        Me.LabelDescrizioneFlag3.TabIndex = 136
        Me.LabelDescrizioneFlag3.Text = "Flag3"
        Me.LabelDescrizioneFlag3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelDescrizioneFlag2
        '
        Me.LabelDescrizioneFlag2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag2.Location = New System.Drawing.Point(3, 181)
        Me.LabelDescrizioneFlag2.Name = "LabelDescrizioneFlag2"
        Me.LabelDescrizioneFlag2.Size = New System.Drawing.Size(53, 28)
        Me.LabelDescrizioneFlag2.TabIndex = 139
        Me.LabelDescrizioneFlag2.Text = "Flag2"
        Me.LabelDescrizioneFlag2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboFlag1
        '
        Me.ImageComboFlag1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboFlag1.Location = New System.Drawing.Point(62, 11)
        Me.ImageComboFlag1.Name = "ImageComboFlag1"
        Me.ImageComboFlag1.SelectedIndex = -1
        Me.ImageComboFlag1.Size = New System.Drawing.Size(530, 22)
        Me.ImageComboFlag1.TabIndex = 141
        '
        'ImageComboFlag2
        '
        Me.ImageComboFlag2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboFlag2.Location = New System.Drawing.Point(62, 184)
        Me.ImageComboFlag2.Name = "ImageComboFlag2"
        Me.ImageComboFlag2.SelectedIndex = -1
        Me.ImageComboFlag2.Size = New System.Drawing.Size(530, 22)
        Me.ImageComboFlag2.TabIndex = 140
        '
        'TextBoxNoteFlag1
        '
        Me.TextBoxNoteFlag1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag1.Location = New System.Drawing.Point(62, 39)
        Me.TextBoxNoteFlag1.Multiline = True
        Me.TextBoxNoteFlag1.Name = "TextBoxNoteFlag1"
        Me.TextBoxNoteFlag1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag1.Size = New System.Drawing.Size(530, 131)
        Me.TextBoxNoteFlag1.TabIndex = 142
        '
        'TextBoxNoteFlag2
        '
        Me.TextBoxNoteFlag2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag2.Location = New System.Drawing.Point(62, 212)
        Me.TextBoxNoteFlag2.Multiline = True
        Me.TextBoxNoteFlag2.Name = "TextBoxNoteFlag2"
        Me.TextBoxNoteFlag2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag2.Size = New System.Drawing.Size(530, 131)
        Me.TextBoxNoteFlag2.TabIndex = 143
        '
        'TextBoxNoteFlag3
        '
        Me.TextBoxNoteFlag3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag3.Location = New System.Drawing.Point(62, 385)
        Me.TextBoxNoteFlag3.Multiline = True
        Me.TextBoxNoteFlag3.Name = "TextBoxNoteFlag3"
        Me.TextBoxNoteFlag3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag3.Size = New System.Drawing.Size(530, 131)
        Me.TextBoxNoteFlag3.TabIndex = 144
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 90.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag3, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboFlag3, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboFlag1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag3, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag1, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag2, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboFlag2, 1, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(595, 529)
        Me.TableLayoutPanel1.TabIndex = 156
        '
        'ControlloFlagChiamata250
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloFlagChiamata250"
        Me.Size = New System.Drawing.Size(595, 529)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelDescrizioneFlag1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboFlag3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneFlag3 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneFlag2 As System.Windows.Forms.Label
    Friend WithEvents ImageComboFlag1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboFlag2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteFlag2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteFlag3 As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class

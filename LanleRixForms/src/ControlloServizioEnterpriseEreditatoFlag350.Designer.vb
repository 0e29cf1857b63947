<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloServizioEnterpriseEreditatoFlag350
    Inherits _ControlloOggettoGenerico350

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneFlag1 = New System.Windows.Forms.Label
        Me.LabelFlag3 = New System.Windows.Forms.Label
        Me.LabelDescrizioneFlag2 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ImageComboBoxFlag1ServizioEnterprise = New LanleRix.ImageControls.ImageComboBox
        Me.TextBoxNoteFlag1 = New System.Windows.Forms.TextBox
        Me.ImageComboBoxFlag2ServizioEnterprise = New LanleRix.ImageControls.ImageComboBox
        Me.TextBoxNoteFlag2 = New System.Windows.Forms.TextBox
        Me.ImageComboBoxFlag3ServizioEnterprise = New LanleRix.ImageControls.ImageComboBox
        Me.TextBoxNoteFlag3 = New System.Windows.Forms.TextBox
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
        'LabelFlag3
        '
        Me.LabelFlag3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFlag3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFlag3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFlag3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFlag3.Location = New System.Drawing.Point(3, 332)
        Me.LabelFlag3.Name = "LabelFlag3"
        Me.LabelFlag3.Size = New System.Drawing.Size(738, 16)
        Me.LabelFlag3.TabIndex = 145
        Me.LabelFlag3.Text = "Flag3"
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
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFlag1ServizioEnterprise, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFlag2ServizioEnterprise, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag2, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFlag3ServizioEnterprise, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag3, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag2, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelFlag3, 0, 9)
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
        'ImageComboBoxFlag1ServizioEnterprise
        '
        Me.ImageComboBoxFlag1ServizioEnterprise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxFlag1ServizioEnterprise.Location = New System.Drawing.Point(3, 27)
        Me.ImageComboBoxFlag1ServizioEnterprise.Name = "ImageComboBoxFlag1ServizioEnterprise"
        Me.ImageComboBoxFlag1ServizioEnterprise.SelectedIndex = -1
        Me.ImageComboBoxFlag1ServizioEnterprise.Size = New System.Drawing.Size(738, 22)
        Me.ImageComboBoxFlag1ServizioEnterprise.TabIndex = 150
        '
        'TextBoxNoteFlag1
        '
        Me.TextBoxNoteFlag1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag1.Location = New System.Drawing.Point(3, 55)
        Me.TextBoxNoteFlag1.Multiline = True
        Me.TextBoxNoteFlag1.Name = "TextBoxNoteFlag1"
        Me.TextBoxNoteFlag1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag1.Size = New System.Drawing.Size(738, 104)
        Me.TextBoxNoteFlag1.TabIndex = 151
        Me.TextBoxNoteFlag1.Text = "TextBoxNoteFlag1"
        '
        'ImageComboBoxFlag2ServizioEnterprise
        '
        Me.ImageComboBoxFlag2ServizioEnterprise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxFlag2ServizioEnterprise.Location = New System.Drawing.Point(3, 189)
        Me.ImageComboBoxFlag2ServizioEnterprise.Name = "ImageComboBoxFlag2ServizioEnterprise"
        Me.ImageComboBoxFlag2ServizioEnterprise.SelectedIndex = -1
        Me.ImageComboBoxFlag2ServizioEnterprise.Size = New System.Drawing.Size(738, 22)
        Me.ImageComboBoxFlag2ServizioEnterprise.TabIndex = 149
        '
        'TextBoxNoteFlag2
        '
        Me.TextBoxNoteFlag2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag2.Location = New System.Drawing.Point(3, 217)
        Me.TextBoxNoteFlag2.Multiline = True
        Me.TextBoxNoteFlag2.Name = "TextBoxNoteFlag2"
        Me.TextBoxNoteFlag2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag2.Size = New System.Drawing.Size(738, 104)
        Me.TextBoxNoteFlag2.TabIndex = 152
        Me.TextBoxNoteFlag2.Text = "TextBoxNoteFlag2"
        '
        'ImageComboBoxFlag3ServizioEnterprise
        '
        Me.ImageComboBoxFlag3ServizioEnterprise.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxFlag3ServizioEnterprise.Location = New System.Drawing.Point(3, 351)
        Me.ImageComboBoxFlag3ServizioEnterprise.Name = "ImageComboBoxFlag3ServizioEnterprise"
        Me.ImageComboBoxFlag3ServizioEnterprise.SelectedIndex = -1
        Me.ImageComboBoxFlag3ServizioEnterprise.Size = New System.Drawing.Size(738, 22)
        Me.ImageComboBoxFlag3ServizioEnterprise.TabIndex = 146
        '
        'TextBoxNoteFlag3
        '
        Me.TextBoxNoteFlag3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag3.Location = New System.Drawing.Point(3, 379)
        Me.TextBoxNoteFlag3.Multiline = True
        Me.TextBoxNoteFlag3.Name = "TextBoxNoteFlag3"
        Me.TextBoxNoteFlag3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag3.Size = New System.Drawing.Size(738, 104)
        Me.TextBoxNoteFlag3.TabIndex = 153
        Me.TextBoxNoteFlag3.Text = "TextBoxNoteFlag3"
        '
        'ControlloServizioEnterpriseEreditatoFlag350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloServizioEnterpriseEreditatoFlag350"
        Me.Size = New System.Drawing.Size(744, 494)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneFlag1 As System.Windows.Forms.Label
    Friend WithEvents LabelFlag3 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneFlag2 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ImageComboBoxFlag1ServizioEnterprise As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag1 As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboBoxFlag2ServizioEnterprise As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag2 As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboBoxFlag3ServizioEnterprise As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag3 As System.Windows.Forms.TextBox

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloPostazioneEreditatoFlag350
    Inherits _ControlloOggettoGenerico350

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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneFlag1 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneFlag3 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneFlag2 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ImageComboBoxFlag1Postazione = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteFlag1Postazione = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxFlag2Postazione = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteFlag2Postazione = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxFlag3Postazione = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteFlag3Postazione = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        'LabelDescrizioneFlag1
        Me.LabelDescrizioneFlag1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag1.Location = New System.Drawing.Point(3, 8)
        Me.LabelDescrizioneFlag1.Name = "LabelDescrizioneFlag1"
        Me.LabelDescrizioneFlag1.Size = New System.Drawing.Size(738, 16)
        Me.LabelDescrizioneFlag1.TabIndex = 147
        Me.LabelDescrizioneFlag1.Text = "Flag1"
        'LabelDescrizioneFlag3
        Me.LabelDescrizioneFlag3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag3.Location = New System.Drawing.Point(3, 332)
        Me.LabelDescrizioneFlag3.Name = "LabelDescrizioneFlag3"
        Me.LabelDescrizioneFlag3.Size = New System.Drawing.Size(738, 16)
        Me.LabelDescrizioneFlag3.TabIndex = 145
        Me.LabelDescrizioneFlag3.Text = "Flag3"
        'LabelDescrizioneFlag2
        Me.LabelDescrizioneFlag2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag2.Location = New System.Drawing.Point(3, 170)
        Me.LabelDescrizioneFlag2.Name = "LabelDescrizioneFlag2"
        Me.LabelDescrizioneFlag2.Size = New System.Drawing.Size(738, 16)
        Me.LabelDescrizioneFlag2.TabIndex = 148
        Me.LabelDescrizioneFlag2.Text = "Flag2"
        'TableLayoutPanel1
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFlag1Postazione, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag1Postazione, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFlag2Postazione, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag2Postazione, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFlag3Postazione, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag3Postazione, 0, 11)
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
        'ImageComboBoxFlag1Postazione
        Me.ImageComboBoxFlag1Postazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxFlag1Postazione.Location = New System.Drawing.Point(3, 27)
        Me.ImageComboBoxFlag1Postazione.Name = "ImageComboBoxFlag1Postazione"
        Me.ImageComboBoxFlag1Postazione.SelectedIndex = -1
        Me.ImageComboBoxFlag1Postazione.Size = New System.Drawing.Size(738, 22)
        Me.ImageComboBoxFlag1Postazione.TabIndex = 150
        'TextBoxNoteFlag1Postazione
        Me.TextBoxNoteFlag1Postazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag1Postazione.Location = New System.Drawing.Point(3, 55)
        Me.TextBoxNoteFlag1Postazione.Multiline = True
        Me.TextBoxNoteFlag1Postazione.Name = "TextBoxNoteFlag1Postazione"
        Me.TextBoxNoteFlag1Postazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag1Postazione.Size = New System.Drawing.Size(738, 104)
        Me.TextBoxNoteFlag1Postazione.TabIndex = 151
        Me.TextBoxNoteFlag1Postazione.Text = "TextBoxNoteFlag1Postazione"
        'ImageComboBoxFlag2Postazione
        Me.ImageComboBoxFlag2Postazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxFlag2Postazione.Location = New System.Drawing.Point(3, 189)
        Me.ImageComboBoxFlag2Postazione.Name = "ImageComboBoxFlag2Postazione"
        Me.ImageComboBoxFlag2Postazione.SelectedIndex = -1
        Me.ImageComboBoxFlag2Postazione.Size = New System.Drawing.Size(738, 22)
        Me.ImageComboBoxFlag2Postazione.TabIndex = 149
        'TextBoxNoteFlag2Postazione
        Me.TextBoxNoteFlag2Postazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag2Postazione.Location = New System.Drawing.Point(3, 217)
        Me.TextBoxNoteFlag2Postazione.Multiline = True
        Me.TextBoxNoteFlag2Postazione.Name = "TextBoxNoteFlag2Postazione"
        Me.TextBoxNoteFlag2Postazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag2Postazione.Size = New System.Drawing.Size(738, 104)
        Me.TextBoxNoteFlag2Postazione.TabIndex = 152
        Me.TextBoxNoteFlag2Postazione.Text = "TextBoxNoteFlag2Postazione"
        'ImageComboBoxFlag3Postazione
        Me.ImageComboBoxFlag3Postazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxFlag3Postazione.Location = New System.Drawing.Point(3, 351)
        Me.ImageComboBoxFlag3Postazione.Name = "ImageComboBoxFlag3Postazione"
        Me.ImageComboBoxFlag3Postazione.SelectedIndex = -1
        Me.ImageComboBoxFlag3Postazione.Size = New System.Drawing.Size(738, 22)
        Me.ImageComboBoxFlag3Postazione.TabIndex = 146
        'TextBoxNoteFlag3Postazione
        Me.TextBoxNoteFlag3Postazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag3Postazione.Location = New System.Drawing.Point(3, 379)
        Me.TextBoxNoteFlag3Postazione.Multiline = True
        Me.TextBoxNoteFlag3Postazione.Name = "TextBoxNoteFlag3Postazione"
        Me.TextBoxNoteFlag3Postazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag3Postazione.Size = New System.Drawing.Size(738, 104)
        Me.TextBoxNoteFlag3Postazione.TabIndex = 153
        Me.TextBoxNoteFlag3Postazione.Text = "TextBoxNoteFlag3Postazione"
        'ControlloPostazioneEreditatoFlag350
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloPostazioneEreditatoFlag350"
        Me.Size = New System.Drawing.Size(744, 494)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelDescrizioneFlag1 As Label
    Friend WithEvents LabelDescrizioneFlag3 As Label
    Friend WithEvents LabelDescrizioneFlag2 As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ImageComboBoxFlag1Postazione As ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag1Postazione As TextBox
    Friend WithEvents ImageComboBoxFlag2Postazione As ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag2Postazione As TextBox
    Friend WithEvents ImageComboBoxFlag3Postazione As ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag3Postazione As TextBox
End Class

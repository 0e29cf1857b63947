<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoTipiFlag350
    Inherits _ControlloChiamataGenerico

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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ImageComboBoxTipiFlag1 = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteFlag1 = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxTipiFlag2 = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteFlag2 = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxTipiFlag3 = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteFlag3 = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneFlag1 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneFlag2 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneFlag3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 90.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiFlag1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag1, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiFlag2, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag2, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiFlag3, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteFlag3, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFlag3, 0, 7)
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
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(819, 356)
        Me.TableLayoutPanel1.TabIndex = 155
        '
        'ImageComboBoxTipiFlag1
        '
        Me.ImageComboBoxTipiFlag1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiFlag1.Location = New System.Drawing.Point(84, 11)
        Me.ImageComboBoxTipiFlag1.Name = "ImageComboBoxTipiFlag1"
        Me.ImageComboBoxTipiFlag1.SelectedIndex = -1
        Me.ImageComboBoxTipiFlag1.Size = New System.Drawing.Size(732, 22)
        Me.ImageComboBoxTipiFlag1.TabIndex = 150
        '
        'TextBoxNoteFlag1
        '
        Me.TextBoxNoteFlag1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag1.Location = New System.Drawing.Point(84, 39)
        Me.TextBoxNoteFlag1.Multiline = True
        Me.TextBoxNoteFlag1.Name = "TextBoxNoteFlag1"
        Me.TextBoxNoteFlag1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag1.Size = New System.Drawing.Size(732, 74)
        Me.TextBoxNoteFlag1.TabIndex = 151
        Me.TextBoxNoteFlag1.Text = "TextBoxNoteFlag1"
        '
        'ImageComboBoxTipiFlag2
        '
        Me.ImageComboBoxTipiFlag2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiFlag2.Location = New System.Drawing.Point(84, 127)
        Me.ImageComboBoxTipiFlag2.Name = "ImageComboBoxTipiFlag2"
        Me.ImageComboBoxTipiFlag2.SelectedIndex = -1
        Me.ImageComboBoxTipiFlag2.Size = New System.Drawing.Size(732, 22)
        Me.ImageComboBoxTipiFlag2.TabIndex = 149
        '
        'TextBoxNoteFlag2
        '
        Me.TextBoxNoteFlag2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag2.Location = New System.Drawing.Point(84, 155)
        Me.TextBoxNoteFlag2.Multiline = True
        Me.TextBoxNoteFlag2.Name = "TextBoxNoteFlag2"
        Me.TextBoxNoteFlag2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag2.Size = New System.Drawing.Size(732, 74)
        Me.TextBoxNoteFlag2.TabIndex = 152
        Me.TextBoxNoteFlag2.Text = "TextBoxNoteFlag2"
        '
        'ImageComboBoxTipiFlag3
        '
        Me.ImageComboBoxTipiFlag3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiFlag3.Location = New System.Drawing.Point(84, 243)
        Me.ImageComboBoxTipiFlag3.Name = "ImageComboBoxTipiFlag3"
        Me.ImageComboBoxTipiFlag3.SelectedIndex = -1
        Me.ImageComboBoxTipiFlag3.Size = New System.Drawing.Size(732, 22)
        Me.ImageComboBoxTipiFlag3.TabIndex = 146
        '
        'TextBoxNoteFlag3
        '
        Me.TextBoxNoteFlag3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteFlag3.Location = New System.Drawing.Point(84, 271)
        Me.TextBoxNoteFlag3.Multiline = True
        Me.TextBoxNoteFlag3.Name = "TextBoxNoteFlag3"
        Me.TextBoxNoteFlag3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag3.Size = New System.Drawing.Size(732, 74)
        Me.TextBoxNoteFlag3.TabIndex = 153
        Me.TextBoxNoteFlag3.Text = "TextBoxNoteFlag3"
        '
        'LabelDescrizioneFlag1
        '
        Me.LabelDescrizioneFlag1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag1.Location = New System.Drawing.Point(3, 8)
        Me.LabelDescrizioneFlag1.Name = "LabelDescrizioneFlag1"
        Me.LabelDescrizioneFlag1.Size = New System.Drawing.Size(75, 28)
        Me.LabelDescrizioneFlag1.TabIndex = 147
        Me.LabelDescrizioneFlag1.Text = "LabelDescrizioneFlag1"
        '
        'LabelDescrizioneFlag2
        '
        Me.LabelDescrizioneFlag2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag2.Location = New System.Drawing.Point(3, 124)
        Me.LabelDescrizioneFlag2.Name = "LabelDescrizioneFlag2"
        Me.LabelDescrizioneFlag2.Size = New System.Drawing.Size(75, 28)
        Me.LabelDescrizioneFlag2.TabIndex = 148
        Me.LabelDescrizioneFlag2.Text = "LabelDescrizioneFlag2"
        '
        'LabelDescrizioneFlag3
        '
        Me.LabelDescrizioneFlag3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneFlag3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag3.Location = New System.Drawing.Point(3, 240)
        Me.LabelDescrizioneFlag3.Name = "LabelDescrizioneFlag3"
        Me.LabelDescrizioneFlag3.Size = New System.Drawing.Size(75, 28)
        Me.LabelDescrizioneFlag3.TabIndex = 145
        Me.LabelDescrizioneFlag3.Text = "LabelDescrizioneFlag3"
        '
        'ControlloChiamataEreditatoTipiFlag350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloChiamataEreditatoTipiFlag350"
        Me.Size = New System.Drawing.Size(819, 356)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ImageComboBoxTipiFlag1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag1 As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboBoxTipiFlag2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag2 As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboBoxTipiFlag3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag3 As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneFlag1 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneFlag2 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneFlag3 As System.Windows.Forms.Label

End Class

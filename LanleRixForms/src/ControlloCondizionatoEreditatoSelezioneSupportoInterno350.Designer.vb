<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloCondizionatoEreditatoSelezioneSupportoInterno350
    Inherits ControlloCondizionatoBase

    'UserControl overrides dispose to clean up the component list.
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
        Me.LabelDescrizioneTipoGruppoSupporto1 = New System.Windows.Forms.Label()
        Me.ImageComboBoxGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneGruppoSupporto = New System.Windows.Forms.Label()
        Me.TextBoxNoteGruppoSupporto = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneTipoGruppoSupporto2 = New System.Windows.Forms.Label()
        Me.TextBoxNoteTipoGruppoSupporto2 = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxTipiGruppoSupporto1 = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteTipoGruppoSupporto1 = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxTipiGruppoSupporto2 = New LanleRix.ImageControls.ImageComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescrizioneTipoGruppoSupporto1
        '
        Me.LabelDescrizioneTipoGruppoSupporto1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoGruppoSupporto1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoGruppoSupporto1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoGruppoSupporto1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoGruppoSupporto1.Location = New System.Drawing.Point(3, 4)
        Me.LabelDescrizioneTipoGruppoSupporto1.Name = "LabelDescrizioneTipoGruppoSupporto1"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelDescrizioneTipoGruppoSupporto1, 2)
        Me.LabelDescrizioneTipoGruppoSupporto1.Size = New System.Drawing.Size(158, 164)
        Me.LabelDescrizioneTipoGruppoSupporto1.TabIndex = 147
        Me.LabelDescrizioneTipoGruppoSupporto1.Text = "Tipo di gruppo di supporto di primo livello"
        Me.LabelDescrizioneTipoGruppoSupporto1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboBoxGruppiSupporto
        '
        Me.ImageComboBoxGruppiSupporto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxGruppiSupporto.Location = New System.Drawing.Point(167, 343)
        Me.ImageComboBoxGruppiSupporto.Name = "ImageComboBoxGruppiSupporto"
        Me.ImageComboBoxGruppiSupporto.SelectedIndex = -1
        Me.ImageComboBoxGruppiSupporto.Size = New System.Drawing.Size(654, 22)
        Me.ImageComboBoxGruppiSupporto.TabIndex = 146
        '
        'LabelDescrizioneGruppoSupporto
        '
        Me.LabelDescrizioneGruppoSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneGruppoSupporto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneGruppoSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneGruppoSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneGruppoSupporto.Location = New System.Drawing.Point(3, 340)
        Me.LabelDescrizioneGruppoSupporto.Name = "LabelDescrizioneGruppoSupporto"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelDescrizioneGruppoSupporto, 2)
        Me.LabelDescrizioneGruppoSupporto.Size = New System.Drawing.Size(158, 164)
        Me.LabelDescrizioneGruppoSupporto.TabIndex = 145
        Me.LabelDescrizioneGruppoSupporto.Text = "Gruppo di supporto"
        Me.LabelDescrizioneGruppoSupporto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxNoteGruppoSupporto
        '
        Me.TextBoxNoteGruppoSupporto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteGruppoSupporto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteGruppoSupporto.Location = New System.Drawing.Point(167, 371)
        Me.TextBoxNoteGruppoSupporto.Multiline = True
        Me.TextBoxNoteGruppoSupporto.Name = "TextBoxNoteGruppoSupporto"
        Me.TextBoxNoteGruppoSupporto.ReadOnly = True
        Me.TextBoxNoteGruppoSupporto.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteGruppoSupporto.Size = New System.Drawing.Size(654, 130)
        Me.TextBoxNoteGruppoSupporto.TabIndex = 153
        Me.TextBoxNoteGruppoSupporto.Text = "TextBoxNoteGruppoSupporto"
        '
        'LabelDescrizioneTipoGruppoSupporto2
        '
        Me.LabelDescrizioneTipoGruppoSupporto2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoGruppoSupporto2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoGruppoSupporto2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoGruppoSupporto2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoGruppoSupporto2.Location = New System.Drawing.Point(3, 172)
        Me.LabelDescrizioneTipoGruppoSupporto2.Name = "LabelDescrizioneTipoGruppoSupporto2"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelDescrizioneTipoGruppoSupporto2, 2)
        Me.LabelDescrizioneTipoGruppoSupporto2.Size = New System.Drawing.Size(158, 164)
        Me.LabelDescrizioneTipoGruppoSupporto2.TabIndex = 148
        Me.LabelDescrizioneTipoGruppoSupporto2.Text = "Tipo di gruppo di supporto di secondo livello"
        Me.LabelDescrizioneTipoGruppoSupporto2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxNoteTipoGruppoSupporto2
        '
        Me.TextBoxNoteTipoGruppoSupporto2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoGruppoSupporto2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteTipoGruppoSupporto2.Location = New System.Drawing.Point(167, 203)
        Me.TextBoxNoteTipoGruppoSupporto2.Multiline = True
        Me.TextBoxNoteTipoGruppoSupporto2.Name = "TextBoxNoteTipoGruppoSupporto2"
        Me.TextBoxNoteTipoGruppoSupporto2.ReadOnly = True
        Me.TextBoxNoteTipoGruppoSupporto2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoGruppoSupporto2.Size = New System.Drawing.Size(654, 130)
        Me.TextBoxNoteTipoGruppoSupporto2.TabIndex = 152
        Me.TextBoxNoteTipoGruppoSupporto2.Text = "TextBoxNoteTipoGruppoSupporto2"
        '
        'ImageComboBoxTipiGruppoSupporto1
        '
        Me.ImageComboBoxTipiGruppoSupporto1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiGruppoSupporto1.Location = New System.Drawing.Point(167, 7)
        Me.ImageComboBoxTipiGruppoSupporto1.Name = "ImageComboBoxTipiGruppoSupporto1"
        Me.ImageComboBoxTipiGruppoSupporto1.SelectedIndex = -1
        Me.ImageComboBoxTipiGruppoSupporto1.Size = New System.Drawing.Size(654, 22)
        Me.ImageComboBoxTipiGruppoSupporto1.TabIndex = 150
        '
        'TextBoxNoteTipoGruppoSupporto1
        '
        Me.TextBoxNoteTipoGruppoSupporto1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoGruppoSupporto1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteTipoGruppoSupporto1.Location = New System.Drawing.Point(167, 35)
        Me.TextBoxNoteTipoGruppoSupporto1.Multiline = True
        Me.TextBoxNoteTipoGruppoSupporto1.Name = "TextBoxNoteTipoGruppoSupporto1"
        Me.TextBoxNoteTipoGruppoSupporto1.ReadOnly = True
        Me.TextBoxNoteTipoGruppoSupporto1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoGruppoSupporto1.Size = New System.Drawing.Size(654, 130)
        Me.TextBoxNoteTipoGruppoSupporto1.TabIndex = 151
        Me.TextBoxNoteTipoGruppoSupporto1.Text = "TextBoxNoteTipoGruppoSupporto1"
        '
        'ImageComboBoxTipiGruppoSupporto2
        '
        Me.ImageComboBoxTipiGruppoSupporto2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiGruppoSupporto2.Location = New System.Drawing.Point(167, 175)
        Me.ImageComboBoxTipiGruppoSupporto2.Name = "ImageComboBoxTipiGruppoSupporto2"
        Me.ImageComboBoxTipiGruppoSupporto2.SelectedIndex = -1
        Me.ImageComboBoxTipiGruppoSupporto2.Size = New System.Drawing.Size(654, 22)
        Me.ImageComboBoxTipiGruppoSupporto2.TabIndex = 149
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoGruppoSupporto1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteGruppoSupporto, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxGruppiSupporto, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiGruppoSupporto1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteTipoGruppoSupporto2, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoGruppoSupporto2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiGruppoSupporto2, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteTipoGruppoSupporto1, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneGruppoSupporto, 0, 7)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(824, 504)
        Me.TableLayoutPanel1.TabIndex = 156
        '
        'ControlloCondizionatoEreditatoSupportoInterno350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloCondizionatoEreditatoSupportoInterno350"
        Me.Size = New System.Drawing.Size(824, 504)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneTipoGruppoSupporto1 As Label
    Friend WithEvents ImageComboBoxGruppiSupporto As ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneGruppoSupporto As Label
    Friend WithEvents TextBoxNoteGruppoSupporto As TextBox
    Friend WithEvents LabelDescrizioneTipoGruppoSupporto2 As Label
    Friend WithEvents TextBoxNoteTipoGruppoSupporto2 As TextBox
    Friend WithEvents ImageComboBoxTipiGruppoSupporto1 As ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteTipoGruppoSupporto1 As TextBox
    Friend WithEvents ImageComboBoxTipiGruppoSupporto2 As ImageControls.ImageComboBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoGenericoEreditatoSupportoInterno350
    Inherits LanleRix.Forms._ControlloOggettoGenerico350

    'UserControl esegue Dispose per pulire l'elenco dei componenti.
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
    'Può essere modificata in Progettazione Windows Form.  Non modificarla
    'nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneTipoGruppoSupporto1 = New System.Windows.Forms.Label()
        Me.LabelTipiGruppoSupporto2 = New System.Windows.Forms.Label()
        Me.ImageComboBoxTipiGruppoSupporto2 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelGruppiSupporto = New System.Windows.Forms.Label()
        Me.ImageComboBoxTipiGruppoSupporto1 = New LanleRix.ImageControls.ImageComboBox()
        Me.CheckBoxAttivaAssistenza = New System.Windows.Forms.CheckBox()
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
        Me.LabelDescrizioneTipoGruppoSupporto1.Location = New System.Drawing.Point(3, 38)
        Me.LabelDescrizioneTipoGruppoSupporto1.Name = "LabelDescrizioneTipoGruppoSupporto1"
        Me.LabelDescrizioneTipoGruppoSupporto1.Size = New System.Drawing.Size(545, 16)
        Me.LabelDescrizioneTipoGruppoSupporto1.TabIndex = 68
        Me.LabelDescrizioneTipoGruppoSupporto1.Text = "LabelTipiGruppoSupporto1"
        Me.LabelDescrizioneTipoGruppoSupporto1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTipiGruppoSupporto2
        '
        Me.LabelTipiGruppoSupporto2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipiGruppoSupporto2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTipiGruppoSupporto2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipiGruppoSupporto2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipiGruppoSupporto2.Location = New System.Drawing.Point(3, 90)
        Me.LabelTipiGruppoSupporto2.Name = "LabelTipiGruppoSupporto2"
        Me.LabelTipiGruppoSupporto2.Size = New System.Drawing.Size(545, 16)
        Me.LabelTipiGruppoSupporto2.TabIndex = 69
        Me.LabelTipiGruppoSupporto2.Text = "LabelTipiGruppoSupporto2"
        Me.LabelTipiGruppoSupporto2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboBoxTipiGruppoSupporto2
        '
        Me.ImageComboBoxTipiGruppoSupporto2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiGruppoSupporto2.Location = New System.Drawing.Point(3, 109)
        Me.ImageComboBoxTipiGruppoSupporto2.Name = "ImageComboBoxTipiGruppoSupporto2"
        Me.ImageComboBoxTipiGruppoSupporto2.SelectedIndex = -1
        Me.ImageComboBoxTipiGruppoSupporto2.Size = New System.Drawing.Size(545, 22)
        Me.ImageComboBoxTipiGruppoSupporto2.TabIndex = 72
        '
        'ImageComboBoxGruppiSupporto
        '
        Me.ImageComboBoxGruppiSupporto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxGruppiSupporto.Location = New System.Drawing.Point(3, 161)
        Me.ImageComboBoxGruppiSupporto.Name = "ImageComboBoxGruppiSupporto"
        Me.ImageComboBoxGruppiSupporto.SelectedIndex = -1
        Me.ImageComboBoxGruppiSupporto.Size = New System.Drawing.Size(545, 22)
        Me.ImageComboBoxGruppiSupporto.TabIndex = 73
        '
        'LabelGruppiSupporto
        '
        Me.LabelGruppiSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelGruppiSupporto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelGruppiSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelGruppiSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGruppiSupporto.Location = New System.Drawing.Point(3, 142)
        Me.LabelGruppiSupporto.Name = "LabelGruppiSupporto"
        Me.LabelGruppiSupporto.Size = New System.Drawing.Size(545, 16)
        Me.LabelGruppiSupporto.TabIndex = 70
        Me.LabelGruppiSupporto.Text = "LabelGruppiSupporto"
        Me.LabelGruppiSupporto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboBoxTipiGruppoSupporto1
        '
        Me.ImageComboBoxTipiGruppoSupporto1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiGruppoSupporto1.Location = New System.Drawing.Point(3, 57)
        Me.ImageComboBoxTipiGruppoSupporto1.Name = "ImageComboBoxTipiGruppoSupporto1"
        Me.ImageComboBoxTipiGruppoSupporto1.SelectedIndex = -1
        Me.ImageComboBoxTipiGruppoSupporto1.Size = New System.Drawing.Size(545, 22)
        Me.ImageComboBoxTipiGruppoSupporto1.TabIndex = 71
        '
        'CheckBoxAttivaAssistenza
        '
        Me.CheckBoxAttivaAssistenza.AutoSize = True
        Me.CheckBoxAttivaAssistenza.Location = New System.Drawing.Point(3, 11)
        Me.CheckBoxAttivaAssistenza.Name = "CheckBoxAttivaAssistenza"
        Me.CheckBoxAttivaAssistenza.Size = New System.Drawing.Size(103, 16)
        Me.CheckBoxAttivaAssistenza.TabIndex = 156
        Me.CheckBoxAttivaAssistenza.Text = "AttivaAssistenza"
        Me.CheckBoxAttivaAssistenza.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBoxAttivaAssistenza, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiGruppoSupporto1, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelGruppiSupporto, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxGruppiSupporto, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiGruppoSupporto2, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelTipiGruppoSupporto2, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoGruppoSupporto1, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 12
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(551, 339)
        Me.TableLayoutPanel1.TabIndex = 155
        '
        'ControlloOggettoGenericoEreditatoSupportoInterno350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloOggettoGenericoEreditatoSupportoInterno350"
        Me.Size = New System.Drawing.Size(551, 339)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneTipoGruppoSupporto1 As System.Windows.Forms.Label
    Friend WithEvents LabelTipiGruppoSupporto2 As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxTipiGruppoSupporto2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxGruppiSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelGruppiSupporto As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxTipiGruppoSupporto1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents CheckBoxAttivaAssistenza As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

End Class

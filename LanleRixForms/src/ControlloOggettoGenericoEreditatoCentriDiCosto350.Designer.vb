<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoGenericoEreditatoCentriDiCosto350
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
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ImageComboBoxCentriSubSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxCentriSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxCentriCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneCentroSubSubCosto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneCentroSubCosto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneCentroCosto = New System.Windows.Forms.Label()
        Me.TableLayoutPanelCentriCosto = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelCentriCosto.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageComboBoxCentriSubSubCosto
        '
        Me.ImageComboBoxCentriSubSubCosto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxCentriSubSubCosto.Location = New System.Drawing.Point(3, 131)
        Me.ImageComboBoxCentriSubSubCosto.Name = "ImageComboBoxCentriSubSubCosto"
        Me.ImageComboBoxCentriSubSubCosto.SelectedIndex = -1
        Me.ImageComboBoxCentriSubSubCosto.Size = New System.Drawing.Size(545, 22)
        Me.ImageComboBoxCentriSubSubCosto.TabIndex = 73
        '
        'ImageComboBoxCentriSubCosto
        '
        Me.ImageComboBoxCentriSubCosto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxCentriSubCosto.Location = New System.Drawing.Point(3, 79)
        Me.ImageComboBoxCentriSubCosto.Name = "ImageComboBoxCentriSubCosto"
        Me.ImageComboBoxCentriSubCosto.SelectedIndex = -1
        Me.ImageComboBoxCentriSubCosto.Size = New System.Drawing.Size(545, 22)
        Me.ImageComboBoxCentriSubCosto.TabIndex = 72
        '
        'ImageComboBoxCentriCosto
        '
        Me.ImageComboBoxCentriCosto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxCentriCosto.Location = New System.Drawing.Point(3, 27)
        Me.ImageComboBoxCentriCosto.Name = "ImageComboBoxCentriCosto"
        Me.ImageComboBoxCentriCosto.SelectedIndex = -1
        Me.ImageComboBoxCentriCosto.Size = New System.Drawing.Size(545, 22)
        Me.ImageComboBoxCentriCosto.TabIndex = 71
        '
        'LabelDescrizioneCentroSubSubCosto
        '
        Me.LabelDescrizioneCentroSubSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneCentroSubSubCosto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneCentroSubSubCosto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneCentroSubSubCosto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneCentroSubSubCosto.Location = New System.Drawing.Point(3, 112)
        Me.LabelDescrizioneCentroSubSubCosto.Name = "LabelDescrizioneCentroSubSubCosto"
        Me.LabelDescrizioneCentroSubSubCosto.Size = New System.Drawing.Size(545, 16)
        Me.LabelDescrizioneCentroSubSubCosto.TabIndex = 70
        Me.LabelDescrizioneCentroSubSubCosto.Text = "LabelCentriSubSubCosto"
        Me.LabelDescrizioneCentroSubSubCosto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneCentroSubCosto
        '
        Me.LabelDescrizioneCentroSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneCentroSubCosto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneCentroSubCosto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneCentroSubCosto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneCentroSubCosto.Location = New System.Drawing.Point(3, 60)
        Me.LabelDescrizioneCentroSubCosto.Name = "LabelDescrizioneCentroSubCosto"
        Me.LabelDescrizioneCentroSubCosto.Size = New System.Drawing.Size(545, 16)
        Me.LabelDescrizioneCentroSubCosto.TabIndex = 69
        Me.LabelDescrizioneCentroSubCosto.Text = "LabelCentriSubCosto"
        Me.LabelDescrizioneCentroSubCosto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneCentroCosto
        '
        Me.LabelDescrizioneCentroCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneCentroCosto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneCentroCosto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneCentroCosto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneCentroCosto.Location = New System.Drawing.Point(3, 8)
        Me.LabelDescrizioneCentroCosto.Name = "LabelDescrizioneCentroCosto"
        Me.LabelDescrizioneCentroCosto.Size = New System.Drawing.Size(545, 16)
        Me.LabelDescrizioneCentroCosto.TabIndex = 68
        Me.LabelDescrizioneCentroCosto.Text = "LabelCentriCosto"
        Me.LabelDescrizioneCentroCosto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanelCentriCosto
        '
        Me.TableLayoutPanelCentriCosto.ColumnCount = 1
        Me.TableLayoutPanelCentriCosto.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelCentriCosto.Controls.Add(Me.LabelDescrizioneCentroCosto, 0, 1)
        Me.TableLayoutPanelCentriCosto.Controls.Add(Me.ImageComboBoxCentriSubSubCosto, 0, 8)
        Me.TableLayoutPanelCentriCosto.Controls.Add(Me.ImageComboBoxCentriCosto, 0, 2)
        Me.TableLayoutPanelCentriCosto.Controls.Add(Me.LabelDescrizioneCentroSubSubCosto, 0, 7)
        Me.TableLayoutPanelCentriCosto.Controls.Add(Me.ImageComboBoxCentriSubCosto, 0, 5)
        Me.TableLayoutPanelCentriCosto.Controls.Add(Me.LabelDescrizioneCentroSubCosto, 0, 4)
        Me.TableLayoutPanelCentriCosto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelCentriCosto.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelCentriCosto.Name = "TableLayoutPanelCentriCosto"
        Me.TableLayoutPanelCentriCosto.RowCount = 10
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelCentriCosto.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelCentriCosto.Size = New System.Drawing.Size(551, 339)
        Me.TableLayoutPanelCentriCosto.TabIndex = 156
        '
        'ControlloOggettoGenericoEreditatoCentriDiCosto350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanelCentriCosto)
        Me.Name = "ControlloOggettoGenericoEreditatoCentriDiCosto350"
        Me.Size = New System.Drawing.Size(551, 339)
        Me.Controls.SetChildIndex(Me.TableLayoutPanelCentriCosto, 0)
        Me.TableLayoutPanelCentriCosto.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageComboBoxCentriSubSubCosto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxCentriSubCosto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxCentriCosto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneCentroSubSubCosto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneCentroSubCosto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneCentroCosto As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelCentriCosto As TableLayoutPanel
End Class

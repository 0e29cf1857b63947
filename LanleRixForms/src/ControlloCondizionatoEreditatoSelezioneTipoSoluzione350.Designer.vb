<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloCondizionatoEreditatoSelezioneTipoSoluzione350
    Inherits LanleRix.Forms.ControlloCondizionatoBase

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
        Me.LabelDescrizioneTipoSoluzione1 = New System.Windows.Forms.Label()
        Me.ImageComboBoxTipiSoluzione3 = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTipoSoluzione3 = New System.Windows.Forms.Label()
        Me.TextBoxNoteTipoSoluzione3 = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneTipoSoluzione2 = New System.Windows.Forms.Label()
        Me.TextBoxNoteTipoSoluzione2 = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxTipiSoluzione1 = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteTipoSoluzione1 = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxTipiSoluzione2 = New LanleRix.ImageControls.ImageComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescrizioneTipoSoluzione1
        '
        Me.LabelDescrizioneTipoSoluzione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSoluzione1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoSoluzione1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSoluzione1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSoluzione1.Location = New System.Drawing.Point(3, 4)
        Me.LabelDescrizioneTipoSoluzione1.Name = "LabelDescrizioneTipoSoluzione1"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelDescrizioneTipoSoluzione1, 2)
        Me.LabelDescrizioneTipoSoluzione1.Size = New System.Drawing.Size(145, 160)
        Me.LabelDescrizioneTipoSoluzione1.TabIndex = 147
        Me.LabelDescrizioneTipoSoluzione1.Text = "Tipo di soluzione di primo livello"
        Me.LabelDescrizioneTipoSoluzione1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboBoxTipiSoluzione3
        '
        Me.ImageComboBoxTipiSoluzione3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiSoluzione3.Location = New System.Drawing.Point(154, 335)
        Me.ImageComboBoxTipiSoluzione3.Name = "ImageComboBoxTipiSoluzione3"
        Me.ImageComboBoxTipiSoluzione3.SelectedIndex = -1
        Me.ImageComboBoxTipiSoluzione3.Size = New System.Drawing.Size(599, 22)
        Me.ImageComboBoxTipiSoluzione3.TabIndex = 146
        '
        'LabelDescrizioneTipoSoluzione3
        '
        Me.LabelDescrizioneTipoSoluzione3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSoluzione3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoSoluzione3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSoluzione3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSoluzione3.Location = New System.Drawing.Point(3, 332)
        Me.LabelDescrizioneTipoSoluzione3.Name = "LabelDescrizioneTipoSoluzione3"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelDescrizioneTipoSoluzione3, 2)
        Me.LabelDescrizioneTipoSoluzione3.Size = New System.Drawing.Size(145, 161)
        Me.LabelDescrizioneTipoSoluzione3.TabIndex = 145
        Me.LabelDescrizioneTipoSoluzione3.Text = "Tipo di soluzione di terzo livello"
        Me.LabelDescrizioneTipoSoluzione3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxNoteTipoSoluzione3
        '
        Me.TextBoxNoteTipoSoluzione3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoSoluzione3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteTipoSoluzione3.Location = New System.Drawing.Point(154, 363)
        Me.TextBoxNoteTipoSoluzione3.Multiline = True
        Me.TextBoxNoteTipoSoluzione3.Name = "TextBoxNoteTipoSoluzione3"
        Me.TextBoxNoteTipoSoluzione3.ReadOnly = True
        Me.TextBoxNoteTipoSoluzione3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoSoluzione3.Size = New System.Drawing.Size(599, 127)
        Me.TextBoxNoteTipoSoluzione3.TabIndex = 153
        Me.TextBoxNoteTipoSoluzione3.Text = "TextBoxNoteTipoSoluzione3"
        '
        'LabelDescrizioneTipoSoluzione2
        '
        Me.LabelDescrizioneTipoSoluzione2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSoluzione2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoSoluzione2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSoluzione2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSoluzione2.Location = New System.Drawing.Point(3, 168)
        Me.LabelDescrizioneTipoSoluzione2.Name = "LabelDescrizioneTipoSoluzione2"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelDescrizioneTipoSoluzione2, 2)
        Me.LabelDescrizioneTipoSoluzione2.Size = New System.Drawing.Size(145, 160)
        Me.LabelDescrizioneTipoSoluzione2.TabIndex = 148
        Me.LabelDescrizioneTipoSoluzione2.Text = "Tipo di soluzione di secondo livello"
        Me.LabelDescrizioneTipoSoluzione2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxNoteTipoSoluzione2
        '
        Me.TextBoxNoteTipoSoluzione2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoSoluzione2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteTipoSoluzione2.Location = New System.Drawing.Point(154, 199)
        Me.TextBoxNoteTipoSoluzione2.Multiline = True
        Me.TextBoxNoteTipoSoluzione2.Name = "TextBoxNoteTipoSoluzione2"
        Me.TextBoxNoteTipoSoluzione2.ReadOnly = True
        Me.TextBoxNoteTipoSoluzione2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoSoluzione2.Size = New System.Drawing.Size(599, 126)
        Me.TextBoxNoteTipoSoluzione2.TabIndex = 152
        Me.TextBoxNoteTipoSoluzione2.Text = "TextBoxNoteTipoSoluzione2"
        '
        'ImageComboBoxTipiSoluzione1
        '
        Me.ImageComboBoxTipiSoluzione1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiSoluzione1.Location = New System.Drawing.Point(154, 7)
        Me.ImageComboBoxTipiSoluzione1.Name = "ImageComboBoxTipiSoluzione1"
        Me.ImageComboBoxTipiSoluzione1.SelectedIndex = -1
        Me.ImageComboBoxTipiSoluzione1.Size = New System.Drawing.Size(599, 22)
        Me.ImageComboBoxTipiSoluzione1.TabIndex = 150
        '
        'TextBoxNoteTipoSoluzione1
        '
        Me.TextBoxNoteTipoSoluzione1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoSoluzione1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteTipoSoluzione1.Location = New System.Drawing.Point(154, 35)
        Me.TextBoxNoteTipoSoluzione1.Multiline = True
        Me.TextBoxNoteTipoSoluzione1.Name = "TextBoxNoteTipoSoluzione1"
        Me.TextBoxNoteTipoSoluzione1.ReadOnly = True
        Me.TextBoxNoteTipoSoluzione1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoSoluzione1.Size = New System.Drawing.Size(599, 126)
        Me.TextBoxNoteTipoSoluzione1.TabIndex = 151
        Me.TextBoxNoteTipoSoluzione1.Text = "TextBoxNoteTipoSoluzione1"
        '
        'ImageComboBoxTipiSoluzione2
        '
        Me.ImageComboBoxTipiSoluzione2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiSoluzione2.Location = New System.Drawing.Point(154, 171)
        Me.ImageComboBoxTipiSoluzione2.Name = "ImageComboBoxTipiSoluzione2"
        Me.ImageComboBoxTipiSoluzione2.SelectedIndex = -1
        Me.ImageComboBoxTipiSoluzione2.Size = New System.Drawing.Size(599, 22)
        Me.ImageComboBoxTipiSoluzione2.TabIndex = 149
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoSoluzione1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoSoluzione2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteTipoSoluzione3, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiSoluzione3, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteTipoSoluzione2, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoSoluzione3, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteTipoSoluzione1, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiSoluzione1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiSoluzione2, 1, 4)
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
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(756, 493)
        Me.TableLayoutPanel1.TabIndex = 155
        '
        'ControlloCondizionatoEreditatoSelezioneTipoSoluzione350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloCondizionatoEreditatoChiusura350"
        Me.Size = New System.Drawing.Size(756, 493)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelDescrizioneTipoSoluzione1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxTipiSoluzione3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoSoluzione3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteTipoSoluzione3 As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneTipoSoluzione2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteTipoSoluzione2 As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboBoxTipiSoluzione1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteTipoSoluzione1 As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboBoxTipiSoluzione2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class

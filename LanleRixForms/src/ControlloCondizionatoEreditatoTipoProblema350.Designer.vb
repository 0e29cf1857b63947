<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloCondizionatoEreditatoTipoProblema350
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneTipoProblema1 = New System.Windows.Forms.Label()
        Me.ImageComboBoxTipiProblema3 = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTipoProblema3 = New System.Windows.Forms.Label()
        Me.TextBoxNoteTipoProblema3 = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneTipoProblema2 = New System.Windows.Forms.Label()
        Me.TextBoxNoteTipoProblema2 = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxTipiProblema1 = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteTipoProblema1 = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxTipiProblema2 = New LanleRix.ImageControls.ImageComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescrizioneTipoProblema1
        '
        Me.LabelDescrizioneTipoProblema1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoProblema1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoProblema1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoProblema1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoProblema1.Location = New System.Drawing.Point(3, 4)
        Me.LabelDescrizioneTipoProblema1.Name = "LabelDescrizioneTipoProblema1"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelDescrizioneTipoProblema1, 2)
        Me.LabelDescrizioneTipoProblema1.Size = New System.Drawing.Size(145, 130)
        Me.LabelDescrizioneTipoProblema1.TabIndex = 147
        Me.LabelDescrizioneTipoProblema1.Text = "Tipo di gruppo di problema di primo livello"
        Me.LabelDescrizioneTipoProblema1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboBoxTipiProblema3
        '
        Me.ImageComboBoxTipiProblema3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiProblema3.Location = New System.Drawing.Point(154, 275)
        Me.ImageComboBoxTipiProblema3.Name = "ImageComboBoxTipiProblema3"
        Me.ImageComboBoxTipiProblema3.SelectedIndex = -1
        Me.ImageComboBoxTipiProblema3.Size = New System.Drawing.Size(601, 22)
        Me.ImageComboBoxTipiProblema3.TabIndex = 146
        '
        'LabelDescrizioneTipoProblema3
        '
        Me.LabelDescrizioneTipoProblema3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoProblema3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoProblema3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoProblema3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoProblema3.Location = New System.Drawing.Point(3, 272)
        Me.LabelDescrizioneTipoProblema3.Name = "LabelDescrizioneTipoProblema3"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelDescrizioneTipoProblema3, 2)
        Me.LabelDescrizioneTipoProblema3.Size = New System.Drawing.Size(145, 132)
        Me.LabelDescrizioneTipoProblema3.TabIndex = 145
        Me.LabelDescrizioneTipoProblema3.Text = "Tipo di problema di terzo livello"
        Me.LabelDescrizioneTipoProblema3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxNoteTipoProblema3
        '
        Me.TextBoxNoteTipoProblema3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoProblema3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteTipoProblema3.Location = New System.Drawing.Point(154, 303)
        Me.TextBoxNoteTipoProblema3.Multiline = True
        Me.TextBoxNoteTipoProblema3.Name = "TextBoxNoteTipoProblema3"
        Me.TextBoxNoteTipoProblema3.ReadOnly = True
        Me.TextBoxNoteTipoProblema3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoProblema3.Size = New System.Drawing.Size(601, 98)
        Me.TextBoxNoteTipoProblema3.TabIndex = 153
        Me.TextBoxNoteTipoProblema3.Text = "TextBoxNoteTipoProblema3"
        '
        'LabelDescrizioneTipoProblema2
        '
        Me.LabelDescrizioneTipoProblema2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoProblema2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoProblema2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoProblema2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoProblema2.Location = New System.Drawing.Point(3, 138)
        Me.LabelDescrizioneTipoProblema2.Name = "LabelDescrizioneTipoProblema2"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelDescrizioneTipoProblema2, 2)
        Me.LabelDescrizioneTipoProblema2.Size = New System.Drawing.Size(145, 130)
        Me.LabelDescrizioneTipoProblema2.TabIndex = 148
        Me.LabelDescrizioneTipoProblema2.Text = "Tipo di problema di secondo livello"
        Me.LabelDescrizioneTipoProblema2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxNoteTipoProblema2
        '
        Me.TextBoxNoteTipoProblema2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoProblema2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteTipoProblema2.Location = New System.Drawing.Point(154, 169)
        Me.TextBoxNoteTipoProblema2.Multiline = True
        Me.TextBoxNoteTipoProblema2.Name = "TextBoxNoteTipoProblema2"
        Me.TextBoxNoteTipoProblema2.ReadOnly = True
        Me.TextBoxNoteTipoProblema2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoProblema2.Size = New System.Drawing.Size(601, 96)
        Me.TextBoxNoteTipoProblema2.TabIndex = 152
        Me.TextBoxNoteTipoProblema2.Text = "TextBoxNoteTipoProblema2"
        '
        'ImageComboBoxTipiProblema1
        '
        Me.ImageComboBoxTipiProblema1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiProblema1.Location = New System.Drawing.Point(154, 7)
        Me.ImageComboBoxTipiProblema1.Name = "ImageComboBoxTipiProblema1"
        Me.ImageComboBoxTipiProblema1.SelectedIndex = -1
        Me.ImageComboBoxTipiProblema1.Size = New System.Drawing.Size(601, 22)
        Me.ImageComboBoxTipiProblema1.TabIndex = 150
        '
        'TextBoxNoteTipoProblema1
        '
        Me.TextBoxNoteTipoProblema1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoProblema1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteTipoProblema1.Location = New System.Drawing.Point(154, 35)
        Me.TextBoxNoteTipoProblema1.Multiline = True
        Me.TextBoxNoteTipoProblema1.Name = "TextBoxNoteTipoProblema1"
        Me.TextBoxNoteTipoProblema1.ReadOnly = True
        Me.TextBoxNoteTipoProblema1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoProblema1.Size = New System.Drawing.Size(601, 96)
        Me.TextBoxNoteTipoProblema1.TabIndex = 151
        Me.TextBoxNoteTipoProblema1.Text = "TextBoxNoteTipoProblema1"
        '
        'ImageComboBoxTipiProblema2
        '
        Me.ImageComboBoxTipiProblema2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiProblema2.Location = New System.Drawing.Point(154, 141)
        Me.ImageComboBoxTipiProblema2.Name = "ImageComboBoxTipiProblema2"
        Me.ImageComboBoxTipiProblema2.SelectedIndex = -1
        Me.ImageComboBoxTipiProblema2.Size = New System.Drawing.Size(601, 22)
        Me.ImageComboBoxTipiProblema2.TabIndex = 149
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteTipoProblema3, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoProblema3, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiProblema3, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoProblema1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiProblema1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteTipoProblema1, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoProblema2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxNoteTipoProblema2, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiProblema2, 1, 4)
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
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(758, 404)
        Me.TableLayoutPanel1.TabIndex = 154
        '
        'ControlloCondizionatoEreditatoTipoProblema350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloCondizionatoEreditatoTipoProblema350"
        Me.Size = New System.Drawing.Size(758, 404)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneTipoProblema1 As Label
    Friend WithEvents ImageComboBoxTipiProblema3 As ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoProblema3 As Label
    Friend WithEvents TextBoxNoteTipoProblema3 As TextBox
    Friend WithEvents LabelDescrizioneTipoProblema2 As Label
    Friend WithEvents TextBoxNoteTipoProblema2 As TextBox
    Friend WithEvents ImageComboBoxTipiProblema1 As ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteTipoProblema1 As TextBox
    Friend WithEvents ImageComboBoxTipiProblema2 As ImageControls.ImageComboBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class

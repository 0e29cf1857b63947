<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoHardwareEreditatoTipoHardware350
    Inherits LanleRix.Forms._ControlloOggettoGenerico350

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
        Me.ElencoDocumentiModelloHardware = New LanleRix.Forms.ElencoDocumenti()
        Me.LabelDescrizioneDocumentiModello = New System.Windows.Forms.Label()
        Me.ButtonAccessori = New System.Windows.Forms.Button()
        Me.ButtonDatiRilevati = New System.Windows.Forms.Button()
        Me.LabelDescrizioneTipiHardware = New System.Windows.Forms.Label()
        Me.TextBoxPartNumber = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxTipiHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizionePartNumber = New System.Windows.Forms.Label()
        Me.ImageComboBoxProduttoriHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteModello = New System.Windows.Forms.TextBox()
        Me.ImageComboBoxModelliHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneNoteModello = New System.Windows.Forms.Label()
        Me.TableLayoutPanelControlli = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelBottoni = New System.Windows.Forms.Panel()
        Me.TableLayoutPanelControlli.SuspendLayout()
        Me.PanelBottoni.SuspendLayout()
        Me.SuspendLayout()
        '
        'ElencoDocumentiModelloHardware
        '
        Me.TableLayoutPanelControlli.SetColumnSpan(Me.ElencoDocumentiModelloHardware, 2)
        Me.ElencoDocumentiModelloHardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElencoDocumentiModelloHardware.Location = New System.Drawing.Point(3, 223)
        Me.ElencoDocumentiModelloHardware.Name = "ElencoDocumentiModelloHardware"
        Me.ElencoDocumentiModelloHardware.Size = New System.Drawing.Size(560, 70)
        Me.ElencoDocumentiModelloHardware.TabIndex = 114
        '
        'LabelDescrizioneDocumentiModello
        '
        Me.LabelDescrizioneDocumentiModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanelControlli.SetColumnSpan(Me.LabelDescrizioneDocumentiModello, 2)
        Me.LabelDescrizioneDocumentiModello.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDocumentiModello.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDocumentiModello.Location = New System.Drawing.Point(3, 204)
        Me.LabelDescrizioneDocumentiModello.Name = "LabelDescrizioneDocumentiModello"
        Me.LabelDescrizioneDocumentiModello.Size = New System.Drawing.Size(261, 16)
        Me.LabelDescrizioneDocumentiModello.TabIndex = 113
        Me.LabelDescrizioneDocumentiModello.Text = "LabelDescrizioneDocumentiModello"
        Me.LabelDescrizioneDocumentiModello.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonAccessori
        '
        Me.ButtonAccessori.Enabled = False
        Me.ButtonAccessori.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAccessori.Location = New System.Drawing.Point(8, 28)
        Me.ButtonAccessori.Name = "ButtonAccessori"
        Me.ButtonAccessori.Size = New System.Drawing.Size(104, 24)
        Me.ButtonAccessori.TabIndex = 112
        Me.ButtonAccessori.Text = "ButtonAccessori"
        Me.ButtonAccessori.UseVisualStyleBackColor = True
        '
        'ButtonDatiRilevati
        '
        Me.ButtonDatiRilevati.Enabled = False
        Me.ButtonDatiRilevati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonDatiRilevati.Location = New System.Drawing.Point(8, 4)
        Me.ButtonDatiRilevati.Name = "ButtonDatiRilevati"
        Me.ButtonDatiRilevati.Size = New System.Drawing.Size(104, 24)
        Me.ButtonDatiRilevati.TabIndex = 111
        Me.ButtonDatiRilevati.Text = "ButtonDatiRilevati"
        Me.ButtonDatiRilevati.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneTipiHardware
        '
        Me.LabelDescrizioneTipiHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipiHardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipiHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipiHardware.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipiHardware.Location = New System.Drawing.Point(3, 8)
        Me.LabelDescrizioneTipiHardware.Name = "LabelDescrizioneTipiHardware"
        Me.LabelDescrizioneTipiHardware.Size = New System.Drawing.Size(277, 16)
        Me.LabelDescrizioneTipiHardware.TabIndex = 103
        Me.LabelDescrizioneTipiHardware.Text = "LabelDescrizioneTipiHardware"
        Me.LabelDescrizioneTipiHardware.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxPartNumber
        '
        Me.TextBoxPartNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxPartNumber.Location = New System.Drawing.Point(286, 99)
        Me.TextBoxPartNumber.MaxLength = 30
        Me.TextBoxPartNumber.Name = "TextBoxPartNumber"
        Me.TextBoxPartNumber.ReadOnly = True
        Me.TextBoxPartNumber.Size = New System.Drawing.Size(277, 20)
        Me.TextBoxPartNumber.TabIndex = 110
        Me.TextBoxPartNumber.Text = "TextBoxPartNumber"
        '
        'ImageComboBoxTipiHardware
        '
        Me.ImageComboBoxTipiHardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxTipiHardware.Location = New System.Drawing.Point(3, 27)
        Me.ImageComboBoxTipiHardware.Name = "ImageComboBoxTipiHardware"
        Me.ImageComboBoxTipiHardware.SelectedIndex = -1
        Me.ImageComboBoxTipiHardware.Size = New System.Drawing.Size(277, 22)
        Me.ImageComboBoxTipiHardware.TabIndex = 104
        '
        'LabelDescrizionePartNumber
        '
        Me.LabelDescrizionePartNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePartNumber.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelDescrizionePartNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizionePartNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePartNumber.Location = New System.Drawing.Point(286, 80)
        Me.LabelDescrizionePartNumber.Name = "LabelDescrizionePartNumber"
        Me.TableLayoutPanelControlli.SetRowSpan(Me.LabelDescrizionePartNumber, 2)
        Me.LabelDescrizionePartNumber.Size = New System.Drawing.Size(277, 16)
        Me.LabelDescrizionePartNumber.TabIndex = 109
        Me.LabelDescrizionePartNumber.Text = "LabelDescrizionePartNumber"
        Me.LabelDescrizionePartNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboBoxProduttoriHardware
        '
        Me.ImageComboBoxProduttoriHardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxProduttoriHardware.Location = New System.Drawing.Point(3, 63)
        Me.ImageComboBoxProduttoriHardware.Name = "ImageComboBoxProduttoriHardware"
        Me.ImageComboBoxProduttoriHardware.SelectedIndex = -1
        Me.ImageComboBoxProduttoriHardware.Size = New System.Drawing.Size(277, 22)
        Me.ImageComboBoxProduttoriHardware.TabIndex = 105
        '
        'TextBoxNoteModello
        '
        Me.TableLayoutPanelControlli.SetColumnSpan(Me.TextBoxNoteModello, 2)
        Me.TextBoxNoteModello.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNoteModello.Location = New System.Drawing.Point(3, 151)
        Me.TextBoxNoteModello.Multiline = True
        Me.TextBoxNoteModello.Name = "TextBoxNoteModello"
        Me.TextBoxNoteModello.ReadOnly = True
        Me.TextBoxNoteModello.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteModello.Size = New System.Drawing.Size(560, 42)
        Me.TextBoxNoteModello.TabIndex = 108
        Me.TextBoxNoteModello.Text = "TextBoxNoteModello"
        '
        'ImageComboBoxModelliHardware
        '
        Me.ImageComboBoxModelliHardware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageComboBoxModelliHardware.Location = New System.Drawing.Point(3, 99)
        Me.ImageComboBoxModelliHardware.Name = "ImageComboBoxModelliHardware"
        Me.ImageComboBoxModelliHardware.SelectedIndex = -1
        Me.ImageComboBoxModelliHardware.Size = New System.Drawing.Size(277, 22)
        Me.ImageComboBoxModelliHardware.TabIndex = 106
        '
        'LabelDescrizioneNoteModello
        '
        Me.LabelDescrizioneNoteModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNoteModello.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNoteModello.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNoteModello.Location = New System.Drawing.Point(3, 132)
        Me.LabelDescrizioneNoteModello.Name = "LabelDescrizioneNoteModello"
        Me.LabelDescrizioneNoteModello.Size = New System.Drawing.Size(202, 16)
        Me.LabelDescrizioneNoteModello.TabIndex = 107
        Me.LabelDescrizioneNoteModello.Text = "LabelDescrizioneNoteModello"
        Me.LabelDescrizioneNoteModello.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanelControlli
        '
        Me.TableLayoutPanelControlli.ColumnCount = 2
        Me.TableLayoutPanelControlli.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelControlli.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelControlli.Controls.Add(Me.TextBoxNoteModello, 0, 9)
        Me.TableLayoutPanelControlli.Controls.Add(Me.LabelDescrizioneNoteModello, 0, 8)
        Me.TableLayoutPanelControlli.Controls.Add(Me.LabelDescrizioneTipiHardware, 0, 1)
        Me.TableLayoutPanelControlli.Controls.Add(Me.ImageComboBoxTipiHardware, 0, 2)
        Me.TableLayoutPanelControlli.Controls.Add(Me.ImageComboBoxProduttoriHardware, 0, 4)
        Me.TableLayoutPanelControlli.Controls.Add(Me.ImageComboBoxModelliHardware, 0, 6)
        Me.TableLayoutPanelControlli.Controls.Add(Me.LabelDescrizioneDocumentiModello, 0, 11)
        Me.TableLayoutPanelControlli.Controls.Add(Me.ElencoDocumentiModelloHardware, 0, 12)
        Me.TableLayoutPanelControlli.Controls.Add(Me.TextBoxPartNumber, 1, 6)
        Me.TableLayoutPanelControlli.Controls.Add(Me.LabelDescrizionePartNumber, 1, 4)
        Me.TableLayoutPanelControlli.Controls.Add(Me.PanelBottoni, 1, 0)
        Me.TableLayoutPanelControlli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelControlli.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelControlli.Name = "TableLayoutPanelControlli"
        Me.TableLayoutPanelControlli.RowCount = 14
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelControlli.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelControlli.Size = New System.Drawing.Size(566, 339)
        Me.TableLayoutPanelControlli.TabIndex = 115
        '
        'PanelBottoni
        '
        Me.PanelBottoni.Controls.Add(Me.ButtonAccessori)
        Me.PanelBottoni.Controls.Add(Me.ButtonDatiRilevati)
        Me.PanelBottoni.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelBottoni.Location = New System.Drawing.Point(443, 3)
        Me.PanelBottoni.Name = "PanelBottoni"
        Me.TableLayoutPanelControlli.SetRowSpan(Me.PanelBottoni, 4)
        Me.PanelBottoni.Size = New System.Drawing.Size(120, 54)
        Me.PanelBottoni.TabIndex = 116
        '
        'ControlloOggettoHardwareEreditatoTipoHardware350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanelControlli)
        Me.Name = "ControlloOggettoHardwareEreditatoTipoHardware350"
        Me.Size = New System.Drawing.Size(566, 339)
        Me.Controls.SetChildIndex(Me.TableLayoutPanelControlli, 0)
        Me.TableLayoutPanelControlli.ResumeLayout(False)
        Me.TableLayoutPanelControlli.PerformLayout()
        Me.PanelBottoni.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ElencoDocumentiModelloHardware As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents LabelDescrizioneDocumentiModello As System.Windows.Forms.Label
    Friend WithEvents ButtonAccessori As System.Windows.Forms.Button
    Friend WithEvents ButtonDatiRilevati As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneTipiHardware As System.Windows.Forms.Label
    Friend WithEvents TextBoxPartNumber As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboBoxTipiHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizionePartNumber As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxProduttoriHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteModello As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboBoxModelliHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneNoteModello As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelControlli As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelBottoni As System.Windows.Forms.Panel

End Class

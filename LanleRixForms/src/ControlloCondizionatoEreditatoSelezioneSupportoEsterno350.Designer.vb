<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloCondizionatoEreditatoSelezioneSupportoEsterno350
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
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelDescrizioneMinutiResponse = New System.Windows.Forms.Label()
        Me.LabelMinutiStartProcessing = New System.Windows.Forms.Label()
        Me.LabelDescrizioneMinutiStartProcessing = New System.Windows.Forms.Label()
        Me.LabelMinutiFix = New System.Windows.Forms.Label()
        Me.LabelDescrizioneMinutiFix = New System.Windows.Forms.Label()
        Me.LabelMinutiResponse = New System.Windows.Forms.Label()
        Me.LabelDescrizioneFornitoriSupporto = New System.Windows.Forms.Label()
        Me.ImageComboBoxFornitoriSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneContratti = New System.Windows.Forms.Label()
        Me.ImageComboBoxContratti = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxTipiPriorità = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTipiCopertura = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipiPriorità = New System.Windows.Forms.Label()
        Me.LabelTipoContratto = New System.Windows.Forms.Label()
        Me.ControlloPeriodiCoperturaMultiLanguage = New LanleRix.ImageControls.ControlloPeriodiCopertura()
        Me.ImageComboBoxTipiCopertura = New LanleRix.ImageControls.ImageComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneFornitoriSupporto, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFornitoriSupporto, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneContratti, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxContratti, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiPriorità, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipiCopertura, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipiPriorità, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelTipoContratto, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ControlloPeriodiCoperturaMultiLanguage, 1, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiCopertura, 0, 11)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 13
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(797, 337)
        Me.TableLayoutPanel1.TabIndex = 159
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.Controls.Add(Me.LabelDescrizioneMinutiResponse, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelMinutiStartProcessing, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelDescrizioneMinutiStartProcessing, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelMinutiFix, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelDescrizioneMinutiFix, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelMinutiResponse, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(401, 107)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel1.SetRowSpan(Me.TableLayoutPanel2, 2)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(393, 40)
        Me.TableLayoutPanel2.TabIndex = 98
        '
        'LabelDescrizioneMinutiResponse
        '
        Me.LabelDescrizioneMinutiResponse.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinutiResponse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneMinutiResponse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMinutiResponse.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinutiResponse.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneMinutiResponse.Name = "LabelDescrizioneMinutiResponse"
        Me.LabelDescrizioneMinutiResponse.Size = New System.Drawing.Size(125, 20)
        Me.LabelDescrizioneMinutiResponse.TabIndex = 82
        Me.LabelDescrizioneMinutiResponse.Text = "LabelDescrizioneMinutiResponse"
        Me.LabelDescrizioneMinutiResponse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMinutiStartProcessing
        '
        Me.LabelMinutiStartProcessing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMinutiStartProcessing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMinutiStartProcessing.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiStartProcessing.Location = New System.Drawing.Point(134, 20)
        Me.LabelMinutiStartProcessing.Name = "LabelMinutiStartProcessing"
        Me.LabelMinutiStartProcessing.Size = New System.Drawing.Size(125, 20)
        Me.LabelMinutiStartProcessing.TabIndex = 94
        Me.LabelMinutiStartProcessing.Text = "LabelMinutiStartProcessing"
        '
        'LabelDescrizioneMinutiStartProcessing
        '
        Me.LabelDescrizioneMinutiStartProcessing.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinutiStartProcessing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneMinutiStartProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMinutiStartProcessing.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinutiStartProcessing.Location = New System.Drawing.Point(134, 0)
        Me.LabelDescrizioneMinutiStartProcessing.Name = "LabelDescrizioneMinutiStartProcessing"
        Me.LabelDescrizioneMinutiStartProcessing.Size = New System.Drawing.Size(125, 20)
        Me.LabelDescrizioneMinutiStartProcessing.TabIndex = 93
        Me.LabelDescrizioneMinutiStartProcessing.Text = "LabelDescrizioneMinutiStartProcessing"
        Me.LabelDescrizioneMinutiStartProcessing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMinutiFix
        '
        Me.LabelMinutiFix.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMinutiFix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMinutiFix.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiFix.Location = New System.Drawing.Point(265, 20)
        Me.LabelMinutiFix.Name = "LabelMinutiFix"
        Me.LabelMinutiFix.Size = New System.Drawing.Size(125, 20)
        Me.LabelMinutiFix.TabIndex = 85
        Me.LabelMinutiFix.Text = "LabelMinutiFix"
        '
        'LabelDescrizioneMinutiFix
        '
        Me.LabelDescrizioneMinutiFix.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinutiFix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneMinutiFix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMinutiFix.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinutiFix.Location = New System.Drawing.Point(265, 0)
        Me.LabelDescrizioneMinutiFix.Name = "LabelDescrizioneMinutiFix"
        Me.LabelDescrizioneMinutiFix.Size = New System.Drawing.Size(125, 20)
        Me.LabelDescrizioneMinutiFix.TabIndex = 84
        Me.LabelDescrizioneMinutiFix.Text = "LabelDescrizioneMinutiFix"
        Me.LabelDescrizioneMinutiFix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMinutiResponse
        '
        Me.LabelMinutiResponse.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMinutiResponse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMinutiResponse.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiResponse.Location = New System.Drawing.Point(3, 20)
        Me.LabelMinutiResponse.Name = "LabelMinutiResponse"
        Me.LabelMinutiResponse.Size = New System.Drawing.Size(125, 20)
        Me.LabelMinutiResponse.TabIndex = 83
        Me.LabelMinutiResponse.Text = "LabelMinutiResponse"
        '
        'LabelDescrizioneFornitoriSupporto
        '
        Me.LabelDescrizioneFornitoriSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneFornitoriSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFornitoriSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFornitoriSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFornitoriSupporto.Location = New System.Drawing.Point(3, 4)
        Me.LabelDescrizioneFornitoriSupporto.Name = "LabelDescrizioneFornitoriSupporto"
        Me.LabelDescrizioneFornitoriSupporto.Size = New System.Drawing.Size(392, 16)
        Me.LabelDescrizioneFornitoriSupporto.TabIndex = 95
        Me.LabelDescrizioneFornitoriSupporto.Text = "Fornitore"
        Me.LabelDescrizioneFornitoriSupporto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboBoxFornitoriSupporto
        '
        Me.ImageComboBoxFornitoriSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxFornitoriSupporto.Location = New System.Drawing.Point(3, 23)
        Me.ImageComboBoxFornitoriSupporto.Name = "ImageComboBoxFornitoriSupporto"
        Me.ImageComboBoxFornitoriSupporto.SelectedIndex = -1
        Me.ImageComboBoxFornitoriSupporto.Size = New System.Drawing.Size(392, 22)
        Me.ImageComboBoxFornitoriSupporto.TabIndex = 96
        '
        'LabelDescrizioneContratti
        '
        Me.LabelDescrizioneContratti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneContratti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneContratti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneContratti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneContratti.Location = New System.Drawing.Point(3, 54)
        Me.LabelDescrizioneContratti.Name = "LabelDescrizioneContratti"
        Me.LabelDescrizioneContratti.Size = New System.Drawing.Size(392, 16)
        Me.LabelDescrizioneContratti.TabIndex = 79
        Me.LabelDescrizioneContratti.Text = "Contratto"
        Me.LabelDescrizioneContratti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboBoxContratti
        '
        Me.ImageComboBoxContratti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxContratti.Location = New System.Drawing.Point(3, 73)
        Me.ImageComboBoxContratti.Name = "ImageComboBoxContratti"
        Me.ImageComboBoxContratti.SelectedIndex = -1
        Me.ImageComboBoxContratti.Size = New System.Drawing.Size(392, 22)
        Me.ImageComboBoxContratti.TabIndex = 90
        '
        'ImageComboBoxTipiPriorità
        '
        Me.ImageComboBoxTipiPriorità.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiPriorità.Location = New System.Drawing.Point(3, 123)
        Me.ImageComboBoxTipiPriorità.Name = "ImageComboBoxTipiPriorità"
        Me.ImageComboBoxTipiPriorità.SelectedIndex = -1
        Me.ImageComboBoxTipiPriorità.Size = New System.Drawing.Size(392, 22)
        Me.ImageComboBoxTipiPriorità.TabIndex = 91
        '
        'LabelDescrizioneTipiCopertura
        '
        Me.LabelDescrizioneTipiCopertura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipiCopertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipiCopertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipiCopertura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipiCopertura.Location = New System.Drawing.Point(3, 154)
        Me.LabelDescrizioneTipiCopertura.Name = "LabelDescrizioneTipiCopertura"
        Me.LabelDescrizioneTipiCopertura.Size = New System.Drawing.Size(392, 16)
        Me.LabelDescrizioneTipiCopertura.TabIndex = 81
        Me.LabelDescrizioneTipiCopertura.Text = "Tipo di copertura"
        Me.LabelDescrizioneTipiCopertura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneTipiPriorità
        '
        Me.LabelDescrizioneTipiPriorità.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipiPriorità.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipiPriorità.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipiPriorità.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipiPriorità.Location = New System.Drawing.Point(3, 104)
        Me.LabelDescrizioneTipiPriorità.Name = "LabelDescrizioneTipiPriorità"
        Me.LabelDescrizioneTipiPriorità.Size = New System.Drawing.Size(392, 16)
        Me.LabelDescrizioneTipiPriorità.TabIndex = 80
        Me.LabelDescrizioneTipiPriorità.Text = "Tipo di priorità"
        Me.LabelDescrizioneTipiPriorità.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTipoContratto
        '
        Me.LabelTipoContratto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTipoContratto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTipoContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelTipoContratto.ForeColor = System.Drawing.Color.Red
        Me.LabelTipoContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoContratto.Location = New System.Drawing.Point(401, 54)
        Me.LabelTipoContratto.Name = "LabelTipoContratto"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelTipoContratto, 2)
        Me.LabelTipoContratto.Size = New System.Drawing.Size(393, 46)
        Me.LabelTipoContratto.TabIndex = 86
        Me.LabelTipoContratto.Text = "Contratto scaduto"
        Me.LabelTipoContratto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ControlloPeriodiCoperturaMultiLanguage
        '
        Me.ControlloPeriodiCoperturaMultiLanguage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ControlloPeriodiCoperturaMultiLanguage.Location = New System.Drawing.Point(401, 173)
        Me.ControlloPeriodiCoperturaMultiLanguage.Name = "ControlloPeriodiCoperturaMultiLanguage"
        Me.ControlloPeriodiCoperturaMultiLanguage.Size = New System.Drawing.Size(201, 89)
        Me.ControlloPeriodiCoperturaMultiLanguage.TabIndex = 163
        '
        'ImageComboBoxTipiCopertura
        '
        Me.ImageComboBoxTipiCopertura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiCopertura.Location = New System.Drawing.Point(3, 173)
        Me.ImageComboBoxTipiCopertura.Name = "ImageComboBoxTipiCopertura"
        Me.ImageComboBoxTipiCopertura.SelectedIndex = -1
        Me.ImageComboBoxTipiCopertura.Size = New System.Drawing.Size(392, 22)
        Me.ImageComboBoxTipiCopertura.TabIndex = 92
        '
        'ControlloCondizionatoEreditatoSupportoEsterno350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloCondizionatoEreditatoSupportoEsterno350"
        Me.Size = New System.Drawing.Size(797, 337)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelDescrizioneMinutiResponse As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiStartProcessing As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneMinutiStartProcessing As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneMinutiFix As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneFornitoriSupporto As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxFornitoriSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneContratti As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxContratti As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiPriorità As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipiCopertura As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTipiPriorità As System.Windows.Forms.Label
    Friend WithEvents LabelTipoContratto As System.Windows.Forms.Label
    Friend WithEvents ControlloPeriodiCoperturaMultiLanguage As LanleRix.ImageControls.ControlloPeriodiCopertura
    Friend WithEvents ImageComboBoxTipiCopertura As LanleRix.ImageControls.ImageComboBox

End Class

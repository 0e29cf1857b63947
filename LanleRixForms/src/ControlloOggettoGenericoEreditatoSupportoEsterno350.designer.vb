<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoGenericoEreditatoSupportoEsterno350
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelFornitoriSupporto = New System.Windows.Forms.Label()
        Me.ImageComboBoxFornitoriSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneMinutiStartProcessing = New System.Windows.Forms.Label()
        Me.LabelMinutiStartProcessing = New System.Windows.Forms.Label()
        Me.ImageComboBoxTipiCopertura = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxTipiPriorità = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelContratti = New System.Windows.Forms.Label()
        Me.ImageComboBoxContratti = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipiPriorità = New System.Windows.Forms.Label()
        Me.LabelTipiCopertura = New System.Windows.Forms.Label()
        Me.LabelDescrizioneMinutiResponse = New System.Windows.Forms.Label()
        Me.LabelMinutiResponse = New System.Windows.Forms.Label()
        Me.LabelTipoContratto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneMinutiFix = New System.Windows.Forms.Label()
        Me.LabelMinutiFix = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ControlloPeriodiCoperturaMultiLanguage = New LanleRix.ImageControls.ControlloPeriodiCopertura()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelFornitoriSupporto
        '
        Me.LabelFornitoriSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFornitoriSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFornitoriSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFornitoriSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFornitoriSupporto.Location = New System.Drawing.Point(3, 8)
        Me.LabelFornitoriSupporto.Name = "LabelFornitoriSupporto"
        Me.LabelFornitoriSupporto.Size = New System.Drawing.Size(351, 16)
        Me.LabelFornitoriSupporto.TabIndex = 95
        Me.LabelFornitoriSupporto.Text = "LabelFornitoriSupporto"
        Me.LabelFornitoriSupporto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboBoxFornitoriSupporto
        '
        Me.ImageComboBoxFornitoriSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxFornitoriSupporto.Location = New System.Drawing.Point(3, 27)
        Me.ImageComboBoxFornitoriSupporto.Name = "ImageComboBoxFornitoriSupporto"
        Me.ImageComboBoxFornitoriSupporto.SelectedIndex = -1
        Me.ImageComboBoxFornitoriSupporto.Size = New System.Drawing.Size(351, 22)
        Me.ImageComboBoxFornitoriSupporto.TabIndex = 96
        '
        'LabelDescrizioneMinutiStartProcessing
        '
        Me.LabelDescrizioneMinutiStartProcessing.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinutiStartProcessing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneMinutiStartProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMinutiStartProcessing.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinutiStartProcessing.Location = New System.Drawing.Point(120, 0)
        Me.LabelDescrizioneMinutiStartProcessing.Name = "LabelDescrizioneMinutiStartProcessing"
        Me.LabelDescrizioneMinutiStartProcessing.Size = New System.Drawing.Size(111, 19)
        Me.LabelDescrizioneMinutiStartProcessing.TabIndex = 93
        Me.LabelDescrizioneMinutiStartProcessing.Text = "LabelDescrizioneMinutiStartProcessing"
        Me.LabelDescrizioneMinutiStartProcessing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMinutiStartProcessing
        '
        Me.LabelMinutiStartProcessing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMinutiStartProcessing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMinutiStartProcessing.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiStartProcessing.Location = New System.Drawing.Point(120, 19)
        Me.LabelMinutiStartProcessing.Name = "LabelMinutiStartProcessing"
        Me.LabelMinutiStartProcessing.Size = New System.Drawing.Size(111, 19)
        Me.LabelMinutiStartProcessing.TabIndex = 94
        Me.LabelMinutiStartProcessing.Text = "LabelMinutiStartProcessing"
        '
        'ImageComboBoxTipiCopertura
        '
        Me.ImageComboBoxTipiCopertura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiCopertura.Location = New System.Drawing.Point(3, 183)
        Me.ImageComboBoxTipiCopertura.Name = "ImageComboBoxTipiCopertura"
        Me.ImageComboBoxTipiCopertura.SelectedIndex = -1
        Me.ImageComboBoxTipiCopertura.Size = New System.Drawing.Size(351, 22)
        Me.ImageComboBoxTipiCopertura.TabIndex = 92
        '
        'ImageComboBoxTipiPriorità
        '
        Me.ImageComboBoxTipiPriorità.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiPriorità.Location = New System.Drawing.Point(3, 131)
        Me.ImageComboBoxTipiPriorità.Name = "ImageComboBoxTipiPriorità"
        Me.ImageComboBoxTipiPriorità.SelectedIndex = -1
        Me.ImageComboBoxTipiPriorità.Size = New System.Drawing.Size(351, 22)
        Me.ImageComboBoxTipiPriorità.TabIndex = 91
        '
        'LabelContratti
        '
        Me.LabelContratti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelContratti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelContratti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelContratti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelContratti.Location = New System.Drawing.Point(3, 60)
        Me.LabelContratti.Name = "LabelContratti"
        Me.LabelContratti.Size = New System.Drawing.Size(351, 16)
        Me.LabelContratti.TabIndex = 79
        Me.LabelContratti.Text = "LabelContratti"
        Me.LabelContratti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboBoxContratti
        '
        Me.ImageComboBoxContratti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxContratti.Location = New System.Drawing.Point(3, 79)
        Me.ImageComboBoxContratti.Name = "ImageComboBoxContratti"
        Me.ImageComboBoxContratti.SelectedIndex = -1
        Me.ImageComboBoxContratti.Size = New System.Drawing.Size(351, 22)
        Me.ImageComboBoxContratti.TabIndex = 90
        '
        'LabelTipiPriorità
        '
        Me.LabelTipiPriorità.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTipiPriorità.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipiPriorità.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipiPriorità.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipiPriorità.Location = New System.Drawing.Point(3, 112)
        Me.LabelTipiPriorità.Name = "LabelTipiPriorità"
        Me.LabelTipiPriorità.Size = New System.Drawing.Size(351, 16)
        Me.LabelTipiPriorità.TabIndex = 80
        Me.LabelTipiPriorità.Text = "LabelTipiPriorità"
        Me.LabelTipiPriorità.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTipiCopertura
        '
        Me.LabelTipiCopertura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTipiCopertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipiCopertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipiCopertura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipiCopertura.Location = New System.Drawing.Point(3, 164)
        Me.LabelTipiCopertura.Name = "LabelTipiCopertura"
        Me.LabelTipiCopertura.Size = New System.Drawing.Size(351, 16)
        Me.LabelTipiCopertura.TabIndex = 81
        Me.LabelTipiCopertura.Text = "LabelTipiCopertura"
        Me.LabelTipiCopertura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneMinutiResponse
        '
        Me.LabelDescrizioneMinutiResponse.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinutiResponse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneMinutiResponse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMinutiResponse.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinutiResponse.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneMinutiResponse.Name = "LabelDescrizioneMinutiResponse"
        Me.LabelDescrizioneMinutiResponse.Size = New System.Drawing.Size(111, 19)
        Me.LabelDescrizioneMinutiResponse.TabIndex = 82
        Me.LabelDescrizioneMinutiResponse.Text = "LabelDescrizioneMinutiResponse"
        Me.LabelDescrizioneMinutiResponse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMinutiResponse
        '
        Me.LabelMinutiResponse.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMinutiResponse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMinutiResponse.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiResponse.Location = New System.Drawing.Point(3, 19)
        Me.LabelMinutiResponse.Name = "LabelMinutiResponse"
        Me.LabelMinutiResponse.Size = New System.Drawing.Size(111, 19)
        Me.LabelMinutiResponse.TabIndex = 83
        Me.LabelMinutiResponse.Text = "LabelMinutiResponse"
        '
        'LabelTipoContratto
        '
        Me.LabelTipoContratto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTipoContratto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTipoContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelTipoContratto.ForeColor = System.Drawing.Color.Red
        Me.LabelTipoContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoContratto.Location = New System.Drawing.Point(360, 60)
        Me.LabelTipoContratto.Name = "LabelTipoContratto"
        Me.TableLayoutPanel1.SetRowSpan(Me.LabelTipoContratto, 2)
        Me.LabelTipoContratto.Size = New System.Drawing.Size(351, 44)
        Me.LabelTipoContratto.TabIndex = 86
        Me.LabelTipoContratto.Text = "Contratto scaduto"
        Me.LabelTipoContratto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneMinutiFix
        '
        Me.LabelDescrizioneMinutiFix.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinutiFix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneMinutiFix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMinutiFix.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinutiFix.Location = New System.Drawing.Point(237, 0)
        Me.LabelDescrizioneMinutiFix.Name = "LabelDescrizioneMinutiFix"
        Me.LabelDescrizioneMinutiFix.Size = New System.Drawing.Size(111, 19)
        Me.LabelDescrizioneMinutiFix.TabIndex = 84
        Me.LabelDescrizioneMinutiFix.Text = "LabelDescrizioneMinutiFix"
        Me.LabelDescrizioneMinutiFix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMinutiFix
        '
        Me.LabelMinutiFix.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMinutiFix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMinutiFix.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiFix.Location = New System.Drawing.Point(237, 19)
        Me.LabelMinutiFix.Name = "LabelMinutiFix"
        Me.LabelMinutiFix.Size = New System.Drawing.Size(111, 19)
        Me.LabelMinutiFix.TabIndex = 85
        Me.LabelMinutiFix.Text = "LabelMinutiFix"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelFornitoriSupporto, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxFornitoriSupporto, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelContratti, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiCopertura, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxContratti, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageComboBoxTipiPriorità, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelTipiCopertura, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelTipiPriorità, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelTipoContratto, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ControlloPeriodiCoperturaMultiLanguage, 1, 10)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 13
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
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(714, 314)
        Me.TableLayoutPanel1.TabIndex = 97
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
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(360, 115)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel1.SetRowSpan(Me.TableLayoutPanel2, 2)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(351, 38)
        Me.TableLayoutPanel2.TabIndex = 98
        '
        'ControlloPeriodiCoperturaMultiLanguage
        '
        Me.ControlloPeriodiCoperturaMultiLanguage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ControlloPeriodiCoperturaMultiLanguage.Location = New System.Drawing.Point(360, 167)
        Me.ControlloPeriodiCoperturaMultiLanguage.Name = "ControlloPeriodiCoperturaMultiLanguage"
        Me.TableLayoutPanel1.SetRowSpan(Me.ControlloPeriodiCoperturaMultiLanguage, 3)
        Me.ControlloPeriodiCoperturaMultiLanguage.Size = New System.Drawing.Size(197, 85)
        Me.ControlloPeriodiCoperturaMultiLanguage.TabIndex = 99
        '
        'ControlloOggettoGenericoEreditatoSupportoEsterno350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloOggettoGenericoEreditatoSupportoEsterno350"
        Me.Size = New System.Drawing.Size(714, 314)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelFornitoriSupporto As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxFornitoriSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneMinutiStartProcessing As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiStartProcessing As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxTipiCopertura As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiPriorità As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelContratti As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxContratti As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTipiPriorità As System.Windows.Forms.Label
    Friend WithEvents LabelTipiCopertura As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneMinutiResponse As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse As System.Windows.Forms.Label
    Friend WithEvents LabelTipoContratto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneMinutiFix As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ControlloPeriodiCoperturaMultiLanguage As LanleRix.ImageControls.ControlloPeriodiCopertura
End Class

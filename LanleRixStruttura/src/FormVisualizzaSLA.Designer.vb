<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVisualizzaSLA
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelDescrizioneDataInizioPeriodo = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataFinePeriodo = New System.Windows.Forms.Label()
        Me.CalendarioPersonalizzatoDataInizioPeriodo = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.CalendarioPersonalizzatoDataFinePeriodo = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.RadioButtonVisualizzaSLAPerResponse = New System.Windows.Forms.RadioButton()
        Me.RadioButtonVisualizzaSLAPerStartProcessing = New System.Windows.Forms.RadioButton()
        Me.RadioButtonVisualizzaSLAPerFix = New System.Windows.Forms.RadioButton()
        Me.LabelDescrizioneVisualizzaSLAPer = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.LabelDescrizionePercentualeMinima = New System.Windows.Forms.Label()
        Me.LabelDescrizionePerCento = New System.Windows.Forms.Label()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAnnulla.Location = New System.Drawing.Point(224, 184)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(80, 24)
        Me.ButtonAnnulla.TabIndex = 42
        Me.ButtonAnnulla.Text = "Annulla"
        '
        'ButtonOK
        '
        Me.ButtonOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonOK.Location = New System.Drawing.Point(136, 184)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(80, 24)
        Me.ButtonOK.TabIndex = 41
        Me.ButtonOK.Text = "OK"
        '
        'LabelDescrizioneDataInizioPeriodo
        '
        Me.LabelDescrizioneDataInizioPeriodo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataInizioPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataInizioPeriodo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataInizioPeriodo.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneDataInizioPeriodo.Name = "LabelDescrizioneDataInizioPeriodo"
        Me.LabelDescrizioneDataInizioPeriodo.Size = New System.Drawing.Size(128, 16)
        Me.LabelDescrizioneDataInizioPeriodo.TabIndex = 39
        Me.LabelDescrizioneDataInizioPeriodo.Text = "Inizio periodo"
        Me.LabelDescrizioneDataInizioPeriodo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizioneDataFinePeriodo
        '
        Me.LabelDescrizioneDataFinePeriodo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataFinePeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataFinePeriodo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataFinePeriodo.Location = New System.Drawing.Point(7, 32)
        Me.LabelDescrizioneDataFinePeriodo.Name = "LabelDescrizioneDataFinePeriodo"
        Me.LabelDescrizioneDataFinePeriodo.Size = New System.Drawing.Size(128, 16)
        Me.LabelDescrizioneDataFinePeriodo.TabIndex = 43
        Me.LabelDescrizioneDataFinePeriodo.Text = "Minuti fix"
        Me.LabelDescrizioneDataFinePeriodo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CalendarioPersonalizzatoDataInizioPeriodo
        '
        Me.CalendarioPersonalizzatoDataInizioPeriodo.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoDataInizioPeriodo.Format = System.Windows.Forms.DateTimePickerFormat.Long
        Me.CalendarioPersonalizzatoDataInizioPeriodo.Location = New System.Drawing.Point(144, 8)
        Me.CalendarioPersonalizzatoDataInizioPeriodo.Name = "CalendarioPersonalizzatoDataInizioPeriodo"
        Me.CalendarioPersonalizzatoDataInizioPeriodo.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataInizioPeriodo.Size = New System.Drawing.Size(160, 24)
        Me.CalendarioPersonalizzatoDataInizioPeriodo.TabIndex = 44
        Me.CalendarioPersonalizzatoDataInizioPeriodo.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'CalendarioPersonalizzatoDataFinePeriodo
        '
        Me.CalendarioPersonalizzatoDataFinePeriodo.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoDataFinePeriodo.Format = System.Windows.Forms.DateTimePickerFormat.Long
        Me.CalendarioPersonalizzatoDataFinePeriodo.Location = New System.Drawing.Point(144, 32)
        Me.CalendarioPersonalizzatoDataFinePeriodo.Name = "CalendarioPersonalizzatoDataFinePeriodo"
        Me.CalendarioPersonalizzatoDataFinePeriodo.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataFinePeriodo.Size = New System.Drawing.Size(160, 24)
        Me.CalendarioPersonalizzatoDataFinePeriodo.TabIndex = 45
        Me.CalendarioPersonalizzatoDataFinePeriodo.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'RadioButtonVisualizzaSLAPerResponse
        '
        Me.RadioButtonVisualizzaSLAPerResponse.AutoSize = True
        Me.RadioButtonVisualizzaSLAPerResponse.Checked = True
        Me.RadioButtonVisualizzaSLAPerResponse.Location = New System.Drawing.Point(144, 72)
        Me.RadioButtonVisualizzaSLAPerResponse.Name = "RadioButtonVisualizzaSLAPerResponse"
        Me.RadioButtonVisualizzaSLAPerResponse.Size = New System.Drawing.Size(73, 17)
        Me.RadioButtonVisualizzaSLAPerResponse.TabIndex = 46
        Me.RadioButtonVisualizzaSLAPerResponse.TabStop = True
        Me.RadioButtonVisualizzaSLAPerResponse.Text = "Response"
        Me.RadioButtonVisualizzaSLAPerResponse.UseVisualStyleBackColor = True
        '
        'RadioButtonVisualizzaSLAPerStartProcessing
        '
        Me.RadioButtonVisualizzaSLAPerStartProcessing.AutoSize = True
        Me.RadioButtonVisualizzaSLAPerStartProcessing.Location = New System.Drawing.Point(144, 96)
        Me.RadioButtonVisualizzaSLAPerStartProcessing.Name = "RadioButtonVisualizzaSLAPerStartProcessing"
        Me.RadioButtonVisualizzaSLAPerStartProcessing.Size = New System.Drawing.Size(113, 17)
        Me.RadioButtonVisualizzaSLAPerStartProcessing.TabIndex = 47
        Me.RadioButtonVisualizzaSLAPerStartProcessing.Text = "Start of processing"
        Me.RadioButtonVisualizzaSLAPerStartProcessing.UseVisualStyleBackColor = True
        '
        'RadioButtonVisualizzaSLAPerFix
        '
        Me.RadioButtonVisualizzaSLAPerFix.AutoSize = True
        Me.RadioButtonVisualizzaSLAPerFix.Location = New System.Drawing.Point(144, 120)
        Me.RadioButtonVisualizzaSLAPerFix.Name = "RadioButtonVisualizzaSLAPerFix"
        Me.RadioButtonVisualizzaSLAPerFix.Size = New System.Drawing.Size(38, 17)
        Me.RadioButtonVisualizzaSLAPerFix.TabIndex = 48
        Me.RadioButtonVisualizzaSLAPerFix.Text = "Fix"
        Me.RadioButtonVisualizzaSLAPerFix.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneVisualizzaSLAPer
        '
        Me.LabelDescrizioneVisualizzaSLAPer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneVisualizzaSLAPer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneVisualizzaSLAPer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneVisualizzaSLAPer.Location = New System.Drawing.Point(8, 72)
        Me.LabelDescrizioneVisualizzaSLAPer.Name = "LabelDescrizioneVisualizzaSLAPer"
        Me.LabelDescrizioneVisualizzaSLAPer.Size = New System.Drawing.Size(128, 16)
        Me.LabelDescrizioneVisualizzaSLAPer.TabIndex = 49
        Me.LabelDescrizioneVisualizzaSLAPer.Text = "Visualizza SLA per"
        Me.LabelDescrizioneVisualizzaSLAPer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.DecimalPlaces = 1
        Me.NumericUpDown1.Location = New System.Drawing.Point(144, 152)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(56, 20)
        Me.NumericUpDown1.TabIndex = 50
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelDescrizionePercentualeMinima
        '
        Me.LabelDescrizionePercentualeMinima.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePercentualeMinima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizionePercentualeMinima.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePercentualeMinima.Location = New System.Drawing.Point(8, 152)
        Me.LabelDescrizionePercentualeMinima.Name = "LabelDescrizionePercentualeMinima"
        Me.LabelDescrizionePercentualeMinima.Size = New System.Drawing.Size(128, 16)
        Me.LabelDescrizionePercentualeMinima.TabIndex = 51
        Me.LabelDescrizionePercentualeMinima.Text = "Percentuale minima"
        Me.LabelDescrizionePercentualeMinima.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizionePerCento
        '
        Me.LabelDescrizionePerCento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePerCento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizionePerCento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePerCento.Location = New System.Drawing.Point(208, 152)
        Me.LabelDescrizionePerCento.Name = "LabelDescrizionePerCento"
        Me.LabelDescrizionePerCento.Size = New System.Drawing.Size(72, 16)
        Me.LabelDescrizionePerCento.TabIndex = 52
        Me.LabelDescrizionePerCento.Text = "%"
        Me.LabelDescrizionePerCento.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonHelp
        '
        Me.ButtonHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonHelp.Location = New System.Drawing.Point(8, 184)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(24, 23)
        Me.ButtonHelp.TabIndex = 53
        Me.ButtonHelp.Text = "?"
        '
        'FormVisualizzaSLA
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(314, 215)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.LabelDescrizionePerCento)
        Me.Controls.Add(Me.LabelDescrizionePercentualeMinima)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.LabelDescrizioneVisualizzaSLAPer)
        Me.Controls.Add(Me.RadioButtonVisualizzaSLAPerFix)
        Me.Controls.Add(Me.RadioButtonVisualizzaSLAPerStartProcessing)
        Me.Controls.Add(Me.RadioButtonVisualizzaSLAPerResponse)
        Me.Controls.Add(Me.CalendarioPersonalizzatoDataFinePeriodo)
        Me.Controls.Add(Me.CalendarioPersonalizzatoDataInizioPeriodo)
        Me.Controls.Add(Me.LabelDescrizioneDataFinePeriodo)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneDataInizioPeriodo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormVisualizzaSLA"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormVisualizzaSLA"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneDataInizioPeriodo As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataFinePeriodo As System.Windows.Forms.Label
    Friend WithEvents CalendarioPersonalizzatoDataInizioPeriodo As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents CalendarioPersonalizzatoDataFinePeriodo As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents RadioButtonVisualizzaSLAPerResponse As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonVisualizzaSLAPerStartProcessing As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonVisualizzaSLAPerFix As System.Windows.Forms.RadioButton
    Friend WithEvents LabelDescrizioneVisualizzaSLAPer As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelDescrizionePercentualeMinima As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizionePerCento As System.Windows.Forms.Label
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
End Class

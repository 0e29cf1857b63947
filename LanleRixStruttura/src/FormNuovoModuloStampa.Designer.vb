<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNuovoModuloStampa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormNuovoModuloStampa))
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.LabelAltezza = New System.Windows.Forms.Label
        Me.LabelLarghezza = New System.Windows.Forms.Label
        Me.TextBoxDescrizioneModulo = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneModulo = New System.Windows.Forms.Label
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.NumericUpDownLarghezzaCM = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDownAltezzaCM = New System.Windows.Forms.NumericUpDown
        Me.ImageComboBoxStampante = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboBoxFormatoModulo = New LanleRix.ImageControls.ImageComboBox
        Me.RadioButtonFormatoModuloStandard = New System.Windows.Forms.RadioButton
        Me.RadioButtonFormatoModuloPersonalizzato = New System.Windows.Forms.RadioButton
        CType(Me.NumericUpDownLarghezzaCM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownAltezzaCM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'LabelAltezza
        '
        Me.LabelAltezza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelAltezza, "LabelAltezza")
        Me.LabelAltezza.Name = "LabelAltezza"
        '
        'LabelLarghezza
        '
        Me.LabelLarghezza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLarghezza, "LabelLarghezza")
        Me.LabelLarghezza.Name = "LabelLarghezza"
        '
        'TextBoxDescrizioneModulo
        '
        resources.ApplyResources(Me.TextBoxDescrizioneModulo, "TextBoxDescrizioneModulo")
        Me.TextBoxDescrizioneModulo.Name = "TextBoxDescrizioneModulo"
        '
        'LabelDescrizioneModulo
        '
        Me.LabelDescrizioneModulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneModulo, "LabelDescrizioneModulo")
        Me.LabelDescrizioneModulo.Name = "LabelDescrizioneModulo"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'NumericUpDownLarghezzaCM
        '
        Me.NumericUpDownLarghezzaCM.DecimalPlaces = 2
        resources.ApplyResources(Me.NumericUpDownLarghezzaCM, "NumericUpDownLarghezzaCM")
        Me.NumericUpDownLarghezzaCM.Name = "NumericUpDownLarghezzaCM"
        '
        'NumericUpDownAltezzaCM
        '
        Me.NumericUpDownAltezzaCM.DecimalPlaces = 2
        resources.ApplyResources(Me.NumericUpDownAltezzaCM, "NumericUpDownAltezzaCM")
        Me.NumericUpDownAltezzaCM.Name = "NumericUpDownAltezzaCM"
        '
        'ImageComboBoxStampante
        '
        resources.ApplyResources(Me.ImageComboBoxStampante, "ImageComboBoxStampante")
        Me.ImageComboBoxStampante.Name = "ImageComboBoxStampante"
        Me.ImageComboBoxStampante.SelectedIndex = -1
        '
        'ImageComboBoxFormatoModulo
        '
        resources.ApplyResources(Me.ImageComboBoxFormatoModulo, "ImageComboBoxFormatoModulo")
        Me.ImageComboBoxFormatoModulo.Name = "ImageComboBoxFormatoModulo"
        Me.ImageComboBoxFormatoModulo.SelectedIndex = -1
        '
        'RadioButtonFormatoModuloStandard
        '
        resources.ApplyResources(Me.RadioButtonFormatoModuloStandard, "RadioButtonFormatoModuloStandard")
        Me.RadioButtonFormatoModuloStandard.Checked = True
        Me.RadioButtonFormatoModuloStandard.Name = "RadioButtonFormatoModuloStandard"
        Me.RadioButtonFormatoModuloStandard.TabStop = True
        Me.RadioButtonFormatoModuloStandard.UseVisualStyleBackColor = True
        '
        'RadioButtonFormatoModuloPersonalizzato
        '
        resources.ApplyResources(Me.RadioButtonFormatoModuloPersonalizzato, "RadioButtonFormatoModuloPersonalizzato")
        Me.RadioButtonFormatoModuloPersonalizzato.Name = "RadioButtonFormatoModuloPersonalizzato"
        Me.RadioButtonFormatoModuloPersonalizzato.UseVisualStyleBackColor = True
        '
        'FormNuovoModuloStampa
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.RadioButtonFormatoModuloPersonalizzato)
        Me.Controls.Add(Me.RadioButtonFormatoModuloStandard)
        Me.Controls.Add(Me.ImageComboBoxFormatoModulo)
        Me.Controls.Add(Me.ImageComboBoxStampante)
        Me.Controls.Add(Me.NumericUpDownAltezzaCM)
        Me.Controls.Add(Me.NumericUpDownLarghezzaCM)
        Me.Controls.Add(Me.TextBoxDescrizioneModulo)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.LabelAltezza)
        Me.Controls.Add(Me.LabelLarghezza)
        Me.Controls.Add(Me.LabelDescrizioneModulo)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormNuovoModuloStampa"
        Me.ShowInTaskbar = False
        CType(Me.NumericUpDownLarghezzaCM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownAltezzaCM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents LabelAltezza As System.Windows.Forms.Label
    Friend WithEvents LabelLarghezza As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneModulo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneModulo As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents NumericUpDownLarghezzaCM As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownAltezzaCM As System.Windows.Forms.NumericUpDown
    Friend WithEvents ImageComboBoxStampante As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxFormatoModulo As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents RadioButtonFormatoModuloStandard As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonFormatoModuloPersonalizzato As System.Windows.Forms.RadioButton
End Class

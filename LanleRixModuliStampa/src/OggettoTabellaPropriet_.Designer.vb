<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OggettoTabellaProprietà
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

    'NOTA: la procedura che segue è obbligatoria per Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoTabellaProprietà))
        Me.GrigliaDati = New System.Windows.Forms.DataGridView()
        Me.UpDownRigheElemento = New System.Windows.Forms.NumericUpDown()
        Me.TextBoxWidth = New System.Windows.Forms.TextBox()
        Me.TextBoxTop = New System.Windows.Forms.TextBox()
        Me.TextBoxLeft = New System.Windows.Forms.TextBox()
        Me.LabelRigheElemento = New System.Windows.Forms.Label()
        Me.LabelWidth = New System.Windows.Forms.Label()
        Me.LabelTop = New System.Windows.Forms.Label()
        Me.LabelLeft = New System.Windows.Forms.Label()
        Me.ButtonColoreSfondo = New System.Windows.Forms.Button()
        Me.ButtonColore = New System.Windows.Forms.Button()
        Me.UpDownFontSize = New System.Windows.Forms.NumericUpDown()
        Me.LabelFontSize = New System.Windows.Forms.Label()
        Me.CheckBoxBordato = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSottolineato = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCorsivo = New System.Windows.Forms.CheckBox()
        Me.CheckBoxGrassetto = New System.Windows.Forms.CheckBox()
        Me.LabelFont = New System.Windows.Forms.Label()
        Me.ComboBoxFont = New System.Windows.Forms.ComboBox()
        Me.CheckBoxBlockResizeWE = New System.Windows.Forms.CheckBox()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelDescrizioneNomeControllo = New System.Windows.Forms.Label()
        Me.LabelDescrizioneCompatibilità = New System.Windows.Forms.Label()
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownRigheElemento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrigliaDati
        '
        Me.GrigliaDati.AllowUserToAddRows = False
        Me.GrigliaDati.AllowUserToDeleteRows = False
        Me.GrigliaDati.AllowUserToResizeColumns = False
        Me.GrigliaDati.AllowUserToResizeRows = False
        Me.GrigliaDati.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaDati.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GrigliaDati.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaDati.ColumnHeadersVisible = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaDati.DefaultCellStyle = DataGridViewCellStyle2
        Me.GrigliaDati.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.GrigliaDati, "GrigliaDati")
        Me.GrigliaDati.MultiSelect = False
        Me.GrigliaDati.Name = "GrigliaDati"
        Me.GrigliaDati.RowHeadersVisible = False
        Me.GrigliaDati.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaDati.RowTemplate.Height = 17
        '
        'UpDownRigheElemento
        '
        resources.ApplyResources(Me.UpDownRigheElemento, "UpDownRigheElemento")
        Me.UpDownRigheElemento.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDownRigheElemento.Name = "UpDownRigheElemento"
        Me.UpDownRigheElemento.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TextBoxWidth
        '
        resources.ApplyResources(Me.TextBoxWidth, "TextBoxWidth")
        Me.TextBoxWidth.Name = "TextBoxWidth"
        '
        'TextBoxTop
        '
        resources.ApplyResources(Me.TextBoxTop, "TextBoxTop")
        Me.TextBoxTop.Name = "TextBoxTop"
        '
        'TextBoxLeft
        '
        resources.ApplyResources(Me.TextBoxLeft, "TextBoxLeft")
        Me.TextBoxLeft.Name = "TextBoxLeft"
        '
        'LabelRigheElemento
        '
        Me.LabelRigheElemento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelRigheElemento, "LabelRigheElemento")
        Me.LabelRigheElemento.Name = "LabelRigheElemento"
        '
        'LabelWidth
        '
        Me.LabelWidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelWidth, "LabelWidth")
        Me.LabelWidth.Name = "LabelWidth"
        '
        'LabelTop
        '
        Me.LabelTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTop, "LabelTop")
        Me.LabelTop.Name = "LabelTop"
        '
        'LabelLeft
        '
        Me.LabelLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLeft, "LabelLeft")
        Me.LabelLeft.Name = "LabelLeft"
        '
        'ButtonColoreSfondo
        '
        resources.ApplyResources(Me.ButtonColoreSfondo, "ButtonColoreSfondo")
        Me.ButtonColoreSfondo.Name = "ButtonColoreSfondo"
        '
        'ButtonColore
        '
        resources.ApplyResources(Me.ButtonColore, "ButtonColore")
        Me.ButtonColore.Name = "ButtonColore"
        '
        'UpDownFontSize
        '
        resources.ApplyResources(Me.UpDownFontSize, "UpDownFontSize")
        Me.UpDownFontSize.Name = "UpDownFontSize"
        '
        'LabelFontSize
        '
        Me.LabelFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFontSize, "LabelFontSize")
        Me.LabelFontSize.Name = "LabelFontSize"
        '
        'CheckBoxBordato
        '
        Me.CheckBoxBordato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxBordato, "CheckBoxBordato")
        Me.CheckBoxBordato.Name = "CheckBoxBordato"
        Me.CheckBoxBordato.UseVisualStyleBackColor = False
        '
        'CheckBoxSottolineato
        '
        Me.CheckBoxSottolineato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxSottolineato, "CheckBoxSottolineato")
        Me.CheckBoxSottolineato.Name = "CheckBoxSottolineato"
        Me.CheckBoxSottolineato.UseVisualStyleBackColor = False
        '
        'CheckBoxCorsivo
        '
        Me.CheckBoxCorsivo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxCorsivo, "CheckBoxCorsivo")
        Me.CheckBoxCorsivo.Name = "CheckBoxCorsivo"
        Me.CheckBoxCorsivo.UseVisualStyleBackColor = False
        '
        'CheckBoxGrassetto
        '
        Me.CheckBoxGrassetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxGrassetto, "CheckBoxGrassetto")
        Me.CheckBoxGrassetto.Name = "CheckBoxGrassetto"
        Me.CheckBoxGrassetto.UseVisualStyleBackColor = False
        '
        'LabelFont
        '
        Me.LabelFont.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFont, "LabelFont")
        Me.LabelFont.Name = "LabelFont"
        '
        'ComboBoxFont
        '
        Me.ComboBoxFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxFont, "ComboBoxFont")
        Me.ComboBoxFont.Name = "ComboBoxFont"
        '
        'CheckBoxBlockResizeWE
        '
        Me.CheckBoxBlockResizeWE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxBlockResizeWE, "CheckBoxBlockResizeWE")
        Me.CheckBoxBlockResizeWE.Name = "CheckBoxBlockResizeWE"
        Me.CheckBoxBlockResizeWE.UseVisualStyleBackColor = False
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
        'LabelDescrizioneNomeControllo
        '
        Me.LabelDescrizioneNomeControllo.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneNomeControllo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelDescrizioneNomeControllo, "LabelDescrizioneNomeControllo")
        Me.LabelDescrizioneNomeControllo.Name = "LabelDescrizioneNomeControllo"
        '
        'LabelDescrizioneCompatibilità
        '
        Me.LabelDescrizioneCompatibilità.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneCompatibilità.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelDescrizioneCompatibilità, "LabelDescrizioneCompatibilità")
        Me.LabelDescrizioneCompatibilità.Name = "LabelDescrizioneCompatibilità"
        '
        'OggettoTabellaProprietà
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.LabelDescrizioneCompatibilità)
        Me.Controls.Add(Me.LabelDescrizioneNomeControllo)
        Me.Controls.Add(Me.GrigliaDati)
        Me.Controls.Add(Me.UpDownRigheElemento)
        Me.Controls.Add(Me.TextBoxWidth)
        Me.Controls.Add(Me.TextBoxTop)
        Me.Controls.Add(Me.TextBoxLeft)
        Me.Controls.Add(Me.LabelRigheElemento)
        Me.Controls.Add(Me.LabelWidth)
        Me.Controls.Add(Me.LabelTop)
        Me.Controls.Add(Me.LabelLeft)
        Me.Controls.Add(Me.ButtonColoreSfondo)
        Me.Controls.Add(Me.ButtonColore)
        Me.Controls.Add(Me.UpDownFontSize)
        Me.Controls.Add(Me.LabelFontSize)
        Me.Controls.Add(Me.CheckBoxBordato)
        Me.Controls.Add(Me.CheckBoxSottolineato)
        Me.Controls.Add(Me.CheckBoxCorsivo)
        Me.Controls.Add(Me.CheckBoxGrassetto)
        Me.Controls.Add(Me.LabelFont)
        Me.Controls.Add(Me.ComboBoxFont)
        Me.Controls.Add(Me.CheckBoxBlockResizeWE)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OggettoTabellaProprietà"
        Me.ShowInTaskbar = False
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownRigheElemento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GrigliaDati As System.Windows.Forms.DataGridView
    Friend WithEvents UpDownRigheElemento As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBoxWidth As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxTop As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLeft As System.Windows.Forms.TextBox
    Friend WithEvents LabelRigheElemento As System.Windows.Forms.Label
    Friend WithEvents LabelWidth As System.Windows.Forms.Label
    Friend WithEvents LabelTop As System.Windows.Forms.Label
    Friend WithEvents LabelLeft As System.Windows.Forms.Label
    Friend WithEvents ButtonColoreSfondo As System.Windows.Forms.Button
    Friend WithEvents ButtonColore As System.Windows.Forms.Button
    Friend WithEvents UpDownFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelFontSize As System.Windows.Forms.Label
    Friend WithEvents CheckBoxBordato As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSottolineato As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCorsivo As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGrassetto As System.Windows.Forms.CheckBox
    Friend WithEvents LabelFont As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFont As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxBlockResizeWE As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneNomeControllo As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneCompatibilità As System.Windows.Forms.Label
End Class

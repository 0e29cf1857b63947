<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OggettoTextBoxProprietà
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoTextBoxProprietà))
        Me.TextBoxFormatString = New System.Windows.Forms.TextBox()
        Me.LabelFormatString = New System.Windows.Forms.Label()
        Me.TextBoxHeight = New System.Windows.Forms.TextBox()
        Me.TextBoxWidth = New System.Windows.Forms.TextBox()
        Me.LabelHeight = New System.Windows.Forms.Label()
        Me.LabelWidth = New System.Windows.Forms.Label()
        Me.TextBoxTop = New System.Windows.Forms.TextBox()
        Me.TextBoxLeft = New System.Windows.Forms.TextBox()
        Me.LabelTop = New System.Windows.Forms.Label()
        Me.LabelLeft = New System.Windows.Forms.Label()
        Me.ComboBoxAllineamentoY = New System.Windows.Forms.ComboBox()
        Me.LabelAllineamentoY = New System.Windows.Forms.Label()
        Me.LabelAllineamentoX = New System.Windows.Forms.Label()
        Me.ComboBoxAllineamentoX = New System.Windows.Forms.ComboBox()
        Me.ButtonColoreSfondo = New System.Windows.Forms.Button()
        Me.LabelAnteprimaFont = New System.Windows.Forms.Label()
        Me.ButtonColore = New System.Windows.Forms.Button()
        Me.UpDownFontSize = New System.Windows.Forms.NumericUpDown()
        Me.LabelFontSize = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.CheckBoxBordato = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSottolineato = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCorsivo = New System.Windows.Forms.CheckBox()
        Me.CheckBoxGrassetto = New System.Windows.Forms.CheckBox()
        Me.LabelFont = New System.Windows.Forms.Label()
        Me.ComboBoxFont = New System.Windows.Forms.ComboBox()
        Me.CheckBoxBlockResizeNS = New System.Windows.Forms.CheckBox()
        Me.CheckBoxBlockResizeWE = New System.Windows.Forms.CheckBox()
        Me.TextBoxText = New System.Windows.Forms.TextBox()
        Me.LabelText = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeControllo = New System.Windows.Forms.Label()
        Me.LabelDescrizioneCompatibilità = New System.Windows.Forms.Label()
        CType(Me.UpDownFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxFormatString
        '
        resources.ApplyResources(Me.TextBoxFormatString, "TextBoxFormatString")
        Me.TextBoxFormatString.Name = "TextBoxFormatString"
        '
        'LabelFormatString
        '
        Me.LabelFormatString.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFormatString, "LabelFormatString")
        Me.LabelFormatString.Name = "LabelFormatString"
        '
        'TextBoxHeight
        '
        resources.ApplyResources(Me.TextBoxHeight, "TextBoxHeight")
        Me.TextBoxHeight.Name = "TextBoxHeight"
        '
        'TextBoxWidth
        '
        resources.ApplyResources(Me.TextBoxWidth, "TextBoxWidth")
        Me.TextBoxWidth.Name = "TextBoxWidth"
        '
        'LabelHeight
        '
        Me.LabelHeight.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelHeight, "LabelHeight")
        Me.LabelHeight.Name = "LabelHeight"
        '
        'LabelWidth
        '
        Me.LabelWidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelWidth, "LabelWidth")
        Me.LabelWidth.Name = "LabelWidth"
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
        'ComboBoxAllineamentoY
        '
        Me.ComboBoxAllineamentoY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxAllineamentoY, "ComboBoxAllineamentoY")
        Me.ComboBoxAllineamentoY.Name = "ComboBoxAllineamentoY"
        '
        'LabelAllineamentoY
        '
        Me.LabelAllineamentoY.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelAllineamentoY, "LabelAllineamentoY")
        Me.LabelAllineamentoY.Name = "LabelAllineamentoY"
        '
        'LabelAllineamentoX
        '
        Me.LabelAllineamentoX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelAllineamentoX, "LabelAllineamentoX")
        Me.LabelAllineamentoX.Name = "LabelAllineamentoX"
        '
        'ComboBoxAllineamentoX
        '
        Me.ComboBoxAllineamentoX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxAllineamentoX, "ComboBoxAllineamentoX")
        Me.ComboBoxAllineamentoX.Name = "ComboBoxAllineamentoX"
        '
        'ButtonColoreSfondo
        '
        resources.ApplyResources(Me.ButtonColoreSfondo, "ButtonColoreSfondo")
        Me.ButtonColoreSfondo.Name = "ButtonColoreSfondo"
        '
        'LabelAnteprimaFont
        '
        Me.LabelAnteprimaFont.BackColor = System.Drawing.Color.White
        Me.LabelAnteprimaFont.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelAnteprimaFont, "LabelAnteprimaFont")
        Me.LabelAnteprimaFont.Name = "LabelAnteprimaFont"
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
        'CheckBoxBlockResizeNS
        '
        Me.CheckBoxBlockResizeNS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxBlockResizeNS, "CheckBoxBlockResizeNS")
        Me.CheckBoxBlockResizeNS.Name = "CheckBoxBlockResizeNS"
        Me.CheckBoxBlockResizeNS.UseVisualStyleBackColor = False
        '
        'CheckBoxBlockResizeWE
        '
        Me.CheckBoxBlockResizeWE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxBlockResizeWE, "CheckBoxBlockResizeWE")
        Me.CheckBoxBlockResizeWE.Name = "CheckBoxBlockResizeWE"
        Me.CheckBoxBlockResizeWE.UseVisualStyleBackColor = False
        '
        'TextBoxText
        '
        resources.ApplyResources(Me.TextBoxText, "TextBoxText")
        Me.TextBoxText.Name = "TextBoxText"
        '
        'LabelText
        '
        Me.LabelText.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelText, "LabelText")
        Me.LabelText.Name = "LabelText"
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
        'OggettoTextBoxProprietà
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.LabelDescrizioneCompatibilità)
        Me.Controls.Add(Me.LabelDescrizioneNomeControllo)
        Me.Controls.Add(Me.LabelFormatString)
        Me.Controls.Add(Me.TextBoxHeight)
        Me.Controls.Add(Me.TextBoxWidth)
        Me.Controls.Add(Me.LabelHeight)
        Me.Controls.Add(Me.LabelWidth)
        Me.Controls.Add(Me.TextBoxTop)
        Me.Controls.Add(Me.TextBoxLeft)
        Me.Controls.Add(Me.LabelTop)
        Me.Controls.Add(Me.LabelLeft)
        Me.Controls.Add(Me.ComboBoxAllineamentoY)
        Me.Controls.Add(Me.LabelAllineamentoY)
        Me.Controls.Add(Me.LabelAllineamentoX)
        Me.Controls.Add(Me.ComboBoxAllineamentoX)
        Me.Controls.Add(Me.ButtonColoreSfondo)
        Me.Controls.Add(Me.LabelAnteprimaFont)
        Me.Controls.Add(Me.ButtonColore)
        Me.Controls.Add(Me.UpDownFontSize)
        Me.Controls.Add(Me.LabelFontSize)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.CheckBoxBordato)
        Me.Controls.Add(Me.CheckBoxSottolineato)
        Me.Controls.Add(Me.CheckBoxCorsivo)
        Me.Controls.Add(Me.CheckBoxGrassetto)
        Me.Controls.Add(Me.LabelFont)
        Me.Controls.Add(Me.ComboBoxFont)
        Me.Controls.Add(Me.CheckBoxBlockResizeNS)
        Me.Controls.Add(Me.CheckBoxBlockResizeWE)
        Me.Controls.Add(Me.TextBoxText)
        Me.Controls.Add(Me.LabelText)
        Me.Controls.Add(Me.TextBoxFormatString)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OggettoTextBoxProprietà"
        Me.ShowInTaskbar = False
        CType(Me.UpDownFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxFormatString As System.Windows.Forms.TextBox
    Friend WithEvents LabelFormatString As System.Windows.Forms.Label
    Friend WithEvents TextBoxHeight As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxWidth As System.Windows.Forms.TextBox
    Friend WithEvents LabelHeight As System.Windows.Forms.Label
    Friend WithEvents LabelWidth As System.Windows.Forms.Label
    Friend WithEvents TextBoxTop As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLeft As System.Windows.Forms.TextBox
    Friend WithEvents LabelTop As System.Windows.Forms.Label
    Friend WithEvents LabelLeft As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAllineamentoY As System.Windows.Forms.ComboBox
    Friend WithEvents LabelAllineamentoY As System.Windows.Forms.Label
    Friend WithEvents LabelAllineamentoX As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAllineamentoX As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonColoreSfondo As System.Windows.Forms.Button
    Friend WithEvents LabelAnteprimaFont As System.Windows.Forms.Label
    Friend WithEvents ButtonColore As System.Windows.Forms.Button
    Friend WithEvents UpDownFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelFontSize As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents CheckBoxBordato As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSottolineato As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCorsivo As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGrassetto As System.Windows.Forms.CheckBox
    Friend WithEvents LabelFont As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFont As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxBlockResizeNS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxBlockResizeWE As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxText As System.Windows.Forms.TextBox
    Friend WithEvents LabelText As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNomeControllo As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneCompatibilità As System.Windows.Forms.Label
End Class

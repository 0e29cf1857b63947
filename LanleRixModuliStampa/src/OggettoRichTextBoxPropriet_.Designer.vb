<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OggettoRichTextBoxProprietà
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoRichTextBoxProprietà))
        Me.TextBoxHeight = New System.Windows.Forms.TextBox()
        Me.TextBoxWidth = New System.Windows.Forms.TextBox()
        Me.LabelHeight = New System.Windows.Forms.Label()
        Me.LabelWidth = New System.Windows.Forms.Label()
        Me.TextBoxTop = New System.Windows.Forms.TextBox()
        Me.TextBoxLeft = New System.Windows.Forms.TextBox()
        Me.LabelTop = New System.Windows.Forms.Label()
        Me.LabelLeft = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.CheckBoxBlockResizeNS = New System.Windows.Forms.CheckBox()
        Me.CheckBoxBlockResizeWE = New System.Windows.Forms.CheckBox()
        Me.LabelText = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeControllo = New System.Windows.Forms.Label()
        Me.LabelDescrizioneCompatibilità = New System.Windows.Forms.Label()
        Me.ControlloRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.ButtonColoreSfondo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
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
        'ControlloRichTextBox
        '
        resources.ApplyResources(Me.ControlloRichTextBox, "ControlloRichTextBox")
        Me.ControlloRichTextBox.Name = "ControlloRichTextBox"
        '
        'ButtonColoreSfondo
        '
        resources.ApplyResources(Me.ButtonColoreSfondo, "ButtonColoreSfondo")
        Me.ButtonColoreSfondo.Name = "ButtonColoreSfondo"
        '
        'OggettoRichTextBoxProprietà
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ButtonColoreSfondo)
        Me.Controls.Add(Me.ControlloRichTextBox)
        Me.Controls.Add(Me.LabelDescrizioneCompatibilità)
        Me.Controls.Add(Me.LabelDescrizioneNomeControllo)
        Me.Controls.Add(Me.TextBoxHeight)
        Me.Controls.Add(Me.TextBoxWidth)
        Me.Controls.Add(Me.LabelHeight)
        Me.Controls.Add(Me.LabelWidth)
        Me.Controls.Add(Me.TextBoxTop)
        Me.Controls.Add(Me.TextBoxLeft)
        Me.Controls.Add(Me.LabelTop)
        Me.Controls.Add(Me.LabelLeft)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.CheckBoxBlockResizeNS)
        Me.Controls.Add(Me.CheckBoxBlockResizeWE)
        Me.Controls.Add(Me.LabelText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OggettoRichTextBoxProprietà"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBoxHeight As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxWidth As System.Windows.Forms.TextBox
    Friend WithEvents LabelHeight As System.Windows.Forms.Label
    Friend WithEvents LabelWidth As System.Windows.Forms.Label
    Friend WithEvents TextBoxTop As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLeft As System.Windows.Forms.TextBox
    Friend WithEvents LabelTop As System.Windows.Forms.Label
    Friend WithEvents LabelLeft As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents CheckBoxBlockResizeNS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxBlockResizeWE As System.Windows.Forms.CheckBox
    Friend WithEvents LabelText As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNomeControllo As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneCompatibilità As System.Windows.Forms.Label
    Friend WithEvents ControlloRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents ButtonColoreSfondo As System.Windows.Forms.Button
End Class

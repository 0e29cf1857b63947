<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OggettoImmagineBitmapProprietà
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoImmagineBitmapProprietà))
        Me.TextBoxLeft = New System.Windows.Forms.TextBox()
        Me.LabelLeft = New System.Windows.Forms.Label()
        Me.TextBoxTop = New System.Windows.Forms.TextBox()
        Me.LabelTop = New System.Windows.Forms.Label()
        Me.TextBoxHeight = New System.Windows.Forms.TextBox()
        Me.LabelHeight = New System.Windows.Forms.Label()
        Me.TextBoxWidth = New System.Windows.Forms.TextBox()
        Me.LabelWidth = New System.Windows.Forms.Label()
        Me.ButtonRipristinaDimensioniOriginali = New System.Windows.Forms.Button()
        Me.ButtonSfoglia = New System.Windows.Forms.Button()
        Me.CheckBoxBlockResizeNS = New System.Windows.Forms.CheckBox()
        Me.CheckBoxBlockResizeWE = New System.Windows.Forms.CheckBox()
        Me.PictureBoxImmagine = New System.Windows.Forms.PictureBox()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelDescrizioneCompatibilità = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeControllo = New System.Windows.Forms.Label()
        CType(Me.PictureBoxImmagine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxLeft
        '
        resources.ApplyResources(Me.TextBoxLeft, "TextBoxLeft")
        Me.TextBoxLeft.Name = "TextBoxLeft"
        '
        'LabelLeft
        '
        Me.LabelLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLeft, "LabelLeft")
        Me.LabelLeft.Name = "LabelLeft"
        '
        'TextBoxTop
        '
        resources.ApplyResources(Me.TextBoxTop, "TextBoxTop")
        Me.TextBoxTop.Name = "TextBoxTop"
        '
        'LabelTop
        '
        Me.LabelTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTop, "LabelTop")
        Me.LabelTop.Name = "LabelTop"
        '
        'TextBoxHeight
        '
        resources.ApplyResources(Me.TextBoxHeight, "TextBoxHeight")
        Me.TextBoxHeight.Name = "TextBoxHeight"
        '
        'LabelHeight
        '
        Me.LabelHeight.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelHeight, "LabelHeight")
        Me.LabelHeight.Name = "LabelHeight"
        '
        'TextBoxWidth
        '
        resources.ApplyResources(Me.TextBoxWidth, "TextBoxWidth")
        Me.TextBoxWidth.Name = "TextBoxWidth"
        '
        'LabelWidth
        '
        Me.LabelWidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelWidth, "LabelWidth")
        Me.LabelWidth.Name = "LabelWidth"
        '
        'ButtonRipristinaDimensioniOriginali
        '
        resources.ApplyResources(Me.ButtonRipristinaDimensioniOriginali, "ButtonRipristinaDimensioniOriginali")
        Me.ButtonRipristinaDimensioniOriginali.Name = "ButtonRipristinaDimensioniOriginali"
        '
        'ButtonSfoglia
        '
        resources.ApplyResources(Me.ButtonSfoglia, "ButtonSfoglia")
        Me.ButtonSfoglia.Name = "ButtonSfoglia"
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
        'PictureBoxImmagine
        '
        Me.PictureBoxImmagine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxImmagine, "PictureBoxImmagine")
        Me.PictureBoxImmagine.Name = "PictureBoxImmagine"
        Me.PictureBoxImmagine.TabStop = False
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
        'LabelDescrizioneCompatibilità
        '
        Me.LabelDescrizioneCompatibilità.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneCompatibilità.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelDescrizioneCompatibilità, "LabelDescrizioneCompatibilità")
        Me.LabelDescrizioneCompatibilità.Name = "LabelDescrizioneCompatibilità"
        '
        'LabelDescrizioneNomeControllo
        '
        Me.LabelDescrizioneNomeControllo.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneNomeControllo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelDescrizioneNomeControllo, "LabelDescrizioneNomeControllo")
        Me.LabelDescrizioneNomeControllo.Name = "LabelDescrizioneNomeControllo"
        '
        'OggettoImmagineBitmapProprietà
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.LabelDescrizioneCompatibilità)
        Me.Controls.Add(Me.LabelDescrizioneNomeControllo)
        Me.Controls.Add(Me.TextBoxLeft)
        Me.Controls.Add(Me.LabelLeft)
        Me.Controls.Add(Me.TextBoxTop)
        Me.Controls.Add(Me.LabelTop)
        Me.Controls.Add(Me.TextBoxHeight)
        Me.Controls.Add(Me.LabelHeight)
        Me.Controls.Add(Me.TextBoxWidth)
        Me.Controls.Add(Me.LabelWidth)
        Me.Controls.Add(Me.ButtonRipristinaDimensioniOriginali)
        Me.Controls.Add(Me.ButtonSfoglia)
        Me.Controls.Add(Me.CheckBoxBlockResizeNS)
        Me.Controls.Add(Me.CheckBoxBlockResizeWE)
        Me.Controls.Add(Me.PictureBoxImmagine)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OggettoImmagineBitmapProprietà"
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxImmagine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBoxLeft As TextBox
    Friend WithEvents LabelLeft As Label
    Friend WithEvents TextBoxTop As TextBox
    Friend WithEvents LabelTop As Label
    Friend WithEvents TextBoxHeight As TextBox
    Friend WithEvents LabelHeight As Label
    Friend WithEvents TextBoxWidth As TextBox
    Friend WithEvents LabelWidth As Label
    Friend WithEvents ButtonRipristinaDimensioniOriginali As Button
    Friend WithEvents ButtonSfoglia As Button
    Friend WithEvents CheckBoxBlockResizeNS As CheckBox
    Friend WithEvents CheckBoxBlockResizeWE As CheckBox
    Friend WithEvents PictureBoxImmagine As PictureBox
    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents ButtonOK As Button
    Friend WithEvents LabelDescrizioneCompatibilità As Label
    Friend WithEvents LabelDescrizioneNomeControllo As Label
End Class

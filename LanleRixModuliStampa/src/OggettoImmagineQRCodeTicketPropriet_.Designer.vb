<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OggettoImmagineQRCodeTicketProprietà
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoImmagineQRCodeTicketProprietà))
        Me.TextBoxLeft = New System.Windows.Forms.TextBox()
        Me.LabelLeft = New System.Windows.Forms.Label()
        Me.TextBoxTop = New System.Windows.Forms.TextBox()
        Me.LabelTop = New System.Windows.Forms.Label()
        Me.PictureBoxImmagine = New System.Windows.Forms.PictureBox()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelSitoRadice = New System.Windows.Forms.Label()
        Me.TextBoxSitoRadice = New System.Windows.Forms.TextBox()
        Me.LabelDimensione = New System.Windows.Forms.Label()
        Me.NumericUpDownDimensione = New System.Windows.Forms.NumericUpDown()
        Me.LabelDescrizioneCompatibilità = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeControllo = New System.Windows.Forms.Label()
        CType(Me.PictureBoxImmagine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownDimensione, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'LabelSitoRadice
        '
        Me.LabelSitoRadice.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSitoRadice, "LabelSitoRadice")
        Me.LabelSitoRadice.Name = "LabelSitoRadice"
        '
        'TextBoxSitoRadice
        '
        resources.ApplyResources(Me.TextBoxSitoRadice, "TextBoxSitoRadice")
        Me.TextBoxSitoRadice.Name = "TextBoxSitoRadice"
        '
        'LabelDimensione
        '
        Me.LabelDimensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDimensione, "LabelDimensione")
        Me.LabelDimensione.Name = "LabelDimensione"
        '
        'NumericUpDownDimensione
        '
        resources.ApplyResources(Me.NumericUpDownDimensione, "NumericUpDownDimensione")
        Me.NumericUpDownDimensione.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownDimensione.Name = "NumericUpDownDimensione"
        Me.NumericUpDownDimensione.Value = New Decimal(New Integer() {1, 0, 0, 0})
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
        'OggettoImmagineQRCodeTicketProprietà
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.LabelDescrizioneCompatibilità)
        Me.Controls.Add(Me.LabelDescrizioneNomeControllo)
        Me.Controls.Add(Me.NumericUpDownDimensione)
        Me.Controls.Add(Me.LabelDimensione)
        Me.Controls.Add(Me.TextBoxLeft)
        Me.Controls.Add(Me.LabelLeft)
        Me.Controls.Add(Me.TextBoxTop)
        Me.Controls.Add(Me.LabelTop)
        Me.Controls.Add(Me.TextBoxSitoRadice)
        Me.Controls.Add(Me.LabelSitoRadice)
        Me.Controls.Add(Me.PictureBoxImmagine)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OggettoImmagineQRCodeTicketProprietà"
        Me.ShowInTaskbar = False
        CType(Me.PictureBoxImmagine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownDimensione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBoxLeft As TextBox
    Friend WithEvents LabelLeft As Label
    Friend WithEvents TextBoxTop As TextBox
    Friend WithEvents LabelTop As Label
    Friend WithEvents PictureBoxImmagine As PictureBox
    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents ButtonOK As Button
    Friend WithEvents LabelSitoRadice As Label
    Friend WithEvents TextBoxSitoRadice As TextBox
    Friend WithEvents LabelDimensione As Label
    Friend WithEvents NumericUpDownDimensione As NumericUpDown
    Friend WithEvents LabelDescrizioneCompatibilità As Label
    Friend WithEvents LabelDescrizioneNomeControllo As Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOperatoriProprietàOperatore350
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
    'Non modificarla o modificarla con l'editor di codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOperatoriProprietàOperatore350))
        Me.TextBoxTelefonoOperatore = New System.Windows.Forms.TextBox()
        Me.TextBoxEMailOperatore = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoOperatore = New System.Windows.Forms.Label()
        Me.LabelEMailOperatore = New System.Windows.Forms.Label()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxDescrizioneOperatore = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneOperatore = New System.Windows.Forms.Label()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.TextBoxUtenteDominioAssociatoOperatore = New System.Windows.Forms.TextBox()
        Me.LabelUtenteDominioAssociatoOperatore = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TextBoxTelefonoOperatore
        '
        resources.ApplyResources(Me.TextBoxTelefonoOperatore, "TextBoxTelefonoOperatore")
        Me.TextBoxTelefonoOperatore.Name = "TextBoxTelefonoOperatore"
        '
        'TextBoxEMailOperatore
        '
        resources.ApplyResources(Me.TextBoxEMailOperatore, "TextBoxEMailOperatore")
        Me.TextBoxEMailOperatore.Name = "TextBoxEMailOperatore"
        '
        'LabelTelefonoOperatore
        '
        Me.LabelTelefonoOperatore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoOperatore, "LabelTelefonoOperatore")
        Me.LabelTelefonoOperatore.Name = "LabelTelefonoOperatore"
        '
        'LabelEMailOperatore
        '
        Me.LabelEMailOperatore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelEMailOperatore, "LabelEMailOperatore")
        Me.LabelEMailOperatore.Name = "LabelEMailOperatore"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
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
        'TextBoxDescrizioneOperatore
        '
        resources.ApplyResources(Me.TextBoxDescrizioneOperatore, "TextBoxDescrizioneOperatore")
        Me.TextBoxDescrizioneOperatore.Name = "TextBoxDescrizioneOperatore"
        '
        'LabelDescrizioneOperatore
        '
        Me.LabelDescrizioneOperatore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneOperatore, "LabelDescrizioneOperatore")
        Me.LabelDescrizioneOperatore.Name = "LabelDescrizioneOperatore"
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà.bmp")
        '
        'TextBoxUtenteDominioAssociatoOperatore
        '
        resources.ApplyResources(Me.TextBoxUtenteDominioAssociatoOperatore, "TextBoxUtenteDominioAssociatoOperatore")
        Me.TextBoxUtenteDominioAssociatoOperatore.Name = "TextBoxUtenteDominioAssociatoOperatore"
        '
        'LabelUtenteDominioAssociatoOperatore
        '
        Me.LabelUtenteDominioAssociatoOperatore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelUtenteDominioAssociatoOperatore, "LabelUtenteDominioAssociatoOperatore")
        Me.LabelUtenteDominioAssociatoOperatore.Name = "LabelUtenteDominioAssociatoOperatore"
        '
        'FormOperatoriProprietàOperatore350
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.TextBoxUtenteDominioAssociatoOperatore)
        Me.Controls.Add(Me.LabelUtenteDominioAssociatoOperatore)
        Me.Controls.Add(Me.TextBoxTelefonoOperatore)
        Me.Controls.Add(Me.TextBoxEMailOperatore)
        Me.Controls.Add(Me.LabelTelefonoOperatore)
        Me.Controls.Add(Me.LabelEMailOperatore)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TextBoxDescrizioneOperatore)
        Me.Controls.Add(Me.LabelDescrizioneOperatore)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOperatoriProprietàOperatore350"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxTelefonoOperatore As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxEMailOperatore As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoOperatore As System.Windows.Forms.Label
    Friend WithEvents LabelEMailOperatore As System.Windows.Forms.Label
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxDescrizioneOperatore As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneOperatore As System.Windows.Forms.Label
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents TextBoxUtenteDominioAssociatoOperatore As TextBox
    Friend WithEvents LabelUtenteDominioAssociatoOperatore As Label
End Class

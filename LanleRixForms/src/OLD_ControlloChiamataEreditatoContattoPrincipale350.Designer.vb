<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class OLD_ControlloChiamataEreditatoContattoPrincipale350
    Inherits _ControlloChiamataGenerico

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoContattoPrincipale350))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonMostraPostazioneContatto = New System.Windows.Forms.Button()
        Me.ButtonSfogliaPostazioneContatto = New System.Windows.Forms.Button()
        Me.ButtonRimuoviPostazioneContatto = New System.Windows.Forms.Button()
        Me.ControlloPostazioneContatto = New LanleRix.Forms.OLD_ControlloPostazione350_Light()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        Me.ImageListBottoni.Images.SetKeyName(1, "Elimina")
        '
        'ButtonMostraPostazioneContatto
        '
        Me.ButtonMostraPostazioneContatto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMostraPostazioneContatto.ImageKey = "Proprietà"
        Me.ButtonMostraPostazioneContatto.ImageList = Me.ImageListBottoni
        Me.ButtonMostraPostazioneContatto.Location = New System.Drawing.Point(704, 64)
        Me.ButtonMostraPostazioneContatto.Name = "ButtonMostraPostazioneContatto"
        Me.ButtonMostraPostazioneContatto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonMostraPostazioneContatto.TabIndex = 174
        Me.ButtonMostraPostazioneContatto.UseVisualStyleBackColor = True
        '
        'ButtonSfogliaPostazioneContatto
        '
        Me.ButtonSfogliaPostazioneContatto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSfogliaPostazioneContatto.Location = New System.Drawing.Point(704, 24)
        Me.ButtonSfogliaPostazioneContatto.Name = "ButtonSfogliaPostazioneContatto"
        Me.ButtonSfogliaPostazioneContatto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonSfogliaPostazioneContatto.TabIndex = 173
        Me.ButtonSfogliaPostazioneContatto.Text = "..."
        Me.ButtonSfogliaPostazioneContatto.UseVisualStyleBackColor = True
        '
        'ButtonRimuoviPostazioneContatto
        '
        Me.ButtonRimuoviPostazioneContatto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRimuoviPostazioneContatto.ImageKey = "Elimina"
        Me.ButtonRimuoviPostazioneContatto.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviPostazioneContatto.Location = New System.Drawing.Point(704, 104)
        Me.ButtonRimuoviPostazioneContatto.Name = "ButtonRimuoviPostazioneContatto"
        Me.ButtonRimuoviPostazioneContatto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonRimuoviPostazioneContatto.TabIndex = 175
        Me.ButtonRimuoviPostazioneContatto.UseVisualStyleBackColor = True
        '
        'ControlloPostazioneContatto
        '
        Me.ControlloPostazioneContatto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloPostazioneContatto.Enabled = False
        Me.ControlloPostazioneContatto.Location = New System.Drawing.Point(8, 8)
        Me.ControlloPostazioneContatto.Name = "ControlloPostazioneContatto"
        Me.ControlloPostazioneContatto.Size = New System.Drawing.Size(692, 288)
        Me.ControlloPostazioneContatto.TabIndex = 176
        '
        'ControlloChiamataEreditatoContatto350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ControlloPostazioneContatto)
        Me.Controls.Add(Me.ButtonRimuoviPostazioneContatto)
        Me.Controls.Add(Me.ButtonMostraPostazioneContatto)
        Me.Controls.Add(Me.ButtonSfogliaPostazioneContatto)
        Me.Name = "ControlloChiamataEreditatoContattoPrincipale350"
        Me.Size = New System.Drawing.Size(745, 337)
        Me.Controls.SetChildIndex(Me.ButtonSfogliaPostazioneContatto, 0)
        Me.Controls.SetChildIndex(Me.ButtonMostraPostazioneContatto, 0)
        Me.Controls.SetChildIndex(Me.ButtonRimuoviPostazioneContatto, 0)
        Me.Controls.SetChildIndex(Me.ControlloPostazioneContatto, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonMostraPostazioneContatto As System.Windows.Forms.Button
    Friend WithEvents ButtonSfogliaPostazioneContatto As System.Windows.Forms.Button
    Friend WithEvents ButtonRimuoviPostazioneContatto As System.Windows.Forms.Button
    Friend WithEvents ControlloPostazioneContatto As LanleRix.Forms.OLD_ControlloPostazione350_Light

End Class

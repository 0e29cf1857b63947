<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoContatto350
    Inherits LanleRix.Forms._ControlloChiamataGenerico

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoContatto350))
        Me.PictureBoxIconaContattoSelezionato = New System.Windows.Forms.PictureBox()
        Me.LabelContattoSelezionato = New System.Windows.Forms.Label()
        Me.ButtonSfogliaContatto = New System.Windows.Forms.Button()
        Me.ButtonMostraContatto = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBoxPostazioneSconosciutaPredefinita = New System.Windows.Forms.PictureBox()
        Me.LabelRiquadroOggettoSelezionato = New System.Windows.Forms.Label()
        CType(Me.PictureBoxIconaContattoSelezionato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPostazioneSconosciutaPredefinita, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxIconaContattoSelezionato
        '
        Me.PictureBoxIconaContattoSelezionato.Image = My.Resources.ICONA_MENU_POSTAZIONE
        Me.PictureBoxIconaContattoSelezionato.Location = New System.Drawing.Point(16, 16)
        Me.PictureBoxIconaContattoSelezionato.Name = "PictureBoxIconaContattoSelezionato"
        Me.PictureBoxIconaContattoSelezionato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconaContattoSelezionato.TabIndex = 50
        Me.PictureBoxIconaContattoSelezionato.TabStop = False
        '
        'LabelContattoSelezionato
        '
        Me.LabelContattoSelezionato.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelContattoSelezionato.BackColor = System.Drawing.Color.White
        Me.LabelContattoSelezionato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelContattoSelezionato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelContattoSelezionato.Location = New System.Drawing.Point(40, 16)
        Me.LabelContattoSelezionato.Name = "LabelContattoSelezionato"
        Me.LabelContattoSelezionato.Size = New System.Drawing.Size(480, 16)
        Me.LabelContattoSelezionato.TabIndex = 80
        Me.LabelContattoSelezionato.Text = "LabelContattoSelezionato"
        Me.LabelContattoSelezionato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonSfogliaContatto
        '
        Me.ButtonSfogliaContatto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSfogliaContatto.Location = New System.Drawing.Point(536, 8)
        Me.ButtonSfogliaContatto.Name = "ButtonSfogliaContatto"
        Me.ButtonSfogliaContatto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonSfogliaContatto.TabIndex = 81
        Me.ButtonSfogliaContatto.Text = "..."
        Me.ButtonSfogliaContatto.UseVisualStyleBackColor = True
        '
        'ButtonMostraContatto
        '
        Me.ButtonMostraContatto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMostraContatto.ImageKey = "Proprietà"
        Me.ButtonMostraContatto.ImageList = Me.ImageListBottoni
        Me.ButtonMostraContatto.Location = New System.Drawing.Point(576, 8)
        Me.ButtonMostraContatto.Name = "ButtonMostraContatto"
        Me.ButtonMostraContatto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonMostraContatto.TabIndex = 82
        Me.ButtonMostraContatto.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        '
        'PictureBoxPostazioneSconosciutaPredefinita
        '
        Me.PictureBoxPostazioneSconosciutaPredefinita.Image = My.Resources.ICONA_MENU_POSTAZIONE
        Me.PictureBoxPostazioneSconosciutaPredefinita.Location = New System.Drawing.Point(496, 16)
        Me.PictureBoxPostazioneSconosciutaPredefinita.Name = "PictureBoxPostazioneSconosciutaPredefinita"
        Me.PictureBoxPostazioneSconosciutaPredefinita.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxPostazioneSconosciutaPredefinita.TabIndex = 83
        Me.PictureBoxPostazioneSconosciutaPredefinita.TabStop = False
        Me.PictureBoxPostazioneSconosciutaPredefinita.Visible = False
        '
        'LabelRiquadroOggettoSelezionato
        '
        Me.LabelRiquadroOggettoSelezionato.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelRiquadroOggettoSelezionato.BackColor = System.Drawing.Color.White
        Me.LabelRiquadroOggettoSelezionato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelRiquadroOggettoSelezionato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelRiquadroOggettoSelezionato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRiquadroOggettoSelezionato.Location = New System.Drawing.Point(8, 8)
        Me.LabelRiquadroOggettoSelezionato.Name = "LabelRiquadroOggettoSelezionato"
        Me.LabelRiquadroOggettoSelezionato.Size = New System.Drawing.Size(520, 32)
        Me.LabelRiquadroOggettoSelezionato.TabIndex = 85
        Me.LabelRiquadroOggettoSelezionato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlloChiamataEreditatoContatto350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.LabelContattoSelezionato)
        Me.Controls.Add(Me.PictureBoxPostazioneSconosciutaPredefinita)
        Me.Controls.Add(Me.ButtonMostraContatto)
        Me.Controls.Add(Me.ButtonSfogliaContatto)
        Me.Controls.Add(Me.PictureBoxIconaContattoSelezionato)
        Me.Controls.Add(Me.LabelRiquadroOggettoSelezionato)
        Me.Name = "ControlloChiamataEreditatoContatto350"
        Me.Size = New System.Drawing.Size(614, 49)
        Me.Controls.SetChildIndex(Me.LabelRiquadroOggettoSelezionato, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxIconaContattoSelezionato, 0)
        Me.Controls.SetChildIndex(Me.ButtonSfogliaContatto, 0)
        Me.Controls.SetChildIndex(Me.ButtonMostraContatto, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxPostazioneSconosciutaPredefinita, 0)
        Me.Controls.SetChildIndex(Me.LabelContattoSelezionato, 0)
        CType(Me.PictureBoxIconaContattoSelezionato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPostazioneSconosciutaPredefinita, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBoxIconaContattoSelezionato As System.Windows.Forms.PictureBox
    Friend WithEvents LabelContattoSelezionato As System.Windows.Forms.Label
    Friend WithEvents ButtonSfogliaContatto As System.Windows.Forms.Button
    Friend WithEvents ButtonMostraContatto As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents PictureBoxPostazioneSconosciutaPredefinita As System.Windows.Forms.PictureBox
    Friend WithEvents LabelRiquadroOggettoSelezionato As System.Windows.Forms.Label

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoOggetto350
    Inherits _ControlloChiamataGenerico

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoOggetto350))
        Me.PictureBoxIconaOggettoSelezionato = New System.Windows.Forms.PictureBox()
        Me.LabelOggettoSelezionato = New System.Windows.Forms.Label()
        Me.ButtonSfogliaOggetto = New System.Windows.Forms.Button()
        Me.ButtonMostraOggetto = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBoxOggettoSconosciutoPredefinito = New System.Windows.Forms.PictureBox()
        Me.PictureBoxServizioEnterprise = New System.Windows.Forms.PictureBox()
        Me.LabelRiquadroOggettoSelezionato = New System.Windows.Forms.Label()
        CType(Me.PictureBoxIconaOggettoSelezionato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxOggettoSconosciutoPredefinito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxServizioEnterprise, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxIconaOggettoSelezionato
        '
        Me.PictureBoxIconaOggettoSelezionato.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_IMMAGINE_OGGETTO
        Me.PictureBoxIconaOggettoSelezionato.Location = New System.Drawing.Point(16, 16)
        Me.PictureBoxIconaOggettoSelezionato.Name = "PictureBoxIconaOggettoSelezionato"
        Me.PictureBoxIconaOggettoSelezionato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconaOggettoSelezionato.TabIndex = 50
        Me.PictureBoxIconaOggettoSelezionato.TabStop = False
        '
        'LabelOggettoSelezionato
        '
        Me.LabelOggettoSelezionato.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOggettoSelezionato.BackColor = System.Drawing.Color.White
        Me.LabelOggettoSelezionato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelOggettoSelezionato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOggettoSelezionato.Location = New System.Drawing.Point(40, 16)
        Me.LabelOggettoSelezionato.Name = "LabelOggettoSelezionato"
        Me.LabelOggettoSelezionato.Size = New System.Drawing.Size(480, 16)
        Me.LabelOggettoSelezionato.TabIndex = 80
        Me.LabelOggettoSelezionato.Text = "LabelOggettoSelezionato"
        Me.LabelOggettoSelezionato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonSfogliaOggetto
        '
        Me.ButtonSfogliaOggetto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSfogliaOggetto.Location = New System.Drawing.Point(536, 8)
        Me.ButtonSfogliaOggetto.Name = "ButtonSfogliaOggetto"
        Me.ButtonSfogliaOggetto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonSfogliaOggetto.TabIndex = 81
        Me.ButtonSfogliaOggetto.Text = "..."
        Me.ButtonSfogliaOggetto.UseVisualStyleBackColor = True
        '
        'ButtonMostraOggetto
        '
        Me.ButtonMostraOggetto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMostraOggetto.ImageKey = "Proprietà"
        Me.ButtonMostraOggetto.ImageList = Me.ImageListBottoni
        Me.ButtonMostraOggetto.Location = New System.Drawing.Point(576, 8)
        Me.ButtonMostraOggetto.Name = "ButtonMostraOggetto"
        Me.ButtonMostraOggetto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonMostraOggetto.TabIndex = 82
        Me.ButtonMostraOggetto.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        '
        'PictureBoxOggettoSconosciutoPredefinito
        '
        Me.PictureBoxOggettoSconosciutoPredefinito.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_IMMAGINE_OGGETTO
        Me.PictureBoxOggettoSconosciutoPredefinito.Location = New System.Drawing.Point(424, 8)
        Me.PictureBoxOggettoSconosciutoPredefinito.Name = "PictureBoxOggettoSconosciutoPredefinito"
        Me.PictureBoxOggettoSconosciutoPredefinito.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxOggettoSconosciutoPredefinito.TabIndex = 83
        Me.PictureBoxOggettoSconosciutoPredefinito.TabStop = False
        Me.PictureBoxOggettoSconosciutoPredefinito.Visible = False
        '
        'PictureBoxServizioEnterprise
        '
        Me.PictureBoxServizioEnterprise.Image = CType(resources.GetObject("PictureBoxServizioEnterprise.Image"), System.Drawing.Image)
        Me.PictureBoxServizioEnterprise.Location = New System.Drawing.Point(440, 8)
        Me.PictureBoxServizioEnterprise.Name = "PictureBoxServizioEnterprise"
        Me.PictureBoxServizioEnterprise.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxServizioEnterprise.TabIndex = 84
        Me.PictureBoxServizioEnterprise.TabStop = False
        Me.PictureBoxServizioEnterprise.Visible = False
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
        'ControlloChiamataEreditatoOggetto350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ButtonMostraOggetto)
        Me.Controls.Add(Me.ButtonSfogliaOggetto)
        Me.Controls.Add(Me.LabelOggettoSelezionato)
        Me.Controls.Add(Me.PictureBoxIconaOggettoSelezionato)
        Me.Controls.Add(Me.LabelRiquadroOggettoSelezionato)
        Me.Controls.Add(Me.PictureBoxOggettoSconosciutoPredefinito)
        Me.Controls.Add(Me.PictureBoxServizioEnterprise)
        Me.Name = "ControlloChiamataEreditatoOggetto350"
        Me.Size = New System.Drawing.Size(614, 49)
        Me.Controls.SetChildIndex(Me.PictureBoxServizioEnterprise, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxOggettoSconosciutoPredefinito, 0)
        Me.Controls.SetChildIndex(Me.LabelRiquadroOggettoSelezionato, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxIconaOggettoSelezionato, 0)
        Me.Controls.SetChildIndex(Me.LabelOggettoSelezionato, 0)
        Me.Controls.SetChildIndex(Me.ButtonSfogliaOggetto, 0)
        Me.Controls.SetChildIndex(Me.ButtonMostraOggetto, 0)
        CType(Me.PictureBoxIconaOggettoSelezionato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxOggettoSconosciutoPredefinito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxServizioEnterprise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBoxIconaOggettoSelezionato As System.Windows.Forms.PictureBox
    Friend WithEvents LabelOggettoSelezionato As System.Windows.Forms.Label
    Friend WithEvents ButtonSfogliaOggetto As System.Windows.Forms.Button
    Friend WithEvents ButtonMostraOggetto As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents PictureBoxOggettoSconosciutoPredefinito As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxServizioEnterprise As System.Windows.Forms.PictureBox
    Friend WithEvents LabelRiquadroOggettoSelezionato As System.Windows.Forms.Label

End Class

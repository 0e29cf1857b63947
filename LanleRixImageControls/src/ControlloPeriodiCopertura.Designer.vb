<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloPeriodiCopertura
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBoxDefault As System.Windows.Forms.PictureBox

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloPeriodiCopertura))
        Me.PictureBoxDefault = New System.Windows.Forms.PictureBox()
        Me.ImageListGraficiCopertura = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListGraficiCoperturaVietati = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBoxVietatoDefault = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVietatoDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxDefault
        '
        Me.PictureBoxDefault.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxDefault.Image = CType(resources.GetObject("PictureBoxDefault.Image"), System.Drawing.Image)
        Me.PictureBoxDefault.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxDefault.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxDefault.Name = "PictureBoxDefault"
        Me.PictureBoxDefault.Size = New System.Drawing.Size(DEFAULT_WIDTH, DEFAULT_HEIGHT)
        Me.PictureBoxDefault.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxDefault.TabIndex = 4
        Me.PictureBoxDefault.TabStop = False
        '
        'ImageListGraficiCopertura
        '
        Me.ImageListGraficiCopertura.ImageStream = CType(resources.GetObject("ImageListGraficiCopertura.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListGraficiCopertura.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListGraficiCopertura.Images.SetKeyName(0, KEY_ENG)
        Me.ImageListGraficiCopertura.Images.SetKeyName(1, KEY_FRA)
        Me.ImageListGraficiCopertura.Images.SetKeyName(2, KEY_GER)
        Me.ImageListGraficiCopertura.Images.SetKeyName(3, KEY_ITA)
        Me.ImageListGraficiCopertura.Images.SetKeyName(4, KEY_POR)
        Me.ImageListGraficiCopertura.Images.SetKeyName(5, KEY_ESP)
        Me.ImageListGraficiCopertura.Images.SetKeyName(6, KEY_DEFAULT)
        '
        'ImageListGraficiCoperturaVietati
        '
        Me.ImageListGraficiCoperturaVietati.ImageStream = CType(resources.GetObject("ImageListGraficiCoperturaVietati.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListGraficiCoperturaVietati.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListGraficiCoperturaVietati.Images.SetKeyName(0, KEY_ENG)
        Me.ImageListGraficiCoperturaVietati.Images.SetKeyName(1, KEY_FRA)
        Me.ImageListGraficiCoperturaVietati.Images.SetKeyName(2, KEY_GER)
        Me.ImageListGraficiCoperturaVietati.Images.SetKeyName(3, KEY_ITA)
        Me.ImageListGraficiCoperturaVietati.Images.SetKeyName(4, KEY_POR)
        Me.ImageListGraficiCoperturaVietati.Images.SetKeyName(5, KEY_ESP)
        Me.ImageListGraficiCoperturaVietati.Images.SetKeyName(6, KEY_DEFAULT)
        '
        'PictureBoxVietatoDefault
        '
        Me.PictureBoxVietatoDefault.Image = CType(resources.GetObject("PictureBoxVietatoDefault.Image"), System.Drawing.Image)
        Me.PictureBoxVietatoDefault.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxVietatoDefault.Location = New System.Drawing.Point(216, 40)
        Me.PictureBoxVietatoDefault.Name = "PictureBoxVietatoDefault"
        Me.PictureBoxVietatoDefault.Size = New System.Drawing.Size(197, 85)
        Me.PictureBoxVietatoDefault.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxVietatoDefault.TabIndex = 5
        Me.PictureBoxVietatoDefault.TabStop = False
        Me.PictureBoxVietatoDefault.Visible = False
        '
        'ControlloPeriodiCopertura
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBoxVietatoDefault)
        Me.Controls.Add(Me.PictureBoxDefault)
        Me.Name = "ControlloPeriodiCopertura"
        Me.Size = New System.Drawing.Size(564, 448)
        CType(Me.PictureBoxDefault, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVietatoDefault, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageListGraficiCopertura As System.Windows.Forms.ImageList
    Friend WithEvents ImageListGraficiCoperturaVietati As System.Windows.Forms.ImageList
    Friend WithEvents PictureBoxVietatoDefault As System.Windows.Forms.PictureBox

End Class

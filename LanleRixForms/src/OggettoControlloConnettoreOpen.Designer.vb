<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OggettoControlloConnettoreOpen
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoControlloConnettoreOpen))
        Me.ButtonConnettiDisconnetti = New System.Windows.Forms.Button()
        Me.PictureBoxConnettore = New System.Windows.Forms.PictureBox()
        Me.ButtonConfiguraOpzioni = New System.Windows.Forms.Button()
        Me.LabelDescrizioneAzione = New System.Windows.Forms.Label()
        Me.ButtonEseguiAzioneSelezionata = New System.Windows.Forms.Button()
        Me.ImageListIcone = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelNomeConnettore = New System.Windows.Forms.Label()
        Me.ButtonInfo = New System.Windows.Forms.Button()
        Me.ImageComboBoxEseguiAzione = New Global.LanleRix.ImageControls.ImageComboBox()
        CType(Me.PictureBoxConnettore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonConnettiDisconnetti
        '
        Me.ButtonConnettiDisconnetti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonConnettiDisconnetti.Location = New System.Drawing.Point(373, 48)
        Me.ButtonConnettiDisconnetti.Name = "ButtonConnettiDisconnetti"
        Me.ButtonConnettiDisconnetti.Size = New System.Drawing.Size(128, 23)
        Me.ButtonConnettiDisconnetti.TabIndex = 25
        Me.ButtonConnettiDisconnetti.Text = "Connetti"
        Me.ButtonConnettiDisconnetti.UseVisualStyleBackColor = True
        '
        'PictureBoxConnettore
        '
        Me.PictureBoxConnettore.BackColor = System.Drawing.Color.White
        Me.PictureBoxConnettore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxConnettore.Image = CType(resources.GetObject("PictureBoxConnettore.Image"), System.Drawing.Image)
        Me.PictureBoxConnettore.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxConnettore.Name = "PictureBoxConnettore"
        Me.PictureBoxConnettore.Size = New System.Drawing.Size(24, 24)
        Me.PictureBoxConnettore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxConnettore.TabIndex = 26
        Me.PictureBoxConnettore.TabStop = False
        '
        'ButtonConfiguraOpzioni
        '
        Me.ButtonConfiguraOpzioni.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonConfiguraOpzioni.Location = New System.Drawing.Point(507, 48)
        Me.ButtonConfiguraOpzioni.Name = "ButtonConfiguraOpzioni"
        Me.ButtonConfiguraOpzioni.Size = New System.Drawing.Size(128, 23)
        Me.ButtonConfiguraOpzioni.TabIndex = 27
        Me.ButtonConfiguraOpzioni.Text = "Opzioni"
        Me.ButtonConfiguraOpzioni.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneAzione
        '
        Me.LabelDescrizioneAzione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneAzione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneAzione.Location = New System.Drawing.Point(8, 48)
        Me.LabelDescrizioneAzione.Name = "LabelDescrizioneAzione"
        Me.LabelDescrizioneAzione.Size = New System.Drawing.Size(72, 16)
        Me.LabelDescrizioneAzione.TabIndex = 38
        Me.LabelDescrizioneAzione.Text = "Azione"
        Me.LabelDescrizioneAzione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonEseguiAzioneSelezionata
        '
        Me.ButtonEseguiAzioneSelezionata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonEseguiAzioneSelezionata.Location = New System.Drawing.Point(237, 48)
        Me.ButtonEseguiAzioneSelezionata.Name = "ButtonEseguiAzioneSelezionata"
        Me.ButtonEseguiAzioneSelezionata.Size = New System.Drawing.Size(128, 23)
        Me.ButtonEseguiAzioneSelezionata.TabIndex = 40
        Me.ButtonEseguiAzioneSelezionata.Text = "Esegui azione"
        Me.ButtonEseguiAzioneSelezionata.UseVisualStyleBackColor = True
        '
        'ImageListIcone
        '
        Me.ImageListIcone.ImageStream = CType(resources.GetObject("ImageListIcone.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListIcone.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListIcone.Images.SetKeyName(0, "ICONA_DISINSTALLA")
        Me.ImageListIcone.Images.SetKeyName(1, "ICONA_DOWNGRADE")
        Me.ImageListIcone.Images.SetKeyName(2, "ICONA_INSTALLA")
        Me.ImageListIcone.Images.SetKeyName(3, "ICONA_UPGRADE")
        '
        'LabelNomeConnettore
        '
        Me.LabelNomeConnettore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelNomeConnettore.BackColor = System.Drawing.Color.White
        Me.LabelNomeConnettore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelNomeConnettore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNomeConnettore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeConnettore.Location = New System.Drawing.Point(40, 8)
        Me.LabelNomeConnettore.Name = "LabelNomeConnettore"
        Me.LabelNomeConnettore.Size = New System.Drawing.Size(554, 24)
        Me.LabelNomeConnettore.TabIndex = 47
        Me.LabelNomeConnettore.Text = "LabelNomeConnettore"
        Me.LabelNomeConnettore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonInfo
        '
        Me.ButtonInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonInfo.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_INFO
        Me.ButtonInfo.Location = New System.Drawing.Point(602, 8)
        Me.ButtonInfo.Name = "ButtonInfo"
        Me.ButtonInfo.Size = New System.Drawing.Size(32, 32)
        Me.ButtonInfo.TabIndex = 48
        Me.ButtonInfo.UseVisualStyleBackColor = True
        '
        'ImageComboBoxEseguiAzione
        '
        Me.ImageComboBoxEseguiAzione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxEseguiAzione.Location = New System.Drawing.Point(88, 48)
        Me.ImageComboBoxEseguiAzione.Name = "ImageComboBoxEseguiAzione"
        Me.ImageComboBoxEseguiAzione.SelectedIndex = -1
        Me.ImageComboBoxEseguiAzione.Size = New System.Drawing.Size(141, 24)
        Me.ImageComboBoxEseguiAzione.TabIndex = 39
        '
        'OggettoControlloConnettoreOpen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ButtonInfo)
        Me.Controls.Add(Me.LabelNomeConnettore)
        Me.Controls.Add(Me.ImageComboBoxEseguiAzione)
        Me.Controls.Add(Me.LabelDescrizioneAzione)
        Me.Controls.Add(Me.ButtonConfiguraOpzioni)
        Me.Controls.Add(Me.PictureBoxConnettore)
        Me.Controls.Add(Me.ButtonConnettiDisconnetti)
        Me.Controls.Add(Me.ButtonEseguiAzioneSelezionata)
        Me.Name = "OggettoControlloConnettoreOpen"
        Me.Size = New System.Drawing.Size(646, 81)
        CType(Me.PictureBoxConnettore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonConnettiDisconnetti As System.Windows.Forms.Button
    Friend WithEvents PictureBoxConnettore As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonConfiguraOpzioni As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneAzione As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxEseguiAzione As Global.LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ButtonEseguiAzioneSelezionata As System.Windows.Forms.Button
    Friend WithEvents ImageListIcone As System.Windows.Forms.ImageList
    Friend WithEvents LabelNomeConnettore As System.Windows.Forms.Label
    Friend WithEvents ButtonInfo As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoTipoSospensione350
    Inherits _ControlloChiamataGenerico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione controlli
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione controlli
    'Può essere modificata in Progettazione controlli.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoTipoSospensione350))
        Me.ButtonSospendiChiamata = New System.Windows.Forms.Button
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelDescrizioneDataSospensione = New System.Windows.Forms.Label
        Me.LabelLoginOperatoreSospensione = New System.Windows.Forms.Label
        Me.LabelDataSospensione = New System.Windows.Forms.Label
        Me.LabelDescrizioneTipoSospensione = New System.Windows.Forms.Label
        Me.ImageComboTipiSospensione = New LanleRix.ImageControls.ImageComboBox
        Me.ButtonRiattivaChiamata = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ButtonSospendiChiamata
        '
        Me.ButtonSospendiChiamata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSospendiChiamata.ImageKey = "(none)"
        Me.ButtonSospendiChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonSospendiChiamata.Location = New System.Drawing.Point(595, 56)
        Me.ButtonSospendiChiamata.Name = "ButtonSospendiChiamata"
        Me.ButtonSospendiChiamata.Size = New System.Drawing.Size(80, 40)
        Me.ButtonSospendiChiamata.TabIndex = 56
        Me.ButtonSospendiChiamata.Text = "Sospendi"
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Pause.png")
        Me.ImageListBottoni.Images.SetKeyName(1, "LavorazioneArresta")
        Me.ImageListBottoni.Images.SetKeyName(2, "LavorazioneAvvia")
        '
        'LabelDescrizioneDataSospensione
        '
        Me.LabelDescrizioneDataSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataSospensione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataSospensione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataSospensione.Location = New System.Drawing.Point(7, 56)
        Me.LabelDescrizioneDataSospensione.Name = "LabelDescrizioneDataSospensione"
        Me.LabelDescrizioneDataSospensione.Size = New System.Drawing.Size(129, 16)
        Me.LabelDescrizioneDataSospensione.TabIndex = 54
        Me.LabelDescrizioneDataSospensione.Text = "Data sospensione"
        Me.LabelDescrizioneDataSospensione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelLoginOperatoreSospensione
        '
        Me.LabelLoginOperatoreSospensione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLoginOperatoreSospensione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLoginOperatoreSospensione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelLoginOperatoreSospensione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLoginOperatoreSospensione.Location = New System.Drawing.Point(368, 56)
        Me.LabelLoginOperatoreSospensione.Name = "LabelLoginOperatoreSospensione"
        Me.LabelLoginOperatoreSospensione.Size = New System.Drawing.Size(219, 16)
        Me.LabelLoginOperatoreSospensione.TabIndex = 53
        Me.LabelLoginOperatoreSospensione.Text = "LabelLoginOperatoreSospensione"
        '
        'LabelDataSospensione
        '
        Me.LabelDataSospensione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataSospensione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataSospensione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataSospensione.Location = New System.Drawing.Point(144, 56)
        Me.LabelDataSospensione.Name = "LabelDataSospensione"
        Me.LabelDataSospensione.Size = New System.Drawing.Size(216, 16)
        Me.LabelDataSospensione.TabIndex = 52
        Me.LabelDataSospensione.Text = "LabelDataSospensione"
        '
        'LabelDescrizioneTipoSospensione
        '
        Me.LabelDescrizioneTipoSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSospensione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSospensione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSospensione.Location = New System.Drawing.Point(8, 24)
        Me.LabelDescrizioneTipoSospensione.Name = "LabelDescrizioneTipoSospensione"
        Me.LabelDescrizioneTipoSospensione.Size = New System.Drawing.Size(128, 16)
        Me.LabelDescrizioneTipoSospensione.TabIndex = 51
        Me.LabelDescrizioneTipoSospensione.Text = "Tipo sospensione"
        Me.LabelDescrizioneTipoSospensione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageComboTipiSospensione
        '
        Me.ImageComboTipiSospensione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiSospensione.Enabled = False
        Me.ImageComboTipiSospensione.Location = New System.Drawing.Point(144, 24)
        Me.ImageComboTipiSospensione.Name = "ImageComboTipiSospensione"
        Me.ImageComboTipiSospensione.SelectedIndex = -1
        Me.ImageComboTipiSospensione.Size = New System.Drawing.Size(443, 24)
        Me.ImageComboTipiSospensione.TabIndex = 57
        '
        'ButtonRiattivaChiamata
        '
        Me.ButtonRiattivaChiamata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRiattivaChiamata.ImageKey = "(none)"
        Me.ButtonRiattivaChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRiattivaChiamata.Location = New System.Drawing.Point(683, 56)
        Me.ButtonRiattivaChiamata.Name = "ButtonRiattivaChiamata"
        Me.ButtonRiattivaChiamata.Size = New System.Drawing.Size(80, 40)
        Me.ButtonRiattivaChiamata.TabIndex = 58
        Me.ButtonRiattivaChiamata.Text = "Riattiva"
        '
        'ControlloChiamataEreditatoTipoSospensione350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.LabelLoginOperatoreSospensione)
        Me.Controls.Add(Me.LabelDataSospensione)
        Me.Controls.Add(Me.ImageComboTipiSospensione)
        Me.Controls.Add(Me.ButtonSospendiChiamata)
        Me.Controls.Add(Me.ButtonRiattivaChiamata)
        Me.Controls.Add(Me.LabelDescrizioneDataSospensione)
        Me.Controls.Add(Me.LabelDescrizioneTipoSospensione)
        Me.Name = "ControlloChiamataEreditatoTipoSospensione350"
        Me.Size = New System.Drawing.Size(773, 110)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneTipoSospensione, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneDataSospensione, 0)
        Me.Controls.SetChildIndex(Me.ButtonRiattivaChiamata, 0)
        Me.Controls.SetChildIndex(Me.ButtonSospendiChiamata, 0)
        Me.Controls.SetChildIndex(Me.ImageComboTipiSospensione, 0)
        Me.Controls.SetChildIndex(Me.LabelDataSospensione, 0)
        Me.Controls.SetChildIndex(Me.LabelLoginOperatoreSospensione, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonSospendiChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneDataSospensione As System.Windows.Forms.Label
    Friend WithEvents LabelLoginOperatoreSospensione As System.Windows.Forms.Label
    Friend WithEvents LabelDataSospensione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTipoSospensione As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiSospensione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ButtonRiattivaChiamata As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList

End Class

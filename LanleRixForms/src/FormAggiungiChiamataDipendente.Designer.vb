<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAggiungiChiamataDipendente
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
        Me.LabelDescrizioneIdentificativoChiamataDaAggiungere = New System.Windows.Forms.Label
        Me.LabelDescrizioneIdentificativoChiamataCorrente = New System.Windows.Forms.Label
        Me.TextBoxAnnoRiferimento = New System.Windows.Forms.TextBox
        Me.LabelIdentificativoChiamataCorrente = New System.Windows.Forms.Label
        Me.ButtonAggiungi = New System.Windows.Forms.Button
        Me.TextBoxNumeroChiamata = New System.Windows.Forms.TextBox
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.LabelDescrizioneSIDSospensione = New System.Windows.Forms.Label
        Me.ImageComboBoxTipiSospensione = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboBoxTipiChiamata = New LanleRix.ImageControls.ImageComboBox
        Me.SuspendLayout()
        '
        'LabelDescrizioneIdentificativoChiamataDaAggiungere
        '
        Me.LabelDescrizioneIdentificativoChiamataDaAggiungere.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneIdentificativoChiamataDaAggiungere.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneIdentificativoChiamataDaAggiungere.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneIdentificativoChiamataDaAggiungere.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneIdentificativoChiamataDaAggiungere.Name = "LabelDescrizioneIdentificativoChiamataDaAggiungere"
        Me.LabelDescrizioneIdentificativoChiamataDaAggiungere.Size = New System.Drawing.Size(176, 32)
        Me.LabelDescrizioneIdentificativoChiamataDaAggiungere.TabIndex = 77
        Me.LabelDescrizioneIdentificativoChiamataDaAggiungere.Text = "LabelDescrizioneIdentificativoChiamataDaAggiungere"
        Me.LabelDescrizioneIdentificativoChiamataDaAggiungere.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelDescrizioneIdentificativoChiamataCorrente
        '
        Me.LabelDescrizioneIdentificativoChiamataCorrente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneIdentificativoChiamataCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneIdentificativoChiamataCorrente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneIdentificativoChiamataCorrente.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneIdentificativoChiamataCorrente.Name = "LabelDescrizioneIdentificativoChiamataCorrente"
        Me.LabelDescrizioneIdentificativoChiamataCorrente.Size = New System.Drawing.Size(176, 32)
        Me.LabelDescrizioneIdentificativoChiamataCorrente.TabIndex = 78
        Me.LabelDescrizioneIdentificativoChiamataCorrente.Text = "LabelDescrizioneIdentificativoChiamataCorrente"
        Me.LabelDescrizioneIdentificativoChiamataCorrente.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxAnnoRiferimento
        '
        Me.TextBoxAnnoRiferimento.Location = New System.Drawing.Point(448, 56)
        Me.TextBoxAnnoRiferimento.Name = "TextBoxAnnoRiferimento"
        Me.TextBoxAnnoRiferimento.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxAnnoRiferimento.TabIndex = 79
        Me.TextBoxAnnoRiferimento.Text = "TextBoxAnnoRiferimento"
        '
        'LabelIdentificativoChiamataCorrente
        '
        Me.LabelIdentificativoChiamataCorrente.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelIdentificativoChiamataCorrente.Location = New System.Drawing.Point(192, 16)
        Me.LabelIdentificativoChiamataCorrente.Name = "LabelIdentificativoChiamataCorrente"
        Me.LabelIdentificativoChiamataCorrente.Size = New System.Drawing.Size(168, 23)
        Me.LabelIdentificativoChiamataCorrente.TabIndex = 80
        Me.LabelIdentificativoChiamataCorrente.Text = "YYYY/NN"
        Me.LabelIdentificativoChiamataCorrente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAggiungi
        '
        Me.ButtonAggiungi.Location = New System.Drawing.Point(448, 144)
        Me.ButtonAggiungi.Name = "ButtonAggiungi"
        Me.ButtonAggiungi.Size = New System.Drawing.Size(83, 23)
        Me.ButtonAggiungi.TabIndex = 81
        Me.ButtonAggiungi.Text = "Aggiungi"
        Me.ButtonAggiungi.UseVisualStyleBackColor = True
        '
        'TextBoxNumeroChiamata
        '
        Me.TextBoxNumeroChiamata.Location = New System.Drawing.Point(536, 56)
        Me.TextBoxNumeroChiamata.Name = "TextBoxNumeroChiamata"
        Me.TextBoxNumeroChiamata.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxNumeroChiamata.TabIndex = 82
        Me.TextBoxNumeroChiamata.Text = "TextBoxNumeroChiamata"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(536, 144)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(80, 23)
        Me.ButtonAnnulla.TabIndex = 83
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneSIDSospensione
        '
        Me.LabelDescrizioneSIDSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneSIDSospensione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneSIDSospensione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSIDSospensione.Location = New System.Drawing.Point(8, 96)
        Me.LabelDescrizioneSIDSospensione.Name = "LabelDescrizioneSIDSospensione"
        Me.LabelDescrizioneSIDSospensione.Size = New System.Drawing.Size(176, 32)
        Me.LabelDescrizioneSIDSospensione.TabIndex = 84
        Me.LabelDescrizioneSIDSospensione.Text = "Tipo sospensione per la chiamata dipendente"
        Me.LabelDescrizioneSIDSospensione.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboBoxTipiSospensione
        '
        Me.ImageComboBoxTipiSospensione.Location = New System.Drawing.Point(192, 96)
        Me.ImageComboBoxTipiSospensione.Name = "ImageComboBoxTipiSospensione"
        Me.ImageComboBoxTipiSospensione.SelectedIndex = -1
        Me.ImageComboBoxTipiSospensione.Size = New System.Drawing.Size(424, 24)
        Me.ImageComboBoxTipiSospensione.TabIndex = 92
        '
        'ImageComboBoxTipiChiamata
        '
        Me.ImageComboBoxTipiChiamata.Location = New System.Drawing.Point(192, 56)
        Me.ImageComboBoxTipiChiamata.Name = "ImageComboBoxTipiChiamata"
        Me.ImageComboBoxTipiChiamata.SelectedIndex = -1
        Me.ImageComboBoxTipiChiamata.Size = New System.Drawing.Size(248, 24)
        Me.ImageComboBoxTipiChiamata.TabIndex = 93
        '
        'FormAggiungiChiamataDipendente
        '
        Me.AcceptButton = Me.ButtonAggiungi
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(625, 175)
        Me.Controls.Add(Me.ImageComboBoxTipiChiamata)
        Me.Controls.Add(Me.ImageComboBoxTipiSospensione)
        Me.Controls.Add(Me.LabelDescrizioneSIDSospensione)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.TextBoxNumeroChiamata)
        Me.Controls.Add(Me.ButtonAggiungi)
        Me.Controls.Add(Me.LabelIdentificativoChiamataCorrente)
        Me.Controls.Add(Me.LabelDescrizioneIdentificativoChiamataCorrente)
        Me.Controls.Add(Me.LabelDescrizioneIdentificativoChiamataDaAggiungere)
        Me.Controls.Add(Me.TextBoxAnnoRiferimento)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAggiungiChiamataDipendente"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiChiamataPrincipale"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDescrizioneIdentificativoChiamataDaAggiungere As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneIdentificativoChiamataCorrente As System.Windows.Forms.Label
    Friend WithEvents TextBoxAnnoRiferimento As System.Windows.Forms.TextBox
    Friend WithEvents LabelIdentificativoChiamataCorrente As System.Windows.Forms.Label
    Friend WithEvents ButtonAggiungi As System.Windows.Forms.Button
    Friend WithEvents TextBoxNumeroChiamata As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneSIDSospensione As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxTipiSospensione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiChiamata As LanleRix.ImageControls.ImageComboBox
End Class

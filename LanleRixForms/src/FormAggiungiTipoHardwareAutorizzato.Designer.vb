<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAggiungiTipoHardwareAutorizzato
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
        Me.LabelDescrizioneModelloHardware = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.LabelDescrizioneTipoHardware = New System.Windows.Forms.Label()
        Me.LabelDescrizioneProduttoreHardware = New System.Windows.Forms.Label()
        Me.ImageComboProduttoriHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboModelliHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.SuspendLayout()
        '
        'LabelDescrizioneModelloHardware
        '
        Me.LabelDescrizioneModelloHardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneModelloHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneModelloHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneModelloHardware.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneModelloHardware.Location = New System.Drawing.Point(8, 112)
        Me.LabelDescrizioneModelloHardware.Name = "LabelDescrizioneModelloHardware"
        Me.LabelDescrizioneModelloHardware.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneModelloHardware.TabIndex = 103
        Me.LabelDescrizioneModelloHardware.Text = "Modello hardware"
        Me.LabelDescrizioneModelloHardware.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(320, 162)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 104
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(400, 162)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 105
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneTipoHardware
        '
        Me.LabelDescrizioneTipoHardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoHardware.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoHardware.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneTipoHardware.Name = "LabelDescrizioneTipoHardware"
        Me.LabelDescrizioneTipoHardware.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoHardware.TabIndex = 107
        Me.LabelDescrizioneTipoHardware.Text = "Tipo hardware"
        Me.LabelDescrizioneTipoHardware.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneProduttoreHardware
        '
        Me.LabelDescrizioneProduttoreHardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneProduttoreHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneProduttoreHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneProduttoreHardware.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneProduttoreHardware.Location = New System.Drawing.Point(8, 64)
        Me.LabelDescrizioneProduttoreHardware.Name = "LabelDescrizioneProduttoreHardware"
        Me.LabelDescrizioneProduttoreHardware.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneProduttoreHardware.TabIndex = 109
        Me.LabelDescrizioneProduttoreHardware.Text = "Produttore hardware"
        Me.LabelDescrizioneProduttoreHardware.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboProduttoriHardware
        '
        Me.ImageComboProduttoriHardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboProduttoriHardware.Location = New System.Drawing.Point(8, 80)
        Me.ImageComboProduttoriHardware.Name = "ImageComboProduttoriHardware"
        Me.ImageComboProduttoriHardware.SelectedIndex = -1
        Me.ImageComboProduttoriHardware.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboProduttoriHardware.TabIndex = 108
        '
        'ImageComboTipiHardware
        '
        Me.ImageComboTipiHardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiHardware.Location = New System.Drawing.Point(8, 32)
        Me.ImageComboTipiHardware.Name = "ImageComboTipiHardware"
        Me.ImageComboTipiHardware.SelectedIndex = -1
        Me.ImageComboTipiHardware.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiHardware.TabIndex = 106
        '
        'ImageComboModelliHardware
        '
        Me.ImageComboModelliHardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboModelliHardware.Location = New System.Drawing.Point(8, 128)
        Me.ImageComboModelliHardware.Name = "ImageComboModelliHardware"
        Me.ImageComboModelliHardware.SelectedIndex = -1
        Me.ImageComboModelliHardware.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboModelliHardware.TabIndex = 0
        '
        'FormAggiungiTipoHardwareAutorizzato
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(484, 193)
        Me.Controls.Add(Me.LabelDescrizioneProduttoreHardware)
        Me.Controls.Add(Me.ImageComboProduttoriHardware)
        Me.Controls.Add(Me.LabelDescrizioneTipoHardware)
        Me.Controls.Add(Me.ImageComboTipiHardware)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneModelloHardware)
        Me.Controls.Add(Me.ImageComboModelliHardware)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAggiungiTipoHardwareAutorizzato"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiTipoHardwareAutorizzato"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageComboModelliHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneModelloHardware As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneTipoHardware As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneProduttoreHardware As System.Windows.Forms.Label
    Friend WithEvents ImageComboProduttoriHardware As LanleRix.ImageControls.ImageComboBox
End Class

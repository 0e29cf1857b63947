<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAggiungiTipoPostazioneAutorizzato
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
        Me.ImageComboBoxTipiPostazione = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTipoPostazione = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ImageComboBoxTipiPostazione
        '
        Me.ImageComboBoxTipiPostazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiPostazione.Location = New System.Drawing.Point(8, 24)
        Me.ImageComboBoxTipiPostazione.Name = "ImageComboBoxTipiPostazione"
        Me.ImageComboBoxTipiPostazione.SelectedIndex = -1
        Me.ImageComboBoxTipiPostazione.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboBoxTipiPostazione.TabIndex = 0
        '
        'LabelDescrizioneTipoPostazione
        '
        Me.LabelDescrizioneTipoPostazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoPostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoPostazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoPostazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoPostazione.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneTipoPostazione.Name = "LabelDescrizioneTipoPostazione"
        Me.LabelDescrizioneTipoPostazione.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoPostazione.TabIndex = 103
        Me.LabelDescrizioneTipoPostazione.Text = "Tipo postazione"
        Me.LabelDescrizioneTipoPostazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(320, 56)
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
        Me.ButtonAnnulla.Location = New System.Drawing.Point(400, 56)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 105
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'FormAggiungiTipoPostazioneAutorizzato
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(484, 89)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneTipoPostazione)
        Me.Controls.Add(Me.ImageComboBoxTipiPostazione)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 128)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 128)
        Me.Name = "FormAggiungiTipoPostazioneAutorizzato"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiTipoPostazioneAutorizzato"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageComboBoxTipiPostazione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoPostazione As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
End Class

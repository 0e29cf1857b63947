<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAggiungiFornitoreContrattoAutorizzato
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
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.LabelDescrizioneFornitore = New System.Windows.Forms.Label()
        Me.LabelDescrizioneContratto = New System.Windows.Forms.Label()
        Me.ImageComboContratti = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboFornitori = New LanleRix.ImageControls.ImageComboBox()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(320, 124)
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
        Me.ButtonAnnulla.Location = New System.Drawing.Point(400, 124)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 105
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneFornitore
        '
        Me.LabelDescrizioneFornitore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFornitore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFornitore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFornitore.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneFornitore.Name = "LabelDescrizioneFornitore"
        Me.LabelDescrizioneFornitore.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneFornitore.TabIndex = 107
        Me.LabelDescrizioneFornitore.Text = "Fornitore"
        Me.LabelDescrizioneFornitore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneContratto
        '
        Me.LabelDescrizioneContratto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneContratto.Location = New System.Drawing.Point(8, 64)
        Me.LabelDescrizioneContratto.Name = "LabelDescrizioneContratto"
        Me.LabelDescrizioneContratto.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneContratto.TabIndex = 109
        Me.LabelDescrizioneContratto.Text = "Contratto"
        Me.LabelDescrizioneContratto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboContratti
        '
        Me.ImageComboContratti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboContratti.Location = New System.Drawing.Point(8, 80)
        Me.ImageComboContratti.Name = "ImageComboContratti"
        Me.ImageComboContratti.SelectedIndex = -1
        Me.ImageComboContratti.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboContratti.TabIndex = 108
        '
        'ImageComboFornitori
        '
        Me.ImageComboFornitori.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboFornitori.Location = New System.Drawing.Point(8, 32)
        Me.ImageComboFornitori.Name = "ImageComboFornitori"
        Me.ImageComboFornitori.SelectedIndex = -1
        Me.ImageComboFornitori.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboFornitori.TabIndex = 106
        '
        'FormAggiungiFornitoreContrattoAutorizzato
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(484, 159)
        Me.Controls.Add(Me.LabelDescrizioneContratto)
        Me.Controls.Add(Me.ImageComboContratti)
        Me.Controls.Add(Me.LabelDescrizioneFornitore)
        Me.Controls.Add(Me.ImageComboFornitori)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAggiungiFornitoreContrattoAutorizzato"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiFornitoreContrattoAutorizzato"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents LabelDescrizioneFornitore As Label
    Friend WithEvents ImageComboFornitori As ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneContratto As Label
    Friend WithEvents ImageComboContratti As ImageControls.ImageComboBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAggiungiGruppoSupportoAutorizzatoAssegnazioneSelezione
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
        Me.LabelDescrizioneGruppoSupporto = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.LabelDescrizioneTipoGruppoSupporto1 = New System.Windows.Forms.Label
        Me.LabelDescrizioneTipoGruppoSupporto2 = New System.Windows.Forms.Label
        Me.TextBoxNoteTipoGruppoSupporto1 = New System.Windows.Forms.TextBox
        Me.TextBoxNoteTipoGruppoSupporto2 = New System.Windows.Forms.TextBox
        Me.TextBoxNoteGruppoSupporto = New System.Windows.Forms.TextBox
        Me.ImageComboTipiGruppoSupporto2 = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboTipiGruppoSupporto1 = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox
        Me.SuspendLayout()
        '
        'LabelDescrizioneGruppoSupporto
        '
        Me.LabelDescrizioneGruppoSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneGruppoSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneGruppoSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneGruppoSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneGruppoSupporto.Location = New System.Drawing.Point(8, 208)
        Me.LabelDescrizioneGruppoSupporto.Name = "LabelDescrizioneGruppoSupporto"
        Me.LabelDescrizioneGruppoSupporto.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneGruppoSupporto.TabIndex = 103
        Me.LabelDescrizioneGruppoSupporto.Text = "Gruppo di supporto"
        Me.LabelDescrizioneGruppoSupporto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(320, 304)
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
        Me.ButtonAnnulla.Location = New System.Drawing.Point(400, 304)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 105
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneTipoGruppoSupporto1
        '
        Me.LabelDescrizioneTipoGruppoSupporto1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoGruppoSupporto1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoGruppoSupporto1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoGruppoSupporto1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoGruppoSupporto1.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneTipoGruppoSupporto1.Name = "LabelDescrizioneTipoGruppoSupporto1"
        Me.LabelDescrizioneTipoGruppoSupporto1.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoGruppoSupporto1.TabIndex = 107
        Me.LabelDescrizioneTipoGruppoSupporto1.Text = "Tipo di gruppo di supporto di primo livello"
        Me.LabelDescrizioneTipoGruppoSupporto1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneTipoGruppoSupporto2
        '
        Me.LabelDescrizioneTipoGruppoSupporto2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoGruppoSupporto2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoGruppoSupporto2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoGruppoSupporto2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoGruppoSupporto2.Location = New System.Drawing.Point(8, 112)
        Me.LabelDescrizioneTipoGruppoSupporto2.Name = "LabelDescrizioneTipoGruppoSupporto2"
        Me.LabelDescrizioneTipoGruppoSupporto2.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoGruppoSupporto2.TabIndex = 109
        Me.LabelDescrizioneTipoGruppoSupporto2.Text = "Tipo di gruppo di supporto di secondo livello"
        Me.LabelDescrizioneTipoGruppoSupporto2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxNoteTipoGruppoSupporto1
        '
        Me.TextBoxNoteTipoGruppoSupporto1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoGruppoSupporto1.Location = New System.Drawing.Point(8, 56)
        Me.TextBoxNoteTipoGruppoSupporto1.Multiline = True
        Me.TextBoxNoteTipoGruppoSupporto1.Name = "TextBoxNoteTipoGruppoSupporto1"
        Me.TextBoxNoteTipoGruppoSupporto1.ReadOnly = True
        Me.TextBoxNoteTipoGruppoSupporto1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoGruppoSupporto1.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoGruppoSupporto1.TabIndex = 110
        '
        'TextBoxNoteTipoGruppoSupporto2
        '
        Me.TextBoxNoteTipoGruppoSupporto2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoGruppoSupporto2.Location = New System.Drawing.Point(8, 152)
        Me.TextBoxNoteTipoGruppoSupporto2.Multiline = True
        Me.TextBoxNoteTipoGruppoSupporto2.Name = "TextBoxNoteTipoGruppoSupporto2"
        Me.TextBoxNoteTipoGruppoSupporto2.ReadOnly = True
        Me.TextBoxNoteTipoGruppoSupporto2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoGruppoSupporto2.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoGruppoSupporto2.TabIndex = 111
        '
        'TextBoxNoteGruppoSupporto
        '
        Me.TextBoxNoteGruppoSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteGruppoSupporto.Location = New System.Drawing.Point(8, 248)
        Me.TextBoxNoteGruppoSupporto.Multiline = True
        Me.TextBoxNoteGruppoSupporto.Name = "TextBoxNoteGruppoSupporto"
        Me.TextBoxNoteGruppoSupporto.ReadOnly = True
        Me.TextBoxNoteGruppoSupporto.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteGruppoSupporto.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteGruppoSupporto.TabIndex = 112
        '
        'ImageComboTipiGruppoSupporto2
        '
        Me.ImageComboTipiGruppoSupporto2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiGruppoSupporto2.Location = New System.Drawing.Point(8, 128)
        Me.ImageComboTipiGruppoSupporto2.Name = "ImageComboTipiGruppoSupporto2"
        Me.ImageComboTipiGruppoSupporto2.SelectedIndex = -1
        Me.ImageComboTipiGruppoSupporto2.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiGruppoSupporto2.TabIndex = 108
        '
        'ImageComboTipiGruppoSupporto1
        '
        Me.ImageComboTipiGruppoSupporto1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiGruppoSupporto1.Location = New System.Drawing.Point(8, 32)
        Me.ImageComboTipiGruppoSupporto1.Name = "ImageComboTipiGruppoSupporto1"
        Me.ImageComboTipiGruppoSupporto1.SelectedIndex = -1
        Me.ImageComboTipiGruppoSupporto1.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiGruppoSupporto1.TabIndex = 106
        '
        'ImageComboGruppiSupporto
        '
        Me.ImageComboGruppiSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboGruppiSupporto.Location = New System.Drawing.Point(8, 224)
        Me.ImageComboGruppiSupporto.Name = "ImageComboGruppiSupporto"
        Me.ImageComboGruppiSupporto.SelectedIndex = -1
        Me.ImageComboGruppiSupporto.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboGruppiSupporto.TabIndex = 0
        '
        'FormAggiungiGruppoSupportoAutorizzatoAssegnazioneSelezione
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(484, 336)
        Me.Controls.Add(Me.TextBoxNoteGruppoSupporto)
        Me.Controls.Add(Me.TextBoxNoteTipoGruppoSupporto2)
        Me.Controls.Add(Me.TextBoxNoteTipoGruppoSupporto1)
        Me.Controls.Add(Me.LabelDescrizioneTipoGruppoSupporto2)
        Me.Controls.Add(Me.ImageComboTipiGruppoSupporto2)
        Me.Controls.Add(Me.LabelDescrizioneTipoGruppoSupporto1)
        Me.Controls.Add(Me.ImageComboTipiGruppoSupporto1)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneGruppoSupporto)
        Me.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(800, 375)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 375)
        Me.Name = "FormAggiungiGruppoSupportoAutorizzatoAssegnazioneSelezione"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiGruppoSupportoAutorizzato"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageComboGruppiSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneGruppoSupporto As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneTipoGruppoSupporto1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiGruppoSupporto1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoGruppoSupporto2 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiGruppoSupporto2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteTipoGruppoSupporto1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteTipoGruppoSupporto2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteGruppoSupporto As System.Windows.Forms.TextBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInserimentoValutazione350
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
    Me.ControlloValutazioneChiamata = New LanleRix.ImageControls.ControlloValutazione()
    Me.LabelValutazione = New System.Windows.Forms.Label()
    Me.TextBoxNoteValutazione = New System.Windows.Forms.TextBox()
    Me.ButtonValuta = New System.Windows.Forms.Button()
    Me.LabelDescrizioneNoteValutazione = New System.Windows.Forms.Label()
    Me.ButtonAnnulla = New System.Windows.Forms.Button()
    Me.ButtonHelp = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'ControlloValutazioneChiamata
    '
    Me.ControlloValutazioneChiamata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ControlloValutazioneChiamata.Location = New System.Drawing.Point(8, 8)
    Me.ControlloValutazioneChiamata.Name = "ControlloValutazioneChiamata"
    Me.ControlloValutazioneChiamata.Size = New System.Drawing.Size(401, 56)
    Me.ControlloValutazioneChiamata.TabIndex = 52
    '
    'LabelValutazione
    '
    Me.LabelValutazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.LabelValutazione.BackColor = System.Drawing.Color.White
    Me.LabelValutazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.LabelValutazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelValutazione.Location = New System.Drawing.Point(417, 8)
    Me.LabelValutazione.Name = "LabelValutazione"
    Me.LabelValutazione.Size = New System.Drawing.Size(72, 56)
    Me.LabelValutazione.TabIndex = 171
    Me.LabelValutazione.Text = "0/10"
    Me.LabelValutazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'TextBoxNoteValutazione
    '
    Me.TextBoxNoteValutazione.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TextBoxNoteValutazione.Location = New System.Drawing.Point(8, 96)
    Me.TextBoxNoteValutazione.Multiline = True
    Me.TextBoxNoteValutazione.Name = "TextBoxNoteValutazione"
    Me.TextBoxNoteValutazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.TextBoxNoteValutazione.Size = New System.Drawing.Size(481, 166)
    Me.TextBoxNoteValutazione.TabIndex = 172
    Me.TextBoxNoteValutazione.Text = "TextBoxNoteValutazione"
    '
    'ButtonValuta
    '
    Me.ButtonValuta.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButtonValuta.Location = New System.Drawing.Point(337, 270)
    Me.ButtonValuta.Name = "ButtonValuta"
    Me.ButtonValuta.Size = New System.Drawing.Size(72, 24)
    Me.ButtonValuta.TabIndex = 173
    Me.ButtonValuta.Text = "Valuta"
    Me.ButtonValuta.UseVisualStyleBackColor = True
    '
    'LabelDescrizioneNoteValutazione
    '
    Me.LabelDescrizioneNoteValutazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.LabelDescrizioneNoteValutazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.LabelDescrizioneNoteValutazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.LabelDescrizioneNoteValutazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.LabelDescrizioneNoteValutazione.Location = New System.Drawing.Point(8, 80)
    Me.LabelDescrizioneNoteValutazione.Name = "LabelDescrizioneNoteValutazione"
    Me.LabelDescrizioneNoteValutazione.Size = New System.Drawing.Size(481, 16)
    Me.LabelDescrizioneNoteValutazione.TabIndex = 174
    Me.LabelDescrizioneNoteValutazione.Text = "Inserisci una nota"
    '
    'ButtonAnnulla
    '
    Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.ButtonAnnulla.Location = New System.Drawing.Point(417, 270)
    Me.ButtonAnnulla.Name = "ButtonAnnulla"
    Me.ButtonAnnulla.Size = New System.Drawing.Size(72, 24)
    Me.ButtonAnnulla.TabIndex = 175
    Me.ButtonAnnulla.Text = "Annulla"
    Me.ButtonAnnulla.UseVisualStyleBackColor = True
    '
    'ButtonHelp
    '
    Me.ButtonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButtonHelp.DialogResult = System.Windows.Forms.DialogResult.None
    Me.ButtonHelp.Location = New System.Drawing.Point(8, 272)
    Me.ButtonHelp.Name = "ButtonHelp"
    Me.ButtonHelp.Size = New System.Drawing.Size(32, 24)
    Me.ButtonHelp.TabIndex = 176
    Me.ButtonHelp.Text = "?"
    Me.ButtonHelp.UseVisualStyleBackColor = True
    '
    'FormInserimentoValutazione350
    '
    Me.AcceptButton = Me.ButtonValuta
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.ButtonAnnulla
    Me.ClientSize = New System.Drawing.Size(498, 303)
    Me.Controls.Add(Me.ButtonHelp)
    Me.Controls.Add(Me.ButtonAnnulla)
    Me.Controls.Add(Me.TextBoxNoteValutazione)
    Me.Controls.Add(Me.LabelDescrizioneNoteValutazione)
    Me.Controls.Add(Me.ButtonValuta)
    Me.Controls.Add(Me.LabelValutazione)
    Me.Controls.Add(Me.ControlloValutazioneChiamata)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormInserimentoValutazione350"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "FormInserimentoValutazione350"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents ControlloValutazioneChiamata As LanleRix.ImageControls.ControlloValutazione
  Friend WithEvents LabelValutazione As System.Windows.Forms.Label
  Friend WithEvents TextBoxNoteValutazione As System.Windows.Forms.TextBox
  Friend WithEvents ButtonValuta As System.Windows.Forms.Button
  Friend WithEvents LabelDescrizioneNoteValutazione As System.Windows.Forms.Label
  Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
  Friend WithEvents ButtonHelp As System.Windows.Forms.Button
End Class

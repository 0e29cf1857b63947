<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAggiungiTipoProblemaAutorizzatoATipoChiamata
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
        Me.LabelDescrizioneTipoProblema3 = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.LabelDescrizioneTipoProblema1 = New System.Windows.Forms.Label
        Me.LabelDescrizioneTipoProblema2 = New System.Windows.Forms.Label
        Me.TextBoxNoteTipoProblema1 = New System.Windows.Forms.TextBox
        Me.TextBoxNoteTipoProblema2 = New System.Windows.Forms.TextBox
        Me.TextBoxNoteTipoProblema3 = New System.Windows.Forms.TextBox
        Me.ImageComboTipiProblema2 = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboTipiProblema1 = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboTipiProblema3 = New LanleRix.ImageControls.ImageComboBox
        Me.SuspendLayout()
        '
        'LabelDescrizioneTipoProblema3
        '
        Me.LabelDescrizioneTipoProblema3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoProblema3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoProblema3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoProblema3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoProblema3.Location = New System.Drawing.Point(8, 208)
        Me.LabelDescrizioneTipoProblema3.Name = "LabelDescrizioneTipoProblema3"
        Me.LabelDescrizioneTipoProblema3.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoProblema3.TabIndex = 103
        Me.LabelDescrizioneTipoProblema3.Text = "Tipo di problema di terzo livello"
        Me.LabelDescrizioneTipoProblema3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'LabelDescrizioneTipoProblema1
        '
        Me.LabelDescrizioneTipoProblema1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoProblema1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoProblema1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoProblema1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoProblema1.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneTipoProblema1.Name = "LabelDescrizioneTipoProblema1"
        Me.LabelDescrizioneTipoProblema1.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoProblema1.TabIndex = 107
        Me.LabelDescrizioneTipoProblema1.Text = "Tipo di problema di primo livello"
        Me.LabelDescrizioneTipoProblema1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneTipoProblema2
        '
        Me.LabelDescrizioneTipoProblema2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoProblema2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoProblema2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoProblema2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoProblema2.Location = New System.Drawing.Point(8, 112)
        Me.LabelDescrizioneTipoProblema2.Name = "LabelDescrizioneTipoProblema2"
        Me.LabelDescrizioneTipoProblema2.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoProblema2.TabIndex = 109
        Me.LabelDescrizioneTipoProblema2.Text = "Tipo di problema di secondo livello"
        Me.LabelDescrizioneTipoProblema2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxNoteTipoProblema1
        '
        Me.TextBoxNoteTipoProblema1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoProblema1.Location = New System.Drawing.Point(8, 56)
        Me.TextBoxNoteTipoProblema1.Multiline = True
        Me.TextBoxNoteTipoProblema1.Name = "TextBoxNoteTipoProblema1"
        Me.TextBoxNoteTipoProblema1.ReadOnly = True
        Me.TextBoxNoteTipoProblema1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoProblema1.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoProblema1.TabIndex = 110
        '
        'TextBoxNoteTipoProblema2
        '
        Me.TextBoxNoteTipoProblema2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoProblema2.Location = New System.Drawing.Point(8, 152)
        Me.TextBoxNoteTipoProblema2.Multiline = True
        Me.TextBoxNoteTipoProblema2.Name = "TextBoxNoteTipoProblema2"
        Me.TextBoxNoteTipoProblema2.ReadOnly = True
        Me.TextBoxNoteTipoProblema2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoProblema2.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoProblema2.TabIndex = 111
        '
        'TextBoxNoteTipoProblema3
        '
        Me.TextBoxNoteTipoProblema3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoProblema3.Location = New System.Drawing.Point(8, 248)
        Me.TextBoxNoteTipoProblema3.Multiline = True
        Me.TextBoxNoteTipoProblema3.Name = "TextBoxNoteTipoProblema3"
        Me.TextBoxNoteTipoProblema3.ReadOnly = True
        Me.TextBoxNoteTipoProblema3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoProblema3.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoProblema3.TabIndex = 112
        '
        'ImageComboTipiProblema2
        '
        Me.ImageComboTipiProblema2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiProblema2.Location = New System.Drawing.Point(8, 128)
        Me.ImageComboTipiProblema2.Name = "ImageComboTipiProblema2"
        Me.ImageComboTipiProblema2.SelectedIndex = -1
        Me.ImageComboTipiProblema2.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiProblema2.TabIndex = 108
        '
        'ImageComboTipiProblema1
        '
        Me.ImageComboTipiProblema1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiProblema1.Location = New System.Drawing.Point(8, 32)
        Me.ImageComboTipiProblema1.Name = "ImageComboTipiProblema1"
        Me.ImageComboTipiProblema1.SelectedIndex = -1
        Me.ImageComboTipiProblema1.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiProblema1.TabIndex = 106
        '
        'ImageComboTipiProblema3
        '
        Me.ImageComboTipiProblema3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiProblema3.Location = New System.Drawing.Point(8, 224)
        Me.ImageComboTipiProblema3.Name = "ImageComboTipiProblema3"
        Me.ImageComboTipiProblema3.SelectedIndex = -1
        Me.ImageComboTipiProblema3.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiProblema3.TabIndex = 0
        '
        'FormAggiungiTipoProblemaAutorizzatoATipoChiamata
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(484, 336)
        Me.Controls.Add(Me.TextBoxNoteTipoProblema3)
        Me.Controls.Add(Me.TextBoxNoteTipoProblema2)
        Me.Controls.Add(Me.TextBoxNoteTipoProblema1)
        Me.Controls.Add(Me.LabelDescrizioneTipoProblema2)
        Me.Controls.Add(Me.ImageComboTipiProblema2)
        Me.Controls.Add(Me.LabelDescrizioneTipoProblema1)
        Me.Controls.Add(Me.ImageComboTipiProblema1)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneTipoProblema3)
        Me.Controls.Add(Me.ImageComboTipiProblema3)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(800, 375)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 375)
        Me.Name = "FormAggiungiTipoProblemaAutorizzatoATipoChiamata"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiTipoProblemaAutorizzatoATipoChiamata"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageComboTipiProblema3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoProblema3 As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneTipoProblema1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiProblema1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoProblema2 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiProblema2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteTipoProblema1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteTipoProblema2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteTipoProblema3 As System.Windows.Forms.TextBox
End Class

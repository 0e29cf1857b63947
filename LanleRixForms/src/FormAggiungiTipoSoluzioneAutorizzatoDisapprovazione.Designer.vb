<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAggiungiTipoSoluzioneAutorizzatoDisapprovazione
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneTipoSoluzione3 = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.LabelDescrizioneTipoSoluzione1 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipoSoluzione2 = New System.Windows.Forms.Label()
        Me.TextBoxNoteTipoSoluzione1 = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteTipoSoluzione2 = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteTipoSoluzione3 = New System.Windows.Forms.TextBox()
        Me.ImageComboTipiSoluzione2 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiSoluzione1 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiSoluzione3 = New LanleRix.ImageControls.ImageComboBox()
        Me.SuspendLayout()
        '
        'LabelDescrizioneTipoSoluzione3
        '
        Me.LabelDescrizioneTipoSoluzione3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoSoluzione3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSoluzione3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSoluzione3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSoluzione3.Location = New System.Drawing.Point(8, 208)
        Me.LabelDescrizioneTipoSoluzione3.Name = "LabelDescrizioneTipoSoluzione3"
        Me.LabelDescrizioneTipoSoluzione3.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoSoluzione3.TabIndex = 103
        Me.LabelDescrizioneTipoSoluzione3.Text = "Tipo di soluzione di terzo livello"
        Me.LabelDescrizioneTipoSoluzione3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'LabelDescrizioneTipoSoluzione1
        '
        Me.LabelDescrizioneTipoSoluzione1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoSoluzione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSoluzione1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSoluzione1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSoluzione1.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneTipoSoluzione1.Name = "LabelDescrizioneTipoSoluzione1"
        Me.LabelDescrizioneTipoSoluzione1.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoSoluzione1.TabIndex = 107
        Me.LabelDescrizioneTipoSoluzione1.Text = "Tipo di soluzione di primo livello"
        Me.LabelDescrizioneTipoSoluzione1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneTipoSoluzione2
        '
        Me.LabelDescrizioneTipoSoluzione2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoSoluzione2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSoluzione2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSoluzione2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSoluzione2.Location = New System.Drawing.Point(8, 112)
        Me.LabelDescrizioneTipoSoluzione2.Name = "LabelDescrizioneTipoSoluzione2"
        Me.LabelDescrizioneTipoSoluzione2.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoSoluzione2.TabIndex = 109
        Me.LabelDescrizioneTipoSoluzione2.Text = "Tipo di soluzione di secondo livello"
        Me.LabelDescrizioneTipoSoluzione2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxNoteTipoSoluzione1
        '
        Me.TextBoxNoteTipoSoluzione1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoSoluzione1.Location = New System.Drawing.Point(8, 56)
        Me.TextBoxNoteTipoSoluzione1.Multiline = True
        Me.TextBoxNoteTipoSoluzione1.Name = "TextBoxNoteTipoSoluzione1"
        Me.TextBoxNoteTipoSoluzione1.ReadOnly = True
        Me.TextBoxNoteTipoSoluzione1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoSoluzione1.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoSoluzione1.TabIndex = 110
        '
        'TextBoxNoteTipoSoluzione2
        '
        Me.TextBoxNoteTipoSoluzione2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoSoluzione2.Location = New System.Drawing.Point(8, 152)
        Me.TextBoxNoteTipoSoluzione2.Multiline = True
        Me.TextBoxNoteTipoSoluzione2.Name = "TextBoxNoteTipoSoluzione2"
        Me.TextBoxNoteTipoSoluzione2.ReadOnly = True
        Me.TextBoxNoteTipoSoluzione2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoSoluzione2.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoSoluzione2.TabIndex = 111
        '
        'TextBoxNoteTipoSoluzione3
        '
        Me.TextBoxNoteTipoSoluzione3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoSoluzione3.Location = New System.Drawing.Point(8, 248)
        Me.TextBoxNoteTipoSoluzione3.Multiline = True
        Me.TextBoxNoteTipoSoluzione3.Name = "TextBoxNoteTipoSoluzione3"
        Me.TextBoxNoteTipoSoluzione3.ReadOnly = True
        Me.TextBoxNoteTipoSoluzione3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoSoluzione3.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoSoluzione3.TabIndex = 112
        '
        'ImageComboTipiSoluzione2
        '
        Me.ImageComboTipiSoluzione2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiSoluzione2.Location = New System.Drawing.Point(8, 128)
        Me.ImageComboTipiSoluzione2.Name = "ImageComboTipiSoluzione2"
        Me.ImageComboTipiSoluzione2.SelectedIndex = -1
        Me.ImageComboTipiSoluzione2.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiSoluzione2.TabIndex = 108
        '
        'ImageComboTipiSoluzione1
        '
        Me.ImageComboTipiSoluzione1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiSoluzione1.Location = New System.Drawing.Point(8, 32)
        Me.ImageComboTipiSoluzione1.Name = "ImageComboTipiSoluzione1"
        Me.ImageComboTipiSoluzione1.SelectedIndex = -1
        Me.ImageComboTipiSoluzione1.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiSoluzione1.TabIndex = 106
        '
        'ImageComboTipiSoluzione3
        '
        Me.ImageComboTipiSoluzione3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiSoluzione3.Location = New System.Drawing.Point(8, 224)
        Me.ImageComboTipiSoluzione3.Name = "ImageComboTipiSoluzione3"
        Me.ImageComboTipiSoluzione3.SelectedIndex = -1
        Me.ImageComboTipiSoluzione3.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiSoluzione3.TabIndex = 0
        '
        'FormAggiungiTipoSoluzioneAutorizzatoDisapprovazione
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(484, 336)
        Me.Controls.Add(Me.TextBoxNoteTipoSoluzione3)
        Me.Controls.Add(Me.TextBoxNoteTipoSoluzione2)
        Me.Controls.Add(Me.TextBoxNoteTipoSoluzione1)
        Me.Controls.Add(Me.LabelDescrizioneTipoSoluzione2)
        Me.Controls.Add(Me.ImageComboTipiSoluzione2)
        Me.Controls.Add(Me.LabelDescrizioneTipoSoluzione1)
        Me.Controls.Add(Me.ImageComboTipiSoluzione1)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneTipoSoluzione3)
        Me.Controls.Add(Me.ImageComboTipiSoluzione3)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(800, 375)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 375)
        Me.Name = "FormAggiungiTipoSoluzioneAutorizzatoDisapprovazione"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiTipoSoluzioneAutorizzatoDisapprovazione"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ImageComboTipiSoluzione3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoSoluzione3 As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneTipoSoluzione1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiSoluzione1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoSoluzione2 As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiSoluzione2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteTipoSoluzione1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteTipoSoluzione2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteTipoSoluzione3 As System.Windows.Forms.TextBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAggiungiTipoSospensioneAutorizzato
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
        Me.ImageComboBoxTipiSospensione = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTipoSospensione = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ImageComboBoxTipiSospensione
        '
        Me.ImageComboBoxTipiSospensione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiSospensione.Location = New System.Drawing.Point(8, 24)
        Me.ImageComboBoxTipiSospensione.Name = "ImageComboBoxTipiSospensione"
        Me.ImageComboBoxTipiSospensione.SelectedIndex = -1
        Me.ImageComboBoxTipiSospensione.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboBoxTipiSospensione.TabIndex = 0
        '
        'LabelDescrizioneTipoSospensione
        '
        Me.LabelDescrizioneTipoSospensione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSospensione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSospensione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSospensione.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneTipoSospensione.Name = "LabelDescrizioneTipoSospensione"
        Me.LabelDescrizioneTipoSospensione.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoSospensione.TabIndex = 103
        Me.LabelDescrizioneTipoSospensione.Text = "Tipo sospensione"
        Me.LabelDescrizioneTipoSospensione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'FormAggiungiTipoSospensioneAutorizzato
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(484, 89)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneTipoSospensione)
        Me.Controls.Add(Me.ImageComboBoxTipiSospensione)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 128)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 128)
        Me.Name = "FormAggiungiTipoSospensioneAutorizzato"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiTipoSospensioneAutorizzato"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageComboBoxTipiSospensione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneTipoSospensione As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
End Class

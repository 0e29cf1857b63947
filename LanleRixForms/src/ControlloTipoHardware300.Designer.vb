<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloTipoHardware300
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.ButtonAccessori = New System.Windows.Forms.Button()
        Me.ButtonDatiRilevati = New System.Windows.Forms.Button()
        Me.LabelTipiHardware = New System.Windows.Forms.Label()
        Me.TextBoxPartNumber = New System.Windows.Forms.TextBox()
        Me.ImageComboTipiHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelPartNumber = New System.Windows.Forms.Label()
        Me.ImageComboProduttoriHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteModello = New System.Windows.Forms.TextBox()
        Me.ImageComboModelliHardware = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelNoteModello = New System.Windows.Forms.Label()
        Me.LabelDocumentiModello = New System.Windows.Forms.Label()
        Me.ElencoDocumentiModelloHardware = New LanleRix.Forms.ElencoDocumenti()
        Me.SuspendLayout()
        '
        'ButtonAccessori
        '
        Me.ButtonAccessori.Enabled = False
        Me.ButtonAccessori.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAccessori.Location = New System.Drawing.Point(536, 32)
        Me.ButtonAccessori.Name = "ButtonAccessori"
        Me.ButtonAccessori.Size = New System.Drawing.Size(96, 23)
        Me.ButtonAccessori.TabIndex = 100
        Me.ButtonAccessori.Text = "ButtonAccessori"
        Me.ButtonAccessori.UseVisualStyleBackColor = True
        '
        'ButtonDatiRilevati
        '
        Me.ButtonDatiRilevati.Enabled = False
        Me.ButtonDatiRilevati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonDatiRilevati.Location = New System.Drawing.Point(536, 8)
        Me.ButtonDatiRilevati.Name = "ButtonDatiRilevati"
        Me.ButtonDatiRilevati.Size = New System.Drawing.Size(96, 23)
        Me.ButtonDatiRilevati.TabIndex = 99
        Me.ButtonDatiRilevati.Text = "ButtonDatiRilevati"
        Me.ButtonDatiRilevati.UseVisualStyleBackColor = True
        '
        'LabelTipiHardware
        '
        Me.LabelTipiHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipiHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipiHardware.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipiHardware.Location = New System.Drawing.Point(8, 8)
        Me.LabelTipiHardware.Name = "LabelTipiHardware"
        Me.LabelTipiHardware.Size = New System.Drawing.Size(232, 16)
        Me.LabelTipiHardware.TabIndex = 91
        Me.LabelTipiHardware.Text = "LabelTipiHardware"
        Me.LabelTipiHardware.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxPartNumber
        '
        Me.TextBoxPartNumber.Location = New System.Drawing.Point(248, 24)
        Me.TextBoxPartNumber.MaxLength = 30
        Me.TextBoxPartNumber.Name = "TextBoxPartNumber"
        Me.TextBoxPartNumber.ReadOnly = True
        Me.TextBoxPartNumber.Size = New System.Drawing.Size(144, 20)
        Me.TextBoxPartNumber.TabIndex = 98
        Me.TextBoxPartNumber.Text = "TextBoxPartNumber"
        '
        'ImageComboTipiHardware
        '
        Me.ImageComboTipiHardware.Location = New System.Drawing.Point(8, 24)
        Me.ImageComboTipiHardware.Name = "ImageComboTipiHardware"
        Me.ImageComboTipiHardware.SelectedIndex = -1
        Me.ImageComboTipiHardware.Size = New System.Drawing.Size(232, 24)
        Me.ImageComboTipiHardware.TabIndex = 92
        '
        'LabelPartNumber
        '
        Me.LabelPartNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelPartNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelPartNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelPartNumber.Location = New System.Drawing.Point(248, 8)
        Me.LabelPartNumber.Name = "LabelPartNumber"
        Me.LabelPartNumber.Size = New System.Drawing.Size(144, 16)
        Me.LabelPartNumber.TabIndex = 97
        Me.LabelPartNumber.Text = "LabelPartNumber"
        Me.LabelPartNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboProduttoriHardware
        '
        Me.ImageComboProduttoriHardware.Location = New System.Drawing.Point(8, 56)
        Me.ImageComboProduttoriHardware.Name = "ImageComboProduttoriHardware"
        Me.ImageComboProduttoriHardware.SelectedIndex = -1
        Me.ImageComboProduttoriHardware.Size = New System.Drawing.Size(232, 24)
        Me.ImageComboProduttoriHardware.TabIndex = 93
        '
        'TextBoxNoteModello
        '
        Me.TextBoxNoteModello.Location = New System.Drawing.Point(248, 88)
        Me.TextBoxNoteModello.Multiline = True
        Me.TextBoxNoteModello.Name = "TextBoxNoteModello"
        Me.TextBoxNoteModello.ReadOnly = True
        Me.TextBoxNoteModello.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteModello.Size = New System.Drawing.Size(384, 56)
        Me.TextBoxNoteModello.TabIndex = 96
        Me.TextBoxNoteModello.Text = "TextBoxNoteModello"
        '
        'ImageComboModelliHardware
        '
        Me.ImageComboModelliHardware.Location = New System.Drawing.Point(8, 88)
        Me.ImageComboModelliHardware.Name = "ImageComboModelliHardware"
        Me.ImageComboModelliHardware.SelectedIndex = -1
        Me.ImageComboModelliHardware.Size = New System.Drawing.Size(232, 24)
        Me.ImageComboModelliHardware.TabIndex = 94
        '
        'LabelNoteModello
        '
        Me.LabelNoteModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNoteModello.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNoteModello.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNoteModello.Location = New System.Drawing.Point(248, 72)
        Me.LabelNoteModello.Name = "LabelNoteModello"
        Me.LabelNoteModello.Size = New System.Drawing.Size(384, 16)
        Me.LabelNoteModello.TabIndex = 95
        Me.LabelNoteModello.Text = "LabelNoteModello"
        Me.LabelNoteModello.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDocumentiModello
        '
        Me.LabelDocumentiModello.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDocumentiModello.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDocumentiModello.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDocumentiModello.Location = New System.Drawing.Point(8, 152)
        Me.LabelDocumentiModello.Name = "LabelDocumentiModello"
        Me.LabelDocumentiModello.Size = New System.Drawing.Size(624, 16)
        Me.LabelDocumentiModello.TabIndex = 101
        Me.LabelDocumentiModello.Text = "LabelDocumentiModello"
        Me.LabelDocumentiModello.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ElencoDocumentiModelloHardware
        '
        Me.ElencoDocumentiModelloHardware.Location = New System.Drawing.Point(8, 168)
        Me.ElencoDocumentiModelloHardware.Name = "ElencoDocumentiModelloHardware"
        Me.ElencoDocumentiModelloHardware.Size = New System.Drawing.Size(624, 96)
        Me.ElencoDocumentiModelloHardware.TabIndex = 102
        '
        'ControlloTipoHardware300
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ElencoDocumentiModelloHardware)
        Me.Controls.Add(Me.LabelDocumentiModello)
        Me.Controls.Add(Me.ButtonAccessori)
        Me.Controls.Add(Me.ButtonDatiRilevati)
        Me.Controls.Add(Me.LabelTipiHardware)
        Me.Controls.Add(Me.TextBoxPartNumber)
        Me.Controls.Add(Me.ImageComboTipiHardware)
        Me.Controls.Add(Me.LabelPartNumber)
        Me.Controls.Add(Me.ImageComboProduttoriHardware)
        Me.Controls.Add(Me.TextBoxNoteModello)
        Me.Controls.Add(Me.ImageComboModelliHardware)
        Me.Controls.Add(Me.LabelNoteModello)
        Me.Name = "ControlloTipoHardware300"
        Me.Size = New System.Drawing.Size(643, 274)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonAccessori As System.Windows.Forms.Button
    Friend WithEvents ButtonDatiRilevati As System.Windows.Forms.Button
    Friend WithEvents LabelTipiHardware As System.Windows.Forms.Label
    Friend WithEvents TextBoxPartNumber As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboTipiHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelPartNumber As System.Windows.Forms.Label
    Friend WithEvents ImageComboProduttoriHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteModello As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboModelliHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelNoteModello As System.Windows.Forms.Label
    Friend WithEvents LabelDocumentiModello As System.Windows.Forms.Label
    Friend WithEvents ElencoDocumentiModelloHardware As LanleRix.Forms.ElencoDocumenti

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloFlagPostazione302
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
        Me.LabelDescrizioneFlag1 = New System.Windows.Forms.Label()
        Me.ImageComboFlag3Postazione = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneFlag3 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneFlag2 = New System.Windows.Forms.Label()
        Me.ImageComboFlag1Postazione = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboFlag2Postazione = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteFlag1Postazione = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteFlag2Postazione = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteFlag3Postazione = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'LabelDescrizioneFlag1
        '
        Me.LabelDescrizioneFlag1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag1.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneFlag1.Name = "LabelDescrizioneFlag1"
        Me.LabelDescrizioneFlag1.Size = New System.Drawing.Size(48, 16)
        Me.LabelDescrizioneFlag1.TabIndex = 138
        Me.LabelDescrizioneFlag1.Text = "Flag1"
        Me.LabelDescrizioneFlag1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboFlag3Postazione
        '
        Me.ImageComboFlag3Postazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboFlag3Postazione.Location = New System.Drawing.Point(64, 184)
        Me.ImageComboFlag3Postazione.Name = "ImageComboFlag3Postazione"
        Me.ImageComboFlag3Postazione.SelectedIndex = -1
        Me.ImageComboFlag3Postazione.Size = New System.Drawing.Size(522, 24)
        Me.ImageComboFlag3Postazione.TabIndex = 137
        '
        'LabelDescrizioneFlag3
        '
        Me.LabelDescrizioneFlag3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag3.Location = New System.Drawing.Point(8, 184)
        Me.LabelDescrizioneFlag3.Name = "LabelDescrizioneFlag3"
        Me.LabelDescrizioneFlag3.Size = New System.Drawing.Size(48, 16)
        Me.LabelDescrizioneFlag3.TabIndex = 136
        Me.LabelDescrizioneFlag3.Text = "Flag3"
        Me.LabelDescrizioneFlag3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelDescrizioneFlag2
        '
        Me.LabelDescrizioneFlag2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFlag2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFlag2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFlag2.Location = New System.Drawing.Point(8, 96)
        Me.LabelDescrizioneFlag2.Name = "LabelDescrizioneFlag2"
        Me.LabelDescrizioneFlag2.Size = New System.Drawing.Size(48, 16)
        Me.LabelDescrizioneFlag2.TabIndex = 139
        Me.LabelDescrizioneFlag2.Text = "Flag2"
        Me.LabelDescrizioneFlag2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboFlag1Postazione
        '
        Me.ImageComboFlag1Postazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboFlag1Postazione.Location = New System.Drawing.Point(64, 8)
        Me.ImageComboFlag1Postazione.Name = "ImageComboFlag1Postazione"
        Me.ImageComboFlag1Postazione.SelectedIndex = -1
        Me.ImageComboFlag1Postazione.Size = New System.Drawing.Size(522, 24)
        Me.ImageComboFlag1Postazione.TabIndex = 141
        '
        'ImageComboFlag2Postazione
        '
        Me.ImageComboFlag2Postazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboFlag2Postazione.Location = New System.Drawing.Point(64, 96)
        Me.ImageComboFlag2Postazione.Name = "ImageComboFlag2Postazione"
        Me.ImageComboFlag2Postazione.SelectedIndex = -1
        Me.ImageComboFlag2Postazione.Size = New System.Drawing.Size(522, 24)
        Me.ImageComboFlag2Postazione.TabIndex = 140
        '
        'TextBoxNoteFlag1Postazione
        '
        Me.TextBoxNoteFlag1Postazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteFlag1Postazione.Location = New System.Drawing.Point(64, 32)
        Me.TextBoxNoteFlag1Postazione.Multiline = True
        Me.TextBoxNoteFlag1Postazione.Name = "TextBoxNoteFlag1Postazione"
        Me.TextBoxNoteFlag1Postazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag1Postazione.Size = New System.Drawing.Size(522, 56)
        Me.TextBoxNoteFlag1Postazione.TabIndex = 142
        Me.TextBoxNoteFlag1Postazione.Text = "TextBoxNoteFlag1Postazione"
        '
        'TextBoxNoteFlag2Postazione
        '
        Me.TextBoxNoteFlag2Postazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteFlag2Postazione.Location = New System.Drawing.Point(64, 120)
        Me.TextBoxNoteFlag2Postazione.Multiline = True
        Me.TextBoxNoteFlag2Postazione.Name = "TextBoxNoteFlag2Postazione"
        Me.TextBoxNoteFlag2Postazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag2Postazione.Size = New System.Drawing.Size(521, 56)
        Me.TextBoxNoteFlag2Postazione.TabIndex = 143
        Me.TextBoxNoteFlag2Postazione.Text = "TextBoxNoteFlag2Postazione"
        '
        'TextBoxNoteFlag3Postazione
        '
        Me.TextBoxNoteFlag3Postazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteFlag3Postazione.Location = New System.Drawing.Point(64, 208)
        Me.TextBoxNoteFlag3Postazione.Multiline = True
        Me.TextBoxNoteFlag3Postazione.Name = "TextBoxNoteFlag3Postazione"
        Me.TextBoxNoteFlag3Postazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag3Postazione.Size = New System.Drawing.Size(521, 56)
        Me.TextBoxNoteFlag3Postazione.TabIndex = 144
        Me.TextBoxNoteFlag3Postazione.Text = "TextBoxNoteFlag3Postazione"
        '
        'ControlloFlagPostazione302
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBoxNoteFlag3Postazione)
        Me.Controls.Add(Me.LabelDescrizioneFlag1)
        Me.Controls.Add(Me.ImageComboFlag3Postazione)
        Me.Controls.Add(Me.LabelDescrizioneFlag3)
        Me.Controls.Add(Me.LabelDescrizioneFlag2)
        Me.Controls.Add(Me.ImageComboFlag1Postazione)
        Me.Controls.Add(Me.ImageComboFlag2Postazione)
        Me.Controls.Add(Me.TextBoxNoteFlag1Postazione)
        Me.Controls.Add(Me.TextBoxNoteFlag2Postazione)
        Me.Name = "ControlloFlagPostazione302"
        Me.Size = New System.Drawing.Size(595, 273)
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents LabelDescrizioneFlag1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboFlag3Postazione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneFlag3 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneFlag2 As System.Windows.Forms.Label
    Friend WithEvents ImageComboFlag1Postazione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboFlag2Postazione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag1Postazione As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteFlag2Postazione As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteFlag3Postazione As System.Windows.Forms.TextBox
End Class

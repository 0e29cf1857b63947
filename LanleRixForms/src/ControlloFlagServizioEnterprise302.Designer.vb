<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloFlagServizioEnterprise302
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneFlag1 = New System.Windows.Forms.Label()
        Me.ImageComboFlag3ServizioEnterprise = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneFlag3 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneFlag2 = New System.Windows.Forms.Label()
        Me.ImageComboFlag1ServizioEnterprise = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboFlag2ServizioEnterprise = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteFlag1ServizioEnterprise = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteFlag2ServizioEnterprise = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteFlag3ServizioEnterprise = New System.Windows.Forms.TextBox()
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
        'ImageComboFlag3ServizioEnterprise
        '
        Me.ImageComboFlag3ServizioEnterprise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboFlag3ServizioEnterprise.Location = New System.Drawing.Point(64, 184)
        Me.ImageComboFlag3ServizioEnterprise.Name = "ImageComboFlag3ServizioEnterprise"
        Me.ImageComboFlag3ServizioEnterprise.SelectedIndex = -1
        Me.ImageComboFlag3ServizioEnterprise.Size = New System.Drawing.Size(522, 24)
        Me.ImageComboFlag3ServizioEnterprise.TabIndex = 137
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
        'ImageComboFlag1ServizioEnterprise
        '
        Me.ImageComboFlag1ServizioEnterprise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboFlag1ServizioEnterprise.Location = New System.Drawing.Point(64, 8)
        Me.ImageComboFlag1ServizioEnterprise.Name = "ImageComboFlag1ServizioEnterprise"
        Me.ImageComboFlag1ServizioEnterprise.SelectedIndex = -1
        Me.ImageComboFlag1ServizioEnterprise.Size = New System.Drawing.Size(522, 24)
        Me.ImageComboFlag1ServizioEnterprise.TabIndex = 141
        '
        'ImageComboFlag2ServizioEnterprise
        '
        Me.ImageComboFlag2ServizioEnterprise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboFlag2ServizioEnterprise.Location = New System.Drawing.Point(64, 96)
        Me.ImageComboFlag2ServizioEnterprise.Name = "ImageComboFlag2ServizioEnterprise"
        Me.ImageComboFlag2ServizioEnterprise.SelectedIndex = -1
        Me.ImageComboFlag2ServizioEnterprise.Size = New System.Drawing.Size(522, 24)
        Me.ImageComboFlag2ServizioEnterprise.TabIndex = 140
        '
        'TextBoxNoteFlag1ServizioEnterprise
        '
        Me.TextBoxNoteFlag1ServizioEnterprise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteFlag1ServizioEnterprise.Location = New System.Drawing.Point(64, 32)
        Me.TextBoxNoteFlag1ServizioEnterprise.Multiline = True
        Me.TextBoxNoteFlag1ServizioEnterprise.Name = "TextBoxNoteFlag1ServizioEnterprise"
        Me.TextBoxNoteFlag1ServizioEnterprise.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag1ServizioEnterprise.Size = New System.Drawing.Size(522, 56)
        Me.TextBoxNoteFlag1ServizioEnterprise.TabIndex = 142
        Me.TextBoxNoteFlag1ServizioEnterprise.Text = "TextBoxNoteFlag1ServizioEnterprise"
        '
        'TextBoxNoteFlag2ServizioEnterprise
        '
        Me.TextBoxNoteFlag2ServizioEnterprise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteFlag2ServizioEnterprise.Location = New System.Drawing.Point(64, 120)
        Me.TextBoxNoteFlag2ServizioEnterprise.Multiline = True
        Me.TextBoxNoteFlag2ServizioEnterprise.Name = "TextBoxNoteFlag2ServizioEnterprise"
        Me.TextBoxNoteFlag2ServizioEnterprise.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag2ServizioEnterprise.Size = New System.Drawing.Size(521, 56)
        Me.TextBoxNoteFlag2ServizioEnterprise.TabIndex = 143
        Me.TextBoxNoteFlag2ServizioEnterprise.Text = "TextBoxNoteFlag2ServizioEnterprise"
        '
        'TextBoxNoteFlag3ServizioEnterprise
        '
        Me.TextBoxNoteFlag3ServizioEnterprise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteFlag3ServizioEnterprise.Location = New System.Drawing.Point(64, 208)
        Me.TextBoxNoteFlag3ServizioEnterprise.Multiline = True
        Me.TextBoxNoteFlag3ServizioEnterprise.Name = "TextBoxNoteFlag3ServizioEnterprise"
        Me.TextBoxNoteFlag3ServizioEnterprise.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag3ServizioEnterprise.Size = New System.Drawing.Size(521, 56)
        Me.TextBoxNoteFlag3ServizioEnterprise.TabIndex = 144
        Me.TextBoxNoteFlag3ServizioEnterprise.Text = "TextBoxNoteFlag3ServizioEnterprise"
        '
        'ControlloFlagServizioEnterprise302
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBoxNoteFlag3ServizioEnterprise)
        Me.Controls.Add(Me.LabelDescrizioneFlag1)
        Me.Controls.Add(Me.ImageComboFlag3ServizioEnterprise)
        Me.Controls.Add(Me.LabelDescrizioneFlag3)
        Me.Controls.Add(Me.LabelDescrizioneFlag2)
        Me.Controls.Add(Me.ImageComboFlag1ServizioEnterprise)
        Me.Controls.Add(Me.ImageComboFlag2ServizioEnterprise)
        Me.Controls.Add(Me.TextBoxNoteFlag1ServizioEnterprise)
        Me.Controls.Add(Me.TextBoxNoteFlag2ServizioEnterprise)
        Me.Name = "ControlloFlagServizioEnterprise302"
        Me.Size = New System.Drawing.Size(595, 273)
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents LabelDescrizioneFlag1 As System.Windows.Forms.Label
    Friend WithEvents ImageComboFlag3ServizioEnterprise As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneFlag3 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneFlag2 As System.Windows.Forms.Label
    Friend WithEvents ImageComboFlag1ServizioEnterprise As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboFlag2ServizioEnterprise As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag1ServizioEnterprise As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteFlag2ServizioEnterprise As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteFlag3ServizioEnterprise As System.Windows.Forms.TextBox

End Class

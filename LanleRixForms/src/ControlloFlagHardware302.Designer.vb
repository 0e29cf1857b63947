<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloFlagHardware302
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
        Me.ImageComboFlag3Hardware = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneFlag3 = New System.Windows.Forms.Label()
        Me.LabelDescrizioneFlag2 = New System.Windows.Forms.Label()
        Me.ImageComboFlag1Hardware = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboFlag2Hardware = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteFlag1Hardware = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteFlag2Hardware = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteFlag3Hardware = New System.Windows.Forms.TextBox()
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
        'ImageComboFlag3Hardware
        '
        Me.ImageComboFlag3Hardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboFlag3Hardware.Location = New System.Drawing.Point(64, 184)
        Me.ImageComboFlag3Hardware.Name = "ImageComboFlag3Hardware"
        Me.ImageComboFlag3Hardware.SelectedIndex = -1
        Me.ImageComboFlag3Hardware.Size = New System.Drawing.Size(522, 24)
        Me.ImageComboFlag3Hardware.TabIndex = 137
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
        'ImageComboFlag1Hardware
        '
        Me.ImageComboFlag1Hardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboFlag1Hardware.Location = New System.Drawing.Point(64, 8)
        Me.ImageComboFlag1Hardware.Name = "ImageComboFlag1Hardware"
        Me.ImageComboFlag1Hardware.SelectedIndex = -1
        Me.ImageComboFlag1Hardware.Size = New System.Drawing.Size(522, 24)
        Me.ImageComboFlag1Hardware.TabIndex = 141
        '
        'ImageComboFlag2Hardware
        '
        Me.ImageComboFlag2Hardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboFlag2Hardware.Location = New System.Drawing.Point(64, 96)
        Me.ImageComboFlag2Hardware.Name = "ImageComboFlag2Hardware"
        Me.ImageComboFlag2Hardware.SelectedIndex = -1
        Me.ImageComboFlag2Hardware.Size = New System.Drawing.Size(522, 24)
        Me.ImageComboFlag2Hardware.TabIndex = 140
        '
        'TextBoxNoteFlag1Hardware
        '
        Me.TextBoxNoteFlag1Hardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteFlag1Hardware.Location = New System.Drawing.Point(64, 32)
        Me.TextBoxNoteFlag1Hardware.Multiline = True
        Me.TextBoxNoteFlag1Hardware.Name = "TextBoxNoteFlag1Hardware"
        Me.TextBoxNoteFlag1Hardware.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag1Hardware.Size = New System.Drawing.Size(522, 56)
        Me.TextBoxNoteFlag1Hardware.TabIndex = 142
        Me.TextBoxNoteFlag1Hardware.Text = "TextBoxNoteFlag1Hardware"
        '
        'TextBoxNoteFlag2Hardware
        '
        Me.TextBoxNoteFlag2Hardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteFlag2Hardware.Location = New System.Drawing.Point(64, 120)
        Me.TextBoxNoteFlag2Hardware.Multiline = True
        Me.TextBoxNoteFlag2Hardware.Name = "TextBoxNoteFlag2Hardware"
        Me.TextBoxNoteFlag2Hardware.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag2Hardware.Size = New System.Drawing.Size(521, 56)
        Me.TextBoxNoteFlag2Hardware.TabIndex = 143
        Me.TextBoxNoteFlag2Hardware.Text = "TextBoxNoteFlag2Hardware"
        '
        'TextBoxNoteFlag3Hardware
        '
        Me.TextBoxNoteFlag3Hardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteFlag3Hardware.Location = New System.Drawing.Point(64, 208)
        Me.TextBoxNoteFlag3Hardware.Multiline = True
        Me.TextBoxNoteFlag3Hardware.Name = "TextBoxNoteFlag3Hardware"
        Me.TextBoxNoteFlag3Hardware.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteFlag3Hardware.Size = New System.Drawing.Size(521, 56)
        Me.TextBoxNoteFlag3Hardware.TabIndex = 144
        Me.TextBoxNoteFlag3Hardware.Text = "TextBoxNoteFlag3Hardware"
        '
        'ControlloFlagHardware302
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBoxNoteFlag3Hardware)
        Me.Controls.Add(Me.LabelDescrizioneFlag1)
        Me.Controls.Add(Me.ImageComboFlag3Hardware)
        Me.Controls.Add(Me.LabelDescrizioneFlag3)
        Me.Controls.Add(Me.LabelDescrizioneFlag2)
        Me.Controls.Add(Me.ImageComboFlag1Hardware)
        Me.Controls.Add(Me.ImageComboFlag2Hardware)
        Me.Controls.Add(Me.TextBoxNoteFlag1Hardware)
        Me.Controls.Add(Me.TextBoxNoteFlag2Hardware)
        Me.Name = "ControlloFlagHardware302"
        Me.Size = New System.Drawing.Size(595, 273)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDescrizioneFlag1 As Label
    Friend WithEvents ImageComboFlag3Hardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneFlag3 As Label
    Friend WithEvents LabelDescrizioneFlag2 As Label
    Friend WithEvents ImageComboFlag1Hardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboFlag2Hardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxNoteFlag1Hardware As TextBox
    Friend WithEvents TextBoxNoteFlag2Hardware As TextBox
    Friend WithEvents TextBoxNoteFlag3Hardware As TextBox
End Class

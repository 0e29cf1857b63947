<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione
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
        Me.TextBoxNoteApprovazione = New System.Windows.Forms.TextBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.LabelDescrizioneNoteApprovazione = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TextBoxNoteApprovazione
        '
        Me.TextBoxNoteApprovazione.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteApprovazione.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxNoteApprovazione.Multiline = True
        Me.TextBoxNoteApprovazione.Name = "TextBoxNoteApprovazione"
        Me.TextBoxNoteApprovazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteApprovazione.Size = New System.Drawing.Size(424, 98)
        Me.TextBoxNoteApprovazione.TabIndex = 1
        Me.TextBoxNoteApprovazione.Text = "TextBoxNoteApprovazione"
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(280, 130)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 2
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(360, 130)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 3
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneNoteApprovazione
        '
        Me.LabelDescrizioneNoteApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNoteApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNoteApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNoteApprovazione.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneNoteApprovazione.Name = "LabelDescrizioneNoteApprovazione"
        Me.LabelDescrizioneNoteApprovazione.Size = New System.Drawing.Size(264, 16)
        Me.LabelDescrizioneNoteApprovazione.TabIndex = 36
        Me.LabelDescrizioneNoteApprovazione.Text = "Note approvazione"
        Me.LabelDescrizioneNoteApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(441, 160)
        Me.Controls.Add(Me.LabelDescrizioneNoteApprovazione)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TextBoxNoteApprovazione)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormElencoConnettoreOpenListaDiApprovazioneCausaleApprovazione"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxNoteApprovazione As TextBox
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents LabelDescrizioneNoteApprovazione As Label
End Class

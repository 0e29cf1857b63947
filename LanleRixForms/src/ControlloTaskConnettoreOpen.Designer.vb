<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloTaskConnettoreOpen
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
        Me.ButtonConfigura = New System.Windows.Forms.Button()
        Me.LabelDescrizioneConfigurazione = New System.Windows.Forms.Label()
        Me.ButtonEsegui = New System.Windows.Forms.Button()
        Me.GroupBoxDescrizioneTask = New System.Windows.Forms.GroupBox()
        Me.LabelDescrizioneSchedulazione = New System.Windows.Forms.Label()
        Me.GroupBoxDescrizioneTask.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonConfigura
        '
        Me.ButtonConfigura.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonConfigura.Location = New System.Drawing.Point(392, 24)
        Me.ButtonConfigura.Name = "ButtonConfigura"
        Me.ButtonConfigura.Size = New System.Drawing.Size(104, 23)
        Me.ButtonConfigura.TabIndex = 27
        Me.ButtonConfigura.Text = "Configura"
        Me.ButtonConfigura.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneConfigurazione
        '
        Me.LabelDescrizioneConfigurazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneConfigurazione.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneConfigurazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDescrizioneConfigurazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneConfigurazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneConfigurazione.Location = New System.Drawing.Point(8, 24)
        Me.LabelDescrizioneConfigurazione.Name = "LabelDescrizioneConfigurazione"
        Me.LabelDescrizioneConfigurazione.Size = New System.Drawing.Size(376, 24)
        Me.LabelDescrizioneConfigurazione.TabIndex = 28
        Me.LabelDescrizioneConfigurazione.Text = "LabelDescrizioneConfigurazione"
        Me.LabelDescrizioneConfigurazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonEsegui
        '
        Me.ButtonEsegui.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonEsegui.Location = New System.Drawing.Point(392, 56)
        Me.ButtonEsegui.Name = "ButtonEsegui"
        Me.ButtonEsegui.Size = New System.Drawing.Size(104, 23)
        Me.ButtonEsegui.TabIndex = 29
        Me.ButtonEsegui.Text = "Esegui"
        Me.ButtonEsegui.UseVisualStyleBackColor = True
        '
        'GroupBoxDescrizioneTask
        '
        Me.GroupBoxDescrizioneTask.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxDescrizioneTask.Controls.Add(Me.ButtonEsegui)
        Me.GroupBoxDescrizioneTask.Controls.Add(Me.ButtonConfigura)
        Me.GroupBoxDescrizioneTask.Controls.Add(Me.LabelDescrizioneSchedulazione)
        Me.GroupBoxDescrizioneTask.Controls.Add(Me.LabelDescrizioneConfigurazione)
        Me.GroupBoxDescrizioneTask.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxDescrizioneTask.Name = "GroupBoxDescrizioneTask"
        Me.GroupBoxDescrizioneTask.Size = New System.Drawing.Size(502, 88)
        Me.GroupBoxDescrizioneTask.TabIndex = 30
        Me.GroupBoxDescrizioneTask.TabStop = False
        Me.GroupBoxDescrizioneTask.Text = "GroupBoxDescrizioneTask"
        '
        'LabelDescrizioneSchedulazione
        '
        Me.LabelDescrizioneSchedulazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneSchedulazione.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneSchedulazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDescrizioneSchedulazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneSchedulazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSchedulazione.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneSchedulazione.Name = "LabelDescrizioneSchedulazione"
        Me.LabelDescrizioneSchedulazione.Size = New System.Drawing.Size(376, 24)
        Me.LabelDescrizioneSchedulazione.TabIndex = 30
        Me.LabelDescrizioneSchedulazione.Text = "LabelDescrizioneSchedulazione"
        Me.LabelDescrizioneSchedulazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlloTaskConnettoreOpen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.GroupBoxDescrizioneTask)
        Me.Name = "ControlloTaskConnettoreOpen"
        Me.Size = New System.Drawing.Size(519, 105)
        Me.GroupBoxDescrizioneTask.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonConfigura As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneConfigurazione As System.Windows.Forms.Label
    Friend WithEvents ButtonEsegui As System.Windows.Forms.Button
    Friend WithEvents GroupBoxDescrizioneTask As System.Windows.Forms.GroupBox
    Friend WithEvents LabelDescrizioneSchedulazione As System.Windows.Forms.Label

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MailFormProprietàMessaggio350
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
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.LabelDescrizioneErroreInvio = New System.Windows.Forms.Label()
        Me.LabelDataUltimoInvio = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataUltimoInvio = New System.Windows.Forms.Label()
        Me.LabelConnettoreInvio = New System.Windows.Forms.Label()
        Me.LabelDataCreazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneConnettoreInvio = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataCreazione = New System.Windows.Forms.Label()
        Me.TextBoxStringaErrore = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneStatoMessaggio = New System.Windows.Forms.Label()
        Me.LabelStatoMessaggio = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Location = New System.Drawing.Point(280, 320)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(72, 23)
        Me.ButtonChiudi.TabIndex = 0
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneErroreInvio
        '
        Me.LabelDescrizioneErroreInvio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneErroreInvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneErroreInvio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneErroreInvio.Location = New System.Drawing.Point(8, 104)
        Me.LabelDescrizioneErroreInvio.Name = "LabelDescrizioneErroreInvio"
        Me.LabelDescrizioneErroreInvio.Size = New System.Drawing.Size(344, 16)
        Me.LabelDescrizioneErroreInvio.TabIndex = 95
        Me.LabelDescrizioneErroreInvio.Text = "Errore invio"
        '
        'LabelDataUltimoInvio
        '
        Me.LabelDataUltimoInvio.BackColor = System.Drawing.Color.Transparent
        Me.LabelDataUltimoInvio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDataUltimoInvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataUltimoInvio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataUltimoInvio.Location = New System.Drawing.Point(96, 56)
        Me.LabelDataUltimoInvio.Name = "LabelDataUltimoInvio"
        Me.LabelDataUltimoInvio.Size = New System.Drawing.Size(256, 16)
        Me.LabelDataUltimoInvio.TabIndex = 94
        Me.LabelDataUltimoInvio.Text = "LabelDataUltimoInvio"
        Me.LabelDataUltimoInvio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneDataUltimoInvio
        '
        Me.LabelDescrizioneDataUltimoInvio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataUltimoInvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataUltimoInvio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataUltimoInvio.Location = New System.Drawing.Point(8, 56)
        Me.LabelDescrizioneDataUltimoInvio.Name = "LabelDescrizioneDataUltimoInvio"
        Me.LabelDescrizioneDataUltimoInvio.Size = New System.Drawing.Size(80, 16)
        Me.LabelDescrizioneDataUltimoInvio.TabIndex = 93
        Me.LabelDescrizioneDataUltimoInvio.Text = "Ultimo invio"
        Me.LabelDescrizioneDataUltimoInvio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelConnettoreInvio
        '
        Me.LabelConnettoreInvio.BackColor = System.Drawing.Color.Transparent
        Me.LabelConnettoreInvio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelConnettoreInvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelConnettoreInvio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelConnettoreInvio.Location = New System.Drawing.Point(96, 32)
        Me.LabelConnettoreInvio.Name = "LabelConnettoreInvio"
        Me.LabelConnettoreInvio.Size = New System.Drawing.Size(256, 16)
        Me.LabelConnettoreInvio.TabIndex = 92
        Me.LabelConnettoreInvio.Text = "LabelConnettoreInvio"
        Me.LabelConnettoreInvio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDataCreazione
        '
        Me.LabelDataCreazione.BackColor = System.Drawing.Color.Transparent
        Me.LabelDataCreazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDataCreazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataCreazione.Location = New System.Drawing.Point(96, 8)
        Me.LabelDataCreazione.Name = "LabelDataCreazione"
        Me.LabelDataCreazione.Size = New System.Drawing.Size(256, 16)
        Me.LabelDataCreazione.TabIndex = 91
        Me.LabelDataCreazione.Text = "LabelDataCreazione"
        Me.LabelDataCreazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneConnettoreInvio
        '
        Me.LabelDescrizioneConnettoreInvio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneConnettoreInvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneConnettoreInvio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneConnettoreInvio.Location = New System.Drawing.Point(8, 32)
        Me.LabelDescrizioneConnettoreInvio.Name = "LabelDescrizioneConnettoreInvio"
        Me.LabelDescrizioneConnettoreInvio.Size = New System.Drawing.Size(80, 16)
        Me.LabelDescrizioneConnettoreInvio.TabIndex = 90
        Me.LabelDescrizioneConnettoreInvio.Text = "Inviato da"
        Me.LabelDescrizioneConnettoreInvio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizioneDataCreazione
        '
        Me.LabelDescrizioneDataCreazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataCreazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataCreazione.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneDataCreazione.Name = "LabelDescrizioneDataCreazione"
        Me.LabelDescrizioneDataCreazione.Size = New System.Drawing.Size(80, 16)
        Me.LabelDescrizioneDataCreazione.TabIndex = 89
        Me.LabelDescrizioneDataCreazione.Text = "Creazione"
        Me.LabelDescrizioneDataCreazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxStringaErrore
        '
        Me.TextBoxStringaErrore.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxStringaErrore.Location = New System.Drawing.Point(8, 120)
        Me.TextBoxStringaErrore.Multiline = True
        Me.TextBoxStringaErrore.Name = "TextBoxStringaErrore"
        Me.TextBoxStringaErrore.ReadOnly = True
        Me.TextBoxStringaErrore.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxStringaErrore.Size = New System.Drawing.Size(344, 192)
        Me.TextBoxStringaErrore.TabIndex = 96
        Me.TextBoxStringaErrore.Text = "TextBoxStringaErrore"
        Me.TextBoxStringaErrore.WordWrap = False
        '
        'LabelDescrizioneStatoMessaggio
        '
        Me.LabelDescrizioneStatoMessaggio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneStatoMessaggio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneStatoMessaggio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneStatoMessaggio.Location = New System.Drawing.Point(8, 80)
        Me.LabelDescrizioneStatoMessaggio.Name = "LabelDescrizioneStatoMessaggio"
        Me.LabelDescrizioneStatoMessaggio.Size = New System.Drawing.Size(80, 16)
        Me.LabelDescrizioneStatoMessaggio.TabIndex = 97
        Me.LabelDescrizioneStatoMessaggio.Text = "Stato"
        Me.LabelDescrizioneStatoMessaggio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelStatoMessaggio
        '
        Me.LabelStatoMessaggio.BackColor = System.Drawing.Color.Transparent
        Me.LabelStatoMessaggio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelStatoMessaggio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelStatoMessaggio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoMessaggio.Location = New System.Drawing.Point(96, 80)
        Me.LabelStatoMessaggio.Name = "LabelStatoMessaggio"
        Me.LabelStatoMessaggio.Size = New System.Drawing.Size(256, 16)
        Me.LabelStatoMessaggio.TabIndex = 98
        Me.LabelStatoMessaggio.Text = "LabelStatoMessaggio"
        Me.LabelStatoMessaggio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MailFormProprietàMessaggio350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(359, 353)
        Me.Controls.Add(Me.LabelStatoMessaggio)
        Me.Controls.Add(Me.LabelDescrizioneStatoMessaggio)
        Me.Controls.Add(Me.TextBoxStringaErrore)
        Me.Controls.Add(Me.LabelDescrizioneErroreInvio)
        Me.Controls.Add(Me.LabelDataUltimoInvio)
        Me.Controls.Add(Me.LabelDescrizioneDataUltimoInvio)
        Me.Controls.Add(Me.LabelConnettoreInvio)
        Me.Controls.Add(Me.LabelDataCreazione)
        Me.Controls.Add(Me.LabelDescrizioneConnettoreInvio)
        Me.Controls.Add(Me.LabelDescrizioneDataCreazione)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MailFormProprietàMessaggio350"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MailForm350ProprietàMessaggio"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneErroreInvio As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimoInvio As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataUltimoInvio As System.Windows.Forms.Label
    Friend WithEvents LabelConnettoreInvio As System.Windows.Forms.Label
    Friend WithEvents LabelDataCreazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneConnettoreInvio As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataCreazione As System.Windows.Forms.Label
    Friend WithEvents TextBoxStringaErrore As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneStatoMessaggio As System.Windows.Forms.Label
    Friend WithEvents LabelStatoMessaggio As System.Windows.Forms.Label
End Class

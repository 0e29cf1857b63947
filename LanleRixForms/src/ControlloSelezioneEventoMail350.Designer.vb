<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloSelezioneEventoMail350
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
        Me.GroupBoxTipoMessaggio = New System.Windows.Forms.GroupBox()
        Me.ImageComboBoxTipoInvio = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipoInvio = New System.Windows.Forms.Label()
        Me.LabelTipoEvento = New System.Windows.Forms.Label()
        Me.ImageComboBoxTipoEvento = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipoOggetto = New System.Windows.Forms.Label()
        Me.ImageComboBoxTipoOggetto = New LanleRix.ImageControls.ImageComboBox()
        Me.GroupBoxAmbito = New System.Windows.Forms.GroupBox()
        Me.LabelContratto = New System.Windows.Forms.Label()
        Me.LabelFornitore = New System.Windows.Forms.Label()
        Me.LabelOrganizzazione = New System.Windows.Forms.Label()
        Me.ImageComboBoxAmbitoFornitore = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxAmbitoContratto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxAmbitoOrganizzazione = New LanleRix.ImageControls.ImageComboBox()
        Me.GroupBoxTipoMessaggio.SuspendLayout()
        Me.GroupBoxAmbito.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxTipoMessaggio
        '
        Me.GroupBoxTipoMessaggio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.ImageComboBoxTipoInvio)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.LabelTipoInvio)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.LabelTipoEvento)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.ImageComboBoxTipoEvento)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.LabelTipoOggetto)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.ImageComboBoxTipoOggetto)
        Me.GroupBoxTipoMessaggio.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxTipoMessaggio.Name = "GroupBoxTipoMessaggio"
        Me.GroupBoxTipoMessaggio.Size = New System.Drawing.Size(441, 120)
        Me.GroupBoxTipoMessaggio.TabIndex = 70
        Me.GroupBoxTipoMessaggio.TabStop = False
        Me.GroupBoxTipoMessaggio.Text = "Tipo messaggio"
        '
        'ImageComboBoxTipoInvio
        '
        Me.ImageComboBoxTipoInvio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipoInvio.Enabled = False
        Me.ImageComboBoxTipoInvio.Location = New System.Drawing.Point(112, 56)
        Me.ImageComboBoxTipoInvio.Name = "ImageComboBoxTipoInvio"
        Me.ImageComboBoxTipoInvio.SelectedIndex = -1
        Me.ImageComboBoxTipoInvio.Size = New System.Drawing.Size(321, 24)
        Me.ImageComboBoxTipoInvio.TabIndex = 67
        '
        'LabelTipoInvio
        '
        Me.LabelTipoInvio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoInvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoInvio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoInvio.Location = New System.Drawing.Point(8, 56)
        Me.LabelTipoInvio.Name = "LabelTipoInvio"
        Me.LabelTipoInvio.Size = New System.Drawing.Size(96, 16)
        Me.LabelTipoInvio.TabIndex = 66
        Me.LabelTipoInvio.Text = "Tipo invio"
        Me.LabelTipoInvio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTipoEvento
        '
        Me.LabelTipoEvento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoEvento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoEvento.Location = New System.Drawing.Point(8, 24)
        Me.LabelTipoEvento.Name = "LabelTipoEvento"
        Me.LabelTipoEvento.Size = New System.Drawing.Size(96, 16)
        Me.LabelTipoEvento.TabIndex = 62
        Me.LabelTipoEvento.Text = "Tipo evento"
        Me.LabelTipoEvento.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageComboBoxTipoEvento
        '
        Me.ImageComboBoxTipoEvento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipoEvento.Location = New System.Drawing.Point(112, 24)
        Me.ImageComboBoxTipoEvento.Name = "ImageComboBoxTipoEvento"
        Me.ImageComboBoxTipoEvento.SelectedIndex = -1
        Me.ImageComboBoxTipoEvento.Size = New System.Drawing.Size(321, 24)
        Me.ImageComboBoxTipoEvento.TabIndex = 63
        '
        'LabelTipoOggetto
        '
        Me.LabelTipoOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoOggetto.Location = New System.Drawing.Point(8, 88)
        Me.LabelTipoOggetto.Name = "LabelTipoOggetto"
        Me.LabelTipoOggetto.Size = New System.Drawing.Size(96, 16)
        Me.LabelTipoOggetto.TabIndex = 64
        Me.LabelTipoOggetto.Text = "Tipo oggetto"
        Me.LabelTipoOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageComboBoxTipoOggetto
        '
        Me.ImageComboBoxTipoOggetto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipoOggetto.Location = New System.Drawing.Point(112, 88)
        Me.ImageComboBoxTipoOggetto.Name = "ImageComboBoxTipoOggetto"
        Me.ImageComboBoxTipoOggetto.SelectedIndex = -1
        Me.ImageComboBoxTipoOggetto.Size = New System.Drawing.Size(321, 24)
        Me.ImageComboBoxTipoOggetto.TabIndex = 65
        '
        'GroupBoxAmbito
        '
        Me.GroupBoxAmbito.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxAmbito.Controls.Add(Me.LabelContratto)
        Me.GroupBoxAmbito.Controls.Add(Me.LabelFornitore)
        Me.GroupBoxAmbito.Controls.Add(Me.LabelOrganizzazione)
        Me.GroupBoxAmbito.Controls.Add(Me.ImageComboBoxAmbitoFornitore)
        Me.GroupBoxAmbito.Controls.Add(Me.ImageComboBoxAmbitoContratto)
        Me.GroupBoxAmbito.Controls.Add(Me.ImageComboBoxAmbitoOrganizzazione)
        Me.GroupBoxAmbito.Location = New System.Drawing.Point(8, 136)
        Me.GroupBoxAmbito.Name = "GroupBoxAmbito"
        Me.GroupBoxAmbito.Size = New System.Drawing.Size(441, 120)
        Me.GroupBoxAmbito.TabIndex = 71
        Me.GroupBoxAmbito.TabStop = False
        Me.GroupBoxAmbito.Text = "Ambito"
        '
        'LabelContratto
        '
        Me.LabelContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelContratto.Location = New System.Drawing.Point(8, 88)
        Me.LabelContratto.Name = "LabelContratto"
        Me.LabelContratto.Size = New System.Drawing.Size(96, 16)
        Me.LabelContratto.TabIndex = 78
        Me.LabelContratto.Text = "Contratto"
        Me.LabelContratto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelFornitore
        '
        Me.LabelFornitore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFornitore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFornitore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFornitore.Location = New System.Drawing.Point(8, 56)
        Me.LabelFornitore.Name = "LabelFornitore"
        Me.LabelFornitore.Size = New System.Drawing.Size(96, 16)
        Me.LabelFornitore.TabIndex = 77
        Me.LabelFornitore.Text = "Fornitore"
        Me.LabelFornitore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelOrganizzazione
        '
        Me.LabelOrganizzazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelOrganizzazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelOrganizzazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOrganizzazione.Location = New System.Drawing.Point(8, 24)
        Me.LabelOrganizzazione.Name = "LabelOrganizzazione"
        Me.LabelOrganizzazione.Size = New System.Drawing.Size(96, 16)
        Me.LabelOrganizzazione.TabIndex = 76
        Me.LabelOrganizzazione.Text = "Organizzazione"
        Me.LabelOrganizzazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageComboBoxAmbitoFornitore
        '
        Me.ImageComboBoxAmbitoFornitore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxAmbitoFornitore.Location = New System.Drawing.Point(112, 56)
        Me.ImageComboBoxAmbitoFornitore.Name = "ImageComboBoxAmbitoFornitore"
        Me.ImageComboBoxAmbitoFornitore.SelectedIndex = -1
        Me.ImageComboBoxAmbitoFornitore.Size = New System.Drawing.Size(321, 24)
        Me.ImageComboBoxAmbitoFornitore.TabIndex = 75
        '
        'ImageComboBoxAmbitoContratto
        '
        Me.ImageComboBoxAmbitoContratto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxAmbitoContratto.Location = New System.Drawing.Point(112, 88)
        Me.ImageComboBoxAmbitoContratto.Name = "ImageComboBoxAmbitoContratto"
        Me.ImageComboBoxAmbitoContratto.SelectedIndex = -1
        Me.ImageComboBoxAmbitoContratto.Size = New System.Drawing.Size(321, 24)
        Me.ImageComboBoxAmbitoContratto.TabIndex = 67
        '
        'ImageComboBoxAmbitoOrganizzazione
        '
        Me.ImageComboBoxAmbitoOrganizzazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxAmbitoOrganizzazione.Location = New System.Drawing.Point(112, 24)
        Me.ImageComboBoxAmbitoOrganizzazione.Name = "ImageComboBoxAmbitoOrganizzazione"
        Me.ImageComboBoxAmbitoOrganizzazione.SelectedIndex = -1
        Me.ImageComboBoxAmbitoOrganizzazione.Size = New System.Drawing.Size(321, 24)
        Me.ImageComboBoxAmbitoOrganizzazione.TabIndex = 66
        '
        'ControlloSelezioneEventoMail350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBoxAmbito)
        Me.Controls.Add(Me.GroupBoxTipoMessaggio)
        Me.Name = "ControlloSelezioneEventoMail350"
        Me.Size = New System.Drawing.Size(458, 267)
        Me.GroupBoxTipoMessaggio.ResumeLayout(False)
        Me.GroupBoxAmbito.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxTipoMessaggio As System.Windows.Forms.GroupBox
    Friend WithEvents ImageComboBoxTipoInvio As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTipoInvio As System.Windows.Forms.Label
    Friend WithEvents LabelTipoEvento As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxTipoEvento As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTipoOggetto As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxTipoOggetto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents GroupBoxAmbito As System.Windows.Forms.GroupBox
    Friend WithEvents LabelContratto As System.Windows.Forms.Label
    Friend WithEvents LabelFornitore As System.Windows.Forms.Label
    Friend WithEvents LabelOrganizzazione As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxAmbitoFornitore As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxAmbitoContratto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxAmbitoOrganizzazione As LanleRix.ImageControls.ImageComboBox

End Class

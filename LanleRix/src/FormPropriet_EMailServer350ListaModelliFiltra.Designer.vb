<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàEMailServer350ListaModelliFiltra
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
        Me.GroupBoxTipoMessaggio = New System.Windows.Forms.GroupBox()
        Me.CheckBoxFiltraPerTipoOggetto = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFiltraPerTipoEvento = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFiltraPerTipoInvio = New System.Windows.Forms.CheckBox()
        Me.ImageComboBoxTipoInvio = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxTipoEvento = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxTipoOggetto = New LanleRix.ImageControls.ImageComboBox()
        Me.GroupBoxAmbito = New System.Windows.Forms.GroupBox()
        Me.CheckBoxFiltraPerContratto = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFiltraPerFornitore = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFiltraPerOrganizzazione = New System.Windows.Forms.CheckBox()
        Me.ImageComboBoxFornitore = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxContratto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxOrganizzazione = New LanleRix.ImageControls.ImageComboBox()
        Me.ButtonFiltra = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.GroupBoxTipoMessaggio.SuspendLayout()
        Me.GroupBoxAmbito.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxTipoMessaggio
        '
        Me.GroupBoxTipoMessaggio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.CheckBoxFiltraPerTipoOggetto)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.CheckBoxFiltraPerTipoEvento)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.CheckBoxFiltraPerTipoInvio)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.ImageComboBoxTipoInvio)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.ImageComboBoxTipoEvento)
        Me.GroupBoxTipoMessaggio.Controls.Add(Me.ImageComboBoxTipoOggetto)
        Me.GroupBoxTipoMessaggio.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxTipoMessaggio.Name = "GroupBoxTipoMessaggio"
        Me.GroupBoxTipoMessaggio.Size = New System.Drawing.Size(563, 120)
        Me.GroupBoxTipoMessaggio.TabIndex = 69
        Me.GroupBoxTipoMessaggio.TabStop = False
        Me.GroupBoxTipoMessaggio.Text = "Tipo messaggio"
        '
        'CheckBoxFiltraPerTipoOggetto
        '
        Me.CheckBoxFiltraPerTipoOggetto.AutoSize = True
        Me.CheckBoxFiltraPerTipoOggetto.Location = New System.Drawing.Point(8, 88)
        Me.CheckBoxFiltraPerTipoOggetto.Name = "CheckBoxFiltraPerTipoOggetto"
        Me.CheckBoxFiltraPerTipoOggetto.Size = New System.Drawing.Size(136, 17)
        Me.CheckBoxFiltraPerTipoOggetto.TabIndex = 70
        Me.CheckBoxFiltraPerTipoOggetto.Text = "Filtra per tipo di oggetto"
        Me.CheckBoxFiltraPerTipoOggetto.UseVisualStyleBackColor = True
        '
        'CheckBoxFiltraPerTipoEvento
        '
        Me.CheckBoxFiltraPerTipoEvento.AutoSize = True
        Me.CheckBoxFiltraPerTipoEvento.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxFiltraPerTipoEvento.Name = "CheckBoxFiltraPerTipoEvento"
        Me.CheckBoxFiltraPerTipoEvento.Size = New System.Drawing.Size(133, 17)
        Me.CheckBoxFiltraPerTipoEvento.TabIndex = 69
        Me.CheckBoxFiltraPerTipoEvento.Text = "Filtra per tipo di evento"
        Me.CheckBoxFiltraPerTipoEvento.UseVisualStyleBackColor = True
        '
        'CheckBoxFiltraPerTipoInvio
        '
        Me.CheckBoxFiltraPerTipoInvio.AutoSize = True
        Me.CheckBoxFiltraPerTipoInvio.Location = New System.Drawing.Point(8, 56)
        Me.CheckBoxFiltraPerTipoInvio.Name = "CheckBoxFiltraPerTipoInvio"
        Me.CheckBoxFiltraPerTipoInvio.Size = New System.Drawing.Size(122, 17)
        Me.CheckBoxFiltraPerTipoInvio.TabIndex = 68
        Me.CheckBoxFiltraPerTipoInvio.Text = "Filtra per tipo di invio"
        Me.CheckBoxFiltraPerTipoInvio.UseVisualStyleBackColor = True
        '
        'ImageComboBoxTipoInvio
        '
        Me.ImageComboBoxTipoInvio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipoInvio.Enabled = False
        Me.ImageComboBoxTipoInvio.Location = New System.Drawing.Point(152, 56)
        Me.ImageComboBoxTipoInvio.Name = "ImageComboBoxTipoInvio"
        Me.ImageComboBoxTipoInvio.SelectedIndex = -1
        Me.ImageComboBoxTipoInvio.Size = New System.Drawing.Size(403, 24)
        Me.ImageComboBoxTipoInvio.TabIndex = 67
        '
        'ImageComboBoxTipoEvento
        '
        Me.ImageComboBoxTipoEvento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipoEvento.Location = New System.Drawing.Point(152, 24)
        Me.ImageComboBoxTipoEvento.Name = "ImageComboBoxTipoEvento"
        Me.ImageComboBoxTipoEvento.SelectedIndex = -1
        Me.ImageComboBoxTipoEvento.Size = New System.Drawing.Size(403, 24)
        Me.ImageComboBoxTipoEvento.TabIndex = 63
        '
        'ImageComboBoxTipoOggetto
        '
        Me.ImageComboBoxTipoOggetto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipoOggetto.Location = New System.Drawing.Point(152, 88)
        Me.ImageComboBoxTipoOggetto.Name = "ImageComboBoxTipoOggetto"
        Me.ImageComboBoxTipoOggetto.SelectedIndex = -1
        Me.ImageComboBoxTipoOggetto.Size = New System.Drawing.Size(403, 24)
        Me.ImageComboBoxTipoOggetto.TabIndex = 65
        '
        'GroupBoxAmbito
        '
        Me.GroupBoxAmbito.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxAmbito.Controls.Add(Me.CheckBoxFiltraPerContratto)
        Me.GroupBoxAmbito.Controls.Add(Me.CheckBoxFiltraPerFornitore)
        Me.GroupBoxAmbito.Controls.Add(Me.CheckBoxFiltraPerOrganizzazione)
        Me.GroupBoxAmbito.Controls.Add(Me.ImageComboBoxFornitore)
        Me.GroupBoxAmbito.Controls.Add(Me.ImageComboBoxContratto)
        Me.GroupBoxAmbito.Controls.Add(Me.ImageComboBoxOrganizzazione)
        Me.GroupBoxAmbito.Location = New System.Drawing.Point(8, 144)
        Me.GroupBoxAmbito.Name = "GroupBoxAmbito"
        Me.GroupBoxAmbito.Size = New System.Drawing.Size(563, 120)
        Me.GroupBoxAmbito.TabIndex = 70
        Me.GroupBoxAmbito.TabStop = False
        Me.GroupBoxAmbito.Text = "Ambito"
        '
        'CheckBoxFiltraPerContratto
        '
        Me.CheckBoxFiltraPerContratto.AutoSize = True
        Me.CheckBoxFiltraPerContratto.Location = New System.Drawing.Point(8, 88)
        Me.CheckBoxFiltraPerContratto.Name = "CheckBoxFiltraPerContratto"
        Me.CheckBoxFiltraPerContratto.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxFiltraPerContratto.TabIndex = 78
        Me.CheckBoxFiltraPerContratto.Text = "Filtra per contratto"
        Me.CheckBoxFiltraPerContratto.UseVisualStyleBackColor = True
        '
        'CheckBoxFiltraPerFornitore
        '
        Me.CheckBoxFiltraPerFornitore.AutoSize = True
        Me.CheckBoxFiltraPerFornitore.Location = New System.Drawing.Point(8, 56)
        Me.CheckBoxFiltraPerFornitore.Name = "CheckBoxFiltraPerFornitore"
        Me.CheckBoxFiltraPerFornitore.Size = New System.Drawing.Size(107, 17)
        Me.CheckBoxFiltraPerFornitore.TabIndex = 77
        Me.CheckBoxFiltraPerFornitore.Text = "Filtra per fornitore"
        Me.CheckBoxFiltraPerFornitore.UseVisualStyleBackColor = True
        '
        'CheckBoxFiltraPerOrganizzazione
        '
        Me.CheckBoxFiltraPerOrganizzazione.AutoSize = True
        Me.CheckBoxFiltraPerOrganizzazione.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxFiltraPerOrganizzazione.Name = "CheckBoxFiltraPerOrganizzazione"
        Me.CheckBoxFiltraPerOrganizzazione.Size = New System.Drawing.Size(139, 17)
        Me.CheckBoxFiltraPerOrganizzazione.TabIndex = 76
        Me.CheckBoxFiltraPerOrganizzazione.Text = "Filtra per organizzazione"
        Me.CheckBoxFiltraPerOrganizzazione.UseVisualStyleBackColor = True
        '
        'ImageComboBoxFornitore
        '
        Me.ImageComboBoxFornitore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxFornitore.Location = New System.Drawing.Point(152, 56)
        Me.ImageComboBoxFornitore.Name = "ImageComboBoxFornitore"
        Me.ImageComboBoxFornitore.SelectedIndex = -1
        Me.ImageComboBoxFornitore.Size = New System.Drawing.Size(403, 24)
        Me.ImageComboBoxFornitore.TabIndex = 75
        '
        'ImageComboBoxContratto
        '
        Me.ImageComboBoxContratto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxContratto.Location = New System.Drawing.Point(152, 88)
        Me.ImageComboBoxContratto.Name = "ImageComboBoxContratto"
        Me.ImageComboBoxContratto.SelectedIndex = -1
        Me.ImageComboBoxContratto.Size = New System.Drawing.Size(403, 24)
        Me.ImageComboBoxContratto.TabIndex = 67
        '
        'ImageComboBoxOrganizzazione
        '
        Me.ImageComboBoxOrganizzazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxOrganizzazione.Location = New System.Drawing.Point(152, 24)
        Me.ImageComboBoxOrganizzazione.Name = "ImageComboBoxOrganizzazione"
        Me.ImageComboBoxOrganizzazione.SelectedIndex = -1
        Me.ImageComboBoxOrganizzazione.Size = New System.Drawing.Size(403, 24)
        Me.ImageComboBoxOrganizzazione.TabIndex = 66
        '
        'ButtonFiltra
        '
        Me.ButtonFiltra.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonFiltra.Location = New System.Drawing.Point(419, 280)
        Me.ButtonFiltra.Name = "ButtonFiltra"
        Me.ButtonFiltra.Size = New System.Drawing.Size(75, 23)
        Me.ButtonFiltra.TabIndex = 71
        Me.ButtonFiltra.Text = "Filtra"
        Me.ButtonFiltra.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.Location = New System.Drawing.Point(499, 280)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 72
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'FormProprietàEMailServer350ListaModelliFiltra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 314)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonFiltra)
        Me.Controls.Add(Me.GroupBoxAmbito)
        Me.Controls.Add(Me.GroupBoxTipoMessaggio)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàEMailServer350ListaModelliFiltra"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormProprietàEMailServer350ListaModelliFiltra"
        Me.GroupBoxTipoMessaggio.ResumeLayout(False)
        Me.GroupBoxTipoMessaggio.PerformLayout()
        Me.GroupBoxAmbito.ResumeLayout(False)
        Me.GroupBoxAmbito.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxTipoMessaggio As System.Windows.Forms.GroupBox
    Friend WithEvents ImageComboBoxTipoEvento As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipoOggetto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents GroupBoxAmbito As System.Windows.Forms.GroupBox
    Friend WithEvents ImageComboBoxFornitore As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxContratto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxOrganizzazione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ButtonFiltra As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ImageComboBoxTipoInvio As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents CheckBoxFiltraPerTipoOggetto As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFiltraPerTipoEvento As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFiltraPerTipoInvio As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFiltraPerContratto As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFiltraPerFornitore As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFiltraPerOrganizzazione As System.Windows.Forms.CheckBox
End Class

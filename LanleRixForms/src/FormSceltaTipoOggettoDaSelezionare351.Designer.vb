<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSceltaTipoOggettoDaSelezionare351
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
        Me.ButtonSelezionaServizioEnterprise = New System.Windows.Forms.Button()
        Me.ButtonSelezionaPostazione = New System.Windows.Forms.Button()
        Me.ButtonSelezionaOggettoHardware = New System.Windows.Forms.Button()
        Me.LabelDescrizioneTipoOggettoDaSelezionare = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonSelezionaFornitore = New System.Windows.Forms.Button()
        Me.ButtonSelezionaContratto = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonSelezionaServizioEnterprise
        '
        Me.ButtonSelezionaServizioEnterprise.Image = My.Resources.Resources.ICONA_MENU_SERVIZIO_ENTERPRISE
        Me.ButtonSelezionaServizioEnterprise.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaServizioEnterprise.ImageKey = "(none)"
        Me.ButtonSelezionaServizioEnterprise.Location = New System.Drawing.Point(280, 32)
        Me.ButtonSelezionaServizioEnterprise.Name = "ButtonSelezionaServizioEnterprise"
        Me.ButtonSelezionaServizioEnterprise.Size = New System.Drawing.Size(128, 32)
        Me.ButtonSelezionaServizioEnterprise.TabIndex = 0
        Me.ButtonSelezionaServizioEnterprise.Text = "Servizio enterprise"
        Me.ButtonSelezionaServizioEnterprise.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaServizioEnterprise.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaServizioEnterprise.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaPostazione
        '
        Me.ButtonSelezionaPostazione.Image = My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.ButtonSelezionaPostazione.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaPostazione.ImageKey = "(none)"
        Me.ButtonSelezionaPostazione.Location = New System.Drawing.Point(144, 32)
        Me.ButtonSelezionaPostazione.Name = "ButtonSelezionaPostazione"
        Me.ButtonSelezionaPostazione.Size = New System.Drawing.Size(128, 32)
        Me.ButtonSelezionaPostazione.TabIndex = 1
        Me.ButtonSelezionaPostazione.Text = "Postazione"
        Me.ButtonSelezionaPostazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaPostazione.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaPostazione.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaOggettoHardware
        '
        Me.ButtonSelezionaOggettoHardware.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_OGGETTO
        Me.ButtonSelezionaOggettoHardware.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaOggettoHardware.ImageKey = "(none)"
        Me.ButtonSelezionaOggettoHardware.Location = New System.Drawing.Point(8, 32)
        Me.ButtonSelezionaOggettoHardware.Name = "ButtonSelezionaOggettoHardware"
        Me.ButtonSelezionaOggettoHardware.Size = New System.Drawing.Size(128, 32)
        Me.ButtonSelezionaOggettoHardware.TabIndex = 2
        Me.ButtonSelezionaOggettoHardware.Text = "Oggetto hardware"
        Me.ButtonSelezionaOggettoHardware.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaOggettoHardware.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaOggettoHardware.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneTipoOggettoDaSelezionare
        '
        Me.LabelDescrizioneTipoOggettoDaSelezionare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoOggettoDaSelezionare.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Name = "LabelDescrizioneTipoOggettoDaSelezionare"
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Size = New System.Drawing.Size(400, 16)
        Me.LabelDescrizioneTipoOggettoDaSelezionare.TabIndex = 87
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Text = "Tipo di oggetto da selezionare"
        Me.LabelDescrizioneTipoOggettoDaSelezionare.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAnnulla.ImageKey = "(none)"
        Me.ButtonAnnulla.Location = New System.Drawing.Point(280, 72)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(128, 32)
        Me.ButtonAnnulla.TabIndex = 92
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaFornitore
        '
        Me.ButtonSelezionaFornitore.Image = My.Resources.Resources.ICONA_MENU_FORNITORE
        Me.ButtonSelezionaFornitore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaFornitore.ImageKey = "(none)"
        Me.ButtonSelezionaFornitore.Location = New System.Drawing.Point(8, 72)
        Me.ButtonSelezionaFornitore.Name = "ButtonSelezionaFornitore"
        Me.ButtonSelezionaFornitore.Size = New System.Drawing.Size(128, 32)
        Me.ButtonSelezionaFornitore.TabIndex = 93
        Me.ButtonSelezionaFornitore.Text = "Fornitore"
        Me.ButtonSelezionaFornitore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaFornitore.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaFornitore.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaContratto
        '
        Me.ButtonSelezionaContratto.Image = My.Resources.Resources.ICONA_MENU_CONTRATTO
        Me.ButtonSelezionaContratto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaContratto.ImageKey = "(none)"
        Me.ButtonSelezionaContratto.Location = New System.Drawing.Point(144, 72)
        Me.ButtonSelezionaContratto.Name = "ButtonSelezionaContratto"
        Me.ButtonSelezionaContratto.Size = New System.Drawing.Size(128, 32)
        Me.ButtonSelezionaContratto.TabIndex = 94
        Me.ButtonSelezionaContratto.Text = "Contratto"
        Me.ButtonSelezionaContratto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaContratto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaContratto.UseVisualStyleBackColor = True
        '
        'FormSceltaTipoOggettoDaSelezionare351
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(415, 114)
        Me.Controls.Add(Me.ButtonSelezionaContratto)
        Me.Controls.Add(Me.ButtonSelezionaFornitore)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.LabelDescrizioneTipoOggettoDaSelezionare)
        Me.Controls.Add(Me.ButtonSelezionaOggettoHardware)
        Me.Controls.Add(Me.ButtonSelezionaPostazione)
        Me.Controls.Add(Me.ButtonSelezionaServizioEnterprise)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSceltaTipoOggettoDaSelezionare351"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormSceltaTipoOggettoDaSelezionare"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonSelezionaServizioEnterprise As System.Windows.Forms.Button
    Friend WithEvents ButtonSelezionaPostazione As System.Windows.Forms.Button
    Friend WithEvents ButtonSelezionaOggettoHardware As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneTipoOggettoDaSelezionare As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonSelezionaFornitore As System.Windows.Forms.Button
    Friend WithEvents ButtonSelezionaContratto As System.Windows.Forms.Button
End Class

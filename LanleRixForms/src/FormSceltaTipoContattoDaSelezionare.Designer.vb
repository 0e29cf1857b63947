<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FormSceltaTipoContattoDaSelezionare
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSceltaTipoContattoDaSelezionare))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonSelezionaPostazione = New System.Windows.Forms.Button()
        Me.LabelDescrizioneTipoContattoDaSelezionare = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonSelezionaContattoAlternativo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "ServizioEnterprise")
        Me.ImageListBottoni.Images.SetKeyName(1, "Postazione")
        Me.ImageListBottoni.Images.SetKeyName(2, "OggettoHardware")
        '
        'ButtonSelezionaPostazione
        '
        Me.ButtonSelezionaPostazione.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaPostazione.ImageKey = "Postazione"
        Me.ButtonSelezionaPostazione.ImageList = Me.ImageListBottoni
        Me.ButtonSelezionaPostazione.Location = New System.Drawing.Point(8, 32)
        Me.ButtonSelezionaPostazione.Name = "ButtonSelezionaPostazione"
        Me.ButtonSelezionaPostazione.Size = New System.Drawing.Size(168, 32)
        Me.ButtonSelezionaPostazione.TabIndex = 1
        Me.ButtonSelezionaPostazione.Text = "Postazione"
        Me.ButtonSelezionaPostazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaPostazione.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaPostazione.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneTipoContattoDaSelezionare
        '
        Me.LabelDescrizioneTipoContattoDaSelezionare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoContattoDaSelezionare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoContattoDaSelezionare.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoContattoDaSelezionare.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneTipoContattoDaSelezionare.Name = "LabelDescrizioneTipoContattoDaSelezionare"
        Me.LabelDescrizioneTipoContattoDaSelezionare.Size = New System.Drawing.Size(536, 16)
        Me.LabelDescrizioneTipoContattoDaSelezionare.TabIndex = 87
        Me.LabelDescrizioneTipoContattoDaSelezionare.Text = "Tipo di contatto da selezionare"
        Me.LabelDescrizioneTipoContattoDaSelezionare.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAnnulla.ImageKey = "(none)"
        Me.ButtonAnnulla.Location = New System.Drawing.Point(376, 32)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(168, 32)
        Me.ButtonAnnulla.TabIndex = 92
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaContattoAlternativo
        '
        Me.ButtonSelezionaContattoAlternativo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaContattoAlternativo.ImageKey = "Postazione"
        Me.ButtonSelezionaContattoAlternativo.ImageList = Me.ImageListBottoni
        Me.ButtonSelezionaContattoAlternativo.Location = New System.Drawing.Point(184, 32)
        Me.ButtonSelezionaContattoAlternativo.Name = "ButtonSelezionaContattoAlternativo"
        Me.ButtonSelezionaContattoAlternativo.Size = New System.Drawing.Size(168, 32)
        Me.ButtonSelezionaContattoAlternativo.TabIndex = 93
        Me.ButtonSelezionaContattoAlternativo.Text = "Contatto alternativo"
        Me.ButtonSelezionaContattoAlternativo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaContattoAlternativo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaContattoAlternativo.UseVisualStyleBackColor = True
        '
        'FormSceltaTipoContattoDaSelezionare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(550, 72)
        Me.Controls.Add(Me.ButtonSelezionaContattoAlternativo)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.LabelDescrizioneTipoContattoDaSelezionare)
        Me.Controls.Add(Me.ButtonSelezionaPostazione)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSceltaTipoContattoDaSelezionare"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormSceltaTipoContattoDaSelezionare"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonSelezionaPostazione As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneTipoContattoDaSelezionare As System.Windows.Forms.Label
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonSelezionaContattoAlternativo As System.Windows.Forms.Button
End Class

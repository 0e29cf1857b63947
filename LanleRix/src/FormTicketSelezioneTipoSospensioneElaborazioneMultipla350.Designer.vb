<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTicketSelezioneTipoSospensioneElaborazioneMultipla350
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.ControlloSelezioneTipoSospensione = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneTipoSospensione350_light
    Me.LabelTipoSospensione = New System.Windows.Forms.Label
    Me.ButtonSeleziona = New System.Windows.Forms.Button
    Me.ButtonAnnulla = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'ControlloSelezioneTipoSospensione
    '
    Me.ControlloSelezioneTipoSospensione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ControlloSelezioneTipoSospensione.Location = New System.Drawing.Point(128, 16)
    Me.ControlloSelezioneTipoSospensione.Name = "ControlloSelezioneTipoSospensione"
    Me.ControlloSelezioneTipoSospensione.Size = New System.Drawing.Size(454, 24)
    Me.ControlloSelezioneTipoSospensione.TabIndex = 0
    Me.ControlloSelezioneTipoSospensione.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
    '
    'LabelTipoSospensione
    '
    Me.LabelTipoSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.LabelTipoSospensione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.LabelTipoSospensione.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.LabelTipoSospensione.Location = New System.Drawing.Point(8, 16)
    Me.LabelTipoSospensione.Name = "LabelTipoSospensione"
    Me.LabelTipoSospensione.Size = New System.Drawing.Size(112, 16)
    Me.LabelTipoSospensione.TabIndex = 7
    Me.LabelTipoSospensione.Text = "Tipo di sospensione"
    Me.LabelTipoSospensione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'ButtonSeleziona
    '
    Me.ButtonSeleziona.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButtonSeleziona.Location = New System.Drawing.Point(424, 56)
    Me.ButtonSeleziona.Name = "ButtonSeleziona"
    Me.ButtonSeleziona.Size = New System.Drawing.Size(75, 23)
    Me.ButtonSeleziona.TabIndex = 8
    Me.ButtonSeleziona.Text = "Seleziona"
    Me.ButtonSeleziona.UseVisualStyleBackColor = True
    '
    'ButtonAnnulla
    '
    Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.ButtonAnnulla.Location = New System.Drawing.Point(504, 56)
    Me.ButtonAnnulla.Name = "ButtonAnnulla"
    Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
    Me.ButtonAnnulla.TabIndex = 9
    Me.ButtonAnnulla.Text = "Annulla"
    Me.ButtonAnnulla.UseVisualStyleBackColor = True
    '
    'FormTicketSelezioneTipoSospensioneElaborazioneMultipla350
    '
    Me.AcceptButton = Me.ButtonSeleziona
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.ButtonAnnulla
    Me.ClientSize = New System.Drawing.Size(590, 87)
    Me.Controls.Add(Me.ButtonAnnulla)
    Me.Controls.Add(Me.ButtonSeleziona)
    Me.Controls.Add(Me.LabelTipoSospensione)
    Me.Controls.Add(Me.ControlloSelezioneTipoSospensione)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormTicketSelezioneTipoSospensioneElaborazioneMultipla350"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "FormTicketSelezioneTipoSoluzione"
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents ControlloSelezioneTipoSospensione As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneTipoSospensione350_light
  Friend WithEvents LabelTipoSospensione As System.Windows.Forms.Label
  Friend WithEvents ButtonSeleziona As System.Windows.Forms.Button
  Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button

End Class

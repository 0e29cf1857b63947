<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAggiungiFornitoreContrattoTipoCoperturaAutorizzato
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.LabelDescrizioneTipoCopertura = New System.Windows.Forms.Label()
        Me.ImageComboTipiCopertura = New LanleRix.ImageControls.ImageComboBox()
        Me.TreeViewFornitoreContratto = New System.Windows.Forms.TreeView()
        Me.LabelDescrizioneFornitoreEContratto = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(320, 138)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 104
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(400, 138)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 105
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneTipoCopertura
        '
        Me.LabelDescrizioneTipoCopertura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoCopertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoCopertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoCopertura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoCopertura.Location = New System.Drawing.Point(8, 80)
        Me.LabelDescrizioneTipoCopertura.Name = "LabelDescrizioneTipoCopertura"
        Me.LabelDescrizioneTipoCopertura.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneTipoCopertura.TabIndex = 107
        Me.LabelDescrizioneTipoCopertura.Text = "Tipo copertura"
        Me.LabelDescrizioneTipoCopertura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboTipiCopertura
        '
        Me.ImageComboTipiCopertura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiCopertura.Location = New System.Drawing.Point(8, 96)
        Me.ImageComboTipiCopertura.Name = "ImageComboTipiCopertura"
        Me.ImageComboTipiCopertura.SelectedIndex = -1
        Me.ImageComboTipiCopertura.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiCopertura.TabIndex = 106
        '
        'TreeViewFornitoreContratto
        '
        Me.TreeViewFornitoreContratto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeViewFornitoreContratto.Location = New System.Drawing.Point(8, 24)
        Me.TreeViewFornitoreContratto.Name = "TreeViewFornitoreContratto"
        Me.TreeViewFornitoreContratto.Size = New System.Drawing.Size(464, 40)
        Me.TreeViewFornitoreContratto.TabIndex = 116
        '
        'LabelDescrizioneFornitoreEContratto
        '
        Me.LabelDescrizioneFornitoreEContratto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneFornitoreEContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneFornitoreEContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneFornitoreEContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneFornitoreEContratto.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneFornitoreEContratto.Name = "LabelDescrizioneFornitoreEContratto"
        Me.LabelDescrizioneFornitoreEContratto.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneFornitoreEContratto.TabIndex = 117
        Me.LabelDescrizioneFornitoreEContratto.Text = "Fornitore e contratto"
        Me.LabelDescrizioneFornitoreEContratto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormAggiungiFornitoreContrattoTipoCoperturaAutorizzato
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(484, 170)
        Me.Controls.Add(Me.LabelDescrizioneFornitoreEContratto)
        Me.Controls.Add(Me.TreeViewFornitoreContratto)
        Me.Controls.Add(Me.LabelDescrizioneTipoCopertura)
        Me.Controls.Add(Me.ImageComboTipiCopertura)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAggiungiFornitoreContrattoTipoCoperturaAutorizzato"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiFornitoreContrattoTipoCoperturaAutorizzato"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneTipoCopertura As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiCopertura As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TreeViewFornitoreContratto As System.Windows.Forms.TreeView
    Friend WithEvents LabelDescrizioneFornitoreEContratto As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAggiungiGruppoSupportoAutorizzatoAperturaDigitazione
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
        Me.LabelDescrizioneGruppoSupporto = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.DropDownAutocompleteGruppiSupporto = New LanleRix.ImageControls.DropDownAutocompleteIfContains()
        Me.SuspendLayout()
        '
        'LabelDescrizioneGruppoSupporto
        '
        Me.LabelDescrizioneGruppoSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneGruppoSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneGruppoSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneGruppoSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneGruppoSupporto.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneGruppoSupporto.Name = "LabelDescrizioneGruppoSupporto"
        Me.LabelDescrizioneGruppoSupporto.Size = New System.Drawing.Size(464, 16)
        Me.LabelDescrizioneGruppoSupporto.TabIndex = 103
        Me.LabelDescrizioneGruppoSupporto.Text = "Gruppo di supporto"
        Me.LabelDescrizioneGruppoSupporto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(320, 56)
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
        Me.ButtonAnnulla.Location = New System.Drawing.Point(400, 56)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 105
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'DropDownAutocompleteGruppiSupporto
        '
        Me.DropDownAutocompleteGruppiSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DropDownAutocompleteGruppiSupporto.DataSource = Nothing
        Me.DropDownAutocompleteGruppiSupporto.Location = New System.Drawing.Point(8, 24)
        Me.DropDownAutocompleteGruppiSupporto.Name = "DropDownAutocompleteGruppiSupporto"
        Me.DropDownAutocompleteGruppiSupporto.SelectedIndex = -1
        Me.DropDownAutocompleteGruppiSupporto.SelectionLength = 0
        Me.DropDownAutocompleteGruppiSupporto.SelectionStart = 0
        Me.DropDownAutocompleteGruppiSupporto.Size = New System.Drawing.Size(464, 21)
        Me.DropDownAutocompleteGruppiSupporto.TabIndex = 106
        '
        'FormAggiungiGruppoSupportoAutorizzatoAperturaDigitazione
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(484, 89)
        Me.Controls.Add(Me.DropDownAutocompleteGruppiSupporto)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneGruppoSupporto)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 128)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 128)
        Me.Name = "FormAggiungiGruppoSupportoAutorizzatoAperturaDigitazione"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiGruppoSupportoAutorizzato"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelDescrizioneGruppoSupporto As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents DropDownAutocompleteGruppiSupporto As LanleRix.ImageControls.DropDownAutocompleteIfContains
End Class

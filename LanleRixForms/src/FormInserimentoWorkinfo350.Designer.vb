<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInserimentoWorkinfo350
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
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.TextBoxTestoWorkinfo = New System.Windows.Forms.TextBox()
        Me.LabelInserisciUnNotaDiLavorazione = New System.Windows.Forms.Label()
        Me.CheckBoxSwPublic = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(308, 161)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 0
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(388, 161)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 1
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'TextBoxTestoWorkinfo
        '
        Me.TextBoxTestoWorkinfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxTestoWorkinfo.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxTestoWorkinfo.Multiline = True
        Me.TextBoxTestoWorkinfo.Name = "TextBoxTestoWorkinfo"
        Me.TextBoxTestoWorkinfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxTestoWorkinfo.Size = New System.Drawing.Size(452, 104)
        Me.TextBoxTestoWorkinfo.TabIndex = 157
        Me.TextBoxTestoWorkinfo.Text = "TextBoxTestoWorkinfo"
        '
        'LabelInserisciUnNotaDiLavorazione
        '
        Me.LabelInserisciUnNotaDiLavorazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelInserisciUnNotaDiLavorazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelInserisciUnNotaDiLavorazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelInserisciUnNotaDiLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelInserisciUnNotaDiLavorazione.Location = New System.Drawing.Point(8, 8)
        Me.LabelInserisciUnNotaDiLavorazione.Name = "LabelInserisciUnNotaDiLavorazione"
        Me.LabelInserisciUnNotaDiLavorazione.Size = New System.Drawing.Size(188, 16)
        Me.LabelInserisciUnNotaDiLavorazione.TabIndex = 156
        Me.LabelInserisciUnNotaDiLavorazione.Text = "Inserisci una nota di lavorazione"
        '
        'CheckBoxSwPublic
        '
        Me.CheckBoxSwPublic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxSwPublic.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxSwPublic.Location = New System.Drawing.Point(296, 136)
        Me.CheckBoxSwPublic.Name = "CheckBoxSwPublic"
        Me.CheckBoxSwPublic.Size = New System.Drawing.Size(160, 17)
        Me.CheckBoxSwPublic.TabIndex = 160
        Me.CheckBoxSwPublic.Text = "Questa nota è pubblica"
        Me.CheckBoxSwPublic.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxSwPublic.UseVisualStyleBackColor = True
        '
        'FormInserimentoWorkinfo350
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(467, 191)
        Me.Controls.Add(Me.TextBoxTestoWorkinfo)
        Me.Controls.Add(Me.LabelInserisciUnNotaDiLavorazione)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.CheckBoxSwPublic)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormInserimentoWorkinfo350"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormInserimentoWorkinfo350"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents TextBoxTestoWorkinfo As System.Windows.Forms.TextBox
    Friend WithEvents LabelInserisciUnNotaDiLavorazione As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSwPublic As System.Windows.Forms.CheckBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAvvisoLicenzaInScadenza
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
        Me.LabelTestoAvviso = New System.Windows.Forms.Label()
        Me.LabelDataScadenza = New System.Windows.Forms.Label()
        Me.NumericUpDownGiorni = New System.Windows.Forms.NumericUpDown()
        Me.LabelGiorni = New System.Windows.Forms.Label()
        Me.RadioButtonContinuaAVisualizzare = New System.Windows.Forms.RadioButton()
        Me.RadioButtonRicordameloFra = New System.Windows.Forms.RadioButton()
        Me.RadioButtonNonRicordarmeloPiù = New System.Windows.Forms.RadioButton()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownGiorni, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelTestoAvviso
        '
        Me.LabelTestoAvviso.BackColor = System.Drawing.Color.White
        Me.LabelTestoAvviso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTestoAvviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTestoAvviso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTestoAvviso.Location = New System.Drawing.Point(8, 8)
        Me.LabelTestoAvviso.Name = "LabelTestoAvviso"
        Me.LabelTestoAvviso.Size = New System.Drawing.Size(520, 24)
        Me.LabelTestoAvviso.TabIndex = 40
        Me.LabelTestoAvviso.Text = "Il database nomeserver\nomeistanza\nomedatabase ha la licenza scaduta o in scadenza"
        Me.LabelTestoAvviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDataScadenza
        '
        Me.LabelDataScadenza.BackColor = System.Drawing.Color.White
        Me.LabelDataScadenza.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDataScadenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDataScadenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataScadenza.Location = New System.Drawing.Point(8, 40)
        Me.LabelDataScadenza.Name = "LabelDataScadenza"
        Me.LabelDataScadenza.Size = New System.Drawing.Size(520, 24)
        Me.LabelDataScadenza.TabIndex = 42
        Me.LabelDataScadenza.Text = "La licenza scadrà il 1 gennaio 2021"
        Me.LabelDataScadenza.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDownGiorni
        '
        Me.NumericUpDownGiorni.Location = New System.Drawing.Point(136, 104)
        Me.NumericUpDownGiorni.Name = "NumericUpDownGiorni"
        Me.NumericUpDownGiorni.Size = New System.Drawing.Size(56, 20)
        Me.NumericUpDownGiorni.TabIndex = 44
        Me.NumericUpDownGiorni.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDownGiorni.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'LabelGiorni
        '
        Me.LabelGiorni.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelGiorni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelGiorni.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGiorni.Location = New System.Drawing.Point(200, 104)
        Me.LabelGiorni.Name = "LabelGiorni"
        Me.LabelGiorni.Size = New System.Drawing.Size(120, 16)
        Me.LabelGiorni.TabIndex = 45
        Me.LabelGiorni.Text = "giorni"
        '
        'RadioButtonContinuaAVisualizzare
        '
        Me.RadioButtonContinuaAVisualizzare.AutoSize = True
        Me.RadioButtonContinuaAVisualizzare.Checked = True
        Me.RadioButtonContinuaAVisualizzare.Location = New System.Drawing.Point(24, 80)
        Me.RadioButtonContinuaAVisualizzare.Name = "RadioButtonContinuaAVisualizzare"
        Me.RadioButtonContinuaAVisualizzare.Size = New System.Drawing.Size(171, 17)
        Me.RadioButtonContinuaAVisualizzare.TabIndex = 46
        Me.RadioButtonContinuaAVisualizzare.TabStop = True
        Me.RadioButtonContinuaAVisualizzare.Text = "Continua a visualizzare l'avviso"
        Me.RadioButtonContinuaAVisualizzare.UseVisualStyleBackColor = True
        '
        'RadioButtonRicordameloFra
        '
        Me.RadioButtonRicordameloFra.AutoSize = True
        Me.RadioButtonRicordameloFra.Location = New System.Drawing.Point(24, 104)
        Me.RadioButtonRicordameloFra.Name = "RadioButtonRicordameloFra"
        Me.RadioButtonRicordameloFra.Size = New System.Drawing.Size(99, 17)
        Me.RadioButtonRicordameloFra.TabIndex = 47
        Me.RadioButtonRicordameloFra.Text = "Ricordamelo fra"
        Me.RadioButtonRicordameloFra.UseVisualStyleBackColor = True
        '
        'RadioButtonNonRicordarmeloPiù
        '
        Me.RadioButtonNonRicordarmeloPiù.AutoSize = True
        Me.RadioButtonNonRicordarmeloPiù.Location = New System.Drawing.Point(24, 128)
        Me.RadioButtonNonRicordarmeloPiù.Name = "RadioButtonNonRicordarmeloPiù"
        Me.RadioButtonNonRicordarmeloPiù.Size = New System.Drawing.Size(122, 17)
        Me.RadioButtonNonRicordarmeloPiù.TabIndex = 48
        Me.RadioButtonNonRicordarmeloPiù.Text = "Non ricordarmelo più"
        Me.RadioButtonNonRicordarmeloPiù.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(368, 152)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 49
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(448, 152)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 50
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'FormAvvisoLicenzaInScadenza
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(532, 185)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.RadioButtonNonRicordarmeloPiù)
        Me.Controls.Add(Me.RadioButtonRicordameloFra)
        Me.Controls.Add(Me.RadioButtonContinuaAVisualizzare)
        Me.Controls.Add(Me.LabelGiorni)
        Me.Controls.Add(Me.NumericUpDownGiorni)
        Me.Controls.Add(Me.LabelDataScadenza)
        Me.Controls.Add(Me.LabelTestoAvviso)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAvvisoLicenzaInScadenza"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Avviso di licenza in scadenza"
        CType(Me.NumericUpDownGiorni, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelTestoAvviso As System.Windows.Forms.Label
    Friend WithEvents LabelDataScadenza As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownGiorni As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGiorni As System.Windows.Forms.Label
    Friend WithEvents RadioButtonContinuaAVisualizzare As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonRicordameloFra As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonNonRicordarmeloPiù As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormImpostaDimensioneMassimaAllegato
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
        Me.LabelDescrizioneDimensioneMassimaAllegato = New System.Windows.Forms.Label()
        Me.NumericUpDownDimensioneMassimaAllegato = New System.Windows.Forms.NumericUpDown()
        Me.ButtonImposta = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownDimensioneMassimaAllegato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelDescrizioneDimensioneMassimaAllegato
        '
        Me.LabelDescrizioneDimensioneMassimaAllegato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDimensioneMassimaAllegato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDimensioneMassimaAllegato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDimensioneMassimaAllegato.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneDimensioneMassimaAllegato.Name = "LabelDescrizioneDimensioneMassimaAllegato"
        Me.LabelDescrizioneDimensioneMassimaAllegato.Size = New System.Drawing.Size(152, 40)
        Me.LabelDescrizioneDimensioneMassimaAllegato.TabIndex = 49
        Me.LabelDescrizioneDimensioneMassimaAllegato.Text = "Dimensione massima allegato (0 = ILLIMITATO)"
        Me.LabelDescrizioneDimensioneMassimaAllegato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDownDimensioneMassimaAllegato
        '
        Me.NumericUpDownDimensioneMassimaAllegato.Location = New System.Drawing.Point(168, 16)
        Me.NumericUpDownDimensioneMassimaAllegato.Name = "NumericUpDownDimensioneMassimaAllegato"
        Me.NumericUpDownDimensioneMassimaAllegato.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDownDimensioneMassimaAllegato.TabIndex = 50
        '
        'ButtonImposta
        '
        Me.ButtonImposta.Location = New System.Drawing.Point(240, 16)
        Me.ButtonImposta.Name = "ButtonImposta"
        Me.ButtonImposta.Size = New System.Drawing.Size(75, 23)
        Me.ButtonImposta.TabIndex = 51
        Me.ButtonImposta.Text = "Imposta"
        Me.ButtonImposta.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Location = New System.Drawing.Point(320, 16)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 52
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'FormImpostaDimensioneMassimaAllegato
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(401, 56)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonImposta)
        Me.Controls.Add(Me.NumericUpDownDimensioneMassimaAllegato)
        Me.Controls.Add(Me.LabelDescrizioneDimensioneMassimaAllegato)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormImpostaDimensioneMassimaAllegato"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormImpostaDimensioneMassimaAllegato"
        CType(Me.NumericUpDownDimensioneMassimaAllegato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneDimensioneMassimaAllegato As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownDimensioneMassimaAllegato As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonImposta As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
End Class

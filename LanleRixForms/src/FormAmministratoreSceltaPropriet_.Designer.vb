<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAmministratoreSceltaProprietà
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
        Me.ButtonProprietàGlobali = New System.Windows.Forms.Button()
        Me.ButtonProprietàLocali = New System.Windows.Forms.Button()
        Me.LabelDomanda = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonProprietàGlobali
        '
        Me.ButtonProprietàGlobali.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonProprietàGlobali.Location = New System.Drawing.Point(16, 56)
        Me.ButtonProprietàGlobali.Name = "ButtonProprietàGlobali"
        Me.ButtonProprietàGlobali.Size = New System.Drawing.Size(160, 32)
        Me.ButtonProprietàGlobali.TabIndex = 63
        Me.ButtonProprietàGlobali.Text = "Mostra le proprietà globali"
        Me.ButtonProprietàGlobali.UseVisualStyleBackColor = True
        '
        'ButtonProprietàLocali
        '
        Me.ButtonProprietàLocali.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonProprietàLocali.Location = New System.Drawing.Point(184, 56)
        Me.ButtonProprietàLocali.Name = "ButtonProprietàLocali"
        Me.ButtonProprietàLocali.Size = New System.Drawing.Size(160, 32)
        Me.ButtonProprietàLocali.TabIndex = 64
        Me.ButtonProprietàLocali.Text = "Mostra le proprietà locali"
        Me.ButtonProprietàLocali.UseVisualStyleBackColor = True
        '
        'LabelDomanda
        '
        Me.LabelDomanda.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDomanda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDomanda.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDomanda.Location = New System.Drawing.Point(8, 8)
        Me.LabelDomanda.Name = "LabelDomanda"
        Me.LabelDomanda.Size = New System.Drawing.Size(344, 40)
        Me.LabelDomanda.TabIndex = 65
        Me.LabelDomanda.Text = "Questo oggetto è definito sia a livello di organizzazione che a livello locale. Se" &
    "leziona il tipo di proprietà da mostrare"
        Me.LabelDomanda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormAmministratoreSceltaProprietà
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(362, 96)
        Me.Controls.Add(Me.LabelDomanda)
        Me.Controls.Add(Me.ButtonProprietàLocali)
        Me.Controls.Add(Me.ButtonProprietàGlobali)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAmministratoreSceltaProprietà"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAmministratoreSceltaProprietà"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonProprietàGlobali As System.Windows.Forms.Button
    Friend WithEvents ButtonProprietàLocali As System.Windows.Forms.Button
    Friend WithEvents LabelDomanda As System.Windows.Forms.Label
End Class

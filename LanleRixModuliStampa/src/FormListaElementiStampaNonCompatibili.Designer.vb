<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormListaElementiStampaNonCompatibili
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.GrigliaDati = New System.Windows.Forms.DataGridView
        Me.ButtonChiudi = New System.Windows.Forms.Button
        Me.LabelAvvisoErroriCaricamentoModulo = New System.Windows.Forms.Label
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrigliaDati
        '
        Me.GrigliaDati.AllowUserToAddRows = False
        Me.GrigliaDati.AllowUserToDeleteRows = False
        Me.GrigliaDati.AllowUserToResizeRows = False
        Me.GrigliaDati.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrigliaDati.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaDati.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GrigliaDati.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaDati.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaDati.Location = New System.Drawing.Point(0, 56)
        Me.GrigliaDati.MultiSelect = False
        Me.GrigliaDati.Name = "GrigliaDati"
        Me.GrigliaDati.RowHeadersVisible = False
        Me.GrigliaDati.RowHeadersWidth = 4
        Me.GrigliaDati.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaDati.RowTemplate.Height = 20
        Me.GrigliaDati.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrigliaDati.Size = New System.Drawing.Size(767, 286)
        Me.GrigliaDati.TabIndex = 77
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonChiudi.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonChiudi.Location = New System.Drawing.Point(665, 349)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(96, 23)
        Me.ButtonChiudi.TabIndex = 78
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'LabelAvvisoErroriCaricamentoModulo
        '
        Me.LabelAvvisoErroriCaricamentoModulo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAvvisoErroriCaricamentoModulo.BackColor = System.Drawing.Color.White
        Me.LabelAvvisoErroriCaricamentoModulo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAvvisoErroriCaricamentoModulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAvvisoErroriCaricamentoModulo.Location = New System.Drawing.Point(8, 8)
        Me.LabelAvvisoErroriCaricamentoModulo.Name = "LabelAvvisoErroriCaricamentoModulo"
        Me.LabelAvvisoErroriCaricamentoModulo.Size = New System.Drawing.Size(754, 40)
        Me.LabelAvvisoErroriCaricamentoModulo.TabIndex = 79
        Me.LabelAvvisoErroriCaricamentoModulo.Text = "Il caricamento del modulo di stampa ha generato almeno un errore. Gli elementi con" & _
            " errori sono stati riportati nella tabella seguente."
        Me.LabelAvvisoErroriCaricamentoModulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormListaElementiStampaNonCompatibili
        '
        Me.AcceptButton = Me.ButtonChiudi
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(767, 380)
        Me.Controls.Add(Me.LabelAvvisoErroriCaricamentoModulo)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.GrigliaDati)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(900, 700)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(650, 400)
        Me.Name = "FormListaElementiStampaNonCompatibili"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormListaElementiStampaNonCompatibili"
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrigliaDati As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents LabelAvvisoErroriCaricamentoModulo As System.Windows.Forms.Label
End Class

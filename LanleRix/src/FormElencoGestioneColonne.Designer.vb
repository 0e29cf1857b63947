<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoGestioneColonne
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
    'Non modificarla nell'editor del codice sorgente)
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.TextBoxFiltro = New System.Windows.Forms.TextBox()
        Me.DataGridViewColonneTabella = New System.Windows.Forms.DataGridView()
        Me.ButtonCheckAll = New System.Windows.Forms.Button()
        Me.ButtonUncheckAll = New System.Windows.Forms.Button()
        CType(Me.DataGridViewColonneTabella, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChiudi.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonChiudi.Location = New System.Drawing.Point(208, 445)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(80, 24)
        Me.ButtonChiudi.TabIndex = 53
        Me.ButtonChiudi.Text = "Chiudi"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAnnulla.Location = New System.Drawing.Point(296, 445)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(80, 24)
        Me.ButtonAnnulla.TabIndex = 55
        Me.ButtonAnnulla.Text = "Annulla"
        '
        'TextBoxFiltro
        '
        Me.TextBoxFiltro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFiltro.Location = New System.Drawing.Point(8, 8)
        Me.TextBoxFiltro.Name = "TextBoxFiltro"
        Me.TextBoxFiltro.Size = New System.Drawing.Size(312, 20)
        Me.TextBoxFiltro.TabIndex = 56
        '
        'DataGridViewColonneTabella
        '
        Me.DataGridViewColonneTabella.AllowUserToAddRows = False
        Me.DataGridViewColonneTabella.AllowUserToDeleteRows = False
        Me.DataGridViewColonneTabella.AllowUserToResizeColumns = False
        Me.DataGridViewColonneTabella.AllowUserToResizeRows = False
        Me.DataGridViewColonneTabella.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewColonneTabella.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewColonneTabella.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridViewColonneTabella.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewColonneTabella.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridViewColonneTabella.Location = New System.Drawing.Point(8, 40)
        Me.DataGridViewColonneTabella.MultiSelect = False
        Me.DataGridViewColonneTabella.Name = "DataGridViewColonneTabella"
        Me.DataGridViewColonneTabella.RowHeadersVisible = False
        Me.DataGridViewColonneTabella.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridViewColonneTabella.Size = New System.Drawing.Size(368, 394)
        Me.DataGridViewColonneTabella.TabIndex = 57
        '
        'ButtonCheckAll
        '
        Me.ButtonCheckAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCheckAll.Image = My.Resources.Resources.ICONA_CHECKED
        Me.ButtonCheckAll.Location = New System.Drawing.Point(328, 8)
        Me.ButtonCheckAll.Name = "ButtonCheckAll"
        Me.ButtonCheckAll.Size = New System.Drawing.Size(24, 23)
        Me.ButtonCheckAll.TabIndex = 58
        Me.ButtonCheckAll.UseVisualStyleBackColor = True
        '
        'ButtonUncheckAll
        '
        Me.ButtonUncheckAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonUncheckAll.Image = My.Resources.Resources.ICONA_UNCHECKED
        Me.ButtonUncheckAll.Location = New System.Drawing.Point(352, 8)
        Me.ButtonUncheckAll.Name = "ButtonUncheckAll"
        Me.ButtonUncheckAll.Size = New System.Drawing.Size(24, 23)
        Me.ButtonUncheckAll.TabIndex = 59
        Me.ButtonUncheckAll.UseVisualStyleBackColor = True
        '
        'FormElencoGestioneColonne
        '
        Me.AcceptButton = Me.ButtonChiudi
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(384, 475)
        Me.Controls.Add(Me.ButtonUncheckAll)
        Me.Controls.Add(Me.ButtonCheckAll)
        Me.Controls.Add(Me.DataGridViewColonneTabella)
        Me.Controls.Add(Me.TextBoxFiltro)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(400, 800)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 400)
        Me.Name = "FormElencoGestioneColonne"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormElencoGestioneColonne"
        CType(Me.DataGridViewColonneTabella, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents TextBoxFiltro As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewColonneTabella As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonCheckAll As System.Windows.Forms.Button
    Friend WithEvents ButtonUncheckAll As System.Windows.Forms.Button
End Class

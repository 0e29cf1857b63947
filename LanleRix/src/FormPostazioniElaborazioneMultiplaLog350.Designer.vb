<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPostazioniElaborazioneMultiplaLog350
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPostazioniElaborazioneMultiplaLog350))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.GrigliaDatiVB = New System.Windows.Forms.DataGridView()
        Me.FlowLayoutPanelDestra = New System.Windows.Forms.FlowLayoutPanel()
        Me.ProgressBarEsecuzioneOperazioni = New System.Windows.Forms.ProgressBar()
        CType(Me.GrigliaDatiVB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanelDestra.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'GrigliaDatiVB
        '
        Me.GrigliaDatiVB.AllowUserToAddRows = False
        Me.GrigliaDatiVB.AllowUserToDeleteRows = False
        Me.GrigliaDatiVB.AllowUserToResizeRows = False
        resources.ApplyResources(Me.GrigliaDatiVB, "GrigliaDatiVB")
        Me.GrigliaDatiVB.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaDatiVB.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.GrigliaDatiVB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaDatiVB.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaDatiVB.MultiSelect = False
        Me.GrigliaDatiVB.Name = "GrigliaDatiVB"
        Me.GrigliaDatiVB.RowHeadersVisible = False
        Me.GrigliaDatiVB.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaDatiVB.RowTemplate.Height = 20
        Me.GrigliaDatiVB.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'FlowLayoutPanelDestra
        '
        resources.ApplyResources(Me.FlowLayoutPanelDestra, "FlowLayoutPanelDestra")
        Me.FlowLayoutPanelDestra.Controls.Add(Me.ButtonChiudi)
        Me.FlowLayoutPanelDestra.Name = "FlowLayoutPanelDestra"
        '
        'ProgressBarEsecuzioneOperazioni
        '
        resources.ApplyResources(Me.ProgressBarEsecuzioneOperazioni, "ProgressBarEsecuzioneOperazioni")
        Me.ProgressBarEsecuzioneOperazioni.Name = "ProgressBarEsecuzioneOperazioni"
        '
        'FormPostazioniElaborazioneMultiplaLog350
        '
        Me.AcceptButton = Me.ButtonChiudi
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonChiudi
        Me.Controls.Add(Me.ProgressBarEsecuzioneOperazioni)
        Me.Controls.Add(Me.FlowLayoutPanelDestra)
        Me.Controls.Add(Me.GrigliaDatiVB)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPostazioniElaborazioneMultiplaLog350"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.GrigliaDatiVB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanelDestra.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents GrigliaDatiVB As System.Windows.Forms.DataGridView
    Friend WithEvents FlowLayoutPanelDestra As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ProgressBarEsecuzioneOperazioni As System.Windows.Forms.ProgressBar
End Class

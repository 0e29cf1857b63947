<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCreaOggettoHardwareMultiploLog350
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCreaOggettoHardwareMultiploLog350))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ButtonChiudi = New System.Windows.Forms.Button
        Me.GrigliaDatiVB = New System.Windows.Forms.DataGridView
        Me.ProgressBarCaricamentoDati = New System.Windows.Forms.ProgressBar
        CType(Me.GrigliaDatiVB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'GrigliaDatiVB
        '
        Me.GrigliaDatiVB.AllowUserToAddRows = False
        Me.GrigliaDatiVB.AllowUserToDeleteRows = False
        Me.GrigliaDatiVB.AllowUserToResizeRows = False
        Me.GrigliaDatiVB.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaDatiVB.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GrigliaDatiVB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.GrigliaDatiVB, "GrigliaDatiVB")
        Me.GrigliaDatiVB.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaDatiVB.MultiSelect = False
        Me.GrigliaDatiVB.Name = "GrigliaDatiVB"
        Me.GrigliaDatiVB.RowHeadersVisible = False
        Me.GrigliaDatiVB.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaDatiVB.RowTemplate.Height = 20
        Me.GrigliaDatiVB.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'ProgressBarCaricamentoDati
        '
        resources.ApplyResources(Me.ProgressBarCaricamentoDati, "ProgressBarCaricamentoDati")
        Me.ProgressBarCaricamentoDati.Name = "ProgressBarCaricamentoDati"
        '
        'FormCreaOggettoHardwareMultiploLog350
        '
        Me.AcceptButton = Me.ButtonChiudi
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.ProgressBarCaricamentoDati)
        Me.Controls.Add(Me.GrigliaDatiVB)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCreaOggettoHardwareMultiploLog350"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.GrigliaDatiVB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents GrigliaDatiVB As System.Windows.Forms.DataGridView
    Friend WithEvents ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCreaOggettoHardwareMultiploLog250
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCreaOggettoHardwareMultiploLog250))
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.GrigliaDatiVB = New System.Windows.Forms.DataGridView()
        Me.FlowLayoutPanelDestra = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.GrigliaDatiVB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanelDestra.SuspendLayout()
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
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaDatiVB.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle15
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
        'FlowLayoutPanelDestra
        '
        resources.ApplyResources(Me.FlowLayoutPanelDestra, "FlowLayoutPanelDestra")
        Me.FlowLayoutPanelDestra.Controls.Add(Me.ButtonChiudi)
        Me.FlowLayoutPanelDestra.Name = "FlowLayoutPanelDestra"
        '
        'FormCreaOggettoHardwareMultiploLog250
        '
        Me.AcceptButton = Me.ButtonChiudi
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanelDestra)
        Me.Controls.Add(Me.GrigliaDatiVB)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCreaOggettoHardwareMultiploLog250"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.GrigliaDatiVB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanelDestra.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents GrigliaDatiVB As System.Windows.Forms.DataGridView
    Friend WithEvents FlowLayoutPanelDestra As System.Windows.Forms.FlowLayoutPanel
End Class

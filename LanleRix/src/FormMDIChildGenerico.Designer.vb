<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMDIChildGenerico
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try

    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ' NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    ' Può essere modificata in Progettazione Windows Form.  
    ' Non modificarla mediante l'editor del codice.
    Friend WithEvents GrigliaDatiVB As System.Windows.Forms.DataGridView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMDIChildGenerico))
        Me.GrigliaDatiVB = New System.Windows.Forms.DataGridView()
        CType(Me.GrigliaDatiVB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.GrigliaDatiVB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrigliaDatiVB.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaDatiVB.Location = New System.Drawing.Point(0, 0)
        Me.GrigliaDatiVB.MultiSelect = False
        Me.GrigliaDatiVB.Name = "GrigliaDatiVB"
        Me.GrigliaDatiVB.RowHeadersVisible = False
        Me.GrigliaDatiVB.RowHeadersWidth = 4
        Me.GrigliaDatiVB.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaDatiVB.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrigliaDatiVB.Size = New System.Drawing.Size(492, 323)
        Me.GrigliaDatiVB.TabIndex = 0
        '
        'FormMDIChildGenerico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 323)
        Me.Controls.Add(Me.GrigliaDatiVB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMDIChildGenerico"
        Me.ShowInTaskbar = False
        Me.Text = "FormMDIChildGenerico"
        CType(Me.GrigliaDatiVB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

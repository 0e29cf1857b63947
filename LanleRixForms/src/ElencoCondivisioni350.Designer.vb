<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ElencoCondivisioni350
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrigliaDati
        '
        Me.GrigliaDati.AllowUserToAddRows = False
        Me.GrigliaDati.AllowUserToDeleteRows = False
        Me.GrigliaDati.AllowUserToOrderColumns = True
        Me.GrigliaDati.AllowUserToResizeRows = False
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
        Me.GrigliaDati.Location = New System.Drawing.Point(0, 0)
        Me.GrigliaDati.MultiSelect = False
        Me.GrigliaDati.Name = "GrigliaDati"
        Me.GrigliaDati.RowHeadersVisible = False
        Me.GrigliaDati.RowHeadersWidth = 4
        Me.GrigliaDati.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaDati.RowTemplate.Height = 17
        Me.GrigliaDati.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrigliaDati.Size = New System.Drawing.Size(243, 168)
        Me.GrigliaDati.TabIndex = 76
        '
        'ElencoCondivisioni350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrigliaDati)
        Me.Name = "ElencoAutorizzazioni350"
        Me.Size = New System.Drawing.Size(282, 214)
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrigliaDati As System.Windows.Forms.DataGridView

End Class

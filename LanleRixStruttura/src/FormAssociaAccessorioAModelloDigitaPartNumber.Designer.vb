<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAssociaAccessorioAModelloDigitaPartNumber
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAssociaAccessorioAModelloDigitaPartNumber))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.TextBoxPartNumber = New System.Windows.Forms.TextBox
        Me.LabelPartNumber = New System.Windows.Forms.Label
        Me.GrigliaDatiVB = New System.Windows.Forms.DataGridView
        CType(Me.GrigliaDatiVB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'TextBoxPartNumber
        '
        Me.TextBoxPartNumber.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.TextBoxPartNumber, "TextBoxPartNumber")
        Me.TextBoxPartNumber.Name = "TextBoxPartNumber"
        '
        'LabelPartNumber
        '
        Me.LabelPartNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelPartNumber, "LabelPartNumber")
        Me.LabelPartNumber.Name = "LabelPartNumber"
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
        Me.GrigliaDatiVB.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.GrigliaDatiVB, "GrigliaDatiVB")
        Me.GrigliaDatiVB.MultiSelect = False
        Me.GrigliaDatiVB.Name = "GrigliaDatiVB"
        Me.GrigliaDatiVB.RowHeadersVisible = False
        Me.GrigliaDatiVB.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaDatiVB.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'FormAssociaAccessorioAModelloDigitaPartNumber
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.GrigliaDatiVB)
        Me.Controls.Add(Me.TextBoxPartNumber)
        Me.Controls.Add(Me.LabelPartNumber)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssociaAccessorioAModelloDigitaPartNumber"
        Me.ShowInTaskbar = False
        CType(Me.GrigliaDatiVB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents TextBoxPartNumber As System.Windows.Forms.TextBox
    Friend WithEvents LabelPartNumber As System.Windows.Forms.Label
    Friend WithEvents GrigliaDatiVB As System.Windows.Forms.DataGridView
End Class

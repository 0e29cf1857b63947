Imports LanleRix.ImageControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OggettoTabella
    Inherits OggettoGrafico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OggettoTabella))
        Me.GrigliaDati = New System.Windows.Forms.DataGridView()
        Me.PictureBoxNonCompatibile = New System.Windows.Forms.PictureBox()
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNonCompatibile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrigliaDati
        '
        Me.GrigliaDati.AllowUserToAddRows = False
        Me.GrigliaDati.AllowUserToDeleteRows = False
        Me.GrigliaDati.AllowUserToResizeColumns = False
        Me.GrigliaDati.AllowUserToResizeRows = False
        Me.GrigliaDati.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaDati.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.GrigliaDati.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaDati.ColumnHeadersVisible = False
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaDati.DefaultCellStyle = DataGridViewCellStyle10
        Me.GrigliaDati.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaDati.Enabled = False
        Me.GrigliaDati.Location = New System.Drawing.Point(0, 0)
        Me.GrigliaDati.MultiSelect = False
        Me.GrigliaDati.Name = "GrigliaDati"
        Me.GrigliaDati.RowHeadersVisible = False
        Me.GrigliaDati.RowHeadersWidth = 4
        Me.GrigliaDati.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaDati.RowTemplate.Height = 17
        Me.GrigliaDati.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.GrigliaDati.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrigliaDati.Size = New System.Drawing.Size(144, 128)
        Me.GrigliaDati.TabIndex = 76
        '
        'PictureBoxNonCompatibile
        '
        Me.PictureBoxNonCompatibile.BackColor = System.Drawing.Color.White
        Me.PictureBoxNonCompatibile.Image = CType(resources.GetObject("PictureBoxNonCompatibile.Image"), System.Drawing.Image)
        Me.PictureBoxNonCompatibile.Location = New System.Drawing.Point(152, 128)
        Me.PictureBoxNonCompatibile.Name = "PictureBoxNonCompatibile"
        Me.PictureBoxNonCompatibile.Size = New System.Drawing.Size(28, 24)
        Me.PictureBoxNonCompatibile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxNonCompatibile.TabIndex = 77
        Me.PictureBoxNonCompatibile.TabStop = False
        Me.PictureBoxNonCompatibile.Visible = False
        '
        'OggettoTabella
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.PictureBoxNonCompatibile)
        Me.Controls.Add(Me.GrigliaDati)
        Me.Name = "OggettoTabella"
        Me.Size = New System.Drawing.Size(212, 191)
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxNonCompatibile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GrigliaDati As DataGridView
    Friend WithEvents PictureBoxNonCompatibile As PictureBox
End Class

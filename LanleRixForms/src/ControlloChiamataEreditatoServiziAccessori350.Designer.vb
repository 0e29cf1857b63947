<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoServiziAccessori350
    Inherits LanleRix.Forms._ControlloChiamataGenerico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoServiziAccessori350))
        Me.GridServiziAccessori = New System.Windows.Forms.DataGridView
        Me.ContextMenuStripServiziAccessori = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemElimina = New System.Windows.Forms.ToolStripMenuItem
        Me.ButtonAggiungiServizio = New System.Windows.Forms.Button
        Me.LabelServizioAccessorio = New System.Windows.Forms.Label
        Me.ImageComboServiziAccessori = New LanleRix.ImageControls.ImageComboBox
        CType(Me.GridServiziAccessori, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripServiziAccessori.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridServiziAccessori
        '
        Me.GridServiziAccessori.AllowUserToAddRows = False
        Me.GridServiziAccessori.AllowUserToDeleteRows = False
        Me.GridServiziAccessori.AllowUserToResizeRows = False
        Me.GridServiziAccessori.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridServiziAccessori.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridServiziAccessori.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.GridServiziAccessori.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GridServiziAccessori.ContextMenuStrip = Me.ContextMenuStripServiziAccessori
        Me.GridServiziAccessori.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GridServiziAccessori.Location = New System.Drawing.Point(8, 40)
        Me.GridServiziAccessori.MultiSelect = False
        Me.GridServiziAccessori.Name = "GridServiziAccessori"
        Me.GridServiziAccessori.RowHeadersVisible = False
        Me.GridServiziAccessori.RowHeadersWidth = 4
        Me.GridServiziAccessori.RowTemplate.Height = 17
        Me.GridServiziAccessori.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridServiziAccessori.Size = New System.Drawing.Size(744, 216)
        Me.GridServiziAccessori.TabIndex = 78
        '
        'ContextMenuStripServiziAccessori
        '
        Me.ContextMenuStripServiziAccessori.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemElimina})
        Me.ContextMenuStripServiziAccessori.Name = "ContextMenuStripServiziAccessori"
        Me.ContextMenuStripServiziAccessori.Size = New System.Drawing.Size(114, 26)
        '
        'ToolStripMenuItemElimina
        '
        Me.ToolStripMenuItemElimina.Image = CType(resources.GetObject("ToolStripMenuItemElimina.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemElimina.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ToolStripMenuItemElimina.Name = "ToolStripMenuItemElimina"
        Me.ToolStripMenuItemElimina.Size = New System.Drawing.Size(113, 22)
        Me.ToolStripMenuItemElimina.Text = "Elimina"
        '
        'ButtonAggiungiServizio
        '
        Me.ButtonAggiungiServizio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiServizio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiServizio.Location = New System.Drawing.Point(632, 8)
        Me.ButtonAggiungiServizio.Name = "ButtonAggiungiServizio"
        Me.ButtonAggiungiServizio.Size = New System.Drawing.Size(120, 24)
        Me.ButtonAggiungiServizio.TabIndex = 76
        Me.ButtonAggiungiServizio.Text = "ButtonAggiungiServizio"
        '
        'LabelServizioAccessorio
        '
        Me.LabelServizioAccessorio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelServizioAccessorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelServizioAccessorio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelServizioAccessorio.Location = New System.Drawing.Point(8, 8)
        Me.LabelServizioAccessorio.Name = "LabelServizioAccessorio"
        Me.LabelServizioAccessorio.Size = New System.Drawing.Size(160, 16)
        Me.LabelServizioAccessorio.TabIndex = 75
        Me.LabelServizioAccessorio.Text = "LabelServizioAccessorio"
        Me.LabelServizioAccessorio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageComboServiziAccessori
        '
        Me.ImageComboServiziAccessori.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboServiziAccessori.Location = New System.Drawing.Point(176, 8)
        Me.ImageComboServiziAccessori.Name = "ImageComboServiziAccessori"
        Me.ImageComboServiziAccessori.SelectedIndex = -1
        Me.ImageComboServiziAccessori.Size = New System.Drawing.Size(448, 24)
        Me.ImageComboServiziAccessori.TabIndex = 77
        '
        'ControlloChiamataEreditatoServiziAccessori350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.GridServiziAccessori)
        Me.Controls.Add(Me.ButtonAggiungiServizio)
        Me.Controls.Add(Me.LabelServizioAccessorio)
        Me.Controls.Add(Me.ImageComboServiziAccessori)
        Me.Name = "ControlloChiamataEreditatoServiziAccessori350"
        Me.Size = New System.Drawing.Size(761, 266)
        Me.Controls.SetChildIndex(Me.ImageComboServiziAccessori, 0)
        Me.Controls.SetChildIndex(Me.LabelServizioAccessorio, 0)
        Me.Controls.SetChildIndex(Me.ButtonAggiungiServizio, 0)
        Me.Controls.SetChildIndex(Me.GridServiziAccessori, 0)
        CType(Me.GridServiziAccessori, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripServiziAccessori.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridServiziAccessori As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonAggiungiServizio As System.Windows.Forms.Button
    Friend WithEvents LabelServizioAccessorio As System.Windows.Forms.Label
    Friend WithEvents ImageComboServiziAccessori As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ContextMenuStripServiziAccessori As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemElimina As System.Windows.Forms.ToolStripMenuItem

End Class

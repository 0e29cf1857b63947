<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ElencoWorkInfo350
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.GrigliaDati = New System.Windows.Forms.DataGridView
        Me.ContextMenuStripElencoWorkinfo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripWorkinfoAggiungi = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripWorkinfoAggiorna = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripWorkinfoRimuovi = New System.Windows.Forms.ToolStripMenuItem
        Me.LabelControlloNonInizializzato = New System.Windows.Forms.Label
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripElencoWorkinfo.SuspendLayout()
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
        Me.GrigliaDati.ContextMenuStrip = Me.ContextMenuStripElencoWorkinfo
        Me.GrigliaDati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrigliaDati.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaDati.Location = New System.Drawing.Point(0, 0)
        Me.GrigliaDati.MultiSelect = False
        Me.GrigliaDati.Name = "GrigliaDati"
        Me.GrigliaDati.RowHeadersVisible = False
        Me.GrigliaDati.RowHeadersWidth = 4
        Me.GrigliaDati.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaDati.RowTemplate.Height = 17
        Me.GrigliaDati.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrigliaDati.Size = New System.Drawing.Size(282, 214)
        Me.GrigliaDati.TabIndex = 76
        '
        'ContextMenuStripElencoWorkinfo
        '
        Me.ContextMenuStripElencoWorkinfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripWorkinfoAggiungi, Me.MenuStripWorkinfoAggiorna, Me.ToolStripMenuItem1, Me.MenuStripWorkinfoRimuovi})
        Me.ContextMenuStripElencoWorkinfo.Name = "ContextMenuStripServiziAccessori"
        Me.ContextMenuStripElencoWorkinfo.Size = New System.Drawing.Size(124, 76)
        '
        'MenuStripWorkinfoAggiungi
        '
        Me.MenuStripWorkinfoAggiungi.Image = My.Resources.Resources.ICONA_MENU_WORKINFO_AGGIUNGI
        Me.MenuStripWorkinfoAggiungi.Name = "MenuStripWorkinfoAggiungi"
        Me.MenuStripWorkinfoAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.MenuStripWorkinfoAggiungi.Text = "Aggiungi"
        '
        'MenuStripWorkinfoAggiorna
        '
        Me.MenuStripWorkinfoAggiorna.Image = My.Resources.Resources.ICONA_MENU_AGGIORNA
        Me.MenuStripWorkinfoAggiorna.Name = "MenuStripWorkinfoAggiorna"
        Me.MenuStripWorkinfoAggiorna.Size = New System.Drawing.Size(123, 22)
        Me.MenuStripWorkinfoAggiorna.Text = "Aggiorna"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(120, 6)
        '
        'MenuStripWorkinfoRimuovi
        '
        Me.MenuStripWorkinfoRimuovi.Image = My.Resources.Resources.ICONA_MENU_WORKINFO_RIMUOVI
        Me.MenuStripWorkinfoRimuovi.Name = "MenuStripWorkinfoRimuovi"
        Me.MenuStripWorkinfoRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.MenuStripWorkinfoRimuovi.Text = "Rimuovi"
        '
        'LabelControlloNonInizializzato
        '
        Me.LabelControlloNonInizializzato.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControlloNonInizializzato.BackColor = System.Drawing.Color.White
        Me.LabelControlloNonInizializzato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelControlloNonInizializzato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControlloNonInizializzato.ForeColor = System.Drawing.Color.Red
        Me.LabelControlloNonInizializzato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelControlloNonInizializzato.Location = New System.Drawing.Point(24, 88)
        Me.LabelControlloNonInizializzato.Name = "LabelControlloNonInizializzato"
        Me.LabelControlloNonInizializzato.Size = New System.Drawing.Size(232, 24)
        Me.LabelControlloNonInizializzato.TabIndex = 77
        Me.LabelControlloNonInizializzato.Text = "Il controllo non è inizializzato"
        Me.LabelControlloNonInizializzato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelControlloNonInizializzato.Visible = False
        '
        'ElencoWorkInfo350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelControlloNonInizializzato)
        Me.Controls.Add(Me.GrigliaDati)
        Me.Name = "ElencoWorkInfo350"
        Me.Size = New System.Drawing.Size(282, 214)
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripElencoWorkinfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrigliaDati As System.Windows.Forms.DataGridView
    Friend WithEvents ContextMenuStripElencoWorkinfo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripWorkinfoAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripWorkinfoAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripWorkinfoRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelControlloNonInizializzato As System.Windows.Forms.Label

End Class

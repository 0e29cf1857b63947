<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormListaServiziEnterpriseAutorizzati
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GrigliaDati = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStripGrigliaDati = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuItemAggiungi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemAggiungiTuttiGliElementi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemAggiungiElemento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemRimuoviElemento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemAggiornaTabella = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripGrigliaDati.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrigliaDati
        '
        Me.GrigliaDati.AllowUserToAddRows = False
        Me.GrigliaDati.AllowUserToDeleteRows = False
        Me.GrigliaDati.AllowUserToResizeRows = False
        Me.GrigliaDati.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaDati.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.GrigliaDati.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaDati.ContextMenuStrip = Me.ContextMenuStripGrigliaDati
        Me.GrigliaDati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrigliaDati.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaDati.Location = New System.Drawing.Point(0, 0)
        Me.GrigliaDati.MultiSelect = False
        Me.GrigliaDati.Name = "GrigliaDati"
        Me.GrigliaDati.RowHeadersVisible = False
        Me.GrigliaDati.RowHeadersWidth = 4
        Me.GrigliaDati.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaDati.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrigliaDati.Size = New System.Drawing.Size(484, 362)
        Me.GrigliaDati.TabIndex = 1
        '
        'ContextMenuStripGrigliaDati
        '
        Me.ContextMenuStripGrigliaDati.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemAggiungi, Me.MenuItemRimuoviElemento, Me.MenuItemAggiornaTabella})
        Me.ContextMenuStripGrigliaDati.Name = "ContextMenuStripTabellaElementiAutorizzati"
        Me.ContextMenuStripGrigliaDati.Size = New System.Drawing.Size(124, 70)
        '
        'MenuItemAggiungi
        '
        Me.MenuItemAggiungi.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemAggiungiTuttiGliElementi, Me.MenuItemAggiungiElemento})
        Me.MenuItemAggiungi.Name = "MenuItemAggiungi"
        Me.MenuItemAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.MenuItemAggiungi.Text = "Aggiungi"
        '
        'MenuItemAggiungiTuttiGliElementi
        '
        Me.MenuItemAggiungiTuttiGliElementi.Name = "MenuItemAggiungiTuttiGliElementi"
        Me.MenuItemAggiungiTuttiGliElementi.Size = New System.Drawing.Size(243, 22)
        Me.MenuItemAggiungiTuttiGliElementi.Text = "Aggiungi tutti gli elementi"
        '
        'MenuItemAggiungiElemento
        '
        Me.MenuItemAggiungiElemento.Name = "MenuItemAggiungiElemento"
        Me.MenuItemAggiungiElemento.Size = New System.Drawing.Size(243, 22)
        Me.MenuItemAggiungiElemento.Text = "Aggiungi un elemento specifico"
        '
        'MenuItemRimuoviElemento
        '
        Me.MenuItemRimuoviElemento.Name = "MenuItemRimuoviElemento"
        Me.MenuItemRimuoviElemento.Size = New System.Drawing.Size(123, 22)
        Me.MenuItemRimuoviElemento.Text = "Rimuovi"
        '
        'MenuItemAggiornaTabella
        '
        Me.MenuItemAggiornaTabella.Name = "MenuItemAggiornaTabella"
        Me.MenuItemAggiornaTabella.Size = New System.Drawing.Size(123, 22)
        Me.MenuItemAggiornaTabella.Text = "Aggiorna"
        '
        'FormListaServiziEnterpriseAutorizzati
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 362)
        Me.Controls.Add(Me.GrigliaDati)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "FormListaServiziEnterpriseAutorizzati"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormListaOggettiHardwareAutorizzati"
        CType(Me.GrigliaDati, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripGrigliaDati.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GrigliaDati As DataGridView
    Friend WithEvents ContextMenuStripGrigliaDati As ContextMenuStrip
    Friend WithEvents MenuItemRimuoviElemento As ToolStripMenuItem
    Friend WithEvents MenuItemAggiungi As ToolStripMenuItem
    Friend WithEvents MenuItemAggiornaTabella As ToolStripMenuItem
    Friend WithEvents MenuItemAggiungiTuttiGliElementi As ToolStripMenuItem
    Friend WithEvents MenuItemAggiungiElemento As ToolStripMenuItem
End Class

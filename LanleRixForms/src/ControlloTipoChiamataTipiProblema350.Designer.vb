<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloTipoChiamataTipiProblema350
    Inherits LanleRix.Forms._ControlloTipoChiamataGenerico350

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TreeViewTipiProblemaAutorizzati = New System.Windows.Forms.TreeView
        Me.ContextMenuStripTipiProblemaAutorizzati = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStripTipiProblemaAggiungi = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripTipiProblemaRimuovi = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripTipiProblemaAggiorna = New System.Windows.Forms.ToolStripMenuItem
        Me.LabelTipiProblemaAutorizzati = New System.Windows.Forms.Label
        Me.ContextMenuStripTipiProblemaAutorizzati.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeViewTipiProblemaAutorizzati
        '
        Me.TreeViewTipiProblemaAutorizzati.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewTipiProblemaAutorizzati.ContextMenuStrip = Me.ContextMenuStripTipiProblemaAutorizzati
        Me.TreeViewTipiProblemaAutorizzati.Location = New System.Drawing.Point(8, 24)
        Me.TreeViewTipiProblemaAutorizzati.Name = "TreeViewTipiProblemaAutorizzati"
        Me.TreeViewTipiProblemaAutorizzati.Size = New System.Drawing.Size(632, 480)
        Me.TreeViewTipiProblemaAutorizzati.TabIndex = 111
        '
        'ContextMenuStripTipiProblemaAutorizzati
        '
        Me.ContextMenuStripTipiProblemaAutorizzati.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStripTipiProblemaAggiungi, Me.ContextMenuStripTipiProblemaRimuovi, Me.ContextMenuStripTipiProblemaAggiorna})
        Me.ContextMenuStripTipiProblemaAutorizzati.Name = "ContextMenuStripGruppiSupportoAutorizzati"
        Me.ContextMenuStripTipiProblemaAutorizzati.Size = New System.Drawing.Size(124, 70)
        '
        'ContextMenuStripTipiProblemaAggiungi
        '
        Me.ContextMenuStripTipiProblemaAggiungi.Image = My.Resources.ICONA_MENU_AGGIUNGI_TIPO_PROBLEMA
        Me.ContextMenuStripTipiProblemaAggiungi.Name = "ContextMenuStripTipiProblemaAggiungi"
        Me.ContextMenuStripTipiProblemaAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiProblemaAggiungi.Text = "Aggiungi"
        '
        'ContextMenuStripTipiProblemaRimuovi
        '
        Me.ContextMenuStripTipiProblemaRimuovi.Image = My.Resources.ICONA_MENU_RIMUOVI_TIPO_PROBLEMA
        Me.ContextMenuStripTipiProblemaRimuovi.Name = "ContextMenuStripTipiProblemaRimuovi"
        Me.ContextMenuStripTipiProblemaRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiProblemaRimuovi.Text = "Rimuovi"
        '
        'ContextMenuStripTipiProblemaAggiorna
        '
        Me.ContextMenuStripTipiProblemaAggiorna.Image = My.Resources.ICONA_MENU_AGGIORNA
        Me.ContextMenuStripTipiProblemaAggiorna.Name = "ContextMenuStripTipiProblemaAggiorna"
        Me.ContextMenuStripTipiProblemaAggiorna.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiProblemaAggiorna.Text = "Aggiorna"
        '
        'LabelTipiProblemaAutorizzati
        '
        Me.LabelTipiProblemaAutorizzati.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTipiProblemaAutorizzati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipiProblemaAutorizzati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipiProblemaAutorizzati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipiProblemaAutorizzati.Location = New System.Drawing.Point(8, 8)
        Me.LabelTipiProblemaAutorizzati.Name = "LabelTipiProblemaAutorizzati"
        Me.LabelTipiProblemaAutorizzati.Size = New System.Drawing.Size(632, 16)
        Me.LabelTipiProblemaAutorizzati.TabIndex = 110
        Me.LabelTipiProblemaAutorizzati.Text = "Elenco tipi problema autorizzati"
        Me.LabelTipiProblemaAutorizzati.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlloTipoChiamataTipiProblema350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TreeViewTipiProblemaAutorizzati)
        Me.Controls.Add(Me.LabelTipiProblemaAutorizzati)
        Me.Name = "ControlloTipoChiamataTipiProblema350"
        Me.Size = New System.Drawing.Size(646, 513)
        Me.Controls.SetChildIndex(Me.LabelTipiProblemaAutorizzati, 0)
        Me.Controls.SetChildIndex(Me.TreeViewTipiProblemaAutorizzati, 0)
        Me.ContextMenuStripTipiProblemaAutorizzati.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeViewTipiProblemaAutorizzati As System.Windows.Forms.TreeView
    Friend WithEvents LabelTipiProblemaAutorizzati As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStripTipiProblemaAutorizzati As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripTipiProblemaAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripTipiProblemaRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripTipiProblemaAggiorna As System.Windows.Forms.ToolStripMenuItem

End Class

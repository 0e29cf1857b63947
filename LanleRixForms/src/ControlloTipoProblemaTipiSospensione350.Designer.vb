<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloTipoProblemaTipiSospensione350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Può essere modificata in Progettazione Windows.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloTipoProblemaTipiSospensione350))
        Me.TreeViewTipiSospensioneAutorizzati = New System.Windows.Forms.TreeView
        Me.LabelTipiSoluzioneAutorizzati = New System.Windows.Forms.Label
        Me.ContextMenuStripTipiSospensioneAutorizzati = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStripTipiSospensioneAggiungi = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripTipiSospensioneRimuovi = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripTipiSospensioneAggiorna = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripTipiSospensioneAutorizzati.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeViewTipiSospensioneAutorizzati
        '
        Me.TreeViewTipiSospensioneAutorizzati.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TreeViewTipiSospensioneAutorizzati.ContextMenuStrip = Me.ContextMenuStripTipiSospensioneAutorizzati
        Me.TreeViewTipiSospensioneAutorizzati.Location = New System.Drawing.Point(8, 24)
        Me.TreeViewTipiSospensioneAutorizzati.Name = "TreeViewTipiSospensioneAutorizzati"
        Me.TreeViewTipiSospensioneAutorizzati.Size = New System.Drawing.Size(632, 480)
        Me.TreeViewTipiSospensioneAutorizzati.TabIndex = 111
        '
        'LabelTipiSoluzioneAutorizzati
        '
        Me.LabelTipiSoluzioneAutorizzati.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTipiSoluzioneAutorizzati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipiSoluzioneAutorizzati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipiSoluzioneAutorizzati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipiSoluzioneAutorizzati.Location = New System.Drawing.Point(8, 8)
        Me.LabelTipiSoluzioneAutorizzati.Name = "LabelTipiSoluzioneAutorizzati"
        Me.LabelTipiSoluzioneAutorizzati.Size = New System.Drawing.Size(632, 16)
        Me.LabelTipiSoluzioneAutorizzati.TabIndex = 110
        Me.LabelTipiSoluzioneAutorizzati.Text = "Elenco tipi sospensione autorizzati"
        Me.LabelTipiSoluzioneAutorizzati.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ContextMenuStripTipiSospensioneAutorizzati
        '
        Me.ContextMenuStripTipiSospensioneAutorizzati.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStripTipiSospensioneAggiungi, Me.ContextMenuStripTipiSospensioneRimuovi, Me.ContextMenuStripTipiSospensioneAggiorna})
        Me.ContextMenuStripTipiSospensioneAutorizzati.Name = "ContextMenuStripGruppiSupportoAutorizzati"
        Me.ContextMenuStripTipiSospensioneAutorizzati.Size = New System.Drawing.Size(124, 70)
        '
        'ContextMenuStripTipiSospensioneAggiungi
        '
        Me.ContextMenuStripTipiSospensioneAggiungi.Image = CType(resources.GetObject("ContextMenuStripTipiSospensioneAggiungi.Image"), System.Drawing.Image)
        Me.ContextMenuStripTipiSospensioneAggiungi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripTipiSospensioneAggiungi.Name = "ContextMenuStripTipiSospensioneAggiungi"
        Me.ContextMenuStripTipiSospensioneAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiSospensioneAggiungi.Text = "Aggiungi"
        '
        'ContextMenuStripTipiSospensioneRimuovi
        '
        Me.ContextMenuStripTipiSospensioneRimuovi.Image = CType(resources.GetObject("ContextMenuStripTipiSospensioneRimuovi.Image"), System.Drawing.Image)
        Me.ContextMenuStripTipiSospensioneRimuovi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripTipiSospensioneRimuovi.Name = "ContextMenuStripTipiSospensioneRimuovi"
        Me.ContextMenuStripTipiSospensioneRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiSospensioneRimuovi.Text = "Rimuovi"
        '
        'ContextMenuStripTipiSospensioneAggiorna
        '
        Me.ContextMenuStripTipiSospensioneAggiorna.Image = CType(resources.GetObject("ContextMenuStripTipiSospensioneAggiorna.Image"), System.Drawing.Image)
        Me.ContextMenuStripTipiSospensioneAggiorna.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripTipiSospensioneAggiorna.Name = "ContextMenuStripTipiSospensioneAggiorna"
        Me.ContextMenuStripTipiSospensioneAggiorna.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiSospensioneAggiorna.Text = "Aggiorna"
        '
        'ControlloTipoProblemaTipiSospensione350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TreeViewTipiSospensioneAutorizzati)
        Me.Controls.Add(Me.LabelTipiSoluzioneAutorizzati)
        Me.Name = "ControlloTipoProblemaTipiSospensione350"
        Me.Size = New System.Drawing.Size(646, 513)
        Me.Controls.SetChildIndex(Me.LabelTipiSoluzioneAutorizzati, 0)
        Me.Controls.SetChildIndex(Me.TreeViewTipiSospensioneAutorizzati, 0)
        Me.ContextMenuStripTipiSospensioneAutorizzati.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeViewTipiSospensioneAutorizzati As System.Windows.Forms.TreeView
    Friend WithEvents LabelTipiSoluzioneAutorizzati As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStripTipiSospensioneAutorizzati As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripTipiSospensioneAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripTipiSospensioneRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripTipiSospensioneAggiorna As System.Windows.Forms.ToolStripMenuItem

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloTipoProblemaTipiSoluzioneAutorizzatiChiusura350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350


    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloTipoProblemaTipiSoluzioneAutorizzatiChiusura350))
        Me.TreeViewTipiSoluzioneAutorizzatiChiusura = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripTipiSoluzioneAutorizzati = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStripTipiSoluzioneAggiungi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripTipiSoluzioneRimuovi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripTipiSoluzioneAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelTipiSoluzioneAutorizzati = New System.Windows.Forms.Label()
        Me.ContextMenuStripTipiSoluzioneAutorizzati.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeViewTipiSoluzioneAutorizzatiChiusura
        '
        Me.TreeViewTipiSoluzioneAutorizzatiChiusura.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewTipiSoluzioneAutorizzatiChiusura.ContextMenuStrip = Me.ContextMenuStripTipiSoluzioneAutorizzati
        Me.TreeViewTipiSoluzioneAutorizzatiChiusura.Location = New System.Drawing.Point(8, 24)
        Me.TreeViewTipiSoluzioneAutorizzatiChiusura.Name = "TreeViewTipiSoluzioneAutorizzatiChiusura"
        Me.TreeViewTipiSoluzioneAutorizzatiChiusura.Size = New System.Drawing.Size(632, 480)
        Me.TreeViewTipiSoluzioneAutorizzatiChiusura.TabIndex = 111
        '
        'ContextMenuStripTipiSoluzioneAutorizzati
        '
        Me.ContextMenuStripTipiSoluzioneAutorizzati.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStripTipiSoluzioneAggiungi, Me.ContextMenuStripTipiSoluzioneRimuovi, Me.ContextMenuStripTipiSoluzioneAggiorna})
        Me.ContextMenuStripTipiSoluzioneAutorizzati.Name = "ContextMenuStripGruppiSupportoAutorizzati"
        Me.ContextMenuStripTipiSoluzioneAutorizzati.Size = New System.Drawing.Size(124, 70)
        '
        'ContextMenuStripTipiSoluzioneAggiungi
        '
        Me.ContextMenuStripTipiSoluzioneAggiungi.Image = CType(resources.GetObject("ContextMenuStripTipiSoluzioneAggiungi.Image"), System.Drawing.Image)
        Me.ContextMenuStripTipiSoluzioneAggiungi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripTipiSoluzioneAggiungi.Name = "ContextMenuStripTipiSoluzioneAggiungi"
        Me.ContextMenuStripTipiSoluzioneAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiSoluzioneAggiungi.Text = "Aggiungi"
        '
        'ContextMenuStripTipiSoluzioneRimuovi
        '
        Me.ContextMenuStripTipiSoluzioneRimuovi.Image = CType(resources.GetObject("ContextMenuStripTipiSoluzioneRimuovi.Image"), System.Drawing.Image)
        Me.ContextMenuStripTipiSoluzioneRimuovi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripTipiSoluzioneRimuovi.Name = "ContextMenuStripTipiSoluzioneRimuovi"
        Me.ContextMenuStripTipiSoluzioneRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiSoluzioneRimuovi.Text = "Rimuovi"
        '
        'ContextMenuStripTipiSoluzioneAggiorna
        '
        Me.ContextMenuStripTipiSoluzioneAggiorna.Image = CType(resources.GetObject("ContextMenuStripTipiSoluzioneAggiorna.Image"), System.Drawing.Image)
        Me.ContextMenuStripTipiSoluzioneAggiorna.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripTipiSoluzioneAggiorna.Name = "ContextMenuStripTipiSoluzioneAggiorna"
        Me.ContextMenuStripTipiSoluzioneAggiorna.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiSoluzioneAggiorna.Text = "Aggiorna"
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
        Me.LabelTipiSoluzioneAutorizzati.Text = "Elenco tipi soluzione autorizzati alla chiusura"
        Me.LabelTipiSoluzioneAutorizzati.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlloTipoProblemaTipiSoluzioneAutorizzatiChiusura350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TreeViewTipiSoluzioneAutorizzatiChiusura)
        Me.Controls.Add(Me.LabelTipiSoluzioneAutorizzati)
        Me.Name = "ControlloTipoProblemaTipiSoluzioneAutorizzatiChiusura350"
        Me.Size = New System.Drawing.Size(646, 513)
        Me.Controls.SetChildIndex(Me.LabelTipiSoluzioneAutorizzati, 0)
        Me.Controls.SetChildIndex(Me.TreeViewTipiSoluzioneAutorizzatiChiusura, 0)
        Me.ContextMenuStripTipiSoluzioneAutorizzati.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeViewTipiSoluzioneAutorizzatiChiusura As System.Windows.Forms.TreeView
    Friend WithEvents LabelTipiSoluzioneAutorizzati As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStripTipiSoluzioneAutorizzati As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripTipiSoluzioneAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripTipiSoluzioneRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripTipiSoluzioneAggiorna As System.Windows.Forms.ToolStripMenuItem
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAlberoTipiHardwareAutorizzati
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAlberoTipiHardwareAutorizzati))
        Me.TreeViewTipiHardwareAutorizzati = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripTipiHardwareAutorizzati = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStripTipiHardwareAggiungi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripTipiHardwareRimuovi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripTipiHardwareAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripTipiHardwareAutorizzati.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeViewTipiHardwareAutorizzati
        '
        Me.TreeViewTipiHardwareAutorizzati.ContextMenuStrip = Me.ContextMenuStripTipiHardwareAutorizzati
        Me.TreeViewTipiHardwareAutorizzati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewTipiHardwareAutorizzati.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewTipiHardwareAutorizzati.Name = "TreeViewTipiHardwareAutorizzati"
        Me.TreeViewTipiHardwareAutorizzati.Size = New System.Drawing.Size(484, 362)
        Me.TreeViewTipiHardwareAutorizzati.TabIndex = 110
        '
        'ContextMenuStripTipiHardwareAutorizzati
        '
        Me.ContextMenuStripTipiHardwareAutorizzati.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStripTipiHardwareAggiungi, Me.ContextMenuStripTipiHardwareRimuovi, Me.ContextMenuStripTipiHardwareAggiorna})
        Me.ContextMenuStripTipiHardwareAutorizzati.Name = "ContextMenuStripGruppiSupportoAutorizzati"
        Me.ContextMenuStripTipiHardwareAutorizzati.Size = New System.Drawing.Size(124, 70)
        '
        'ContextMenuStripTipiHardwareAggiungi
        '
        Me.ContextMenuStripTipiHardwareAggiungi.Image = CType(resources.GetObject("ContextMenuStripTipiHardwareAggiungi.Image"), System.Drawing.Image)
        Me.ContextMenuStripTipiHardwareAggiungi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripTipiHardwareAggiungi.Name = "ContextMenuStripTipiHardwareAggiungi"
        Me.ContextMenuStripTipiHardwareAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiHardwareAggiungi.Text = "Aggiungi"
        '
        'ContextMenuStripTipiHardwareRimuovi
        '
        Me.ContextMenuStripTipiHardwareRimuovi.Image = CType(resources.GetObject("ContextMenuStripTipiHardwareRimuovi.Image"), System.Drawing.Image)
        Me.ContextMenuStripTipiHardwareRimuovi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripTipiHardwareRimuovi.Name = "ContextMenuStripTipiHardwareRimuovi"
        Me.ContextMenuStripTipiHardwareRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiHardwareRimuovi.Text = "Rimuovi"
        '
        'ContextMenuStripTipiHardwareAggiorna
        '
        Me.ContextMenuStripTipiHardwareAggiorna.Image = CType(resources.GetObject("ContextMenuStripTipiHardwareAggiorna.Image"), System.Drawing.Image)
        Me.ContextMenuStripTipiHardwareAggiorna.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripTipiHardwareAggiorna.Name = "ContextMenuStripTipiHardwareAggiorna"
        Me.ContextMenuStripTipiHardwareAggiorna.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripTipiHardwareAggiorna.Text = "Aggiorna"
        '
        'FormAlberoTipiHardwareAutorizzati
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 362)
        Me.Controls.Add(Me.TreeViewTipiHardwareAutorizzati)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "FormAlberoTipiHardwareAutorizzati"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAlberoTipiHardwareAutorizzati"
        Me.ContextMenuStripTipiHardwareAutorizzati.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeViewTipiHardwareAutorizzati As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenuStripTipiHardwareAutorizzati As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripTipiHardwareAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripTipiHardwareRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripTipiHardwareAggiorna As System.Windows.Forms.ToolStripMenuItem
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoWorkinfo350
    Inherits _ControlloChiamataGenerico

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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoWorkinfo350))
        Me.ControlloElencoWorkInfo350 = New LanleRix.Forms.ElencoWorkInfo350
        Me.ButtonAggiungiWorkinfoAChiamata = New System.Windows.Forms.Button
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelNoteLavorazione = New System.Windows.Forms.Label
        Me.ButtonAggiornaElencoWorkinfo = New System.Windows.Forms.Button
        Me.ContextMenuStripElencoWorkinfo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemAggiungi = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemAggiorna = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRimuovi = New System.Windows.Forms.ToolStripMenuItem
        Me.ButtonRimuoviWorkinfoDaChiamata = New System.Windows.Forms.Button
        Me.ContextMenuStripElencoWorkinfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'ControlloElencoWorkInfo350
        '
        Me.ControlloElencoWorkInfo350.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloElencoWorkInfo350.Location = New System.Drawing.Point(8, 24)
        Me.ControlloElencoWorkInfo350.Name = "ControlloElencoWorkInfo350"
        Me.ControlloElencoWorkInfo350.Size = New System.Drawing.Size(552, 280)
        Me.ControlloElencoWorkInfo350.TabIndex = 50
        '
        'ButtonAggiungiWorkinfoAChiamata
        '
        Me.ButtonAggiungiWorkinfoAChiamata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiWorkinfoAChiamata.ImageKey = "ICONA_MENU_WORKINFO_AGGIUNGI.png"
        Me.ButtonAggiungiWorkinfoAChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiWorkinfoAChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiWorkinfoAChiamata.Location = New System.Drawing.Point(568, 24)
        Me.ButtonAggiungiWorkinfoAChiamata.Name = "ButtonAggiungiWorkinfoAChiamata"
        Me.ButtonAggiungiWorkinfoAChiamata.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiWorkinfoAChiamata.TabIndex = 66
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "ICONA_MENU_WORKINFO_RIMUOVI.png")
        Me.ImageListBottoni.Images.SetKeyName(1, "ICONA_MENU_WORKINFO_AGGIUNGI.png")
        Me.ImageListBottoni.Images.SetKeyName(2, "ICONA_MENU_AGGIORNA.png")
        '
        'LabelNoteLavorazione
        '
        Me.LabelNoteLavorazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelNoteLavorazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNoteLavorazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNoteLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNoteLavorazione.Location = New System.Drawing.Point(8, 8)
        Me.LabelNoteLavorazione.Name = "LabelNoteLavorazione"
        Me.LabelNoteLavorazione.Size = New System.Drawing.Size(552, 16)
        Me.LabelNoteLavorazione.TabIndex = 69
        Me.LabelNoteLavorazione.Text = "Note lavorazione"
        Me.LabelNoteLavorazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonAggiornaElencoWorkinfo
        '
        Me.ButtonAggiornaElencoWorkinfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiornaElencoWorkinfo.ImageKey = "ICONA_MENU_AGGIORNA.png"
        Me.ButtonAggiornaElencoWorkinfo.ImageList = Me.ImageListBottoni
        Me.ButtonAggiornaElencoWorkinfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiornaElencoWorkinfo.Location = New System.Drawing.Point(568, 104)
        Me.ButtonAggiornaElencoWorkinfo.Name = "ButtonAggiornaElencoWorkinfo"
        Me.ButtonAggiornaElencoWorkinfo.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiornaElencoWorkinfo.TabIndex = 70
        '
        'ContextMenuStripElencoWorkinfo
        '
        Me.ContextMenuStripElencoWorkinfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemAggiungi, Me.ToolStripMenuItemAggiorna, Me.ToolStripMenuItem1, Me.ToolStripMenuItemRimuovi})
        Me.ContextMenuStripElencoWorkinfo.Name = "ContextMenuStripServiziAccessori"
        Me.ContextMenuStripElencoWorkinfo.Size = New System.Drawing.Size(124, 76)
        '
        'ToolStripMenuItemAggiungi
        '
        Me.ToolStripMenuItemAggiungi.Image = My.Resources.Resources.ICONA_MENU_WORKINFO_AGGIUNGI
        Me.ToolStripMenuItemAggiungi.Name = "ToolStripMenuItemAggiungi"
        Me.ToolStripMenuItemAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItemAggiungi.Text = "Nuova"
        '
        'ToolStripMenuItemAggiorna
        '
        Me.ToolStripMenuItemAggiorna.Image = My.Resources.Resources.ICONA_MENU_AGGIORNA
        Me.ToolStripMenuItemAggiorna.Name = "ToolStripMenuItemAggiorna"
        Me.ToolStripMenuItemAggiorna.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItemAggiorna.Text = "Aggiorna"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(120, 6)
        '
        'ToolStripMenuItemRimuovi
        '
        Me.ToolStripMenuItemRimuovi.Image = My.Resources.Resources.ICONA_MENU_WORKINFO_RIMUOVI
        Me.ToolStripMenuItemRimuovi.Name = "ToolStripMenuItemRimuovi"
        Me.ToolStripMenuItemRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItemRimuovi.Text = "Rimuovi"
        '
        'ButtonRimuoviWorkinfoDaChiamata
        '
        Me.ButtonRimuoviWorkinfoDaChiamata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRimuoviWorkinfoDaChiamata.ImageKey = "ICONA_MENU_WORKINFO_RIMUOVI.png"
        Me.ButtonRimuoviWorkinfoDaChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviWorkinfoDaChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRimuoviWorkinfoDaChiamata.Location = New System.Drawing.Point(568, 64)
        Me.ButtonRimuoviWorkinfoDaChiamata.Name = "ButtonRimuoviWorkinfoDaChiamata"
        Me.ButtonRimuoviWorkinfoDaChiamata.Size = New System.Drawing.Size(32, 32)
        Me.ButtonRimuoviWorkinfoDaChiamata.TabIndex = 71
        '
        'ControlloChiamataEreditatoWorkinfo350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ButtonRimuoviWorkinfoDaChiamata)
        Me.Controls.Add(Me.ButtonAggiornaElencoWorkinfo)
        Me.Controls.Add(Me.LabelNoteLavorazione)
        Me.Controls.Add(Me.ButtonAggiungiWorkinfoAChiamata)
        Me.Controls.Add(Me.ControlloElencoWorkInfo350)
        Me.Name = "ControlloChiamataEreditatoWorkinfo350"
        Me.Size = New System.Drawing.Size(607, 313)
        Me.Controls.SetChildIndex(Me.ControlloElencoWorkInfo350, 0)
        Me.Controls.SetChildIndex(Me.ButtonAggiungiWorkinfoAChiamata, 0)
        Me.Controls.SetChildIndex(Me.LabelNoteLavorazione, 0)
        Me.Controls.SetChildIndex(Me.ButtonAggiornaElencoWorkinfo, 0)
        Me.Controls.SetChildIndex(Me.ButtonRimuoviWorkinfoDaChiamata, 0)
        Me.ContextMenuStripElencoWorkinfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ControlloElencoWorkInfo350 As LanleRix.Forms.ElencoWorkInfo350
    Friend WithEvents ButtonAggiungiWorkinfoAChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelNoteLavorazione As System.Windows.Forms.Label
    Friend WithEvents ButtonAggiornaElencoWorkinfo As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStripElencoWorkinfo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButtonRimuoviWorkinfoDaChiamata As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList

End Class

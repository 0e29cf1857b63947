<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLogModifiche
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLogModifiche))
        Me.OggettoBrowser = New System.Windows.Forms.WebBrowser()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStripMenu = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonCancellaModifiche = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAggiungi = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAggiorna = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanelListaModifiche = New System.Windows.Forms.TableLayoutPanel()
        Me.ProgressBarCaricamentoDati = New System.Windows.Forms.ProgressBar()
        Me.ToolStripMenu.SuspendLayout()
        Me.TableLayoutPanelListaModifiche.SuspendLayout()
        Me.SuspendLayout()
        '
        'OggettoBrowser
        '
        resources.ApplyResources(Me.OggettoBrowser, "OggettoBrowser")
        Me.OggettoBrowser.IsWebBrowserContextMenuEnabled = False
        Me.OggettoBrowser.Name = "OggettoBrowser"
        Me.OggettoBrowser.ScriptErrorsSuppressed = True
        Me.OggettoBrowser.WebBrowserShortcutsEnabled = False
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Cestino")
        Me.ImageListBottoni.Images.SetKeyName(1, "Aggiungi")
        '
        'ToolStripMenu
        '
        Me.ToolStripMenu.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonCancellaModifiche, Me.ToolStripButtonAggiungi, Me.ToolStripButtonAggiorna})
        resources.ApplyResources(Me.ToolStripMenu, "ToolStripMenu")
        Me.ToolStripMenu.Name = "ToolStripMenu"
        '
        'ToolStripButtonCancellaModifiche
        '
        Me.ToolStripButtonCancellaModifiche.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonCancellaModifiche, "ToolStripButtonCancellaModifiche")
        Me.ToolStripButtonCancellaModifiche.Name = "ToolStripButtonCancellaModifiche"
        '
        'ToolStripButtonAggiungi
        '
        Me.ToolStripButtonAggiungi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonAggiungi, "ToolStripButtonAggiungi")
        Me.ToolStripButtonAggiungi.Name = "ToolStripButtonAggiungi"
        '
        'ToolStripButtonAggiorna
        '
        Me.ToolStripButtonAggiorna.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonAggiorna, "ToolStripButtonAggiorna")
        Me.ToolStripButtonAggiorna.Name = "ToolStripButtonAggiorna"
        '
        'TableLayoutPanelListaModifiche
        '
        resources.ApplyResources(Me.TableLayoutPanelListaModifiche, "TableLayoutPanelListaModifiche")
        Me.TableLayoutPanelListaModifiche.Controls.Add(Me.ProgressBarCaricamentoDati, 0, 1)
        Me.TableLayoutPanelListaModifiche.Controls.Add(Me.OggettoBrowser, 0, 0)
        Me.TableLayoutPanelListaModifiche.Name = "TableLayoutPanelListaModifiche"
        '
        'ProgressBarCaricamentoDati
        '
        resources.ApplyResources(Me.ProgressBarCaricamentoDati, "ProgressBarCaricamentoDati")
        Me.ProgressBarCaricamentoDati.Name = "ProgressBarCaricamentoDati"
        '
        'FormLogModifiche
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.TableLayoutPanelListaModifiche)
        Me.Controls.Add(Me.ToolStripMenu)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLogModifiche"
        Me.ShowIcon = False
        Me.ToolStripMenu.ResumeLayout(False)
        Me.ToolStripMenu.PerformLayout()
        Me.TableLayoutPanelListaModifiche.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OggettoBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripMenu As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonCancellaModifiche As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAggiungi As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAggiorna As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanelListaModifiche As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SfogliaStruttura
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SfogliaStruttura))
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonSearch = New System.Windows.Forms.Button()
        Me.Albero = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripAsset = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CTMenuStripAssetNuovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.CTMenuStripAssetProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CTMenuStripAssetAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgressBarCaricamentoDati = New System.Windows.Forms.ProgressBar()
        Me.ContextMenuStripAsset.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonSearch
        '
        resources.ApplyResources(Me.ButtonSearch, "ButtonSearch")
        Me.ButtonSearch.Image = My.Resources.Resources.ICONA_MENU_TROVA
        Me.ButtonSearch.Name = "ButtonSearch"
        '
        'Albero
        '
        resources.ApplyResources(Me.Albero, "Albero")
        Me.Albero.BackColor = System.Drawing.Color.White
        Me.Albero.HideSelection = False
        Me.Albero.LabelEdit = True
        Me.Albero.Name = "Albero"
        '
        'ContextMenuStripAsset
        '
        Me.ContextMenuStripAsset.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripAssetNuovo, Me.CTMenuStripAssetElimina, Me.CTMenuStripAssetProprietà, Me.ToolStripMenuItem1, Me.CTMenuStripAssetAggiorna})
        Me.ContextMenuStripAsset.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripAsset, "ContextMenuStripAsset")
        '
        'CTMenuStripAssetNuovo
        '
        Me.CTMenuStripAssetNuovo.Image = My.Resources.Resources.ICONA_MENU_NUOVO
        resources.ApplyResources(Me.CTMenuStripAssetNuovo, "CTMenuStripAssetNuovo")
        Me.CTMenuStripAssetNuovo.Name = "CTMenuStripAssetNuovo"
        '
        'CTMenuStripAssetElimina
        '
        Me.CTMenuStripAssetElimina.Image = My.Resources.Resources.ICONA_MENU_ELIMINA
        resources.ApplyResources(Me.CTMenuStripAssetElimina, "CTMenuStripAssetElimina")
        Me.CTMenuStripAssetElimina.Name = "CTMenuStripAssetElimina"
        '
        'CTMenuStripAssetProprietà
        '
        Me.CTMenuStripAssetProprietà.Image = My.Resources.Resources.ICONA_MENU_PROPRIETA
        resources.ApplyResources(Me.CTMenuStripAssetProprietà, "CTMenuStripAssetProprietà")
        Me.CTMenuStripAssetProprietà.Name = "CTMenuStripAssetProprietà"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'CTMenuStripAssetAggiorna
        '
        Me.CTMenuStripAssetAggiorna.Image = My.Resources.Resources.ICONA_MENU_AGGIORNA
        resources.ApplyResources(Me.CTMenuStripAssetAggiorna, "CTMenuStripAssetAggiorna")
        Me.CTMenuStripAssetAggiorna.Name = "CTMenuStripAssetAggiorna"
        '
        'ProgressBarCaricamentoDati
        '
        resources.ApplyResources(Me.ProgressBarCaricamentoDati, "ProgressBarCaricamentoDati")
        Me.ProgressBarCaricamentoDati.Name = "ProgressBarCaricamentoDati"
        '
        'SfogliaStruttura
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ProgressBarCaricamentoDati)
        Me.Controls.Add(Me.Albero)
        resources.ApplyResources(Me, "$this")
        Me.Name = "SfogliaStruttura"
        Me.ContextMenuStripAsset.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonSearch As System.Windows.Forms.Button
    Public WithEvents Albero As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenuStripAsset As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CTMenuStripAssetNuovo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTMenuStripAssetProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CTMenuStripAssetAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar
    Public WithEvents ButtonOK As System.Windows.Forms.Button
    Public WithEvents ButtonAnnulla As System.Windows.Forms.Button

End Class

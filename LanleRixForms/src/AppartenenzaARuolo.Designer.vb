<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppartenenzaARuolo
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppartenenzaARuolo))
        Me.ContextMenuStripAggiungiMembri = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemAggiungi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRimuovi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelTipoOggetto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipoOggetto = New System.Windows.Forms.Label()
        Me.LabelNomeOggetto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeOggetto = New System.Windows.Forms.Label()
        Me.TabControlDiritti = New System.Windows.Forms.TabControl()
        Me.TabPageMembri = New System.Windows.Forms.TabPage()
        Me.ButtonElimina = New System.Windows.Forms.Button()
        Me.ButtonNuovo = New System.Windows.Forms.Button()
        Me.GrigliaDatiMembri = New System.Windows.Forms.DataGridView()
        Me.ButtonPermessi = New System.Windows.Forms.Button()
        Me.ContextMenuStripAggiungiMembri.SuspendLayout()
        Me.TabControlDiritti.SuspendLayout()
        Me.TabPageMembri.SuspendLayout()
        CType(Me.GrigliaDatiMembri, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStripAggiungiMembri
        '
        Me.ContextMenuStripAggiungiMembri.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemAggiungi, Me.ToolStripMenuItemRimuovi})
        Me.ContextMenuStripAggiungiMembri.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripAggiungiMembri, "ContextMenuStripAggiungiMembri")
        '
        'ToolStripMenuItemAggiungi
        '
        Me.ToolStripMenuItemAggiungi.Name = "ToolStripMenuItemAggiungi"
        resources.ApplyResources(Me.ToolStripMenuItemAggiungi, "ToolStripMenuItemAggiungi")
        '
        'ToolStripMenuItemRimuovi
        '
        Me.ToolStripMenuItemRimuovi.Name = "ToolStripMenuItemRimuovi"
        resources.ApplyResources(Me.ToolStripMenuItemRimuovi, "ToolStripMenuItemRimuovi")
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Aggiungi")
        Me.ImageListBottoni.Images.SetKeyName(1, "Proprietà")
        Me.ImageListBottoni.Images.SetKeyName(2, "Elimina")
        '
        'LabelTipoOggetto
        '
        resources.ApplyResources(Me.LabelTipoOggetto, "LabelTipoOggetto")
        Me.LabelTipoOggetto.BackColor = System.Drawing.SystemColors.Control
        Me.LabelTipoOggetto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTipoOggetto.Name = "LabelTipoOggetto"
        '
        'LabelDescrizioneTipoOggetto
        '
        resources.ApplyResources(Me.LabelDescrizioneTipoOggetto, "LabelDescrizioneTipoOggetto")
        Me.LabelDescrizioneTipoOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoOggetto.Name = "LabelDescrizioneTipoOggetto"
        '
        'LabelNomeOggetto
        '
        resources.ApplyResources(Me.LabelNomeOggetto, "LabelNomeOggetto")
        Me.LabelNomeOggetto.BackColor = System.Drawing.SystemColors.Control
        Me.LabelNomeOggetto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNomeOggetto.Name = "LabelNomeOggetto"
        '
        'LabelDescrizioneNomeOggetto
        '
        Me.LabelDescrizioneNomeOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneNomeOggetto, "LabelDescrizioneNomeOggetto")
        Me.LabelDescrizioneNomeOggetto.Name = "LabelDescrizioneNomeOggetto"
        '
        'TabControlDiritti
        '
        resources.ApplyResources(Me.TabControlDiritti, "TabControlDiritti")
        Me.TabControlDiritti.Controls.Add(Me.TabPageMembri)
        Me.TabControlDiritti.Name = "TabControlDiritti"
        Me.TabControlDiritti.SelectedIndex = 0
        '
        'TabPageMembri
        '
        Me.TabPageMembri.Controls.Add(Me.ButtonElimina)
        Me.TabPageMembri.Controls.Add(Me.ButtonNuovo)
        Me.TabPageMembri.Controls.Add(Me.GrigliaDatiMembri)
        resources.ApplyResources(Me.TabPageMembri, "TabPageMembri")
        Me.TabPageMembri.Name = "TabPageMembri"
        '
        'ButtonElimina
        '
        resources.ApplyResources(Me.ButtonElimina, "ButtonElimina")
        Me.ButtonElimina.ImageList = Me.ImageListBottoni
        Me.ButtonElimina.Name = "ButtonElimina"
        Me.ButtonElimina.UseVisualStyleBackColor = True
        '
        'ButtonNuovo
        '
        resources.ApplyResources(Me.ButtonNuovo, "ButtonNuovo")
        Me.ButtonNuovo.ImageList = Me.ImageListBottoni
        Me.ButtonNuovo.Name = "ButtonNuovo"
        Me.ButtonNuovo.UseVisualStyleBackColor = True
        '
        'GrigliaDatiMembri
        '
        Me.GrigliaDatiMembri.AllowUserToAddRows = False
        Me.GrigliaDatiMembri.AllowUserToDeleteRows = False
        Me.GrigliaDatiMembri.AllowUserToResizeRows = False
        resources.ApplyResources(Me.GrigliaDatiMembri, "GrigliaDatiMembri")
        Me.GrigliaDatiMembri.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrigliaDatiMembri.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaDatiMembri.MultiSelect = False
        Me.GrigliaDatiMembri.Name = "GrigliaDatiMembri"
        Me.GrigliaDatiMembri.RowHeadersVisible = False
        Me.GrigliaDatiMembri.RowTemplate.Height = 17
        Me.GrigliaDatiMembri.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'ButtonPermessi
        '
        resources.ApplyResources(Me.ButtonPermessi, "ButtonPermessi")
        Me.ButtonPermessi.ImageList = Me.ImageListBottoni
        Me.ButtonPermessi.Name = "ButtonPermessi"
        Me.ButtonPermessi.UseVisualStyleBackColor = True
        '
        'AppartenenzaARuolo
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonPermessi)
        Me.Controls.Add(Me.LabelTipoOggetto)
        Me.Controls.Add(Me.LabelDescrizioneTipoOggetto)
        Me.Controls.Add(Me.LabelNomeOggetto)
        Me.Controls.Add(Me.LabelDescrizioneNomeOggetto)
        Me.Controls.Add(Me.TabControlDiritti)
        Me.Name = "AppartenenzaARuolo"
        Me.ContextMenuStripAggiungiMembri.ResumeLayout(False)
        Me.TabControlDiritti.ResumeLayout(False)
        Me.TabPageMembri.ResumeLayout(False)
        CType(Me.GrigliaDatiMembri, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStripAggiungiMembri As ContextMenuStrip
    Friend WithEvents ToolStripMenuItemAggiungi As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRimuovi As ToolStripMenuItem
    Friend WithEvents ImageListBottoni As ImageList
    Friend WithEvents LabelTipoOggetto As Label
    Friend WithEvents LabelDescrizioneTipoOggetto As Label
    Friend WithEvents LabelNomeOggetto As Label
    Friend WithEvents LabelDescrizioneNomeOggetto As Label
    Friend WithEvents TabControlDiritti As TabControl
    Friend WithEvents TabPageMembri As TabPage
    Friend WithEvents ButtonElimina As Button
    Friend WithEvents ButtonNuovo As Button
    Friend WithEvents GrigliaDatiMembri As DataGridView
    Friend WithEvents ButtonPermessi As Button
End Class

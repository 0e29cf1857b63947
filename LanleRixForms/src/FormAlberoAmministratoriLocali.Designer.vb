<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAlberoAmministratoriLocali
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAlberoAmministratoriLocali))
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.TreeViewAlberoAmministratori = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripAlbero = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripNuovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripApprovazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripApprovaLocalmente = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripRimuoviApprovazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripDisapprovaLocalmente = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripRimuoviDisapprovazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonLegenda = New System.Windows.Forms.Button()
        Me.ContextMenuStripAlbero.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChiudi.Location = New System.Drawing.Point(344, 431)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonChiudi.TabIndex = 0
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'TreeViewAlberoAmministratori
        '
        Me.TreeViewAlberoAmministratori.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewAlberoAmministratori.ContextMenuStrip = Me.ContextMenuStripAlbero
        Me.TreeViewAlberoAmministratori.HideSelection = False
        Me.TreeViewAlberoAmministratori.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewAlberoAmministratori.Name = "TreeViewAlberoAmministratori"
        Me.TreeViewAlberoAmministratori.Size = New System.Drawing.Size(424, 424)
        Me.TreeViewAlberoAmministratori.TabIndex = 1
        '
        'ContextMenuStripAlbero
        '
        Me.ContextMenuStripAlbero.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripNuovo, Me.MenuStripApprovazione, Me.MenuStripElimina, Me.MenuStripProprietà})
        Me.ContextMenuStripAlbero.Name = "ContextMenuStripAlbero"
        Me.ContextMenuStripAlbero.Size = New System.Drawing.Size(153, 114)
        '
        'MenuStripNuovo
        '
        Me.MenuStripNuovo.Image = CType(resources.GetObject("MenuStripNuovo.Image"), System.Drawing.Image)
        Me.MenuStripNuovo.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MenuStripNuovo.Name = "MenuStripNuovo"
        Me.MenuStripNuovo.Size = New System.Drawing.Size(152, 22)
        Me.MenuStripNuovo.Text = "Nuovo"
        '
        'MenuStripApprovazione
        '
        Me.MenuStripApprovazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripApprovaLocalmente, Me.MenuStripRimuoviApprovazione, Me.MenuStripDisapprovaLocalmente, Me.MenuStripRimuoviDisapprovazione})
        Me.MenuStripApprovazione.Name = "MenuStripApprovazione"
        Me.MenuStripApprovazione.Size = New System.Drawing.Size(152, 22)
        Me.MenuStripApprovazione.Text = "Approvazione"
        '
        'MenuStripApprovaLocalmente
        '
        Me.MenuStripApprovaLocalmente.Image = CType(resources.GetObject("MenuStripApprovaLocalmente.Image"), System.Drawing.Image)
        Me.MenuStripApprovaLocalmente.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MenuStripApprovaLocalmente.Name = "MenuStripApprovaLocalmente"
        Me.MenuStripApprovaLocalmente.Size = New System.Drawing.Size(207, 22)
        Me.MenuStripApprovaLocalmente.Text = "Approva localmente"
        '
        'MenuStripRimuoviApprovazione
        '
        Me.MenuStripRimuoviApprovazione.Image = CType(resources.GetObject("MenuStripRimuoviApprovazione.Image"), System.Drawing.Image)
        Me.MenuStripRimuoviApprovazione.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MenuStripRimuoviApprovazione.Name = "MenuStripRimuoviApprovazione"
        Me.MenuStripRimuoviApprovazione.Size = New System.Drawing.Size(207, 22)
        Me.MenuStripRimuoviApprovazione.Text = "Rimuovi approvazione"
        '
        'MenuStripDisapprovaLocalmente
        '
        Me.MenuStripDisapprovaLocalmente.Image = CType(resources.GetObject("MenuStripDisapprovaLocalmente.Image"), System.Drawing.Image)
        Me.MenuStripDisapprovaLocalmente.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MenuStripDisapprovaLocalmente.Name = "MenuStripDisapprovaLocalmente"
        Me.MenuStripDisapprovaLocalmente.Size = New System.Drawing.Size(207, 22)
        Me.MenuStripDisapprovaLocalmente.Text = "Disapprova localmente"
        '
        'MenuStripRimuoviDisapprovazione
        '
        Me.MenuStripRimuoviDisapprovazione.Image = CType(resources.GetObject("MenuStripRimuoviDisapprovazione.Image"), System.Drawing.Image)
        Me.MenuStripRimuoviDisapprovazione.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MenuStripRimuoviDisapprovazione.Name = "MenuStripRimuoviDisapprovazione"
        Me.MenuStripRimuoviDisapprovazione.Size = New System.Drawing.Size(207, 22)
        Me.MenuStripRimuoviDisapprovazione.Text = "Rimuovi disapprovazione"
        '
        'MenuStripElimina
        '
        Me.MenuStripElimina.Image = CType(resources.GetObject("MenuStripElimina.Image"), System.Drawing.Image)
        Me.MenuStripElimina.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MenuStripElimina.Name = "MenuStripElimina"
        Me.MenuStripElimina.Size = New System.Drawing.Size(152, 22)
        Me.MenuStripElimina.Text = "Elimina"
        '
        'MenuStripProprietà
        '
        Me.MenuStripProprietà.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.MenuStripProprietà.Image = CType(resources.GetObject("MenuStripProprietà.Image"), System.Drawing.Image)
        Me.MenuStripProprietà.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MenuStripProprietà.Name = "MenuStripProprietà"
        Me.MenuStripProprietà.Size = New System.Drawing.Size(152, 22)
        Me.MenuStripProprietà.Text = "Proprietà"
        '
        'ButtonLegenda
        '
        Me.ButtonLegenda.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonLegenda.Location = New System.Drawing.Point(8, 432)
        Me.ButtonLegenda.Name = "ButtonLegenda"
        Me.ButtonLegenda.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLegenda.TabIndex = 2
        Me.ButtonLegenda.Text = "Legenda"
        Me.ButtonLegenda.UseVisualStyleBackColor = True
        '
        'FormAlberoAmministratoriLocali
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 462)
        Me.Controls.Add(Me.ButtonLegenda)
        Me.Controls.Add(Me.TreeViewAlberoAmministratori)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 500)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(440, 400)
        Me.Name = "FormAlberoAmministratoriLocali"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAlberoAmministratori"
        Me.ContextMenuStripAlbero.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonChiudi As Button
    Friend WithEvents TreeViewAlberoAmministratori As TreeView
    Friend WithEvents ContextMenuStripAlbero As ContextMenuStrip
    Friend WithEvents MenuStripElimina As ToolStripMenuItem
    Friend WithEvents MenuStripProprietà As ToolStripMenuItem
    Friend WithEvents MenuStripNuovo As ToolStripMenuItem
    Friend WithEvents MenuStripApprovazione As ToolStripMenuItem
    Friend WithEvents MenuStripApprovaLocalmente As ToolStripMenuItem
    Friend WithEvents MenuStripDisapprovaLocalmente As ToolStripMenuItem
    Friend WithEvents MenuStripRimuoviApprovazione As ToolStripMenuItem
    Friend WithEvents MenuStripRimuoviDisapprovazione As ToolStripMenuItem
    Friend WithEvents ButtonLegenda As Button
End Class

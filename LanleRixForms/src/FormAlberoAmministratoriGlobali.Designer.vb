<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAlberoAmministratoriGlobali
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAlberoAmministratoriGlobali))
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.TreeViewAlberoAmministratori = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripAlbero = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripNuovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripApprova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelLegenda = New System.Windows.Forms.Panel()
        Me.LabelAmministratoreNonAutorizzato = New System.Windows.Forms.Label()
        Me.PictureBoxAmministratoreNonAutorizzato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxAmministratoreAutorizzato = New System.Windows.Forms.PictureBox()
        Me.LabelAmministratoreAutorizzato = New System.Windows.Forms.Label()
        Me.ContextMenuStripAlbero.SuspendLayout()
        Me.PanelLegenda.SuspendLayout()
        CType(Me.PictureBoxAmministratoreNonAutorizzato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAmministratoreAutorizzato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChiudi.Location = New System.Drawing.Point(347, 431)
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
        Me.TreeViewAlberoAmministratori.Size = New System.Drawing.Size(427, 392)
        Me.TreeViewAlberoAmministratori.TabIndex = 1
        '
        'ContextMenuStripAlbero
        '
        Me.ContextMenuStripAlbero.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripNuovo, Me.MenuStripApprova, Me.MenuStripElimina, Me.MenuStripProprietà})
        Me.ContextMenuStripAlbero.Name = "ContextMenuStripAlbero"
        Me.ContextMenuStripAlbero.Size = New System.Drawing.Size(127, 92)
        '
        'MenuStripNuovo
        '
        Me.MenuStripNuovo.Image = CType(resources.GetObject("MenuStripNuovo.Image"), System.Drawing.Image)
        Me.MenuStripNuovo.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MenuStripNuovo.Name = "MenuStripNuovo"
        Me.MenuStripNuovo.Size = New System.Drawing.Size(126, 22)
        Me.MenuStripNuovo.Text = "Nuovo"
        '
        'MenuStripApprova
        '
        Me.MenuStripApprova.Image = CType(resources.GetObject("MenuStripApprova.Image"), System.Drawing.Image)
        Me.MenuStripApprova.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MenuStripApprova.Name = "MenuStripApprova"
        Me.MenuStripApprova.Size = New System.Drawing.Size(126, 22)
        Me.MenuStripApprova.Text = "Approva"
        '
        'MenuStripElimina
        '
        Me.MenuStripElimina.Image = CType(resources.GetObject("MenuStripElimina.Image"), System.Drawing.Image)
        Me.MenuStripElimina.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MenuStripElimina.Name = "MenuStripElimina"
        Me.MenuStripElimina.Size = New System.Drawing.Size(126, 22)
        Me.MenuStripElimina.Text = "Elimina"
        '
        'MenuStripProprietà
        '
        Me.MenuStripProprietà.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.MenuStripProprietà.Image = CType(resources.GetObject("MenuStripProprietà.Image"), System.Drawing.Image)
        Me.MenuStripProprietà.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MenuStripProprietà.Name = "MenuStripProprietà"
        Me.MenuStripProprietà.Size = New System.Drawing.Size(126, 22)
        Me.MenuStripProprietà.Text = "Proprietà"
        '
        'PanelLegenda
        '
        Me.PanelLegenda.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelLegenda.BackColor = System.Drawing.SystemColors.Window
        Me.PanelLegenda.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelLegenda.Controls.Add(Me.LabelAmministratoreNonAutorizzato)
        Me.PanelLegenda.Controls.Add(Me.PictureBoxAmministratoreNonAutorizzato)
        Me.PanelLegenda.Controls.Add(Me.PictureBoxAmministratoreAutorizzato)
        Me.PanelLegenda.Controls.Add(Me.LabelAmministratoreAutorizzato)
        Me.PanelLegenda.Location = New System.Drawing.Point(8, 400)
        Me.PanelLegenda.Name = "PanelLegenda"
        Me.PanelLegenda.Size = New System.Drawing.Size(328, 56)
        Me.PanelLegenda.TabIndex = 13
        '
        'LabelAmministratoreNonAutorizzato
        '
        Me.LabelAmministratoreNonAutorizzato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreNonAutorizzato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreNonAutorizzato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreNonAutorizzato.Location = New System.Drawing.Point(32, 32)
        Me.LabelAmministratoreNonAutorizzato.Name = "LabelAmministratoreNonAutorizzato"
        Me.LabelAmministratoreNonAutorizzato.Size = New System.Drawing.Size(288, 16)
        Me.LabelAmministratoreNonAutorizzato.TabIndex = 11
        Me.LabelAmministratoreNonAutorizzato.Text = "Amministratore non autorizzato (autorizzazione scaduta)"
        Me.LabelAmministratoreNonAutorizzato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxAmministratoreNonAutorizzato
        '
        Me.PictureBoxAmministratoreNonAutorizzato.Image = CType(resources.GetObject("PictureBoxAmministratoreNonAutorizzato.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreNonAutorizzato.Location = New System.Drawing.Point(8, 32)
        Me.PictureBoxAmministratoreNonAutorizzato.Name = "PictureBoxAmministratoreNonAutorizzato"
        Me.PictureBoxAmministratoreNonAutorizzato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreNonAutorizzato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreNonAutorizzato.TabIndex = 5
        Me.PictureBoxAmministratoreNonAutorizzato.TabStop = False
        '
        'PictureBoxAmministratoreAutorizzato
        '
        Me.PictureBoxAmministratoreAutorizzato.Image = CType(resources.GetObject("PictureBoxAmministratoreAutorizzato.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreAutorizzato.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxAmministratoreAutorizzato.Name = "PictureBoxAmministratoreAutorizzato"
        Me.PictureBoxAmministratoreAutorizzato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreAutorizzato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreAutorizzato.TabIndex = 6
        Me.PictureBoxAmministratoreAutorizzato.TabStop = False
        '
        'LabelAmministratoreAutorizzato
        '
        Me.LabelAmministratoreAutorizzato.BackColor = System.Drawing.SystemColors.Window
        Me.LabelAmministratoreAutorizzato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreAutorizzato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreAutorizzato.Location = New System.Drawing.Point(32, 8)
        Me.LabelAmministratoreAutorizzato.Name = "LabelAmministratoreAutorizzato"
        Me.LabelAmministratoreAutorizzato.Size = New System.Drawing.Size(288, 16)
        Me.LabelAmministratoreAutorizzato.TabIndex = 10
        Me.LabelAmministratoreAutorizzato.Text = "Amministratore autorizzato per tutta l'organizzazione"
        Me.LabelAmministratoreAutorizzato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormAlberoAmministratoriGlobali
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(427, 462)
        Me.Controls.Add(Me.PanelLegenda)
        Me.Controls.Add(Me.TreeViewAlberoAmministratori)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 500)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(440, 400)
        Me.Name = "FormAlberoAmministratoriGlobali"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAlberoAmministratori"
        Me.ContextMenuStripAlbero.ResumeLayout(False)
        Me.PanelLegenda.ResumeLayout(False)
        Me.PanelLegenda.PerformLayout()
        CType(Me.PictureBoxAmministratoreNonAutorizzato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAmministratoreAutorizzato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents TreeViewAlberoAmministratori As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenuStripAlbero As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripNuovo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelLegenda As System.Windows.Forms.Panel
    Friend WithEvents LabelAmministratoreNonAutorizzato As System.Windows.Forms.Label
    Friend WithEvents LabelAmministratoreAutorizzato As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAmministratoreNonAutorizzato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxAmministratoreAutorizzato As System.Windows.Forms.PictureBox
    Friend WithEvents MenuStripApprova As System.Windows.Forms.ToolStripMenuItem
End Class

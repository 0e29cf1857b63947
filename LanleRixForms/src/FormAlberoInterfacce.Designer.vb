<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAlberoInterfacce
    Inherits System.Windows.Forms.Form

    'Form sovrascrive il metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAlberoInterfacce))
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.TreeViewAlberoInterfacce = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripAlbero = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripNuovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripAlbero.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChiudi.Location = New System.Drawing.Point(504, 201)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonChiudi.TabIndex = 0
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'TreeViewAlberoInterfacce
        '
        Me.TreeViewAlberoInterfacce.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewAlberoInterfacce.ContextMenuStrip = Me.ContextMenuStripAlbero
        Me.TreeViewAlberoInterfacce.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewAlberoInterfacce.Name = "TreeViewAlberoInterfacce"
        Me.TreeViewAlberoInterfacce.Size = New System.Drawing.Size(584, 193)
        Me.TreeViewAlberoInterfacce.TabIndex = 1
        '
        'ContextMenuStripAlbero
        '
        Me.ContextMenuStripAlbero.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripNuovo, Me.MenuStripElimina, Me.MenuStripProprietà})
        Me.ContextMenuStripAlbero.Name = "ContextMenuStripAlbero"
        Me.ContextMenuStripAlbero.Size = New System.Drawing.Size(153, 92)
        '
        'MenuStripNuovo
        '
        Me.MenuStripNuovo.Image = CType(resources.GetObject("MenuStripNuovo.Image"), System.Drawing.Image)
        Me.MenuStripNuovo.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MenuStripNuovo.Name = "MenuStripNuovo"
        Me.MenuStripNuovo.Size = New System.Drawing.Size(152, 22)
        Me.MenuStripNuovo.Text = "Nuovo"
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
        Me.MenuStripProprietà.Image = CType(resources.GetObject("MenuStripProprietà.Image"), System.Drawing.Image)
        Me.MenuStripProprietà.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MenuStripProprietà.Name = "MenuStripProprietà"
        Me.MenuStripProprietà.Size = New System.Drawing.Size(152, 22)
        Me.MenuStripProprietà.Text = "Proprietà"
        '
        'FormAlberoInterfacce
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 232)
        Me.Controls.Add(Me.TreeViewAlberoInterfacce)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 500)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(420, 270)
        Me.Name = "FormAlberoInterfacce"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAlberoInterfacce"
        Me.ContextMenuStripAlbero.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents TreeViewAlberoInterfacce As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenuStripAlbero As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripNuovo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripProprietà As System.Windows.Forms.ToolStripMenuItem
End Class

Imports LanleRix.StoredProcedures
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlberoOperazioniGoTo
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlberoOperazioniGoTo))
        Me.Albero = New System.Windows.Forms.TreeView
        Me.ContextMenuStripOperazioniGoTo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CTMenuStripOperazioniGoToElimina = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripOperazioniGoTo.SuspendLayout()
        Me.SuspendLayout()
        '
        'Albero
        '
        Me.Albero.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Albero.Location = New System.Drawing.Point(0, 0)
        Me.Albero.Name = "Albero"
        Me.Albero.Size = New System.Drawing.Size(150, 150)
        Me.Albero.TabIndex = 0
        '
        'ContextMenuStripOperazioniGoTo
        '
        Me.ContextMenuStripOperazioniGoTo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CTMenuStripOperazioniGoToElimina})
        Me.ContextMenuStripOperazioniGoTo.Name = "ContextMenuStripOperazioniGoTo"
        Me.ContextMenuStripOperazioniGoTo.Size = New System.Drawing.Size(270, 48)
        '
        'CTMenuStripOperazioniGoToElimina
        '
        Me.CTMenuStripOperazioniGoToElimina.Image = CType(resources.GetObject("CTMenuStripOperazioniGoToElimina.Image"), System.Drawing.Image)
        Me.CTMenuStripOperazioniGoToElimina.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CTMenuStripOperazioniGoToElimina.Name = "CTMenuStripOperazioniGoToElimina"
        Me.CTMenuStripOperazioniGoToElimina.Size = New System.Drawing.Size(269, 22)
        Me.CTMenuStripOperazioniGoToElimina.Text = "CTMenuStripOperazioniGoToElimina"
        '
        'AlberoOperazioniGoTo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Albero)
        Me.Name = "AlberoOperazioniGoTo"
        Me.ContextMenuStripOperazioniGoTo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Albero As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenuStripOperazioniGoTo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CTMenuStripOperazioniGoToElimina As System.Windows.Forms.ToolStripMenuItem

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PermessiOggettoDatabase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PermessiOggettoDatabase))
        Me.LabelTipoOggetto2 = New System.Windows.Forms.Label
        Me.ProgressBarApplicazioneDiritti = New System.Windows.Forms.ProgressBar
        Me.LabelTipoOggetto = New System.Windows.Forms.Label
        Me.LabelNomeOggetto = New System.Windows.Forms.Label
        Me.LabelOggetto = New System.Windows.Forms.Label
        Me.TabControlDiritti = New System.Windows.Forms.TabControl
        Me.TabPagePermessi = New System.Windows.Forms.TabPage
        Me.LabelTestoNota1 = New System.Windows.Forms.Label
        Me.LabelNota1 = New System.Windows.Forms.Label
        Me.GrigliaDatiPermessi = New System.Windows.Forms.DataGridView
        Me.TabControlDiritti.SuspendLayout()
        Me.TabPagePermessi.SuspendLayout()
        CType(Me.GrigliaDatiPermessi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelTipoOggetto2
        '
        resources.ApplyResources(Me.LabelTipoOggetto2, "LabelTipoOggetto2")
        Me.LabelTipoOggetto2.BackColor = System.Drawing.SystemColors.Control
        Me.LabelTipoOggetto2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTipoOggetto2.Name = "LabelTipoOggetto2"
        '
        'ProgressBarApplicazioneDiritti
        '
        resources.ApplyResources(Me.ProgressBarApplicazioneDiritti, "ProgressBarApplicazioneDiritti")
        Me.ProgressBarApplicazioneDiritti.Name = "ProgressBarApplicazioneDiritti"
        '
        'LabelTipoOggetto
        '
        resources.ApplyResources(Me.LabelTipoOggetto, "LabelTipoOggetto")
        Me.LabelTipoOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoOggetto.Name = "LabelTipoOggetto"
        '
        'LabelNomeOggetto
        '
        resources.ApplyResources(Me.LabelNomeOggetto, "LabelNomeOggetto")
        Me.LabelNomeOggetto.BackColor = System.Drawing.SystemColors.Control
        Me.LabelNomeOggetto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNomeOggetto.Name = "LabelNomeOggetto"
        '
        'LabelOggetto
        '
        Me.LabelOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOggetto, "LabelOggetto")
        Me.LabelOggetto.Name = "LabelOggetto"
        '
        'TabControlDiritti
        '
        resources.ApplyResources(Me.TabControlDiritti, "TabControlDiritti")
        Me.TabControlDiritti.Controls.Add(Me.TabPagePermessi)
        Me.TabControlDiritti.Name = "TabControlDiritti"
        Me.TabControlDiritti.SelectedIndex = 0
        '
        'TabPagePermessi
        '
        Me.TabPagePermessi.Controls.Add(Me.LabelTestoNota1)
        Me.TabPagePermessi.Controls.Add(Me.LabelNota1)
        Me.TabPagePermessi.Controls.Add(Me.GrigliaDatiPermessi)
        resources.ApplyResources(Me.TabPagePermessi, "TabPagePermessi")
        Me.TabPagePermessi.Name = "TabPagePermessi"
        '
        'LabelTestoNota1
        '
        resources.ApplyResources(Me.LabelTestoNota1, "LabelTestoNota1")
        Me.LabelTestoNota1.Name = "LabelTestoNota1"
        '
        'LabelNota1
        '
        resources.ApplyResources(Me.LabelNota1, "LabelNota1")
        Me.LabelNota1.ForeColor = System.Drawing.Color.Red
        Me.LabelNota1.Name = "LabelNota1"
        '
        'GrigliaDatiPermessi
        '
        Me.GrigliaDatiPermessi.AllowUserToAddRows = False
        Me.GrigliaDatiPermessi.AllowUserToDeleteRows = False
        Me.GrigliaDatiPermessi.AllowUserToResizeRows = False
        resources.ApplyResources(Me.GrigliaDatiPermessi, "GrigliaDatiPermessi")
        Me.GrigliaDatiPermessi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrigliaDatiPermessi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrigliaDatiPermessi.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GrigliaDatiPermessi.MultiSelect = False
        Me.GrigliaDatiPermessi.Name = "GrigliaDatiPermessi"
        Me.GrigliaDatiPermessi.RowHeadersVisible = False
        Me.GrigliaDatiPermessi.RowTemplate.Height = 17
        Me.GrigliaDatiPermessi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'PermessiOggettoDatabase
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelTipoOggetto2)
        Me.Controls.Add(Me.ProgressBarApplicazioneDiritti)
        Me.Controls.Add(Me.LabelTipoOggetto)
        Me.Controls.Add(Me.LabelNomeOggetto)
        Me.Controls.Add(Me.LabelOggetto)
        Me.Controls.Add(Me.TabControlDiritti)
        Me.Name = "PermessiOggettoDatabase"
        Me.TabControlDiritti.ResumeLayout(False)
        Me.TabPagePermessi.ResumeLayout(False)
        CType(Me.GrigliaDatiPermessi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelTipoOggetto2 As System.Windows.Forms.Label
    Friend WithEvents ProgressBarApplicazioneDiritti As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelTipoOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelNomeOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelOggetto As System.Windows.Forms.Label
    Friend WithEvents TabControlDiritti As System.Windows.Forms.TabControl
    Friend WithEvents TabPagePermessi As System.Windows.Forms.TabPage
    Friend WithEvents GrigliaDatiPermessi As System.Windows.Forms.DataGridView
    Friend WithEvents LabelTestoNota1 As System.Windows.Forms.Label
    Friend WithEvents LabelNota1 As System.Windows.Forms.Label

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SfogliaStrutturaPianiOperativi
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SfogliaStrutturaPianiOperativi))
        Me.Albero = New System.Windows.Forms.TreeView()
        Me.ProgressBarCaricamentoDati = New System.Windows.Forms.ProgressBar()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.FlowLayoutPanelDestra = New System.Windows.Forms.FlowLayoutPanel()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.FlowLayoutPanelDestra.SuspendLayout()
        Me.SuspendLayout()
        '
        'Albero
        '
        Me.Albero.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Albero.BackColor = System.Drawing.Color.White
        Me.Albero.HideSelection = False
        Me.Albero.LabelEdit = True
        Me.Albero.Location = New System.Drawing.Point(0, 0)
        Me.Albero.Margin = New System.Windows.Forms.Padding(4)
        Me.Albero.Name = "Albero"
        Me.Albero.Size = New System.Drawing.Size(433, 258)
        Me.Albero.TabIndex = 13
        '
        'ProgressBarCaricamentoDati
        '
        Me.ProgressBarCaricamentoDati.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarCaricamentoDati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBarCaricamentoDati.Location = New System.Drawing.Point(8, 274)
        Me.ProgressBarCaricamentoDati.Margin = New System.Windows.Forms.Padding(4)
        Me.ProgressBarCaricamentoDati.Name = "ProgressBarCaricamentoDati"
        Me.ProgressBarCaricamentoDati.Size = New System.Drawing.Size(175, 20)
        Me.ProgressBarCaricamentoDati.TabIndex = 18
        Me.ProgressBarCaricamentoDati.Visible = False
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Cerca")
        '
        'FlowLayoutPanelDestra
        '
        Me.FlowLayoutPanelDestra.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanelDestra.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanelDestra.Controls.Add(Me.ButtonOK)
        Me.FlowLayoutPanelDestra.Controls.Add(Me.ButtonAnnulla)
        Me.FlowLayoutPanelDestra.Location = New System.Drawing.Point(191, 258)
        Me.FlowLayoutPanelDestra.Margin = New System.Windows.Forms.Padding(4)
        Me.FlowLayoutPanelDestra.Name = "FlowLayoutPanelDestra"
        Me.FlowLayoutPanelDestra.Padding = New System.Windows.Forms.Padding(5)
        Me.FlowLayoutPanelDestra.Size = New System.Drawing.Size(245, 49)
        Me.FlowLayoutPanelDestra.TabIndex = 19
        '
        'ButtonOK
        '
        Me.ButtonOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonOK.Location = New System.Drawing.Point(9, 9)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(107, 30)
        Me.ButtonOK.TabIndex = 4
        Me.ButtonOK.Text = "ButtonOK"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAnnulla.Location = New System.Drawing.Point(124, 9)
        Me.ButtonAnnulla.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(107, 30)
        Me.ButtonAnnulla.TabIndex = 0
        Me.ButtonAnnulla.Text = "ButtonAnnulla"
        '
        'SfogliaStrutturaPianiOperativi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanelDestra)
        Me.Controls.Add(Me.ProgressBarCaricamentoDati)
        Me.Controls.Add(Me.Albero)
        Me.Name = "SfogliaStrutturaPianiOperativi"
        Me.Size = New System.Drawing.Size(434, 308)
        Me.FlowLayoutPanelDestra.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents Albero As System.Windows.Forms.TreeView
    Friend WithEvents ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents FlowLayoutPanelDestra As System.Windows.Forms.FlowLayoutPanel
    Public WithEvents ButtonOK As System.Windows.Forms.Button
    Public WithEvents ButtonAnnulla As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNuovoCollegamentoServerDataBase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormNuovoCollegamentoServerDataBase))
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxNomeDataBase = New System.Windows.Forms.TextBox()
        Me.TextBoxNomeServer = New System.Windows.Forms.TextBox()
        Me.LabelNomeDataBase = New System.Windows.Forms.Label()
        Me.LabelNomeServer = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'TextBoxNomeDataBase
        '
        resources.ApplyResources(Me.TextBoxNomeDataBase, "TextBoxNomeDataBase")
        Me.TextBoxNomeDataBase.Name = "TextBoxNomeDataBase"
        '
        'TextBoxNomeServer
        '
        resources.ApplyResources(Me.TextBoxNomeServer, "TextBoxNomeServer")
        Me.TextBoxNomeServer.Name = "TextBoxNomeServer"
        '
        'LabelNomeDataBase
        '
        Me.LabelNomeDataBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeDataBase, "LabelNomeDataBase")
        Me.LabelNomeDataBase.Name = "LabelNomeDataBase"
        '
        'LabelNomeServer
        '
        Me.LabelNomeServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeServer, "LabelNomeServer")
        Me.LabelNomeServer.Name = "LabelNomeServer"
        '
        'FormNuovoCollegamentoServerDataBase
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.TextBoxNomeDataBase)
        Me.Controls.Add(Me.TextBoxNomeServer)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelNomeDataBase)
        Me.Controls.Add(Me.LabelNomeServer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormNuovoCollegamentoServerDataBase"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxNomeDataBase As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNomeServer As System.Windows.Forms.TextBox

    Friend WithEvents LabelNomeDataBase As System.Windows.Forms.Label
    Friend WithEvents LabelNomeServer As System.Windows.Forms.Label
End Class

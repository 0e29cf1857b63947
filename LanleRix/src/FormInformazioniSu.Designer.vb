<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInformazioniSu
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormInformazioniSu))
        Me.LabelDiritti = New System.Windows.Forms.Label()
        Me.LinkLabelGarbeVo = New System.Windows.Forms.LinkLabel()
        Me.LabelVersioneAssemblyAllegato = New System.Windows.Forms.Label()
        Me.LabelVersioneConsole = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelDiritti
        '
        Me.LabelDiritti.BackColor = System.Drawing.Color.Transparent
        Me.LabelDiritti.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.LabelDiritti, "LabelDiritti")
        Me.LabelDiritti.Name = "LabelDiritti"
        '
        'LinkLabelGarbeVo
        '
        Me.LinkLabelGarbeVo.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LinkLabelGarbeVo, "LinkLabelGarbeVo")
        Me.LinkLabelGarbeVo.LinkColor = System.Drawing.Color.White
        Me.LinkLabelGarbeVo.Name = "LinkLabelGarbeVo"
        Me.LinkLabelGarbeVo.TabStop = True
        '
        'LabelVersioneAssemblyAllegato
        '
        resources.ApplyResources(Me.LabelVersioneAssemblyAllegato, "LabelVersioneAssemblyAllegato")
        Me.LabelVersioneAssemblyAllegato.BackColor = System.Drawing.Color.Transparent
        Me.LabelVersioneAssemblyAllegato.ForeColor = System.Drawing.Color.White
        Me.LabelVersioneAssemblyAllegato.Name = "LabelVersioneAssemblyAllegato"
        '
        'LabelVersioneConsole
        '
        resources.ApplyResources(Me.LabelVersioneConsole, "LabelVersioneConsole")
        Me.LabelVersioneConsole.BackColor = System.Drawing.Color.Transparent
        Me.LabelVersioneConsole.ForeColor = System.Drawing.Color.White
        Me.LabelVersioneConsole.Name = "LabelVersioneConsole"
        '
        'FormInformazioniSu
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelVersioneConsole)
        Me.Controls.Add(Me.LabelVersioneAssemblyAllegato)
        Me.Controls.Add(Me.LabelDiritti)
        Me.Controls.Add(Me.LinkLabelGarbeVo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormInformazioniSu"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDiritti As System.Windows.Forms.Label
    Friend WithEvents LinkLabelGarbeVo As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelVersioneAssemblyAllegato As System.Windows.Forms.Label
    Friend WithEvents LabelVersioneConsole As System.Windows.Forms.Label
End Class

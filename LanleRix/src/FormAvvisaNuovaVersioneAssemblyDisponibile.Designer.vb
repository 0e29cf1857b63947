<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAvvisaNuovaVersioneAssemblyDisponibile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAvvisaNuovaVersioneAssemblyDisponibile))
        Me.CheckBoxNonMeLoRicordarePiù = New System.Windows.Forms.CheckBox()
        Me.LabelAvviso1 = New System.Windows.Forms.Label()
        Me.LabelAvviso3 = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelAvviso2 = New System.Windows.Forms.Label()
        Me.LabelTitolo = New System.Windows.Forms.Label()
        Me.LabelStringaVersione = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CheckBoxNonMeLoRicordarePiù
        '
        resources.ApplyResources(Me.CheckBoxNonMeLoRicordarePiù, "CheckBoxNonMeLoRicordarePiù")
        Me.CheckBoxNonMeLoRicordarePiù.Name = "CheckBoxNonMeLoRicordarePiù"
        Me.CheckBoxNonMeLoRicordarePiù.UseVisualStyleBackColor = True
        '
        'LabelAvviso1
        '
        resources.ApplyResources(Me.LabelAvviso1, "LabelAvviso1")
        Me.LabelAvviso1.Name = "LabelAvviso1"
        '
        'LabelAvviso3
        '
        resources.ApplyResources(Me.LabelAvviso3, "LabelAvviso3")
        Me.LabelAvviso3.Name = "LabelAvviso3"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelAvviso2
        '
        resources.ApplyResources(Me.LabelAvviso2, "LabelAvviso2")
        Me.LabelAvviso2.Name = "LabelAvviso2"
        '
        'LabelTitolo
        '
        resources.ApplyResources(Me.LabelTitolo, "LabelTitolo")
        Me.LabelTitolo.Name = "LabelTitolo"
        '
        'LabelStringaVersione
        '
        Me.LabelStringaVersione.BackColor = System.Drawing.Color.White
        Me.LabelStringaVersione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelStringaVersione, "LabelStringaVersione")
        Me.LabelStringaVersione.Name = "LabelStringaVersione"
        '
        'FormAvvisaNuovaVersioneAssemblyDisponibile
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelStringaVersione)
        Me.Controls.Add(Me.LabelTitolo)
        Me.Controls.Add(Me.LabelAvviso2)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelAvviso3)
        Me.Controls.Add(Me.LabelAvviso1)
        Me.Controls.Add(Me.CheckBoxNonMeLoRicordarePiù)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAvvisaNuovaVersioneAssemblyDisponibile"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBoxNonMeLoRicordarePiù As CheckBox
    Friend WithEvents LabelAvviso1 As Label
    Friend WithEvents LabelAvviso3 As Label
    Friend WithEvents ButtonOK As Button
    Friend WithEvents LabelAvviso2 As Label
    Friend WithEvents LabelTitolo As Label
    Friend WithEvents LabelStringaVersione As Label
End Class

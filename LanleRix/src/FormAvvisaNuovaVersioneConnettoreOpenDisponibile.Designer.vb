<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAvvisaNuovaVersioneConnettoreOpenDisponibile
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAvvisaNuovaVersioneConnettoreOpenDisponibile))
        Me.LabelStringaVersione = New System.Windows.Forms.Label()
        Me.LabelTitolo = New System.Windows.Forms.Label()
        Me.LabelAvviso2 = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.CheckBoxNonMeLoRicordarePiù = New System.Windows.Forms.CheckBox()
        Me.ButtonGestioneConnettoriOpen = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'LabelStringaVersione
        '
        Me.LabelStringaVersione.BackColor = System.Drawing.Color.White
        Me.LabelStringaVersione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelStringaVersione, "LabelStringaVersione")
        Me.LabelStringaVersione.Name = "LabelStringaVersione"
        '
        'LabelTitolo
        '
        resources.ApplyResources(Me.LabelTitolo, "LabelTitolo")
        Me.LabelTitolo.Name = "LabelTitolo"
        '
        'LabelAvviso2
        '
        resources.ApplyResources(Me.LabelAvviso2, "LabelAvviso2")
        Me.LabelAvviso2.Name = "LabelAvviso2"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'CheckBoxNonMeLoRicordarePiù
        '
        resources.ApplyResources(Me.CheckBoxNonMeLoRicordarePiù, "CheckBoxNonMeLoRicordarePiù")
        Me.CheckBoxNonMeLoRicordarePiù.Name = "CheckBoxNonMeLoRicordarePiù"
        Me.CheckBoxNonMeLoRicordarePiù.UseVisualStyleBackColor = True
        '
        'ButtonGestioneConnettoriOpen
        '
        resources.ApplyResources(Me.ButtonGestioneConnettoriOpen, "ButtonGestioneConnettoriOpen")
        Me.ButtonGestioneConnettoriOpen.ImageList = Me.ImageListBottoni
        Me.ButtonGestioneConnettoriOpen.Name = "ButtonGestioneConnettoriOpen"
        Me.ButtonGestioneConnettoriOpen.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "RunAsAdmin")
        '
        'FormAvvisaNuovaVersioneConnettoreOpenDisponibile
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.ButtonGestioneConnettoriOpen)
        Me.Controls.Add(Me.LabelStringaVersione)
        Me.Controls.Add(Me.LabelTitolo)
        Me.Controls.Add(Me.LabelAvviso2)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.CheckBoxNonMeLoRicordarePiù)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAvvisaNuovaVersioneConnettoreOpenDisponibile"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelStringaVersione As System.Windows.Forms.Label
    Friend WithEvents LabelTitolo As System.Windows.Forms.Label
    Friend WithEvents LabelAvviso2 As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents CheckBoxNonMeLoRicordarePiù As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonGestioneConnettoriOpen As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
End Class

Imports LanleRix.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormModificaPostazione350
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormModificaPostazione350))
        ImageListBottoni = New ImageList(components)
        ButtonSalva = New Button()
        ButtonInviaA = New Button()
        ButtonHelp = New Button()
        ButtonAnnulla = New Button()
        ButtonOK = New Button()
        ButtonAvanti = New Button()
        ButtonIndietro = New Button()
        ButtonApplica = New Button()
        ButtonTrova = New Button()
        ButtonStampa = New Button()
        ButtonLogModifiche = New Button()
        OggettoProprietàPostazione350 = New ControlloPostazione350()
        SuspendLayout()
        ' 
        ' ImageListBottoni
        ' 
        ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), ImageListStreamer)
        ImageListBottoni.TransparentColor = Color.FromArgb(CByte(128), CByte(0), CByte(64))
        ImageListBottoni.Images.SetKeyName(0, "Salva")
        ImageListBottoni.Images.SetKeyName(1, "Stampa")
        ImageListBottoni.Images.SetKeyName(2, "Trova")
        ImageListBottoni.Images.SetKeyName(3, "AllegaEInvia")
        ImageListBottoni.Images.SetKeyName(4, "ElencoModifiche")
        ImageListBottoni.Images.SetKeyName(5, "FrecciaSinistra")
        ImageListBottoni.Images.SetKeyName(6, "FrecciaDestra")
        ' 
        ' ButtonSalva
        ' 
        resources.ApplyResources(ButtonSalva, "ButtonSalva")
        ButtonSalva.ImageList = ImageListBottoni
        ButtonSalva.Name = "ButtonSalva"
        ' 
        ' ButtonInviaA
        ' 
        resources.ApplyResources(ButtonInviaA, "ButtonInviaA")
        ButtonInviaA.ImageList = ImageListBottoni
        ButtonInviaA.Name = "ButtonInviaA"
        ' 
        ' ButtonHelp
        ' 
        resources.ApplyResources(ButtonHelp, "ButtonHelp")
        ButtonHelp.Name = "ButtonHelp"
        ' 
        ' ButtonAnnulla
        ' 
        resources.ApplyResources(ButtonAnnulla, "ButtonAnnulla")
        ButtonAnnulla.DialogResult = DialogResult.Cancel
        ButtonAnnulla.Name = "ButtonAnnulla"
        ' 
        ' ButtonOK
        ' 
        resources.ApplyResources(ButtonOK, "ButtonOK")
        ButtonOK.Name = "ButtonOK"
        ' 
        ' ButtonAvanti
        ' 
        resources.ApplyResources(ButtonAvanti, "ButtonAvanti")
        ButtonAvanti.ImageList = ImageListBottoni
        ButtonAvanti.Name = "ButtonAvanti"
        ButtonAvanti.UseVisualStyleBackColor = True
        ' 
        ' ButtonIndietro
        ' 
        resources.ApplyResources(ButtonIndietro, "ButtonIndietro")
        ButtonIndietro.ImageList = ImageListBottoni
        ButtonIndietro.Name = "ButtonIndietro"
        ButtonIndietro.UseVisualStyleBackColor = True
        ' 
        ' ButtonApplica
        ' 
        resources.ApplyResources(ButtonApplica, "ButtonApplica")
        ButtonApplica.Name = "ButtonApplica"
        ' 
        ' ButtonTrova
        ' 
        resources.ApplyResources(ButtonTrova, "ButtonTrova")
        ButtonTrova.ImageList = ImageListBottoni
        ButtonTrova.Name = "ButtonTrova"
        ' 
        ' ButtonStampa
        ' 
        resources.ApplyResources(ButtonStampa, "ButtonStampa")
        ButtonStampa.ImageList = ImageListBottoni
        ButtonStampa.Name = "ButtonStampa"
        ' 
        ' ButtonLogModifiche
        ' 
        resources.ApplyResources(ButtonLogModifiche, "ButtonLogModifiche")
        ButtonLogModifiche.ImageList = ImageListBottoni
        ButtonLogModifiche.Name = "ButtonLogModifiche"
        ' 
        ' OggettoProprietàPostazione350
        ' 
        resources.ApplyResources(OggettoProprietàPostazione350, "OggettoProprietàPostazione350")
        OggettoProprietàPostazione350.Name = "OggettoProprietàPostazione350"
        ' 
        ' FormModificaPostazione350
        ' 
        AcceptButton = ButtonOK
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonAnnulla
        Controls.Add(ButtonLogModifiche)
        Controls.Add(ButtonStampa)
        Controls.Add(ButtonTrova)
        Controls.Add(ButtonApplica)
        Controls.Add(ButtonAvanti)
        Controls.Add(ButtonIndietro)
        Controls.Add(ButtonSalva)
        Controls.Add(ButtonInviaA)
        Controls.Add(ButtonHelp)
        Controls.Add(ButtonAnnulla)
        Controls.Add(ButtonOK)
        Controls.Add(OggettoProprietàPostazione350)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "FormModificaPostazione350"
        ShowInTaskbar = False
        ResumeLayout(False)
    End Sub
    Friend WithEvents ImageListBottoni As ImageList
    Friend WithEvents ButtonSalva As Button
    Friend WithEvents ButtonInviaA As Button
    Friend WithEvents ButtonHelp As Button
    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonAvanti As Button
    Friend WithEvents ButtonIndietro As Button
    Friend WithEvents ButtonApplica As Button
    Friend WithEvents ButtonTrova As Button
    Friend WithEvents ButtonStampa As Button
    Friend WithEvents ButtonLogModifiche As Button
    Friend WithEvents OggettoProprietàPostazione350 As ControlloPostazione350
End Class

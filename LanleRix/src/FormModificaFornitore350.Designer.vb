<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormModificaFornitore350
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormModificaFornitore350))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonSalva = New System.Windows.Forms.Button
        Me.ButtonInviaA = New System.Windows.Forms.Button
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonAvanti = New System.Windows.Forms.Button
        Me.ButtonIndietro = New System.Windows.Forms.Button
        Me.ButtonApplica = New System.Windows.Forms.Button
        Me.ButtonTrova = New System.Windows.Forms.Button
        Me.OggettoProprietàFornitore350 = New LanleRix.Forms.ControlloFornitore350
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Salva")
        Me.ImageListBottoni.Images.SetKeyName(1, "Stampa")
        Me.ImageListBottoni.Images.SetKeyName(2, "Trova")
        Me.ImageListBottoni.Images.SetKeyName(3, "AllegaEInvia")
        Me.ImageListBottoni.Images.SetKeyName(4, "ElencoModifiche")
        Me.ImageListBottoni.Images.SetKeyName(5, "FrecciaSinistra")
        Me.ImageListBottoni.Images.SetKeyName(6, "FrecciaDestra")
        '
        'ButtonSalva
        '
        resources.ApplyResources(Me.ButtonSalva, "ButtonSalva")
        Me.ButtonSalva.ImageList = Me.ImageListBottoni
        Me.ButtonSalva.Name = "ButtonSalva"
        '
        'ButtonInviaA
        '
        resources.ApplyResources(Me.ButtonInviaA, "ButtonInviaA")
        Me.ButtonInviaA.ImageList = Me.ImageListBottoni
        Me.ButtonInviaA.Name = "ButtonInviaA"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'ButtonAvanti
        '
        resources.ApplyResources(Me.ButtonAvanti, "ButtonAvanti")
        Me.ButtonAvanti.ImageList = Me.ImageListBottoni
        Me.ButtonAvanti.Name = "ButtonAvanti"
        Me.ButtonAvanti.UseVisualStyleBackColor = True
        '
        'ButtonIndietro
        '
        resources.ApplyResources(Me.ButtonIndietro, "ButtonIndietro")
        Me.ButtonIndietro.ImageList = Me.ImageListBottoni
        Me.ButtonIndietro.Name = "ButtonIndietro"
        Me.ButtonIndietro.UseVisualStyleBackColor = True
        '
        'ButtonApplica
        '
        resources.ApplyResources(Me.ButtonApplica, "ButtonApplica")
        Me.ButtonApplica.Name = "ButtonApplica"
        '
        'ButtonTrova
        '
        resources.ApplyResources(Me.ButtonTrova, "ButtonTrova")
        Me.ButtonTrova.ImageList = Me.ImageListBottoni
        Me.ButtonTrova.Name = "ButtonTrova"
        '
        'OggettoProprietàFornitore350
        '
        resources.ApplyResources(Me.OggettoProprietàFornitore350, "OggettoProprietàFornitore350")
        Me.OggettoProprietàFornitore350.Name = "OggettoProprietàFornitore350"
        '
        'FormModificaFornitore350
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.OggettoProprietàFornitore350)
        Me.Controls.Add(Me.ButtonTrova)
        Me.Controls.Add(Me.ButtonApplica)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.Controls.Add(Me.ButtonSalva)
        Me.Controls.Add(Me.ButtonInviaA)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormModificaFornitore350"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonSalva As System.Windows.Forms.Button
    Friend WithEvents ButtonInviaA As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents ButtonApplica As System.Windows.Forms.Button
    Friend WithEvents ButtonTrova As System.Windows.Forms.Button
    Friend WithEvents OggettoProprietàFornitore350 As LanleRix.Forms.ControlloFornitore350
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàOggettoHardware302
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàOggettoHardware302))
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonApplica = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonLogModifiche = New System.Windows.Forms.Button()
        Me.ButtonAllegaEInvia = New System.Windows.Forms.Button()
        Me.ButtonSalva = New System.Windows.Forms.Button()
        Me.ButtonStampa = New System.Windows.Forms.Button()
        Me.ControlloModificaHardware = New LanleRix.Forms.ControlloOggettoHardware302()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonApplica
        '
        resources.ApplyResources(Me.ButtonApplica, "ButtonApplica")
        Me.ButtonApplica.Name = "ButtonApplica"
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
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "AllegaEInvia")
        Me.ImageListBottoni.Images.SetKeyName(1, "Salva")
        Me.ImageListBottoni.Images.SetKeyName(2, "Stampa")
        Me.ImageListBottoni.Images.SetKeyName(3, "Log")
        '
        'ButtonLogModifiche
        '
        resources.ApplyResources(Me.ButtonLogModifiche, "ButtonLogModifiche")
        Me.ButtonLogModifiche.ImageList = Me.ImageListBottoni
        Me.ButtonLogModifiche.Name = "ButtonLogModifiche"
        '
        'ButtonAllegaEInvia
        '
        resources.ApplyResources(Me.ButtonAllegaEInvia, "ButtonAllegaEInvia")
        Me.ButtonAllegaEInvia.ImageList = Me.ImageListBottoni
        Me.ButtonAllegaEInvia.Name = "ButtonAllegaEInvia"
        '
        'ButtonSalva
        '
        resources.ApplyResources(Me.ButtonSalva, "ButtonSalva")
        Me.ButtonSalva.ImageList = Me.ImageListBottoni
        Me.ButtonSalva.Name = "ButtonSalva"
        '
        'ButtonStampa
        '
        resources.ApplyResources(Me.ButtonStampa, "ButtonStampa")
        Me.ButtonStampa.ImageList = Me.ImageListBottoni
        Me.ButtonStampa.Name = "ButtonStampa"
        '
        'ControlloModificaHardware
        '
        Me.ControlloModificaHardware.IndirizzoIPv4 = ""
        Me.ControlloModificaHardware.IndirizzoIPv6 = ""
        resources.ApplyResources(Me.ControlloModificaHardware, "ControlloModificaHardware")
        Me.ControlloModificaHardware.Name = "ControlloModificaHardware"
        '
        'FormProprietàHardware302
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ControlloModificaHardware)
        Me.Controls.Add(Me.ButtonLogModifiche)
        Me.Controls.Add(Me.ButtonAllegaEInvia)
        Me.Controls.Add(Me.ButtonSalva)
        Me.Controls.Add(Me.ButtonStampa)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonApplica)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàHardware302"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonApplica As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonLogModifiche As System.Windows.Forms.Button
    Friend WithEvents ButtonAllegaEInvia As System.Windows.Forms.Button
    Friend WithEvents ButtonSalva As System.Windows.Forms.Button
    Friend WithEvents ButtonStampa As System.Windows.Forms.Button
    Friend WithEvents ControlloModificaHardware As LanleRix.Forms.ControlloOggettoHardware302
End Class

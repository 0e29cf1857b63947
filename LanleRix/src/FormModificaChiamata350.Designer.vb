<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormModificaChiamata350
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormModificaChiamata350))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonLogSospensioni = New System.Windows.Forms.Button()
        Me.ButtonLogModifiche = New System.Windows.Forms.Button()
        Me.ButtonSalvaEInvia = New System.Windows.Forms.Button()
        Me.ButtonSalva = New System.Windows.Forms.Button()
        Me.ButtonIndietro = New System.Windows.Forms.Button()
        Me.ButtonAvanti = New System.Windows.Forms.Button()
        Me.ButtonApplica = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonStampaChiamata = New System.Windows.Forms.Button()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonLogLavorazioni = New System.Windows.Forms.Button()
        Me.ButtonLogStatoEAssegnazioni = New System.Windows.Forms.Button()
        Me.ControlloModificaChiamata = New LanleRix.Forms.ModificaChiamata350()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "AllegaEInvia")
        Me.ImageListBottoni.Images.SetKeyName(1, "Salva")
        Me.ImageListBottoni.Images.SetKeyName(2, "Stampa")
        Me.ImageListBottoni.Images.SetKeyName(3, "Log")
        Me.ImageListBottoni.Images.SetKeyName(4, "Sospensione")
        Me.ImageListBottoni.Images.SetKeyName(5, "Lavorazione")
        Me.ImageListBottoni.Images.SetKeyName(6, "FrecciaDestra")
        Me.ImageListBottoni.Images.SetKeyName(7, "FrecciaSinistra")
        Me.ImageListBottoni.Images.SetKeyName(8, "Operatore")
        '
        'ButtonLogSospensioni
        '
        resources.ApplyResources(Me.ButtonLogSospensioni, "ButtonLogSospensioni")
        Me.ButtonLogSospensioni.ImageList = Me.ImageListBottoni
        Me.ButtonLogSospensioni.Name = "ButtonLogSospensioni"
        '
        'ButtonLogModifiche
        '
        resources.ApplyResources(Me.ButtonLogModifiche, "ButtonLogModifiche")
        Me.ButtonLogModifiche.ImageList = Me.ImageListBottoni
        Me.ButtonLogModifiche.Name = "ButtonLogModifiche"
        '
        'ButtonSalvaEInvia
        '
        resources.ApplyResources(Me.ButtonSalvaEInvia, "ButtonSalvaEInvia")
        Me.ButtonSalvaEInvia.ImageList = Me.ImageListBottoni
        Me.ButtonSalvaEInvia.Name = "ButtonSalvaEInvia"
        '
        'ButtonSalva
        '
        resources.ApplyResources(Me.ButtonSalva, "ButtonSalva")
        Me.ButtonSalva.ImageList = Me.ImageListBottoni
        Me.ButtonSalva.Name = "ButtonSalva"
        '
        'ButtonIndietro
        '
        resources.ApplyResources(Me.ButtonIndietro, "ButtonIndietro")
        Me.ButtonIndietro.ImageList = Me.ImageListBottoni
        Me.ButtonIndietro.Name = "ButtonIndietro"
        '
        'ButtonAvanti
        '
        resources.ApplyResources(Me.ButtonAvanti, "ButtonAvanti")
        Me.ButtonAvanti.ImageList = Me.ImageListBottoni
        Me.ButtonAvanti.Name = "ButtonAvanti"
        '
        'ButtonApplica
        '
        resources.ApplyResources(Me.ButtonApplica, "ButtonApplica")
        Me.ButtonApplica.Name = "ButtonApplica"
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
        'ButtonStampaChiamata
        '
        resources.ApplyResources(Me.ButtonStampaChiamata, "ButtonStampaChiamata")
        Me.ButtonStampaChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonStampaChiamata.Name = "ButtonStampaChiamata"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonLogLavorazioni
        '
        resources.ApplyResources(Me.ButtonLogLavorazioni, "ButtonLogLavorazioni")
        Me.ButtonLogLavorazioni.ImageList = Me.ImageListBottoni
        Me.ButtonLogLavorazioni.Name = "ButtonLogLavorazioni"
        '
        'ButtonLogStatoEAssegnazioni
        '
        resources.ApplyResources(Me.ButtonLogStatoEAssegnazioni, "ButtonLogStatoEAssegnazioni")
        Me.ButtonLogStatoEAssegnazioni.ImageList = Me.ImageListBottoni
        Me.ButtonLogStatoEAssegnazioni.Name = "ButtonLogStatoEAssegnazioni"
        '
        'ControlloModificaChiamata
        '
        resources.ApplyResources(Me.ControlloModificaChiamata, "ControlloModificaChiamata")
        Me.ControlloModificaChiamata.Name = "ControlloModificaChiamata"
        Me.ControlloModificaChiamata.OggettoModificato = False
        '
        'FormModificaChiamata350
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ButtonLogStatoEAssegnazioni)
        Me.Controls.Add(Me.ButtonLogLavorazioni)
        Me.Controls.Add(Me.ButtonLogSospensioni)
        Me.Controls.Add(Me.ButtonLogModifiche)
        Me.Controls.Add(Me.ButtonSalvaEInvia)
        Me.Controls.Add(Me.ButtonSalva)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.ButtonApplica)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonStampaChiamata)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ControlloModificaChiamata)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormModificaChiamata350"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonLogSospensioni As System.Windows.Forms.Button
    Friend WithEvents ButtonLogModifiche As System.Windows.Forms.Button
    Friend WithEvents ButtonSalvaEInvia As System.Windows.Forms.Button
    Friend WithEvents ButtonSalva As System.Windows.Forms.Button
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
    Friend WithEvents ButtonApplica As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonStampaChiamata As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ControlloModificaChiamata As LanleRix.Forms.ModificaChiamata350
    Friend WithEvents ButtonLogLavorazioni As System.Windows.Forms.Button
    Friend WithEvents ButtonLogStatoEAssegnazioni As System.Windows.Forms.Button

End Class

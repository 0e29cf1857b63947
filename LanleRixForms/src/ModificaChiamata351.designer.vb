<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ModificaChiamata351
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModificaChiamata351))
        Me.ContextMenuGridServiziAccessori = New System.Windows.Forms.ContextMenu()
        Me.ContextMenuGridServiziElimina = New System.Windows.Forms.MenuItem()
        Me.TabControlChiamata = New System.Windows.Forms.TabControl()
        Me.TabPageTipoProblema = New System.Windows.Forms.TabPage()
        Me.TabPageContatto = New System.Windows.Forms.TabPage()
        Me.TabControlContatto = New System.Windows.Forms.TabControl()
        Me.TabPageContattoPrincipale = New System.Windows.Forms.TabPage()
        Me.ControlloContattoPrincipaleChiamata = New LanleRix.Forms.ControlloChiamataEreditatoContattoPrincipale351()
        Me.TabPageContattoAlternativo = New System.Windows.Forms.TabPage()
        Me.ControlloContattoAlternativoChiamata = New LanleRix.Forms.ControlloChiamataEreditatoContattoAlternativo350()
        Me.TabPageSupportoInterno = New System.Windows.Forms.TabPage()
        Me.ControlloSupportoInterno = New LanleRix.Forms.ControlloChiamataEreditatoSupportoInterno350()
        Me.TabPageSupportoEsterno = New System.Windows.Forms.TabPage()
        Me.ControlloSupportoEsterno = New LanleRix.Forms.ControlloChiamataEreditatoSupportoEsterno350()
        Me.TabPageSospensione = New System.Windows.Forms.TabPage()
        Me.ControlloSospensione = New LanleRix.Forms.ControlloChiamataEreditatoTipoSospensione350()
        Me.TabPageChiusura = New System.Windows.Forms.TabPage()
        Me.ControlloChiusura = New LanleRix.Forms.ControlloChiamataEreditatoTipoSoluzione350()
        Me.TabPageValutazione = New System.Windows.Forms.TabPage()
        Me.ControlloValutazione = New LanleRix.Forms.ControlloChiamataEreditatoValutazione350()
        Me.TabPageWorkinfo = New System.Windows.Forms.TabPage()
        Me.ControlloWorkinfo = New LanleRix.Forms.ControlloChiamataEreditatoWorkinfo350()
        Me.TabPageAltri = New System.Windows.Forms.TabPage()
        Me.TabControlAltri = New System.Windows.Forms.TabControl()
        Me.TabPageDocumenti = New System.Windows.Forms.TabPage()
        Me.ControlloDocumenti = New LanleRix.Forms.ControlloChiamataEreditatoDocumenti350()
        Me.TabPageCondivisioni = New System.Windows.Forms.TabPage()
        Me.ControlloCondivisioni = New LanleRix.Forms.ControlloChiamataEreditatoCondivisioni350()
        Me.TabPageFlag = New System.Windows.Forms.TabPage()
        Me.ControlloTipiFlag = New LanleRix.Forms.ControlloChiamataEreditatoTipiFlag350()
        Me.TabPageCollegamentiTraChiamate = New System.Windows.Forms.TabPage()
        Me.ControlloCollegamenti = New LanleRix.Forms.ControlloChiamataEreditatoCollegamentiTraChiamate350()
        Me.TabPageServiziAccessori = New System.Windows.Forms.TabPage()
        Me.ControlloServiziAccessori = New LanleRix.Forms.ControlloChiamataEreditatoServiziAccessori350()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ControlloObiettiviChiamata = New LanleRix.Forms.ControlloChiamataEreditatoObiettiviChiamata350()
        Me.ControlloIntestazioneChiamata = New LanleRix.Forms.ControlloChiamataEreditatoIntestazioneChiamata350()
        Me.ControlloTipoProblema = New LanleRix.Forms.ControlloChiamataEreditatoTipoProblema351()
        Me.TabControlChiamata.SuspendLayout()
        Me.TabPageTipoProblema.SuspendLayout()
        Me.TabPageContatto.SuspendLayout()
        Me.TabControlContatto.SuspendLayout()
        Me.TabPageContattoPrincipale.SuspendLayout()
        Me.TabPageContattoAlternativo.SuspendLayout()
        Me.TabPageSupportoInterno.SuspendLayout()
        Me.TabPageSupportoEsterno.SuspendLayout()
        Me.TabPageSospensione.SuspendLayout()
        Me.TabPageChiusura.SuspendLayout()
        Me.TabPageValutazione.SuspendLayout()
        Me.TabPageWorkinfo.SuspendLayout()
        Me.TabPageAltri.SuspendLayout()
        Me.TabControlAltri.SuspendLayout()
        Me.TabPageDocumenti.SuspendLayout()
        Me.TabPageCondivisioni.SuspendLayout()
        Me.TabPageFlag.SuspendLayout()
        Me.TabPageCollegamentiTraChiamate.SuspendLayout()
        Me.TabPageServiziAccessori.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuGridServiziAccessori
        '
        Me.ContextMenuGridServiziAccessori.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ContextMenuGridServiziElimina})
        '
        'ContextMenuGridServiziElimina
        '
        Me.ContextMenuGridServiziElimina.Index = 0
        resources.ApplyResources(Me.ContextMenuGridServiziElimina, "ContextMenuGridServiziElimina")
        '
        'TabControlChiamata
        '
        resources.ApplyResources(Me.TabControlChiamata, "TabControlChiamata")
        Me.TabControlChiamata.Controls.Add(Me.TabPageTipoProblema)
        Me.TabControlChiamata.Controls.Add(Me.TabPageContatto)
        Me.TabControlChiamata.Controls.Add(Me.TabPageSupportoInterno)
        Me.TabControlChiamata.Controls.Add(Me.TabPageSupportoEsterno)
        Me.TabControlChiamata.Controls.Add(Me.TabPageSospensione)
        Me.TabControlChiamata.Controls.Add(Me.TabPageChiusura)
        Me.TabControlChiamata.Controls.Add(Me.TabPageValutazione)
        Me.TabControlChiamata.Controls.Add(Me.TabPageWorkinfo)
        Me.TabControlChiamata.Controls.Add(Me.TabPageAltri)
        Me.TabControlChiamata.Multiline = True
        Me.TabControlChiamata.Name = "TabControlChiamata"
        Me.TabControlChiamata.SelectedIndex = 0
        '
        'TabPageTipoProblema
        '
        Me.TabPageTipoProblema.Controls.Add(Me.ControlloTipoProblema)
        resources.ApplyResources(Me.TabPageTipoProblema, "TabPageTipoProblema")
        Me.TabPageTipoProblema.Name = "TabPageTipoProblema"
        Me.TabPageTipoProblema.UseVisualStyleBackColor = True
        '
        'TabPageContatto
        '
        Me.TabPageContatto.Controls.Add(Me.TabControlContatto)
        resources.ApplyResources(Me.TabPageContatto, "TabPageContatto")
        Me.TabPageContatto.Name = "TabPageContatto"
        Me.TabPageContatto.UseVisualStyleBackColor = True
        '
        'TabControlContatto
        '
        resources.ApplyResources(Me.TabControlContatto, "TabControlContatto")
        Me.TabControlContatto.Controls.Add(Me.TabPageContattoPrincipale)
        Me.TabControlContatto.Controls.Add(Me.TabPageContattoAlternativo)
        Me.TabControlContatto.Name = "TabControlContatto"
        Me.TabControlContatto.SelectedIndex = 0
        '
        'TabPageContattoPrincipale
        '
        Me.TabPageContattoPrincipale.Controls.Add(Me.ControlloContattoPrincipaleChiamata)
        resources.ApplyResources(Me.TabPageContattoPrincipale, "TabPageContattoPrincipale")
        Me.TabPageContattoPrincipale.Name = "TabPageContattoPrincipale"
        Me.TabPageContattoPrincipale.UseVisualStyleBackColor = True
        '
        'ControlloContattoPrincipaleChiamata
        '
        resources.ApplyResources(Me.ControlloContattoPrincipaleChiamata, "ControlloContattoPrincipaleChiamata")
        Me.ControlloContattoPrincipaleChiamata.Name = "ControlloContattoPrincipaleChiamata"
        Me.ControlloContattoPrincipaleChiamata.SwControlloDaAggiornare = True
        Me.ControlloContattoPrincipaleChiamata.SwControlloVisibile = False
        '
        'TabPageContattoAlternativo
        '
        Me.TabPageContattoAlternativo.Controls.Add(Me.ControlloContattoAlternativoChiamata)
        resources.ApplyResources(Me.TabPageContattoAlternativo, "TabPageContattoAlternativo")
        Me.TabPageContattoAlternativo.Name = "TabPageContattoAlternativo"
        Me.TabPageContattoAlternativo.UseVisualStyleBackColor = True
        '
        'ControlloContattoAlternativoChiamata
        '
        resources.ApplyResources(Me.ControlloContattoAlternativoChiamata, "ControlloContattoAlternativoChiamata")
        Me.ControlloContattoAlternativoChiamata.Name = "ControlloContattoAlternativoChiamata"
        Me.ControlloContattoAlternativoChiamata.SwControlloDaAggiornare = True
        Me.ControlloContattoAlternativoChiamata.SwControlloVisibile = False
        '
        'TabPageSupportoInterno
        '
        Me.TabPageSupportoInterno.Controls.Add(Me.ControlloSupportoInterno)
        resources.ApplyResources(Me.TabPageSupportoInterno, "TabPageSupportoInterno")
        Me.TabPageSupportoInterno.Name = "TabPageSupportoInterno"
        Me.TabPageSupportoInterno.UseVisualStyleBackColor = True
        '
        'ControlloSupportoInterno
        '
        resources.ApplyResources(Me.ControlloSupportoInterno, "ControlloSupportoInterno")
        Me.ControlloSupportoInterno.Name = "ControlloSupportoInterno"
        Me.ControlloSupportoInterno.SwControlloDaAggiornare = True
        Me.ControlloSupportoInterno.SwControlloVisibile = False
        '
        'TabPageSupportoEsterno
        '
        Me.TabPageSupportoEsterno.Controls.Add(Me.ControlloSupportoEsterno)
        resources.ApplyResources(Me.TabPageSupportoEsterno, "TabPageSupportoEsterno")
        Me.TabPageSupportoEsterno.Name = "TabPageSupportoEsterno"
        Me.TabPageSupportoEsterno.UseVisualStyleBackColor = True
        '
        'ControlloSupportoEsterno
        '
        resources.ApplyResources(Me.ControlloSupportoEsterno, "ControlloSupportoEsterno")
        Me.ControlloSupportoEsterno.Name = "ControlloSupportoEsterno"
        Me.ControlloSupportoEsterno.SwControlloDaAggiornare = True
        Me.ControlloSupportoEsterno.SwControlloVisibile = False
        '
        'TabPageSospensione
        '
        Me.TabPageSospensione.Controls.Add(Me.ControlloSospensione)
        resources.ApplyResources(Me.TabPageSospensione, "TabPageSospensione")
        Me.TabPageSospensione.Name = "TabPageSospensione"
        Me.TabPageSospensione.UseVisualStyleBackColor = True
        '
        'ControlloSospensione
        '
        resources.ApplyResources(Me.ControlloSospensione, "ControlloSospensione")
        Me.ControlloSospensione.Name = "ControlloSospensione"
        Me.ControlloSospensione.SwControlloDaAggiornare = True
        Me.ControlloSospensione.SwControlloVisibile = False
        '
        'TabPageChiusura
        '
        Me.TabPageChiusura.Controls.Add(Me.ControlloChiusura)
        resources.ApplyResources(Me.TabPageChiusura, "TabPageChiusura")
        Me.TabPageChiusura.Name = "TabPageChiusura"
        Me.TabPageChiusura.UseVisualStyleBackColor = True
        '
        'ControlloChiusura
        '
        resources.ApplyResources(Me.ControlloChiusura, "ControlloChiusura")
        Me.ControlloChiusura.Name = "ControlloChiusura"
        Me.ControlloChiusura.SwControlloDaAggiornare = True
        Me.ControlloChiusura.SwControlloVisibile = False
        '
        'TabPageValutazione
        '
        Me.TabPageValutazione.Controls.Add(Me.ControlloValutazione)
        resources.ApplyResources(Me.TabPageValutazione, "TabPageValutazione")
        Me.TabPageValutazione.Name = "TabPageValutazione"
        Me.TabPageValutazione.UseVisualStyleBackColor = True
        '
        'ControlloValutazione
        '
        resources.ApplyResources(Me.ControlloValutazione, "ControlloValutazione")
        Me.ControlloValutazione.Name = "ControlloValutazione"
        Me.ControlloValutazione.SwControlloDaAggiornare = True
        Me.ControlloValutazione.SwControlloVisibile = False
        '
        'TabPageWorkinfo
        '
        Me.TabPageWorkinfo.Controls.Add(Me.ControlloWorkinfo)
        resources.ApplyResources(Me.TabPageWorkinfo, "TabPageWorkinfo")
        Me.TabPageWorkinfo.Name = "TabPageWorkinfo"
        Me.TabPageWorkinfo.UseVisualStyleBackColor = True
        '
        'ControlloWorkinfo
        '
        resources.ApplyResources(Me.ControlloWorkinfo, "ControlloWorkinfo")
        Me.ControlloWorkinfo.Name = "ControlloWorkinfo"
        Me.ControlloWorkinfo.SwControlloDaAggiornare = True
        Me.ControlloWorkinfo.SwControlloVisibile = False
        '
        'TabPageAltri
        '
        Me.TabPageAltri.Controls.Add(Me.TabControlAltri)
        resources.ApplyResources(Me.TabPageAltri, "TabPageAltri")
        Me.TabPageAltri.Name = "TabPageAltri"
        Me.TabPageAltri.UseVisualStyleBackColor = True
        '
        'TabControlAltri
        '
        resources.ApplyResources(Me.TabControlAltri, "TabControlAltri")
        Me.TabControlAltri.Controls.Add(Me.TabPageDocumenti)
        Me.TabControlAltri.Controls.Add(Me.TabPageCondivisioni)
        Me.TabControlAltri.Controls.Add(Me.TabPageFlag)
        Me.TabControlAltri.Controls.Add(Me.TabPageCollegamentiTraChiamate)
        Me.TabControlAltri.Controls.Add(Me.TabPageServiziAccessori)
        Me.TabControlAltri.Name = "TabControlAltri"
        Me.TabControlAltri.SelectedIndex = 0
        '
        'TabPageDocumenti
        '
        Me.TabPageDocumenti.Controls.Add(Me.ControlloDocumenti)
        resources.ApplyResources(Me.TabPageDocumenti, "TabPageDocumenti")
        Me.TabPageDocumenti.Name = "TabPageDocumenti"
        Me.TabPageDocumenti.UseVisualStyleBackColor = True
        '
        'ControlloDocumenti
        '
        resources.ApplyResources(Me.ControlloDocumenti, "ControlloDocumenti")
        Me.ControlloDocumenti.Name = "ControlloDocumenti"
        Me.ControlloDocumenti.SwControlloDaAggiornare = True
        Me.ControlloDocumenti.SwControlloVisibile = False
        '
        'TabPageCondivisioni
        '
        Me.TabPageCondivisioni.Controls.Add(Me.ControlloCondivisioni)
        resources.ApplyResources(Me.TabPageCondivisioni, "TabPageCondivisioni")
        Me.TabPageCondivisioni.Name = "TabPageCondivisioni"
        Me.TabPageCondivisioni.UseVisualStyleBackColor = True
        '
        'ControlloCondivisioni
        '
        resources.ApplyResources(Me.ControlloCondivisioni, "ControlloCondivisioni")
        Me.ControlloCondivisioni.Name = "ControlloCondivisioni"
        Me.ControlloCondivisioni.SwControlloDaAggiornare = True
        Me.ControlloCondivisioni.SwControlloVisibile = False
        '
        'TabPageFlag
        '
        Me.TabPageFlag.Controls.Add(Me.ControlloTipiFlag)
        resources.ApplyResources(Me.TabPageFlag, "TabPageFlag")
        Me.TabPageFlag.Name = "TabPageFlag"
        Me.TabPageFlag.UseVisualStyleBackColor = True
        '
        'ControlloTipiFlag
        '
        resources.ApplyResources(Me.ControlloTipiFlag, "ControlloTipiFlag")
        Me.ControlloTipiFlag.Name = "ControlloTipiFlag"
        Me.ControlloTipiFlag.SwControlloDaAggiornare = True
        Me.ControlloTipiFlag.SwControlloVisibile = False
        '
        'TabPageCollegamentiTraChiamate
        '
        Me.TabPageCollegamentiTraChiamate.Controls.Add(Me.ControlloCollegamenti)
        resources.ApplyResources(Me.TabPageCollegamentiTraChiamate, "TabPageCollegamentiTraChiamate")
        Me.TabPageCollegamentiTraChiamate.Name = "TabPageCollegamentiTraChiamate"
        Me.TabPageCollegamentiTraChiamate.UseVisualStyleBackColor = True
        '
        'ControlloCollegamenti
        '
        resources.ApplyResources(Me.ControlloCollegamenti, "ControlloCollegamenti")
        Me.ControlloCollegamenti.Name = "ControlloCollegamenti"
        Me.ControlloCollegamenti.SwControlloDaAggiornare = True
        Me.ControlloCollegamenti.SwControlloVisibile = False
        '
        'TabPageServiziAccessori
        '
        Me.TabPageServiziAccessori.Controls.Add(Me.ControlloServiziAccessori)
        resources.ApplyResources(Me.TabPageServiziAccessori, "TabPageServiziAccessori")
        Me.TabPageServiziAccessori.Name = "TabPageServiziAccessori"
        Me.TabPageServiziAccessori.UseVisualStyleBackColor = True
        '
        'ControlloServiziAccessori
        '
        resources.ApplyResources(Me.ControlloServiziAccessori, "ControlloServiziAccessori")
        Me.ControlloServiziAccessori.Name = "ControlloServiziAccessori"
        Me.ControlloServiziAccessori.SwControlloDaAggiornare = True
        Me.ControlloServiziAccessori.SwControlloVisibile = False
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        Me.ImageListBottoni.Images.SetKeyName(1, "Trasferisci")
        Me.ImageListBottoni.Images.SetKeyName(2, "Scarica")
        Me.ImageListBottoni.Images.SetKeyName(3, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(4, "Allega")
        Me.ImageListBottoni.Images.SetKeyName(5, "eMail")
        Me.ImageListBottoni.Images.SetKeyName(6, "AggiungiWorkinfo")
        Me.ImageListBottoni.Images.SetKeyName(7, "Mappa")
        '
        'ControlloObiettiviChiamata
        '
        resources.ApplyResources(Me.ControlloObiettiviChiamata, "ControlloObiettiviChiamata")
        Me.ControlloObiettiviChiamata.Name = "ControlloObiettiviChiamata"
        Me.ControlloObiettiviChiamata.SwControlloDaAggiornare = True
        Me.ControlloObiettiviChiamata.SwControlloVisibile = False
        '
        'ControlloIntestazioneChiamata
        '
        resources.ApplyResources(Me.ControlloIntestazioneChiamata, "ControlloIntestazioneChiamata")
        Me.ControlloIntestazioneChiamata.Name = "ControlloIntestazioneChiamata"
        Me.ControlloIntestazioneChiamata.SwControlloDaAggiornare = True
        Me.ControlloIntestazioneChiamata.SwControlloVisibile = False
        '
        'ControlloTipoProblema
        '
        resources.ApplyResources(Me.ControlloTipoProblema, "ControlloTipoProblema")
        Me.ControlloTipoProblema.Name = "ControlloTipoProblema"
        Me.ControlloTipoProblema.SwControlloDaAggiornare = True
        Me.ControlloTipoProblema.SwControlloVisibile = False
        '
        'ModificaChiamata351
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlloObiettiviChiamata)
        Me.Controls.Add(Me.ControlloIntestazioneChiamata)
        Me.Controls.Add(Me.TabControlChiamata)
        Me.Name = "ModificaChiamata351"
        Me.TabControlChiamata.ResumeLayout(False)
        Me.TabPageTipoProblema.ResumeLayout(False)
        Me.TabPageContatto.ResumeLayout(False)
        Me.TabControlContatto.ResumeLayout(False)
        Me.TabPageContattoPrincipale.ResumeLayout(False)
        Me.TabPageContattoAlternativo.ResumeLayout(False)
        Me.TabPageSupportoInterno.ResumeLayout(False)
        Me.TabPageSupportoEsterno.ResumeLayout(False)
        Me.TabPageSospensione.ResumeLayout(False)
        Me.TabPageChiusura.ResumeLayout(False)
        Me.TabPageValutazione.ResumeLayout(False)
        Me.TabPageWorkinfo.ResumeLayout(False)
        Me.TabPageAltri.ResumeLayout(False)
        Me.TabControlAltri.ResumeLayout(False)
        Me.TabPageDocumenti.ResumeLayout(False)
        Me.TabPageCondivisioni.ResumeLayout(False)
        Me.TabPageFlag.ResumeLayout(False)
        Me.TabPageCollegamentiTraChiamate.ResumeLayout(False)
        Me.TabPageServiziAccessori.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuGridServiziAccessori As System.Windows.Forms.ContextMenu
    Friend WithEvents ContextMenuGridServiziElimina As System.Windows.Forms.MenuItem
    Friend WithEvents TabControlChiamata As System.Windows.Forms.TabControl
    Friend WithEvents TabPageTipoProblema As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSupportoEsterno As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSospensione As System.Windows.Forms.TabPage
    Friend WithEvents TabPageChiusura As System.Windows.Forms.TabPage
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents TabPageContatto As System.Windows.Forms.TabPage
    Friend WithEvents TabControlContatto As System.Windows.Forms.TabControl
    Friend WithEvents TabPageContattoPrincipale As System.Windows.Forms.TabPage
    Friend WithEvents TabPageContattoAlternativo As System.Windows.Forms.TabPage
    Friend WithEvents ControlloContattoAlternativoChiamata As LanleRix.Forms.ControlloChiamataEreditatoContattoAlternativo350
    Friend WithEvents TabPageValutazione As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSupportoInterno As System.Windows.Forms.TabPage
    Friend WithEvents ControlloObiettiviChiamata As LanleRix.Forms.ControlloChiamataEreditatoObiettiviChiamata350
    Friend WithEvents ControlloIntestazioneChiamata As LanleRix.Forms.ControlloChiamataEreditatoIntestazioneChiamata350
    Friend WithEvents TabPageAltri As System.Windows.Forms.TabPage
    Friend WithEvents TabControlAltri As System.Windows.Forms.TabControl
    Friend WithEvents TabPageServiziAccessori As System.Windows.Forms.TabPage
    Friend WithEvents ControlloServiziAccessori As LanleRix.Forms.ControlloChiamataEreditatoServiziAccessori350
    Friend WithEvents TabPageFlag As System.Windows.Forms.TabPage
    Friend WithEvents ControlloTipiFlag As LanleRix.Forms.ControlloChiamataEreditatoTipiFlag350
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ControlloDocumenti As LanleRix.Forms.ControlloChiamataEreditatoDocumenti350
    Friend WithEvents TabPageCondivisioni As System.Windows.Forms.TabPage
    Friend WithEvents ControlloCondivisioni As LanleRix.Forms.ControlloChiamataEreditatoCondivisioni350
    Friend WithEvents TabPageCollegamentiTraChiamate As System.Windows.Forms.TabPage
    Friend WithEvents ControlloCollegamenti As LanleRix.Forms.ControlloChiamataEreditatoCollegamentiTraChiamate350
    Friend WithEvents ControlloSupportoInterno As LanleRix.Forms.ControlloChiamataEreditatoSupportoInterno350
    Friend WithEvents ControlloSupportoEsterno As LanleRix.Forms.ControlloChiamataEreditatoSupportoEsterno350
    Friend WithEvents ControlloSospensione As LanleRix.Forms.ControlloChiamataEreditatoTipoSospensione350
    Friend WithEvents ControlloChiusura As LanleRix.Forms.ControlloChiamataEreditatoTipoSoluzione350
    Friend WithEvents ControlloValutazione As LanleRix.Forms.ControlloChiamataEreditatoValutazione350
    Friend WithEvents TabPageWorkinfo As System.Windows.Forms.TabPage
    Friend WithEvents ControlloWorkinfo As LanleRix.Forms.ControlloChiamataEreditatoWorkinfo350
    Friend WithEvents ControlloContattoPrincipaleChiamata As LanleRix.Forms.ControlloChiamataEreditatoContattoPrincipale351
    Friend WithEvents ControlloTipoProblema As LanleRix.Forms.ControlloChiamataEreditatoTipoProblema351

End Class

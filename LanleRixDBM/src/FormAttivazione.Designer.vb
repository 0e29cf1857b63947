<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAttivazione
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAttivazione))
        Me.LabelVersione = New System.Windows.Forms.Label()
        Me.ButtonSalva = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAvanti = New System.Windows.Forms.Button()
        Me.ButtonIndietro = New System.Windows.Forms.Button()
        Me.GroupBoxNomeDataBase = New System.Windows.Forms.GroupBox()
        Me.ButtonMostraChiaveAttivazione = New System.Windows.Forms.Button()
        Me.TextBoxUtenteCorrente = New System.Windows.Forms.TextBox()
        Me.LabelUtenteCorrente = New System.Windows.Forms.Label()
        Me.TextBoxNomeDataBase = New System.Windows.Forms.TextBox()
        Me.LabelChiaveAttivazione = New System.Windows.Forms.Label()
        Me.LabelNomeDataBase = New System.Windows.Forms.Label()
        Me.LabelPercorsoChiaveAttivazione = New System.Windows.Forms.Label()
        Me.ButtonSfoglia = New System.Windows.Forms.Button()
        Me.TextBoxPercorsoChiaveAttivazione = New System.Windows.Forms.TextBox()
        Me.GroupBoxSplash = New System.Windows.Forms.GroupBox()
        Me.LabelInizio = New System.Windows.Forms.Label()
        Me.LabelSplashSpiegazione = New System.Windows.Forms.Label()
        Me.GroupBoxConnessione = New System.Windows.Forms.GroupBox()
        Me.TextBoxNomeServerRemoto = New System.Windows.Forms.TextBox()
        Me.LabelNomeServerRemoto = New System.Windows.Forms.Label()
        Me.LabelConnessione = New System.Windows.Forms.Label()
        Me.GroupBoxAttivazione = New System.Windows.Forms.GroupBox()
        Me.DataGridViewElencoComandi = New System.Windows.Forms.DataGridView()
        Me.Passaggio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Esito = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LabelElencoTask = New System.Windows.Forms.Label()
        Me.ProgressBarStatoInstallazione = New System.Windows.Forms.ProgressBar()
        Me.GroupBoxAvvioInstallazione = New System.Windows.Forms.GroupBox()
        Me.LabelAvvioInstallazioneNotaFinale = New System.Windows.Forms.Label()
        Me.LabelAttivazione = New System.Windows.Forms.Label()
        Me.LabelAvvioInstallazioneSpiegazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTask = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxNomeDataBase.SuspendLayout()
        Me.GroupBoxSplash.SuspendLayout()
        Me.GroupBoxConnessione.SuspendLayout()
        Me.GroupBoxAttivazione.SuspendLayout()
        CType(Me.DataGridViewElencoComandi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAvvioInstallazione.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelVersione
        '
        resources.ApplyResources(Me.LabelVersione, "LabelVersione")
        Me.LabelVersione.BackColor = System.Drawing.Color.White
        Me.LabelVersione.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelVersione.ImageKey = My.Resources.Avanti
        Me.LabelVersione.Name = "LabelVersione"
        '
        'ButtonSalva
        '
        resources.ApplyResources(Me.ButtonSalva, "ButtonSalva")
        Me.ButtonSalva.ImageList = Me.ImageListBottoni
        Me.ButtonSalva.Name = "ButtonSalva"
        Me.ButtonSalva.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "FrecciaGiù")
        Me.ImageListBottoni.Images.SetKeyName(1, "Salva")
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImageKey = My.Resources.Avanti
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.ImageKey = My.Resources.Avanti
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.ImageKey = My.Resources.Avanti
        Me.ButtonOK.Name = "ButtonOK"
        '
        'ButtonAvanti
        '
        resources.ApplyResources(Me.ButtonAvanti, "ButtonAvanti")
        Me.ButtonAvanti.ImageKey = My.Resources.Avanti
        Me.ButtonAvanti.Name = "ButtonAvanti"
        '
        'ButtonIndietro
        '
        resources.ApplyResources(Me.ButtonIndietro, "ButtonIndietro")
        Me.ButtonIndietro.ImageKey = My.Resources.Avanti
        Me.ButtonIndietro.Name = "ButtonIndietro"
        '
        'GroupBoxNomeDataBase
        '
        resources.ApplyResources(Me.GroupBoxNomeDataBase, "GroupBoxNomeDataBase")
        Me.GroupBoxNomeDataBase.Controls.Add(Me.ButtonMostraChiaveAttivazione)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.TextBoxUtenteCorrente)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelUtenteCorrente)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.TextBoxNomeDataBase)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelChiaveAttivazione)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelNomeDataBase)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelPercorsoChiaveAttivazione)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.ButtonSfoglia)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.TextBoxPercorsoChiaveAttivazione)
        Me.GroupBoxNomeDataBase.Name = "GroupBoxNomeDataBase"
        Me.GroupBoxNomeDataBase.TabStop = False
        '
        'ButtonMostraChiaveAttivazione
        '
        resources.ApplyResources(Me.ButtonMostraChiaveAttivazione, "ButtonMostraChiaveAttivazione")
        Me.ButtonMostraChiaveAttivazione.ImageKey = My.Resources.Avanti
        Me.ButtonMostraChiaveAttivazione.Name = "ButtonMostraChiaveAttivazione"
        '
        'TextBoxUtenteCorrente
        '
        Me.TextBoxUtenteCorrente.AcceptsReturn = True
        resources.ApplyResources(Me.TextBoxUtenteCorrente, "TextBoxUtenteCorrente")
        Me.TextBoxUtenteCorrente.Name = "TextBoxUtenteCorrente"
        Me.TextBoxUtenteCorrente.ReadOnly = True
        '
        'LabelUtenteCorrente
        '
        Me.LabelUtenteCorrente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelUtenteCorrente.ImageKey = My.Resources.Avanti
        resources.ApplyResources(Me.LabelUtenteCorrente, "LabelUtenteCorrente")
        Me.LabelUtenteCorrente.Name = "LabelUtenteCorrente"
        '
        'TextBoxNomeDataBase
        '
        resources.ApplyResources(Me.TextBoxNomeDataBase, "TextBoxNomeDataBase")
        Me.TextBoxNomeDataBase.Name = "TextBoxNomeDataBase"
        Me.TextBoxNomeDataBase.ReadOnly = True
        '
        'LabelChiaveAttivazione
        '
        Me.LabelChiaveAttivazione.BackColor = System.Drawing.Color.White
        Me.LabelChiaveAttivazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelChiaveAttivazione, "LabelChiaveAttivazione")
        Me.LabelChiaveAttivazione.ImageKey = My.Resources.Avanti
        Me.LabelChiaveAttivazione.Name = "LabelChiaveAttivazione"
        '
        'LabelNomeDataBase
        '
        Me.LabelNomeDataBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomeDataBase.ImageKey = My.Resources.Avanti
        resources.ApplyResources(Me.LabelNomeDataBase, "LabelNomeDataBase")
        Me.LabelNomeDataBase.Name = "LabelNomeDataBase"
        '
        'LabelPercorsoChiaveAttivazione
        '
        resources.ApplyResources(Me.LabelPercorsoChiaveAttivazione, "LabelPercorsoChiaveAttivazione")
        Me.LabelPercorsoChiaveAttivazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelPercorsoChiaveAttivazione.ImageKey = My.Resources.Avanti
        Me.LabelPercorsoChiaveAttivazione.Name = "LabelPercorsoChiaveAttivazione"
        '
        'ButtonSfoglia
        '
        resources.ApplyResources(Me.ButtonSfoglia, "ButtonSfoglia")
        Me.ButtonSfoglia.ImageKey = My.Resources.Avanti
        Me.ButtonSfoglia.Name = "ButtonSfoglia"
        '
        'TextBoxPercorsoChiaveAttivazione
        '
        resources.ApplyResources(Me.TextBoxPercorsoChiaveAttivazione, "TextBoxPercorsoChiaveAttivazione")
        Me.TextBoxPercorsoChiaveAttivazione.BackColor = System.Drawing.SystemColors.Control
        Me.TextBoxPercorsoChiaveAttivazione.Name = "TextBoxPercorsoChiaveAttivazione"
        Me.TextBoxPercorsoChiaveAttivazione.ReadOnly = True
        '
        'GroupBoxSplash
        '
        resources.ApplyResources(Me.GroupBoxSplash, "GroupBoxSplash")
        Me.GroupBoxSplash.Controls.Add(Me.LabelInizio)
        Me.GroupBoxSplash.Controls.Add(Me.LabelSplashSpiegazione)
        Me.GroupBoxSplash.Name = "GroupBoxSplash"
        Me.GroupBoxSplash.TabStop = False
        '
        'LabelInizio
        '
        Me.LabelInizio.BackColor = System.Drawing.Color.White
        Me.LabelInizio.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelInizio, "LabelInizio")
        Me.LabelInizio.ImageKey = My.Resources.Avanti
        Me.LabelInizio.Name = "LabelInizio"
        '
        'LabelSplashSpiegazione
        '
        resources.ApplyResources(Me.LabelSplashSpiegazione, "LabelSplashSpiegazione")
        Me.LabelSplashSpiegazione.ImageKey = My.Resources.Avanti
        Me.LabelSplashSpiegazione.Name = "LabelSplashSpiegazione"
        '
        'GroupBoxConnessione
        '
        resources.ApplyResources(Me.GroupBoxConnessione, "GroupBoxConnessione")
        Me.GroupBoxConnessione.Controls.Add(Me.TextBoxNomeServerRemoto)
        Me.GroupBoxConnessione.Controls.Add(Me.LabelNomeServerRemoto)
        Me.GroupBoxConnessione.Controls.Add(Me.LabelConnessione)
        Me.GroupBoxConnessione.Name = "GroupBoxConnessione"
        Me.GroupBoxConnessione.TabStop = False
        '
        'TextBoxNomeServerRemoto
        '
        resources.ApplyResources(Me.TextBoxNomeServerRemoto, "TextBoxNomeServerRemoto")
        Me.TextBoxNomeServerRemoto.Name = "TextBoxNomeServerRemoto"
        Me.TextBoxNomeServerRemoto.ReadOnly = True
        '
        'LabelNomeServerRemoto
        '
        Me.LabelNomeServerRemoto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomeServerRemoto.ImageKey = My.Resources.Avanti
        resources.ApplyResources(Me.LabelNomeServerRemoto, "LabelNomeServerRemoto")
        Me.LabelNomeServerRemoto.Name = "LabelNomeServerRemoto"
        '
        'LabelConnessione
        '
        Me.LabelConnessione.BackColor = System.Drawing.Color.White
        Me.LabelConnessione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelConnessione, "LabelConnessione")
        Me.LabelConnessione.ImageKey = My.Resources.Avanti
        Me.LabelConnessione.Name = "LabelConnessione"
        '
        'GroupBoxAttivazione
        '
        resources.ApplyResources(Me.GroupBoxAttivazione, "GroupBoxAttivazione")
        Me.GroupBoxAttivazione.Controls.Add(Me.DataGridViewElencoComandi)
        Me.GroupBoxAttivazione.Controls.Add(Me.LabelElencoTask)
        Me.GroupBoxAttivazione.Controls.Add(Me.ProgressBarStatoInstallazione)
        Me.GroupBoxAttivazione.Name = "GroupBoxAttivazione"
        Me.GroupBoxAttivazione.TabStop = False
        '
        'DataGridViewElencoComandi
        '
        Me.DataGridViewElencoComandi.AllowUserToAddRows = False
        Me.DataGridViewElencoComandi.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.DataGridViewElencoComandi, "DataGridViewElencoComandi")
        Me.DataGridViewElencoComandi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewElencoComandi.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Passaggio, Me.Esito})
        Me.DataGridViewElencoComandi.MultiSelect = False
        Me.DataGridViewElencoComandi.Name = "DataGridViewElencoComandi"
        Me.DataGridViewElencoComandi.ReadOnly = True
        '
        'Passaggio
        '
        resources.ApplyResources(Me.Passaggio, "Passaggio")
        Me.Passaggio.Name = "Passaggio"
        Me.Passaggio.ReadOnly = True
        Me.Passaggio.ToolTipText = My.Resources.Avanti
        '
        'Esito
        '
        resources.ApplyResources(Me.Esito, "Esito")
        Me.Esito.Name = "Esito"
        Me.Esito.ReadOnly = True
        Me.Esito.ToolTipText = My.Resources.Avanti
        '
        'LabelElencoTask
        '
        Me.LabelElencoTask.BackColor = System.Drawing.Color.White
        Me.LabelElencoTask.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelElencoTask, "LabelElencoTask")
        Me.LabelElencoTask.ImageKey = My.Resources.Avanti
        Me.LabelElencoTask.Name = "LabelElencoTask"
        '
        'ProgressBarStatoInstallazione
        '
        resources.ApplyResources(Me.ProgressBarStatoInstallazione, "ProgressBarStatoInstallazione")
        Me.ProgressBarStatoInstallazione.Name = "ProgressBarStatoInstallazione"
        '
        'GroupBoxAvvioInstallazione
        '
        resources.ApplyResources(Me.GroupBoxAvvioInstallazione, "GroupBoxAvvioInstallazione")
        Me.GroupBoxAvvioInstallazione.Controls.Add(Me.LabelAvvioInstallazioneNotaFinale)
        Me.GroupBoxAvvioInstallazione.Controls.Add(Me.LabelAttivazione)
        Me.GroupBoxAvvioInstallazione.Controls.Add(Me.LabelAvvioInstallazioneSpiegazione)
        Me.GroupBoxAvvioInstallazione.Name = "GroupBoxAvvioInstallazione"
        Me.GroupBoxAvvioInstallazione.TabStop = False
        '
        'LabelAvvioInstallazioneNotaFinale
        '
        resources.ApplyResources(Me.LabelAvvioInstallazioneNotaFinale, "LabelAvvioInstallazioneNotaFinale")
        Me.LabelAvvioInstallazioneNotaFinale.ImageKey = My.Resources.Avanti
        Me.LabelAvvioInstallazioneNotaFinale.Name = "LabelAvvioInstallazioneNotaFinale"
        '
        'LabelAttivazione
        '
        Me.LabelAttivazione.BackColor = System.Drawing.Color.White
        Me.LabelAttivazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelAttivazione, "LabelAttivazione")
        Me.LabelAttivazione.ImageKey = My.Resources.Avanti
        Me.LabelAttivazione.Name = "LabelAttivazione"
        '
        'LabelAvvioInstallazioneSpiegazione
        '
        resources.ApplyResources(Me.LabelAvvioInstallazioneSpiegazione, "LabelAvvioInstallazioneSpiegazione")
        Me.LabelAvvioInstallazioneSpiegazione.ImageKey = My.Resources.Avanti
        Me.LabelAvvioInstallazioneSpiegazione.Name = "LabelAvvioInstallazioneSpiegazione"
        '
        'LabelDescrizioneTask
        '
        resources.ApplyResources(Me.LabelDescrizioneTask, "LabelDescrizioneTask")
        Me.LabelDescrizioneTask.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneTask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDescrizioneTask.ImageKey = My.Resources.Avanti
        Me.LabelDescrizioneTask.Name = "LabelDescrizioneTask"
        '
        'DataGridViewTextBoxColumn1
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ToolTipText = My.Resources.Avanti
        '
        'DataGridViewTextBoxColumn2
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ToolTipText = My.Resources.Avanti
        '
        'FormAttivazione
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.LabelDescrizioneTask)
        Me.Controls.Add(Me.LabelVersione)
        Me.Controls.Add(Me.ButtonSalva)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.Controls.Add(Me.GroupBoxAttivazione)
        Me.Controls.Add(Me.GroupBoxAvvioInstallazione)
        Me.Controls.Add(Me.GroupBoxNomeDataBase)
        Me.Controls.Add(Me.GroupBoxSplash)
        Me.Controls.Add(Me.GroupBoxConnessione)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAttivazione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxNomeDataBase.ResumeLayout(False)
        Me.GroupBoxNomeDataBase.PerformLayout()
        Me.GroupBoxSplash.ResumeLayout(False)
        Me.GroupBoxConnessione.ResumeLayout(False)
        Me.GroupBoxConnessione.PerformLayout()
        Me.GroupBoxAttivazione.ResumeLayout(False)
        CType(Me.DataGridViewElencoComandi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAvvioInstallazione.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelVersione As System.Windows.Forms.Label
    Friend WithEvents ButtonSalva As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents GroupBoxNomeDataBase As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNomeDataBase As System.Windows.Forms.TextBox
    Friend WithEvents LabelChiaveAttivazione As System.Windows.Forms.Label
    Friend WithEvents LabelNomeDataBase As System.Windows.Forms.Label
    Friend WithEvents LabelPercorsoChiaveAttivazione As System.Windows.Forms.Label
    Friend WithEvents ButtonSfoglia As System.Windows.Forms.Button
    Friend WithEvents TextBoxPercorsoChiaveAttivazione As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxSplash As System.Windows.Forms.GroupBox
    Friend WithEvents LabelInizio As System.Windows.Forms.Label
    Friend WithEvents LabelSplashSpiegazione As System.Windows.Forms.Label
    Friend WithEvents GroupBoxConnessione As System.Windows.Forms.GroupBox
    Friend WithEvents LabelConnessione As System.Windows.Forms.Label
    Friend WithEvents GroupBoxAttivazione As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridViewElencoComandi As System.Windows.Forms.DataGridView
    Friend WithEvents LabelElencoTask As System.Windows.Forms.Label
    Friend WithEvents ProgressBarStatoInstallazione As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBoxAvvioInstallazione As System.Windows.Forms.GroupBox
    Friend WithEvents LabelAvvioInstallazioneNotaFinale As System.Windows.Forms.Label
    Friend WithEvents LabelAttivazione As System.Windows.Forms.Label
    Friend WithEvents LabelAvvioInstallazioneSpiegazione As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeServerRemoto As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeServerRemoto As System.Windows.Forms.Label
    Friend WithEvents TextBoxUtenteCorrente As System.Windows.Forms.TextBox
    Friend WithEvents LabelUtenteCorrente As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTask As System.Windows.Forms.Label
    Friend WithEvents ButtonMostraChiaveAttivazione As System.Windows.Forms.Button
    Friend WithEvents Passaggio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Esito As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class

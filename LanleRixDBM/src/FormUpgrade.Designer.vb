<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormUpgrade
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUpgrade))
        Me.LabelVersione = New System.Windows.Forms.Label()
        Me.ButtonSalva = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAvanti = New System.Windows.Forms.Button()
        Me.ButtonIndietro = New System.Windows.Forms.Button()
        Me.GroupBoxAvvisoDataBaseLicenziato = New System.Windows.Forms.GroupBox()
        Me.LabelImmagineCheckChiave = New System.Windows.Forms.Label()
        Me.ButtonMostraChiaveAttivazione = New System.Windows.Forms.Button()
        Me.LabelPercorsoChiaveAttivazione = New System.Windows.Forms.Label()
        Me.ButtonSfogliaChiaveAttivazione = New System.Windows.Forms.Button()
        Me.TextBoxPercorsoChiaveAttivazione = New System.Windows.Forms.TextBox()
        Me.LabelVersioneLicenzaAttuale = New System.Windows.Forms.Label()
        Me.LabelVersioneLicenzaRichiesta = New System.Windows.Forms.Label()
        Me.LabelDescrizioneVersioneLicenzaRichiesta = New System.Windows.Forms.Label()
        Me.LabelDescrizioneVersioneLicenzaAttuale = New System.Windows.Forms.Label()
        Me.LabelAvvisoLicenzaIncompatibile = New System.Windows.Forms.Label()
        Me.LabelAvvisoLicenza = New System.Windows.Forms.Label()
        Me.LabelDatabaseLicenziato = New System.Windows.Forms.Label()
        Me.GroupBoxSplash = New System.Windows.Forms.GroupBox()
        Me.LabelInizio = New System.Windows.Forms.Label()
        Me.LabelSplashSpiegazione = New System.Windows.Forms.Label()
        Me.GroupBoxProgressoOperazioni = New System.Windows.Forms.GroupBox()
        Me.LabelAggiornamentoParziale = New System.Windows.Forms.Label()
        Me.LabelAggiornamentoGlobale = New System.Windows.Forms.Label()
        Me.ProgressBarStatoGlobaleUpdate = New System.Windows.Forms.ProgressBar()
        Me.DataGridViewElencoComandi_internal = New System.Windows.Forms.DataGridView()
        Me.Passaggio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Esito = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LabelElencoTask = New System.Windows.Forms.Label()
        Me.ProgressBarStatoSingoloUpdate = New System.Windows.Forms.ProgressBar()
        Me.GroupBoxRiepilogoFinale = New System.Windows.Forms.GroupBox()
        Me.LabelAvvisoFinale = New System.Windows.Forms.Label()
        Me.LabelAvvioAggiornamentoNotaFinale = New System.Windows.Forms.Label()
        Me.LabelAvvioAggiornamento = New System.Windows.Forms.Label()
        Me.TextBoxNomeDelFileDiBackup = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneNomeDelFileDiBackup = New System.Windows.Forms.Label()
        Me.RadioButtonBackupNonEseguire = New System.Windows.Forms.RadioButton()
        Me.LabelDescrizionePercorsoBackupCartellaDiRete = New System.Windows.Forms.Label()
        Me.TextBoxPercorsoBackupCartellaDiRete = New System.Windows.Forms.TextBox()
        Me.RadioButtonEseguiBackupCartellaDiRete = New System.Windows.Forms.RadioButton()
        Me.RadioButtonEseguiBackupDefault = New System.Windows.Forms.RadioButton()
        Me.LabelDescrizionePercorsoBackupPredefinito = New System.Windows.Forms.Label()
        Me.TextBoxPercorsoBackupPredefinito = New System.Windows.Forms.TextBox()
        Me.LabelBackup = New System.Windows.Forms.Label()
        Me.GroupBoxBackup = New System.Windows.Forms.GroupBox()
        Me.ButtonSfogliaPercorsoReteBackup = New System.Windows.Forms.Button()
        Me.GroupBoxNomeDataBase = New System.Windows.Forms.GroupBox()
        Me.TextBoxUtenteCorrente = New System.Windows.Forms.TextBox()
        Me.LabelUtenteCorrente = New System.Windows.Forms.Label()
        Me.TextBoxNomeDataBase = New System.Windows.Forms.TextBox()
        Me.LabelDataBase = New System.Windows.Forms.Label()
        Me.LabelNomeDataBase = New System.Windows.Forms.Label()
        Me.GroupBoxConnessione = New System.Windows.Forms.GroupBox()
        Me.TextBoxNomeServerRemoto = New System.Windows.Forms.TextBox()
        Me.LabelNomeServerRemoto = New System.Windows.Forms.Label()
        Me.LabelConnessione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTask = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAvvisoDataBaseLicenziato.SuspendLayout()
        Me.GroupBoxSplash.SuspendLayout()
        Me.GroupBoxProgressoOperazioni.SuspendLayout()
        CType(Me.DataGridViewElencoComandi_internal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRiepilogoFinale.SuspendLayout()
        Me.GroupBoxBackup.SuspendLayout()
        Me.GroupBoxNomeDataBase.SuspendLayout()
        Me.GroupBoxConnessione.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelVersione
        '
        resources.ApplyResources(Me.LabelVersione, "LabelVersione")
        Me.LabelVersione.BackColor = System.Drawing.Color.White
        Me.LabelVersione.ForeColor = System.Drawing.SystemColors.ControlText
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
        Me.ImageListBottoni.Images.SetKeyName(2, "Errore")
        Me.ImageListBottoni.Images.SetKeyName(3, "Valido")
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        '
        'ButtonAvanti
        '
        resources.ApplyResources(Me.ButtonAvanti, "ButtonAvanti")
        Me.ButtonAvanti.Name = "ButtonAvanti"
        '
        'ButtonIndietro
        '
        resources.ApplyResources(Me.ButtonIndietro, "ButtonIndietro")
        Me.ButtonIndietro.Name = "ButtonIndietro"
        '
        'GroupBoxAvvisoDataBaseLicenziato
        '
        resources.ApplyResources(Me.GroupBoxAvvisoDataBaseLicenziato, "GroupBoxAvvisoDataBaseLicenziato")
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.LabelImmagineCheckChiave)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.ButtonMostraChiaveAttivazione)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.LabelPercorsoChiaveAttivazione)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.ButtonSfogliaChiaveAttivazione)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.TextBoxPercorsoChiaveAttivazione)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.LabelVersioneLicenzaAttuale)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.LabelVersioneLicenzaRichiesta)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.LabelDescrizioneVersioneLicenzaRichiesta)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.LabelDescrizioneVersioneLicenzaAttuale)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.LabelAvvisoLicenzaIncompatibile)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.LabelAvvisoLicenza)
        Me.GroupBoxAvvisoDataBaseLicenziato.Controls.Add(Me.LabelDatabaseLicenziato)
        Me.GroupBoxAvvisoDataBaseLicenziato.Name = "GroupBoxAvvisoDataBaseLicenziato"
        Me.GroupBoxAvvisoDataBaseLicenziato.TabStop = False
        '
        'LabelImmagineCheckChiave
        '
        resources.ApplyResources(Me.LabelImmagineCheckChiave, "LabelImmagineCheckChiave")
        Me.LabelImmagineCheckChiave.ImageList = Me.ImageListBottoni
        Me.LabelImmagineCheckChiave.Name = "LabelImmagineCheckChiave"
        '
        'ButtonMostraChiaveAttivazione
        '
        resources.ApplyResources(Me.ButtonMostraChiaveAttivazione, "ButtonMostraChiaveAttivazione")
        Me.ButtonMostraChiaveAttivazione.ImageKey = Global.LanleRix.DBM.My.Resources.Resources.Avanti
        Me.ButtonMostraChiaveAttivazione.Name = "ButtonMostraChiaveAttivazione"
        '
        'LabelPercorsoChiaveAttivazione
        '
        resources.ApplyResources(Me.LabelPercorsoChiaveAttivazione, "LabelPercorsoChiaveAttivazione")
        Me.LabelPercorsoChiaveAttivazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelPercorsoChiaveAttivazione.ImageKey = Global.LanleRix.DBM.My.Resources.Resources.Avanti
        Me.LabelPercorsoChiaveAttivazione.Name = "LabelPercorsoChiaveAttivazione"
        '
        'ButtonSfogliaChiaveAttivazione
        '
        resources.ApplyResources(Me.ButtonSfogliaChiaveAttivazione, "ButtonSfogliaChiaveAttivazione")
        Me.ButtonSfogliaChiaveAttivazione.ImageKey = Global.LanleRix.DBM.My.Resources.Resources.Avanti
        Me.ButtonSfogliaChiaveAttivazione.Name = "ButtonSfogliaChiaveAttivazione"
        '
        'TextBoxPercorsoChiaveAttivazione
        '
        resources.ApplyResources(Me.TextBoxPercorsoChiaveAttivazione, "TextBoxPercorsoChiaveAttivazione")
        Me.TextBoxPercorsoChiaveAttivazione.BackColor = System.Drawing.SystemColors.Control
        Me.TextBoxPercorsoChiaveAttivazione.Name = "TextBoxPercorsoChiaveAttivazione"
        Me.TextBoxPercorsoChiaveAttivazione.ReadOnly = True
        '
        'LabelVersioneLicenzaAttuale
        '
        Me.LabelVersioneLicenzaAttuale.BackColor = System.Drawing.Color.White
        Me.LabelVersioneLicenzaAttuale.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelVersioneLicenzaAttuale, "LabelVersioneLicenzaAttuale")
        Me.LabelVersioneLicenzaAttuale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelVersioneLicenzaAttuale.Name = "LabelVersioneLicenzaAttuale"
        '
        'LabelVersioneLicenzaRichiesta
        '
        Me.LabelVersioneLicenzaRichiesta.BackColor = System.Drawing.Color.White
        Me.LabelVersioneLicenzaRichiesta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelVersioneLicenzaRichiesta, "LabelVersioneLicenzaRichiesta")
        Me.LabelVersioneLicenzaRichiesta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelVersioneLicenzaRichiesta.Name = "LabelVersioneLicenzaRichiesta"
        '
        'LabelDescrizioneVersioneLicenzaRichiesta
        '
        Me.LabelDescrizioneVersioneLicenzaRichiesta.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneVersioneLicenzaRichiesta, "LabelDescrizioneVersioneLicenzaRichiesta")
        Me.LabelDescrizioneVersioneLicenzaRichiesta.Name = "LabelDescrizioneVersioneLicenzaRichiesta"
        '
        'LabelDescrizioneVersioneLicenzaAttuale
        '
        Me.LabelDescrizioneVersioneLicenzaAttuale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneVersioneLicenzaAttuale, "LabelDescrizioneVersioneLicenzaAttuale")
        Me.LabelDescrizioneVersioneLicenzaAttuale.Name = "LabelDescrizioneVersioneLicenzaAttuale"
        '
        'LabelAvvisoLicenzaIncompatibile
        '
        resources.ApplyResources(Me.LabelAvvisoLicenzaIncompatibile, "LabelAvvisoLicenzaIncompatibile")
        Me.LabelAvvisoLicenzaIncompatibile.BackColor = System.Drawing.Color.White
        Me.LabelAvvisoLicenzaIncompatibile.Name = "LabelAvvisoLicenzaIncompatibile"
        '
        'LabelAvvisoLicenza
        '
        Me.LabelAvvisoLicenza.BackColor = System.Drawing.Color.White
        Me.LabelAvvisoLicenza.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelAvvisoLicenza, "LabelAvvisoLicenza")
        Me.LabelAvvisoLicenza.Name = "LabelAvvisoLicenza"
        '
        'LabelDatabaseLicenziato
        '
        resources.ApplyResources(Me.LabelDatabaseLicenziato, "LabelDatabaseLicenziato")
        Me.LabelDatabaseLicenziato.BackColor = System.Drawing.Color.Red
        Me.LabelDatabaseLicenziato.ForeColor = System.Drawing.Color.White
        Me.LabelDatabaseLicenziato.Name = "LabelDatabaseLicenziato"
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
        Me.LabelInizio.Name = "LabelInizio"
        '
        'LabelSplashSpiegazione
        '
        resources.ApplyResources(Me.LabelSplashSpiegazione, "LabelSplashSpiegazione")
        Me.LabelSplashSpiegazione.Name = "LabelSplashSpiegazione"
        '
        'GroupBoxProgressoOperazioni
        '
        resources.ApplyResources(Me.GroupBoxProgressoOperazioni, "GroupBoxProgressoOperazioni")
        Me.GroupBoxProgressoOperazioni.Controls.Add(Me.LabelAggiornamentoParziale)
        Me.GroupBoxProgressoOperazioni.Controls.Add(Me.LabelAggiornamentoGlobale)
        Me.GroupBoxProgressoOperazioni.Controls.Add(Me.ProgressBarStatoGlobaleUpdate)
        Me.GroupBoxProgressoOperazioni.Controls.Add(Me.DataGridViewElencoComandi_internal)
        Me.GroupBoxProgressoOperazioni.Controls.Add(Me.LabelElencoTask)
        Me.GroupBoxProgressoOperazioni.Controls.Add(Me.ProgressBarStatoSingoloUpdate)
        Me.GroupBoxProgressoOperazioni.Name = "GroupBoxProgressoOperazioni"
        Me.GroupBoxProgressoOperazioni.TabStop = False
        '
        'LabelAggiornamentoParziale
        '
        resources.ApplyResources(Me.LabelAggiornamentoParziale, "LabelAggiornamentoParziale")
        Me.LabelAggiornamentoParziale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAggiornamentoParziale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelAggiornamentoParziale.Name = "LabelAggiornamentoParziale"
        '
        'LabelAggiornamentoGlobale
        '
        resources.ApplyResources(Me.LabelAggiornamentoGlobale, "LabelAggiornamentoGlobale")
        Me.LabelAggiornamentoGlobale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAggiornamentoGlobale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelAggiornamentoGlobale.Name = "LabelAggiornamentoGlobale"
        '
        'ProgressBarStatoGlobaleUpdate
        '
        resources.ApplyResources(Me.ProgressBarStatoGlobaleUpdate, "ProgressBarStatoGlobaleUpdate")
        Me.ProgressBarStatoGlobaleUpdate.Name = "ProgressBarStatoGlobaleUpdate"
        '
        'DataGridViewElencoComandi_internal
        '
        Me.DataGridViewElencoComandi_internal.AllowUserToAddRows = False
        Me.DataGridViewElencoComandi_internal.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.DataGridViewElencoComandi_internal, "DataGridViewElencoComandi_internal")
        Me.DataGridViewElencoComandi_internal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewElencoComandi_internal.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Passaggio, Me.Esito})
        Me.DataGridViewElencoComandi_internal.MultiSelect = False
        Me.DataGridViewElencoComandi_internal.Name = "DataGridViewElencoComandi_internal"
        Me.DataGridViewElencoComandi_internal.ReadOnly = True
        '
        'Passaggio
        '
        resources.ApplyResources(Me.Passaggio, "Passaggio")
        Me.Passaggio.Name = "Passaggio"
        Me.Passaggio.ReadOnly = True
        '
        'Esito
        '
        resources.ApplyResources(Me.Esito, "Esito")
        Me.Esito.Name = "Esito"
        Me.Esito.ReadOnly = True
        '
        'LabelElencoTask
        '
        Me.LabelElencoTask.BackColor = System.Drawing.Color.White
        Me.LabelElencoTask.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelElencoTask, "LabelElencoTask")
        Me.LabelElencoTask.Name = "LabelElencoTask"
        '
        'ProgressBarStatoSingoloUpdate
        '
        resources.ApplyResources(Me.ProgressBarStatoSingoloUpdate, "ProgressBarStatoSingoloUpdate")
        Me.ProgressBarStatoSingoloUpdate.Name = "ProgressBarStatoSingoloUpdate"
        '
        'GroupBoxRiepilogoFinale
        '
        resources.ApplyResources(Me.GroupBoxRiepilogoFinale, "GroupBoxRiepilogoFinale")
        Me.GroupBoxRiepilogoFinale.Controls.Add(Me.LabelAvvisoFinale)
        Me.GroupBoxRiepilogoFinale.Controls.Add(Me.LabelAvvioAggiornamentoNotaFinale)
        Me.GroupBoxRiepilogoFinale.Controls.Add(Me.LabelAvvioAggiornamento)
        Me.GroupBoxRiepilogoFinale.Name = "GroupBoxRiepilogoFinale"
        Me.GroupBoxRiepilogoFinale.TabStop = False
        '
        'LabelAvvisoFinale
        '
        resources.ApplyResources(Me.LabelAvvisoFinale, "LabelAvvisoFinale")
        Me.LabelAvvisoFinale.Name = "LabelAvvisoFinale"
        '
        'LabelAvvioAggiornamentoNotaFinale
        '
        resources.ApplyResources(Me.LabelAvvioAggiornamentoNotaFinale, "LabelAvvioAggiornamentoNotaFinale")
        Me.LabelAvvioAggiornamentoNotaFinale.Name = "LabelAvvioAggiornamentoNotaFinale"
        '
        'LabelAvvioAggiornamento
        '
        Me.LabelAvvioAggiornamento.BackColor = System.Drawing.Color.White
        Me.LabelAvvioAggiornamento.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelAvvioAggiornamento, "LabelAvvioAggiornamento")
        Me.LabelAvvioAggiornamento.Name = "LabelAvvioAggiornamento"
        '
        'TextBoxNomeDelFileDiBackup
        '
        resources.ApplyResources(Me.TextBoxNomeDelFileDiBackup, "TextBoxNomeDelFileDiBackup")
        Me.TextBoxNomeDelFileDiBackup.Name = "TextBoxNomeDelFileDiBackup"
        '
        'LabelDescrizioneNomeDelFileDiBackup
        '
        Me.LabelDescrizioneNomeDelFileDiBackup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeDelFileDiBackup.ImageKey = Global.LanleRix.DBM.My.Resources.Resources.Avanti
        resources.ApplyResources(Me.LabelDescrizioneNomeDelFileDiBackup, "LabelDescrizioneNomeDelFileDiBackup")
        Me.LabelDescrizioneNomeDelFileDiBackup.Name = "LabelDescrizioneNomeDelFileDiBackup"
        '
        'RadioButtonBackupNonEseguire
        '
        resources.ApplyResources(Me.RadioButtonBackupNonEseguire, "RadioButtonBackupNonEseguire")
        Me.RadioButtonBackupNonEseguire.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonBackupNonEseguire.Name = "RadioButtonBackupNonEseguire"
        Me.RadioButtonBackupNonEseguire.UseVisualStyleBackColor = False
        '
        'LabelDescrizionePercorsoBackupCartellaDiRete
        '
        resources.ApplyResources(Me.LabelDescrizionePercorsoBackupCartellaDiRete, "LabelDescrizionePercorsoBackupCartellaDiRete")
        Me.LabelDescrizionePercorsoBackupCartellaDiRete.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePercorsoBackupCartellaDiRete.ImageKey = Global.LanleRix.DBM.My.Resources.Resources.Avanti
        Me.LabelDescrizionePercorsoBackupCartellaDiRete.Name = "LabelDescrizionePercorsoBackupCartellaDiRete"
        '
        'TextBoxPercorsoBackupCartellaDiRete
        '
        resources.ApplyResources(Me.TextBoxPercorsoBackupCartellaDiRete, "TextBoxPercorsoBackupCartellaDiRete")
        Me.TextBoxPercorsoBackupCartellaDiRete.Name = "TextBoxPercorsoBackupCartellaDiRete"
        Me.TextBoxPercorsoBackupCartellaDiRete.ReadOnly = True
        '
        'RadioButtonEseguiBackupCartellaDiRete
        '
        resources.ApplyResources(Me.RadioButtonEseguiBackupCartellaDiRete, "RadioButtonEseguiBackupCartellaDiRete")
        Me.RadioButtonEseguiBackupCartellaDiRete.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonEseguiBackupCartellaDiRete.Name = "RadioButtonEseguiBackupCartellaDiRete"
        Me.RadioButtonEseguiBackupCartellaDiRete.UseVisualStyleBackColor = False
        '
        'RadioButtonEseguiBackupDefault
        '
        resources.ApplyResources(Me.RadioButtonEseguiBackupDefault, "RadioButtonEseguiBackupDefault")
        Me.RadioButtonEseguiBackupDefault.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonEseguiBackupDefault.Checked = True
        Me.RadioButtonEseguiBackupDefault.Name = "RadioButtonEseguiBackupDefault"
        Me.RadioButtonEseguiBackupDefault.TabStop = True
        Me.RadioButtonEseguiBackupDefault.UseVisualStyleBackColor = False
        '
        'LabelDescrizionePercorsoBackupPredefinito
        '
        resources.ApplyResources(Me.LabelDescrizionePercorsoBackupPredefinito, "LabelDescrizionePercorsoBackupPredefinito")
        Me.LabelDescrizionePercorsoBackupPredefinito.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePercorsoBackupPredefinito.ImageKey = Global.LanleRix.DBM.My.Resources.Resources.Avanti
        Me.LabelDescrizionePercorsoBackupPredefinito.Name = "LabelDescrizionePercorsoBackupPredefinito"
        '
        'TextBoxPercorsoBackupPredefinito
        '
        resources.ApplyResources(Me.TextBoxPercorsoBackupPredefinito, "TextBoxPercorsoBackupPredefinito")
        Me.TextBoxPercorsoBackupPredefinito.Name = "TextBoxPercorsoBackupPredefinito"
        Me.TextBoxPercorsoBackupPredefinito.ReadOnly = True
        '
        'LabelBackup
        '
        Me.LabelBackup.BackColor = System.Drawing.Color.White
        Me.LabelBackup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelBackup, "LabelBackup")
        Me.LabelBackup.Name = "LabelBackup"
        '
        'GroupBoxBackup
        '
        resources.ApplyResources(Me.GroupBoxBackup, "GroupBoxBackup")
        Me.GroupBoxBackup.Controls.Add(Me.ButtonSfogliaPercorsoReteBackup)
        Me.GroupBoxBackup.Controls.Add(Me.RadioButtonBackupNonEseguire)
        Me.GroupBoxBackup.Controls.Add(Me.TextBoxNomeDelFileDiBackup)
        Me.GroupBoxBackup.Controls.Add(Me.LabelBackup)
        Me.GroupBoxBackup.Controls.Add(Me.TextBoxPercorsoBackupCartellaDiRete)
        Me.GroupBoxBackup.Controls.Add(Me.LabelDescrizionePercorsoBackupCartellaDiRete)
        Me.GroupBoxBackup.Controls.Add(Me.LabelDescrizioneNomeDelFileDiBackup)
        Me.GroupBoxBackup.Controls.Add(Me.RadioButtonEseguiBackupDefault)
        Me.GroupBoxBackup.Controls.Add(Me.RadioButtonEseguiBackupCartellaDiRete)
        Me.GroupBoxBackup.Controls.Add(Me.LabelDescrizionePercorsoBackupPredefinito)
        Me.GroupBoxBackup.Controls.Add(Me.TextBoxPercorsoBackupPredefinito)
        Me.GroupBoxBackup.Name = "GroupBoxBackup"
        Me.GroupBoxBackup.TabStop = False
        '
        'ButtonSfogliaPercorsoReteBackup
        '
        resources.ApplyResources(Me.ButtonSfogliaPercorsoReteBackup, "ButtonSfogliaPercorsoReteBackup")
        Me.ButtonSfogliaPercorsoReteBackup.Name = "ButtonSfogliaPercorsoReteBackup"
        '
        'GroupBoxNomeDataBase
        '
        resources.ApplyResources(Me.GroupBoxNomeDataBase, "GroupBoxNomeDataBase")
        Me.GroupBoxNomeDataBase.Controls.Add(Me.TextBoxUtenteCorrente)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelUtenteCorrente)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.TextBoxNomeDataBase)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelDataBase)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelNomeDataBase)
        Me.GroupBoxNomeDataBase.Name = "GroupBoxNomeDataBase"
        Me.GroupBoxNomeDataBase.TabStop = False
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
        resources.ApplyResources(Me.LabelUtenteCorrente, "LabelUtenteCorrente")
        Me.LabelUtenteCorrente.Name = "LabelUtenteCorrente"
        '
        'TextBoxNomeDataBase
        '
        resources.ApplyResources(Me.TextBoxNomeDataBase, "TextBoxNomeDataBase")
        Me.TextBoxNomeDataBase.Name = "TextBoxNomeDataBase"
        Me.TextBoxNomeDataBase.ReadOnly = True
        '
        'LabelDataBase
        '
        Me.LabelDataBase.BackColor = System.Drawing.Color.White
        Me.LabelDataBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataBase, "LabelDataBase")
        Me.LabelDataBase.Name = "LabelDataBase"
        '
        'LabelNomeDataBase
        '
        Me.LabelNomeDataBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeDataBase, "LabelNomeDataBase")
        Me.LabelNomeDataBase.Name = "LabelNomeDataBase"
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
        resources.ApplyResources(Me.LabelNomeServerRemoto, "LabelNomeServerRemoto")
        Me.LabelNomeServerRemoto.Name = "LabelNomeServerRemoto"
        '
        'LabelConnessione
        '
        Me.LabelConnessione.BackColor = System.Drawing.Color.White
        Me.LabelConnessione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelConnessione, "LabelConnessione")
        Me.LabelConnessione.Name = "LabelConnessione"
        '
        'LabelDescrizioneTask
        '
        resources.ApplyResources(Me.LabelDescrizioneTask, "LabelDescrizioneTask")
        Me.LabelDescrizioneTask.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneTask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDescrizioneTask.Name = "LabelDescrizioneTask"
        '
        'FormUpgrade
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelDescrizioneTask)
        Me.Controls.Add(Me.LabelVersione)
        Me.Controls.Add(Me.ButtonSalva)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.Controls.Add(Me.GroupBoxConnessione)
        Me.Controls.Add(Me.GroupBoxAvvisoDataBaseLicenziato)
        Me.Controls.Add(Me.GroupBoxSplash)
        Me.Controls.Add(Me.GroupBoxProgressoOperazioni)
        Me.Controls.Add(Me.GroupBoxBackup)
        Me.Controls.Add(Me.GroupBoxRiepilogoFinale)
        Me.Controls.Add(Me.GroupBoxNomeDataBase)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormUpgrade"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAvvisoDataBaseLicenziato.ResumeLayout(False)
        Me.GroupBoxAvvisoDataBaseLicenziato.PerformLayout()
        Me.GroupBoxSplash.ResumeLayout(False)
        Me.GroupBoxProgressoOperazioni.ResumeLayout(False)
        CType(Me.DataGridViewElencoComandi_internal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRiepilogoFinale.ResumeLayout(False)
        Me.GroupBoxBackup.ResumeLayout(False)
        Me.GroupBoxBackup.PerformLayout()
        Me.GroupBoxNomeDataBase.ResumeLayout(False)
        Me.GroupBoxNomeDataBase.PerformLayout()
        Me.GroupBoxConnessione.ResumeLayout(False)
        Me.GroupBoxConnessione.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelVersione As System.Windows.Forms.Label
    Friend WithEvents ButtonSalva As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents GroupBoxAvvisoDataBaseLicenziato As System.Windows.Forms.GroupBox
    Friend WithEvents LabelVersioneLicenzaAttuale As System.Windows.Forms.Label
    Friend WithEvents LabelVersioneLicenzaRichiesta As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneVersioneLicenzaRichiesta As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneVersioneLicenzaAttuale As System.Windows.Forms.Label
    Friend WithEvents LabelAvvisoLicenzaIncompatibile As System.Windows.Forms.Label
    Friend WithEvents LabelAvvisoLicenza As System.Windows.Forms.Label
    Friend WithEvents LabelDatabaseLicenziato As System.Windows.Forms.Label
    Friend WithEvents GroupBoxSplash As System.Windows.Forms.GroupBox
    Friend WithEvents LabelInizio As System.Windows.Forms.Label
    Friend WithEvents LabelSplashSpiegazione As System.Windows.Forms.Label
    Friend WithEvents GroupBoxProgressoOperazioni As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridViewElencoComandi_internal As System.Windows.Forms.DataGridView
    Friend WithEvents LabelElencoTask As System.Windows.Forms.Label
    Friend WithEvents ProgressBarStatoSingoloUpdate As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBoxRiepilogoFinale As System.Windows.Forms.GroupBox
    Friend WithEvents LabelBackup As System.Windows.Forms.Label
    Friend WithEvents GroupBoxNomeDataBase As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNomeDataBase As System.Windows.Forms.TextBox
    Friend WithEvents LabelDataBase As System.Windows.Forms.Label
    Friend WithEvents LabelNomeDataBase As System.Windows.Forms.Label
    Friend WithEvents GroupBoxConnessione As System.Windows.Forms.GroupBox
    Friend WithEvents LabelConnessione As System.Windows.Forms.Label
    Friend WithEvents Passaggio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Esito As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextBoxNomeServerRemoto As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeServerRemoto As System.Windows.Forms.Label
    Friend WithEvents TextBoxUtenteCorrente As System.Windows.Forms.TextBox
    Friend WithEvents LabelUtenteCorrente As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTask As System.Windows.Forms.Label
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ProgressBarStatoGlobaleUpdate As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelAggiornamentoParziale As System.Windows.Forms.Label
    Friend WithEvents LabelAggiornamentoGlobale As System.Windows.Forms.Label
    Friend WithEvents ButtonMostraChiaveAttivazione As System.Windows.Forms.Button
    Friend WithEvents LabelPercorsoChiaveAttivazione As System.Windows.Forms.Label
    Friend WithEvents ButtonSfogliaChiaveAttivazione As System.Windows.Forms.Button
    Friend WithEvents TextBoxPercorsoChiaveAttivazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelImmagineCheckChiave As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizionePercorsoBackupPredefinito As System.Windows.Forms.Label
    Friend WithEvents TextBoxPercorsoBackupPredefinito As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonBackupNonEseguire As System.Windows.Forms.RadioButton
    Friend WithEvents LabelDescrizionePercorsoBackupCartellaDiRete As System.Windows.Forms.Label
    Friend WithEvents TextBoxPercorsoBackupCartellaDiRete As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonEseguiBackupCartellaDiRete As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonEseguiBackupDefault As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxNomeDelFileDiBackup As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneNomeDelFileDiBackup As System.Windows.Forms.Label
    Friend WithEvents GroupBoxBackup As System.Windows.Forms.GroupBox
    Friend WithEvents LabelAvvioAggiornamento As Label
    Friend WithEvents LabelAvvioAggiornamentoNotaFinale As Label
    Friend WithEvents LabelAvvisoFinale As Label
    Friend WithEvents ButtonSfogliaPercorsoReteBackup As Button
End Class

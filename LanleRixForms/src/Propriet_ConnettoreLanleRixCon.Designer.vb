Partial Class ProprietàConnettoreLanleRixCon
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàConnettoreLanleRixCon))
        Me.TabControlOpzioni = New System.Windows.Forms.TabControl()
        Me.TabPagePianificazione = New System.Windows.Forms.TabPage()
        Me.ProgressBarAvanzamentoProcesso = New System.Windows.Forms.ProgressBar()
        Me.GroupBoxUltimaEsecuzioneProcesso = New System.Windows.Forms.GroupBox()
        Me.LabelUltimaEsecuzioneProcesso = New System.Windows.Forms.Label()
        Me.LabelStatoServizio = New System.Windows.Forms.Label()
        Me.LabelFileDatiCorrente2 = New System.Windows.Forms.Label()
        Me.LabelFileDatiCorrente = New System.Windows.Forms.Label()
        Me.LabelProgresso = New System.Windows.Forms.Label()
        Me.CheckBoxUploadFileXML = New System.Windows.Forms.CheckBox()
        Me.GroupBoxAggiornamentoCompleto = New System.Windows.Forms.GroupBox()
        Me.ButtonEseguiAggiornamentoCompleto = New System.Windows.Forms.Button()
        Me.ButtonPianificaAggiornamentoCompleto = New System.Windows.Forms.Button()
        Me.TabPageTipoLog = New System.Windows.Forms.TabPage()
        Me.LabelAvvisoLog = New System.Windows.Forms.Label()
        Me.UpDownGiorniCancellazioneLog = New System.Windows.Forms.NumericUpDown()
        Me.LabelGiorniDurataRighe = New System.Windows.Forms.Label()
        Me.CheckBoxRegistraApplicationLog = New System.Windows.Forms.CheckBox()
        Me.CheckBoxRegistraSQLServer = New System.Windows.Forms.CheckBox()
        Me.PictureBoxWarning2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxCritical2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxCritical3 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxCritical1 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxWarning1 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxInfo1 = New System.Windows.Forms.PictureBox()
        Me.RadioButtonTipoLogCriticiWarningInfo = New System.Windows.Forms.RadioButton()
        Me.RadioButtonTipoLogCriticiWarning = New System.Windows.Forms.RadioButton()
        Me.RadioButtonTipoLogCritici = New System.Windows.Forms.RadioButton()
        Me.TabPageTipoAggiornamento = New System.Windows.Forms.TabPage()
        Me.LabelLimitePostazioneCarico = New System.Windows.Forms.Label()
        Me.UpDownLimitePostazioneCarico = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxInserisciInCarico = New System.Windows.Forms.CheckBox()
        Me.TextBoxDominioWorkGroup = New System.Windows.Forms.TextBox()
        Me.CheckBoxLimitaContestoDominioWorkGroup = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLimitaContestoOrganizzazione = New System.Windows.Forms.CheckBox()
        Me.RadioButtonAggiornaMAC = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAggiornaNetBIOS = New System.Windows.Forms.RadioButton()
        Me.ImageComboOrganizzazioni = New LanleRix.ImageControls.ImageComboBox()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.LabelVersioneConnettore = New System.Windows.Forms.Label()
        Me.LabelStatoConsole = New System.Windows.Forms.Label()
        Me.LabelStatoConsole2 = New System.Windows.Forms.Label()
        Me.ButtonAvvia = New System.Windows.Forms.Button()
        Me.ButtonSospendi = New System.Windows.Forms.Button()
        Me.ButtonRiprendi = New System.Windows.Forms.Button()
        Me.ButtonArresta = New System.Windows.Forms.Button()
        Me.TabPageKiXtart = New System.Windows.Forms.TabPage()
        Me.LabelSitoKiXtart = New System.Windows.Forms.Label()
        Me.CheckBoxCaricaAncheSystemComponent = New System.Windows.Forms.CheckBox()
        Me.CheckBoxGeneraScriptPerFloppy = New System.Windows.Forms.CheckBox()
        Me.ButtonAggiornaScript = New System.Windows.Forms.Button()
        Me.LabelPosizioneDiKiXtartSullaRete = New System.Windows.Forms.Label()
        Me.ButtonSfogliaKixtart = New System.Windows.Forms.Button()
        Me.TextBoxPercorsoKixtart = New System.Windows.Forms.TextBox()
        Me.LabelAvvertenza = New System.Windows.Forms.Label()
        Me.LabelTestoAvvertenza = New System.Windows.Forms.Label()
        Me.LabelConnettore = New System.Windows.Forms.Label()
        Me.LabelNomeServer = New System.Windows.Forms.Label()
        Me.ServiceControllerLanleRixCon = New System.ServiceProcess.ServiceController()
        Me.TimerTestConsole = New System.Windows.Forms.Timer(Me.components)
        Me.TabControlOpzioni.SuspendLayout()
        Me.TabPagePianificazione.SuspendLayout()
        Me.GroupBoxUltimaEsecuzioneProcesso.SuspendLayout()
        Me.GroupBoxAggiornamentoCompleto.SuspendLayout()
        Me.TabPageTipoLog.SuspendLayout()
        CType(Me.UpDownGiorniCancellazioneLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxWarning2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxWarning1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxInfo1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageTipoAggiornamento.SuspendLayout()
        CType(Me.UpDownLimitePostazioneCarico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageKiXtart.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlOpzioni
        '
        Me.TabControlOpzioni.Controls.Add(Me.TabPagePianificazione)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageTipoLog)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageTipoAggiornamento)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageGenerale)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageKiXtart)
        Me.TabControlOpzioni.Location = New System.Drawing.Point(8, 40)
        Me.TabControlOpzioni.Name = "TabControlOpzioni"
        Me.TabControlOpzioni.SelectedIndex = 0
        Me.TabControlOpzioni.Size = New System.Drawing.Size(472, 184)
        Me.TabControlOpzioni.TabIndex = 28
        '
        'TabPagePianificazione
        '
        Me.TabPagePianificazione.Controls.Add(Me.ProgressBarAvanzamentoProcesso)
        Me.TabPagePianificazione.Controls.Add(Me.GroupBoxUltimaEsecuzioneProcesso)
        Me.TabPagePianificazione.Controls.Add(Me.LabelProgresso)
        Me.TabPagePianificazione.Controls.Add(Me.CheckBoxUploadFileXML)
        Me.TabPagePianificazione.Controls.Add(Me.GroupBoxAggiornamentoCompleto)
        Me.TabPagePianificazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePianificazione.Name = "TabPagePianificazione"
        Me.TabPagePianificazione.Size = New System.Drawing.Size(464, 158)
        Me.TabPagePianificazione.TabIndex = 1
        Me.TabPagePianificazione.Text = "Pianificazione"
        '
        'ProgressBarAvanzamentoProcesso
        '
        Me.ProgressBarAvanzamentoProcesso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBarAvanzamentoProcesso.Location = New System.Drawing.Point(8, 136)
        Me.ProgressBarAvanzamentoProcesso.Name = "ProgressBarAvanzamentoProcesso"
        Me.ProgressBarAvanzamentoProcesso.Size = New System.Drawing.Size(448, 16)
        Me.ProgressBarAvanzamentoProcesso.TabIndex = 16
        '
        'GroupBoxUltimaEsecuzioneProcesso
        '
        Me.GroupBoxUltimaEsecuzioneProcesso.Controls.Add(Me.LabelUltimaEsecuzioneProcesso)
        Me.GroupBoxUltimaEsecuzioneProcesso.Controls.Add(Me.LabelStatoServizio)
        Me.GroupBoxUltimaEsecuzioneProcesso.Controls.Add(Me.LabelFileDatiCorrente2)
        Me.GroupBoxUltimaEsecuzioneProcesso.Controls.Add(Me.LabelFileDatiCorrente)
        Me.GroupBoxUltimaEsecuzioneProcesso.Location = New System.Drawing.Point(200, 8)
        Me.GroupBoxUltimaEsecuzioneProcesso.Name = "GroupBoxUltimaEsecuzioneProcesso"
        Me.GroupBoxUltimaEsecuzioneProcesso.Size = New System.Drawing.Size(256, 96)
        Me.GroupBoxUltimaEsecuzioneProcesso.TabIndex = 31
        Me.GroupBoxUltimaEsecuzioneProcesso.TabStop = False
        Me.GroupBoxUltimaEsecuzioneProcesso.Text = "Ultima esecuzione"
        '
        'LabelUltimaEsecuzioneProcesso
        '
        Me.LabelUltimaEsecuzioneProcesso.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelUltimaEsecuzioneProcesso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelUltimaEsecuzioneProcesso.Location = New System.Drawing.Point(8, 24)
        Me.LabelUltimaEsecuzioneProcesso.Name = "LabelUltimaEsecuzioneProcesso"
        Me.LabelUltimaEsecuzioneProcesso.Size = New System.Drawing.Size(240, 16)
        Me.LabelUltimaEsecuzioneProcesso.TabIndex = 10
        Me.LabelUltimaEsecuzioneProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelStatoServizio
        '
        Me.LabelStatoServizio.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoServizio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoServizio.Location = New System.Drawing.Point(8, 48)
        Me.LabelStatoServizio.Name = "LabelStatoServizio"
        Me.LabelStatoServizio.Size = New System.Drawing.Size(240, 16)
        Me.LabelStatoServizio.TabIndex = 17
        Me.LabelStatoServizio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelFileDatiCorrente2
        '
        Me.LabelFileDatiCorrente2.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.LabelFileDatiCorrente2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFileDatiCorrente2.Location = New System.Drawing.Point(8, 72)
        Me.LabelFileDatiCorrente2.Name = "LabelFileDatiCorrente2"
        Me.LabelFileDatiCorrente2.Size = New System.Drawing.Size(88, 16)
        Me.LabelFileDatiCorrente2.TabIndex = 28
        Me.LabelFileDatiCorrente2.Text = "Ultimo file letto"
        Me.LabelFileDatiCorrente2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelFileDatiCorrente
        '
        Me.LabelFileDatiCorrente.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFileDatiCorrente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFileDatiCorrente.Location = New System.Drawing.Point(104, 72)
        Me.LabelFileDatiCorrente.Name = "LabelFileDatiCorrente"
        Me.LabelFileDatiCorrente.Size = New System.Drawing.Size(144, 16)
        Me.LabelFileDatiCorrente.TabIndex = 27
        Me.LabelFileDatiCorrente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelProgresso
        '
        Me.LabelProgresso.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.LabelProgresso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelProgresso.Location = New System.Drawing.Point(8, 120)
        Me.LabelProgresso.Name = "LabelProgresso"
        Me.LabelProgresso.Size = New System.Drawing.Size(448, 16)
        Me.LabelProgresso.TabIndex = 30
        Me.LabelProgresso.Text = "Progresso"
        Me.LabelProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxUploadFileXML
        '
        Me.CheckBoxUploadFileXML.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxUploadFileXML.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxUploadFileXML.Location = New System.Drawing.Point(8, 80)
        Me.CheckBoxUploadFileXML.Name = "CheckBoxUploadFileXML"
        Me.CheckBoxUploadFileXML.Size = New System.Drawing.Size(184, 40)
        Me.CheckBoxUploadFileXML.TabIndex = 26
        Me.CheckBoxUploadFileXML.Text = "Allega i file di dati agli oggetti aggiornati"
        Me.CheckBoxUploadFileXML.UseVisualStyleBackColor = False
        '
        'GroupBoxAggiornamentoCompleto
        '
        Me.GroupBoxAggiornamentoCompleto.Controls.Add(Me.ButtonEseguiAggiornamentoCompleto)
        Me.GroupBoxAggiornamentoCompleto.Controls.Add(Me.ButtonPianificaAggiornamentoCompleto)
        Me.GroupBoxAggiornamentoCompleto.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxAggiornamentoCompleto.Name = "GroupBoxAggiornamentoCompleto"
        Me.GroupBoxAggiornamentoCompleto.Size = New System.Drawing.Size(184, 64)
        Me.GroupBoxAggiornamentoCompleto.TabIndex = 25
        Me.GroupBoxAggiornamentoCompleto.TabStop = False
        Me.GroupBoxAggiornamentoCompleto.Text = "Aggiornamento completo"
        '
        'ButtonEseguiAggiornamentoCompleto
        '
        Me.ButtonEseguiAggiornamentoCompleto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonEseguiAggiornamentoCompleto.Location = New System.Drawing.Point(8, 32)
        Me.ButtonEseguiAggiornamentoCompleto.Name = "ButtonEseguiAggiornamentoCompleto"
        Me.ButtonEseguiAggiornamentoCompleto.Size = New System.Drawing.Size(80, 23)
        Me.ButtonEseguiAggiornamentoCompleto.TabIndex = 19
        Me.ButtonEseguiAggiornamentoCompleto.Text = "Esegui ora"
        '
        'ButtonPianificaAggiornamentoCompleto
        '
        Me.ButtonPianificaAggiornamentoCompleto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPianificaAggiornamentoCompleto.Location = New System.Drawing.Point(96, 32)
        Me.ButtonPianificaAggiornamentoCompleto.Name = "ButtonPianificaAggiornamentoCompleto"
        Me.ButtonPianificaAggiornamentoCompleto.Size = New System.Drawing.Size(80, 23)
        Me.ButtonPianificaAggiornamentoCompleto.TabIndex = 22
        Me.ButtonPianificaAggiornamentoCompleto.Text = "Pianifica"
        '
        'TabPageTipoLog
        '
        Me.TabPageTipoLog.Controls.Add(Me.LabelAvvisoLog)
        Me.TabPageTipoLog.Controls.Add(Me.UpDownGiorniCancellazioneLog)
        Me.TabPageTipoLog.Controls.Add(Me.LabelGiorniDurataRighe)
        Me.TabPageTipoLog.Controls.Add(Me.CheckBoxRegistraApplicationLog)
        Me.TabPageTipoLog.Controls.Add(Me.CheckBoxRegistraSQLServer)
        Me.TabPageTipoLog.Controls.Add(Me.PictureBoxWarning2)
        Me.TabPageTipoLog.Controls.Add(Me.PictureBoxCritical2)
        Me.TabPageTipoLog.Controls.Add(Me.PictureBoxCritical3)
        Me.TabPageTipoLog.Controls.Add(Me.PictureBoxCritical1)
        Me.TabPageTipoLog.Controls.Add(Me.PictureBoxWarning1)
        Me.TabPageTipoLog.Controls.Add(Me.PictureBoxInfo1)
        Me.TabPageTipoLog.Controls.Add(Me.RadioButtonTipoLogCriticiWarningInfo)
        Me.TabPageTipoLog.Controls.Add(Me.RadioButtonTipoLogCriticiWarning)
        Me.TabPageTipoLog.Controls.Add(Me.RadioButtonTipoLogCritici)
        Me.TabPageTipoLog.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTipoLog.Name = "TabPageTipoLog"
        Me.TabPageTipoLog.Size = New System.Drawing.Size(464, 158)
        Me.TabPageTipoLog.TabIndex = 4
        Me.TabPageTipoLog.Text = "Tipo log"
        '
        'LabelAvvisoLog
        '
        Me.LabelAvvisoLog.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.LabelAvvisoLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAvvisoLog.Location = New System.Drawing.Point(8, 112)
        Me.LabelAvvisoLog.Name = "LabelAvvisoLog"
        Me.LabelAvvisoLog.Size = New System.Drawing.Size(448, 16)
        Me.LabelAvvisoLog.TabIndex = 18
        Me.LabelAvvisoLog.Text = "(*) Alcuni importanti eventi di livello inferiore saranno visualizzati comunque."
        '
        'UpDownGiorniCancellazioneLog
        '
        Me.UpDownGiorniCancellazioneLog.Location = New System.Drawing.Point(392, 136)
        Me.UpDownGiorniCancellazioneLog.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDownGiorniCancellazioneLog.Name = "UpDownGiorniCancellazioneLog"
        Me.UpDownGiorniCancellazioneLog.Size = New System.Drawing.Size(64, 20)
        Me.UpDownGiorniCancellazioneLog.TabIndex = 17
        Me.UpDownGiorniCancellazioneLog.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDownGiorniCancellazioneLog.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelGiorniDurataRighe
        '
        Me.LabelGiorniDurataRighe.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.LabelGiorniDurataRighe.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGiorniDurataRighe.Location = New System.Drawing.Point(8, 136)
        Me.LabelGiorniDurataRighe.Name = "LabelGiorniDurataRighe"
        Me.LabelGiorniDurataRighe.Size = New System.Drawing.Size(376, 16)
        Me.LabelGiorniDurataRighe.TabIndex = 15
        Me.LabelGiorniDurataRighe.Text = "Giorni di vita delle registrazioni nel log del connettore (1 giorno minimo)"
        Me.LabelGiorniDurataRighe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxRegistraApplicationLog
        '
        Me.CheckBoxRegistraApplicationLog.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxRegistraApplicationLog.Checked = True
        Me.CheckBoxRegistraApplicationLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxRegistraApplicationLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxRegistraApplicationLog.Location = New System.Drawing.Point(288, 40)
        Me.CheckBoxRegistraApplicationLog.Name = "CheckBoxRegistraApplicationLog"
        Me.CheckBoxRegistraApplicationLog.Size = New System.Drawing.Size(168, 48)
        Me.CheckBoxRegistraApplicationLog.TabIndex = 13
        Me.CheckBoxRegistraApplicationLog.Text = "Registra su Application Log del server su cui è installato il connettore"
        Me.CheckBoxRegistraApplicationLog.UseVisualStyleBackColor = False
        '
        'CheckBoxRegistraSQLServer
        '
        Me.CheckBoxRegistraSQLServer.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxRegistraSQLServer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxRegistraSQLServer.Location = New System.Drawing.Point(288, 16)
        Me.CheckBoxRegistraSQLServer.Name = "CheckBoxRegistraSQLServer"
        Me.CheckBoxRegistraSQLServer.Size = New System.Drawing.Size(168, 21)
        Me.CheckBoxRegistraSQLServer.TabIndex = 12
        Me.CheckBoxRegistraSQLServer.Text = "Registra su SQL Server"
        Me.CheckBoxRegistraSQLServer.UseVisualStyleBackColor = False
        '
        'PictureBoxWarning2
        '
        Me.PictureBoxWarning2.Image = CType(resources.GetObject("PictureBoxWarning2.Image"), System.Drawing.Image)
        Me.PictureBoxWarning2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxWarning2.Location = New System.Drawing.Point(32, 80)
        Me.PictureBoxWarning2.Name = "PictureBoxWarning2"
        Me.PictureBoxWarning2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxWarning2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxWarning2.TabIndex = 10
        Me.PictureBoxWarning2.TabStop = False
        '
        'PictureBoxCritical2
        '
        Me.PictureBoxCritical2.Image = CType(resources.GetObject("PictureBoxCritical2.Image"), System.Drawing.Image)
        Me.PictureBoxCritical2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxCritical2.Location = New System.Drawing.Point(56, 48)
        Me.PictureBoxCritical2.Name = "PictureBoxCritical2"
        Me.PictureBoxCritical2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxCritical2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxCritical2.TabIndex = 9
        Me.PictureBoxCritical2.TabStop = False
        '
        'PictureBoxCritical3
        '
        Me.PictureBoxCritical3.Image = CType(resources.GetObject("PictureBoxCritical3.Image"), System.Drawing.Image)
        Me.PictureBoxCritical3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxCritical3.Location = New System.Drawing.Point(56, 80)
        Me.PictureBoxCritical3.Name = "PictureBoxCritical3"
        Me.PictureBoxCritical3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxCritical3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxCritical3.TabIndex = 8
        Me.PictureBoxCritical3.TabStop = False
        '
        'PictureBoxCritical1
        '
        Me.PictureBoxCritical1.Image = CType(resources.GetObject("PictureBoxCritical1.Image"), System.Drawing.Image)
        Me.PictureBoxCritical1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxCritical1.Location = New System.Drawing.Point(56, 16)
        Me.PictureBoxCritical1.Name = "PictureBoxCritical1"
        Me.PictureBoxCritical1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxCritical1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxCritical1.TabIndex = 7
        Me.PictureBoxCritical1.TabStop = False
        '
        'PictureBoxWarning1
        '
        Me.PictureBoxWarning1.Image = CType(resources.GetObject("PictureBoxWarning1.Image"), System.Drawing.Image)
        Me.PictureBoxWarning1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxWarning1.Location = New System.Drawing.Point(32, 48)
        Me.PictureBoxWarning1.Name = "PictureBoxWarning1"
        Me.PictureBoxWarning1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxWarning1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxWarning1.TabIndex = 6
        Me.PictureBoxWarning1.TabStop = False
        '
        'PictureBoxInfo1
        '
        Me.PictureBoxInfo1.Image = CType(resources.GetObject("PictureBoxInfo1.Image"), System.Drawing.Image)
        Me.PictureBoxInfo1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxInfo1.Location = New System.Drawing.Point(8, 80)
        Me.PictureBoxInfo1.Name = "PictureBoxInfo1"
        Me.PictureBoxInfo1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxInfo1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxInfo1.TabIndex = 5
        Me.PictureBoxInfo1.TabStop = False
        '
        'RadioButtonTipoLogCriticiWarningInfo
        '
        Me.RadioButtonTipoLogCriticiWarningInfo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.RadioButtonTipoLogCriticiWarningInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonTipoLogCriticiWarningInfo.Location = New System.Drawing.Point(80, 80)
        Me.RadioButtonTipoLogCriticiWarningInfo.Name = "RadioButtonTipoLogCriticiWarningInfo"
        Me.RadioButtonTipoLogCriticiWarningInfo.Size = New System.Drawing.Size(200, 24)
        Me.RadioButtonTipoLogCriticiWarningInfo.TabIndex = 4
        Me.RadioButtonTipoLogCriticiWarningInfo.Text = "Registra tutti gli eventi"
        Me.RadioButtonTipoLogCriticiWarningInfo.UseVisualStyleBackColor = False
        '
        'RadioButtonTipoLogCriticiWarning
        '
        Me.RadioButtonTipoLogCriticiWarning.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.RadioButtonTipoLogCriticiWarning.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonTipoLogCriticiWarning.Location = New System.Drawing.Point(80, 48)
        Me.RadioButtonTipoLogCriticiWarning.Name = "RadioButtonTipoLogCriticiWarning"
        Me.RadioButtonTipoLogCriticiWarning.Size = New System.Drawing.Size(200, 24)
        Me.RadioButtonTipoLogCriticiWarning.TabIndex = 3
        Me.RadioButtonTipoLogCriticiWarning.Text = "Registra eventi critici e allarmi (*)"
        Me.RadioButtonTipoLogCriticiWarning.UseVisualStyleBackColor = False
        '
        'RadioButtonTipoLogCritici
        '
        Me.RadioButtonTipoLogCritici.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.RadioButtonTipoLogCritici.Checked = True
        Me.RadioButtonTipoLogCritici.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonTipoLogCritici.Location = New System.Drawing.Point(80, 16)
        Me.RadioButtonTipoLogCritici.Name = "RadioButtonTipoLogCritici"
        Me.RadioButtonTipoLogCritici.Size = New System.Drawing.Size(200, 24)
        Me.RadioButtonTipoLogCritici.TabIndex = 2
        Me.RadioButtonTipoLogCritici.TabStop = True
        Me.RadioButtonTipoLogCritici.Text = "Registra solo gli eventi critici (*)"
        Me.RadioButtonTipoLogCritici.UseVisualStyleBackColor = False
        '
        'TabPageTipoAggiornamento
        '
        Me.TabPageTipoAggiornamento.Controls.Add(Me.LabelLimitePostazioneCarico)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.UpDownLimitePostazioneCarico)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.CheckBoxInserisciInCarico)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.TextBoxDominioWorkGroup)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.CheckBoxLimitaContestoDominioWorkGroup)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.CheckBoxLimitaContestoOrganizzazione)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.RadioButtonAggiornaMAC)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.RadioButtonAggiornaNetBIOS)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.ImageComboOrganizzazioni)
        Me.TabPageTipoAggiornamento.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTipoAggiornamento.Name = "TabPageTipoAggiornamento"
        Me.TabPageTipoAggiornamento.Size = New System.Drawing.Size(464, 158)
        Me.TabPageTipoAggiornamento.TabIndex = 3
        Me.TabPageTipoAggiornamento.Text = "Tipo aggiornamento"
        '
        'LabelLimitePostazioneCarico
        '
        Me.LabelLimitePostazioneCarico.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.LabelLimitePostazioneCarico.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLimitePostazioneCarico.Location = New System.Drawing.Point(216, 72)
        Me.LabelLimitePostazioneCarico.Name = "LabelLimitePostazioneCarico"
        Me.LabelLimitePostazioneCarico.Size = New System.Drawing.Size(160, 48)
        Me.LabelLimitePostazioneCarico.TabIndex = 14
        Me.LabelLimitePostazioneCarico.Text = "Numero limite di oggetti nella postazione di carico (0 = nessuno)"
        Me.LabelLimitePostazioneCarico.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UpDownLimitePostazioneCarico
        '
        Me.UpDownLimitePostazioneCarico.Location = New System.Drawing.Point(384, 88)
        Me.UpDownLimitePostazioneCarico.Name = "UpDownLimitePostazioneCarico"
        Me.UpDownLimitePostazioneCarico.Size = New System.Drawing.Size(72, 20)
        Me.UpDownLimitePostazioneCarico.TabIndex = 13
        '
        'CheckBoxInserisciInCarico
        '
        Me.CheckBoxInserisciInCarico.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxInserisciInCarico.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInserisciInCarico.Location = New System.Drawing.Point(8, 80)
        Me.CheckBoxInserisciInCarico.Name = "CheckBoxInserisciInCarico"
        Me.CheckBoxInserisciInCarico.Size = New System.Drawing.Size(200, 32)
        Me.CheckBoxInserisciInCarico.TabIndex = 11
        Me.CheckBoxInserisciInCarico.Text = "Inserisci le macchine nuove nella postazione di CARICO"
        Me.CheckBoxInserisciInCarico.UseVisualStyleBackColor = False
        '
        'TextBoxDominioWorkGroup
        '
        Me.TextBoxDominioWorkGroup.Enabled = False
        Me.TextBoxDominioWorkGroup.Location = New System.Drawing.Point(56, 128)
        Me.TextBoxDominioWorkGroup.Name = "TextBoxDominioWorkGroup"
        Me.TextBoxDominioWorkGroup.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxDominioWorkGroup.TabIndex = 9
        Me.TextBoxDominioWorkGroup.Text = "TextBoxDominioWorkGroup"
        '
        'CheckBoxLimitaContestoDominioWorkGroup
        '
        Me.CheckBoxLimitaContestoDominioWorkGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxLimitaContestoDominioWorkGroup.Location = New System.Drawing.Point(216, 120)
        Me.CheckBoxLimitaContestoDominioWorkGroup.Name = "CheckBoxLimitaContestoDominioWorkGroup"
        Me.CheckBoxLimitaContestoDominioWorkGroup.Size = New System.Drawing.Size(240, 32)
        Me.CheckBoxLimitaContestoDominioWorkGroup.TabIndex = 8
        Me.CheckBoxLimitaContestoDominioWorkGroup.Text = "Limita il contesto di aggiornamento ad un solo dominio/workgroup"
        '
        'CheckBoxLimitaContestoOrganizzazione
        '
        Me.CheckBoxLimitaContestoOrganizzazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxLimitaContestoOrganizzazione.Location = New System.Drawing.Point(216, 40)
        Me.CheckBoxLimitaContestoOrganizzazione.Name = "CheckBoxLimitaContestoOrganizzazione"
        Me.CheckBoxLimitaContestoOrganizzazione.Size = New System.Drawing.Size(240, 32)
        Me.CheckBoxLimitaContestoOrganizzazione.TabIndex = 7
        Me.CheckBoxLimitaContestoOrganizzazione.Text = "Limita il contesto di aggiornamento a una sola organizzazione"
        '
        'RadioButtonAggiornaMAC
        '
        Me.RadioButtonAggiornaMAC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonAggiornaMAC.Location = New System.Drawing.Point(232, 8)
        Me.RadioButtonAggiornaMAC.Name = "RadioButtonAggiornaMAC"
        Me.RadioButtonAggiornaMAC.Size = New System.Drawing.Size(176, 24)
        Me.RadioButtonAggiornaMAC.TabIndex = 1
        Me.RadioButtonAggiornaMAC.Text = "Aggiorna per MAC Address"
        '
        'RadioButtonAggiornaNetBIOS
        '
        Me.RadioButtonAggiornaNetBIOS.Checked = True
        Me.RadioButtonAggiornaNetBIOS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonAggiornaNetBIOS.Location = New System.Drawing.Point(16, 8)
        Me.RadioButtonAggiornaNetBIOS.Name = "RadioButtonAggiornaNetBIOS"
        Me.RadioButtonAggiornaNetBIOS.Size = New System.Drawing.Size(216, 24)
        Me.RadioButtonAggiornaNetBIOS.TabIndex = 0
        Me.RadioButtonAggiornaNetBIOS.TabStop = True
        Me.RadioButtonAggiornaNetBIOS.Text = "Aggiorna per Dominio/Nome NetBIOS"
        '
        'ImageComboOrganizzazioni
        '
        Me.ImageComboOrganizzazioni.Location = New System.Drawing.Point(8, 40)
        Me.ImageComboOrganizzazioni.Name = "ImageComboOrganizzazioni"
        Me.ImageComboOrganizzazioni.SelectedIndex = -1
        Me.ImageComboOrganizzazioni.Size = New System.Drawing.Size(200, 24)
        Me.ImageComboOrganizzazioni.TabIndex = 12
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.Controls.Add(Me.LabelVersioneConnettore)
        Me.TabPageGenerale.Controls.Add(Me.LabelStatoConsole)
        Me.TabPageGenerale.Controls.Add(Me.LabelStatoConsole2)
        Me.TabPageGenerale.Controls.Add(Me.ButtonAvvia)
        Me.TabPageGenerale.Controls.Add(Me.ButtonSospendi)
        Me.TabPageGenerale.Controls.Add(Me.ButtonRiprendi)
        Me.TabPageGenerale.Controls.Add(Me.ButtonArresta)
        Me.TabPageGenerale.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.Size = New System.Drawing.Size(464, 158)
        Me.TabPageGenerale.TabIndex = 2
        Me.TabPageGenerale.Text = "Generale"
        '
        'LabelVersioneConnettore
        '
        Me.LabelVersioneConnettore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelVersioneConnettore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelVersioneConnettore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelVersioneConnettore.Location = New System.Drawing.Point(8, 136)
        Me.LabelVersioneConnettore.Name = "LabelVersioneConnettore"
        Me.LabelVersioneConnettore.Size = New System.Drawing.Size(448, 16)
        Me.LabelVersioneConnettore.TabIndex = 16
        Me.LabelVersioneConnettore.Text = "LabelVersioneConnettore"
        Me.LabelVersioneConnettore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelStatoConsole
        '
        Me.LabelStatoConsole.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoConsole.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoConsole.ForeColor = System.Drawing.Color.Red
        Me.LabelStatoConsole.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoConsole.Location = New System.Drawing.Point(296, 56)
        Me.LabelStatoConsole.Name = "LabelStatoConsole"
        Me.LabelStatoConsole.Size = New System.Drawing.Size(80, 16)
        Me.LabelStatoConsole.TabIndex = 15
        Me.LabelStatoConsole.Text = "OFF LINE"
        Me.LabelStatoConsole.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelStatoConsole2
        '
        Me.LabelStatoConsole2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoConsole2.Location = New System.Drawing.Point(160, 56)
        Me.LabelStatoConsole2.Name = "LabelStatoConsole2"
        Me.LabelStatoConsole2.Size = New System.Drawing.Size(128, 16)
        Me.LabelStatoConsole2.TabIndex = 14
        Me.LabelStatoConsole2.Text = "La console del servizio è"
        Me.LabelStatoConsole2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonAvvia
        '
        Me.ButtonAvvia.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAvvia.Location = New System.Drawing.Point(8, 8)
        Me.ButtonAvvia.Name = "ButtonAvvia"
        Me.ButtonAvvia.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAvvia.TabIndex = 11
        Me.ButtonAvvia.Text = "Avvia"
        '
        'ButtonSospendi
        '
        Me.ButtonSospendi.Enabled = False
        Me.ButtonSospendi.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonSospendi.Location = New System.Drawing.Point(8, 72)
        Me.ButtonSospendi.Name = "ButtonSospendi"
        Me.ButtonSospendi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSospendi.TabIndex = 10
        Me.ButtonSospendi.Text = "Sospendi"
        '
        'ButtonRiprendi
        '
        Me.ButtonRiprendi.Enabled = False
        Me.ButtonRiprendi.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRiprendi.Location = New System.Drawing.Point(8, 104)
        Me.ButtonRiprendi.Name = "ButtonRiprendi"
        Me.ButtonRiprendi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonRiprendi.TabIndex = 9
        Me.ButtonRiprendi.Text = "Riprendi"
        '
        'ButtonArresta
        '
        Me.ButtonArresta.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonArresta.Location = New System.Drawing.Point(8, 40)
        Me.ButtonArresta.Name = "ButtonArresta"
        Me.ButtonArresta.Size = New System.Drawing.Size(75, 23)
        Me.ButtonArresta.TabIndex = 8
        Me.ButtonArresta.Text = "Arresta"
        '
        'TabPageKiXtart
        '
        Me.TabPageKiXtart.Controls.Add(Me.LabelSitoKiXtart)
        Me.TabPageKiXtart.Controls.Add(Me.CheckBoxCaricaAncheSystemComponent)
        Me.TabPageKiXtart.Controls.Add(Me.CheckBoxGeneraScriptPerFloppy)
        Me.TabPageKiXtart.Controls.Add(Me.ButtonAggiornaScript)
        Me.TabPageKiXtart.Controls.Add(Me.LabelPosizioneDiKiXtartSullaRete)
        Me.TabPageKiXtart.Controls.Add(Me.ButtonSfogliaKixtart)
        Me.TabPageKiXtart.Controls.Add(Me.TextBoxPercorsoKixtart)
        Me.TabPageKiXtart.Controls.Add(Me.LabelAvvertenza)
        Me.TabPageKiXtart.Controls.Add(Me.LabelTestoAvvertenza)
        Me.TabPageKiXtart.Location = New System.Drawing.Point(4, 22)
        Me.TabPageKiXtart.Name = "TabPageKiXtart"
        Me.TabPageKiXtart.Size = New System.Drawing.Size(464, 158)
        Me.TabPageKiXtart.TabIndex = 5
        Me.TabPageKiXtart.Text = "KiXtart"
        '
        'LabelSitoKiXtart
        '
        Me.LabelSitoKiXtart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelSitoKiXtart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelSitoKiXtart.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LabelSitoKiXtart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelSitoKiXtart.Location = New System.Drawing.Point(304, 64)
        Me.LabelSitoKiXtart.Name = "LabelSitoKiXtart"
        Me.LabelSitoKiXtart.Size = New System.Drawing.Size(152, 16)
        Me.LabelSitoKiXtart.TabIndex = 15
        Me.LabelSitoKiXtart.Text = "www.kixtart.org"
        Me.LabelSitoKiXtart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBoxCaricaAncheSystemComponent
        '
        Me.CheckBoxCaricaAncheSystemComponent.Enabled = False
        Me.CheckBoxCaricaAncheSystemComponent.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxCaricaAncheSystemComponent.Location = New System.Drawing.Point(8, 112)
        Me.CheckBoxCaricaAncheSystemComponent.Name = "CheckBoxCaricaAncheSystemComponent"
        Me.CheckBoxCaricaAncheSystemComponent.Size = New System.Drawing.Size(256, 16)
        Me.CheckBoxCaricaAncheSystemComponent.TabIndex = 14
        Me.CheckBoxCaricaAncheSystemComponent.Text = "Carica anche le applicazioni di sistema"
        '
        'CheckBoxGeneraScriptPerFloppy
        '
        Me.CheckBoxGeneraScriptPerFloppy.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxGeneraScriptPerFloppy.Location = New System.Drawing.Point(8, 136)
        Me.CheckBoxGeneraScriptPerFloppy.Name = "CheckBoxGeneraScriptPerFloppy"
        Me.CheckBoxGeneraScriptPerFloppy.Size = New System.Drawing.Size(256, 16)
        Me.CheckBoxGeneraScriptPerFloppy.TabIndex = 13
        Me.CheckBoxGeneraScriptPerFloppy.Text = "Genera anche lo script per il supporto locale"
        '
        'ButtonAggiornaScript
        '
        Me.ButtonAggiornaScript.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiornaScript.Location = New System.Drawing.Point(336, 128)
        Me.ButtonAggiornaScript.Name = "ButtonAggiornaScript"
        Me.ButtonAggiornaScript.Size = New System.Drawing.Size(120, 23)
        Me.ButtonAggiornaScript.TabIndex = 11
        Me.ButtonAggiornaScript.Text = "Aggiorna script"
        '
        'LabelPosizioneDiKiXtartSullaRete
        '
        Me.LabelPosizioneDiKiXtartSullaRete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelPosizioneDiKiXtartSullaRete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelPosizioneDiKiXtartSullaRete.Location = New System.Drawing.Point(8, 72)
        Me.LabelPosizioneDiKiXtartSullaRete.Name = "LabelPosizioneDiKiXtartSullaRete"
        Me.LabelPosizioneDiKiXtartSullaRete.Size = New System.Drawing.Size(288, 16)
        Me.LabelPosizioneDiKiXtartSullaRete.TabIndex = 10
        Me.LabelPosizioneDiKiXtartSullaRete.Text = "Posizione di KiXtart sulla rete"
        '
        'ButtonSfogliaKixtart
        '
        Me.ButtonSfogliaKixtart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonSfogliaKixtart.Location = New System.Drawing.Point(296, 88)
        Me.ButtonSfogliaKixtart.Name = "ButtonSfogliaKixtart"
        Me.ButtonSfogliaKixtart.Size = New System.Drawing.Size(24, 23)
        Me.ButtonSfogliaKixtart.TabIndex = 9
        Me.ButtonSfogliaKixtart.Text = "..."
        '
        'TextBoxPercorsoKixtart
        '
        Me.TextBoxPercorsoKixtart.Location = New System.Drawing.Point(8, 88)
        Me.TextBoxPercorsoKixtart.Name = "TextBoxPercorsoKixtart"
        Me.TextBoxPercorsoKixtart.Size = New System.Drawing.Size(288, 20)
        Me.TextBoxPercorsoKixtart.TabIndex = 8
        Me.TextBoxPercorsoKixtart.Text = "TextBoxPercorsoKixtart"
        '
        'LabelAvvertenza
        '
        Me.LabelAvvertenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelAvvertenza.ForeColor = System.Drawing.Color.Red
        Me.LabelAvvertenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAvvertenza.Location = New System.Drawing.Point(8, 8)
        Me.LabelAvvertenza.Name = "LabelAvvertenza"
        Me.LabelAvvertenza.Size = New System.Drawing.Size(448, 17)
        Me.LabelAvvertenza.TabIndex = 7
        Me.LabelAvvertenza.Text = "AVVERTENZA"
        Me.LabelAvvertenza.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelTestoAvvertenza
        '
        Me.LabelTestoAvvertenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTestoAvvertenza.Location = New System.Drawing.Point(8, 24)
        Me.LabelTestoAvvertenza.Name = "LabelTestoAvvertenza"
        Me.LabelTestoAvvertenza.Size = New System.Drawing.Size(448, 40)
        Me.LabelTestoAvvertenza.TabIndex = 6
        Me.LabelTestoAvvertenza.Text = resources.GetString("LabelTestoAvvertenza.Text")
        '
        'LabelConnettore
        '
        Me.LabelConnettore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelConnettore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelConnettore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelConnettore.Location = New System.Drawing.Point(8, 8)
        Me.LabelConnettore.Name = "LabelConnettore"
        Me.LabelConnettore.Size = New System.Drawing.Size(304, 16)
        Me.LabelConnettore.TabIndex = 27
        Me.LabelConnettore.Text = "LanleRix Connector"
        Me.LabelConnettore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelNomeServer
        '
        Me.LabelNomeServer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNomeServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelNomeServer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeServer.Location = New System.Drawing.Point(320, 8)
        Me.LabelNomeServer.Name = "LabelNomeServer"
        Me.LabelNomeServer.Size = New System.Drawing.Size(152, 16)
        Me.LabelNomeServer.TabIndex = 26
        Me.LabelNomeServer.Text = "LabelNomeServer"
        Me.LabelNomeServer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerTestConsole
        '
        Me.TimerTestConsole.Interval = 3000
        '
        'ProprietàConnettoreLanleRixCon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlOpzioni)
        Me.Controls.Add(Me.LabelConnettore)
        Me.Controls.Add(Me.LabelNomeServer)
        Me.Name = "ProprietàConnettoreLanleRixCon"
        Me.Size = New System.Drawing.Size(488, 232)
        Me.TabControlOpzioni.ResumeLayout(False)
        Me.TabPagePianificazione.ResumeLayout(False)
        Me.GroupBoxUltimaEsecuzioneProcesso.ResumeLayout(False)
        Me.GroupBoxAggiornamentoCompleto.ResumeLayout(False)
        Me.TabPageTipoLog.ResumeLayout(False)
        Me.TabPageTipoLog.PerformLayout()
        CType(Me.UpDownGiorniCancellazioneLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxWarning2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxWarning1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxInfo1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageTipoAggiornamento.ResumeLayout(False)
        Me.TabPageTipoAggiornamento.PerformLayout()
        CType(Me.UpDownLimitePostazioneCarico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageKiXtart.ResumeLayout(False)
        Me.TabPageKiXtart.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControlOpzioni As System.Windows.Forms.TabControl
    Friend WithEvents TabPagePianificazione As System.Windows.Forms.TabPage
    Friend WithEvents ProgressBarAvanzamentoProcesso As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBoxUltimaEsecuzioneProcesso As System.Windows.Forms.GroupBox
    Friend WithEvents LabelUltimaEsecuzioneProcesso As System.Windows.Forms.Label
    Friend WithEvents LabelStatoServizio As System.Windows.Forms.Label
    Friend WithEvents LabelFileDatiCorrente2 As System.Windows.Forms.Label
    Friend WithEvents LabelFileDatiCorrente As System.Windows.Forms.Label
    Friend WithEvents LabelProgresso As System.Windows.Forms.Label
    Friend WithEvents CheckBoxUploadFileXML As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxAggiornamentoCompleto As System.Windows.Forms.GroupBox
    Private WithEvents ButtonEseguiAggiornamentoCompleto As System.Windows.Forms.Button
    Private WithEvents ButtonPianificaAggiornamentoCompleto As System.Windows.Forms.Button
    Friend WithEvents TabPageTipoLog As System.Windows.Forms.TabPage
    Friend WithEvents LabelAvvisoLog As System.Windows.Forms.Label
    Friend WithEvents UpDownGiorniCancellazioneLog As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGiorniDurataRighe As System.Windows.Forms.Label
    Friend WithEvents CheckBoxRegistraApplicationLog As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxRegistraSQLServer As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxWarning2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxCritical2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxCritical3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxCritical1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxWarning1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxInfo1 As System.Windows.Forms.PictureBox
    Friend WithEvents RadioButtonTipoLogCriticiWarningInfo As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTipoLogCriticiWarning As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTipoLogCritici As System.Windows.Forms.RadioButton
    Friend WithEvents TabPageTipoAggiornamento As System.Windows.Forms.TabPage
    Friend WithEvents LabelLimitePostazioneCarico As System.Windows.Forms.Label
    Friend WithEvents UpDownLimitePostazioneCarico As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxInserisciInCarico As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxDominioWorkGroup As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxLimitaContestoDominioWorkGroup As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLimitaContestoOrganizzazione As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonAggiornaMAC As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAggiornaNetBIOS As System.Windows.Forms.RadioButton
    Friend WithEvents ImageComboOrganizzazioni As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Friend WithEvents LabelVersioneConnettore As System.Windows.Forms.Label
    Friend WithEvents LabelStatoConsole As System.Windows.Forms.Label
    Friend WithEvents LabelStatoConsole2 As System.Windows.Forms.Label
    Private WithEvents ButtonAvvia As System.Windows.Forms.Button
    Private WithEvents ButtonSospendi As System.Windows.Forms.Button
    Private WithEvents ButtonRiprendi As System.Windows.Forms.Button
    Private WithEvents ButtonArresta As System.Windows.Forms.Button
    Friend WithEvents TabPageKiXtart As System.Windows.Forms.TabPage
    Friend WithEvents LabelSitoKiXtart As System.Windows.Forms.Label
    Friend WithEvents CheckBoxCaricaAncheSystemComponent As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGeneraScriptPerFloppy As System.Windows.Forms.CheckBox
    Private WithEvents ButtonAggiornaScript As System.Windows.Forms.Button
    Friend WithEvents LabelPosizioneDiKiXtartSullaRete As System.Windows.Forms.Label
    Private WithEvents ButtonSfogliaKixtart As System.Windows.Forms.Button
    Private WithEvents TextBoxPercorsoKixtart As System.Windows.Forms.TextBox
    Friend WithEvents LabelAvvertenza As System.Windows.Forms.Label
    Friend WithEvents LabelTestoAvvertenza As System.Windows.Forms.Label
    Friend WithEvents LabelConnettore As System.Windows.Forms.Label
    Friend WithEvents LabelNomeServer As System.Windows.Forms.Label
    Private WithEvents ServiceControllerLanleRixCon As System.ServiceProcess.ServiceController
    Private WithEvents TimerTestConsole As System.Windows.Forms.Timer
End Class

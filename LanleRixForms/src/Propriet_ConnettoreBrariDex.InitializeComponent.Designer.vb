Partial Class ProprietàConnettoreBrariDex
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàConnettoreBrariDex))
        Me.RadioButtonTipoLogCriticiWarning = New System.Windows.Forms.RadioButton()
        Me.TabPageTipoAggiornamento = New System.Windows.Forms.TabPage()
        Me.UpDownLimitePostazioneCarico = New System.Windows.Forms.NumericUpDown()
        Me.LabelLimitePostazioneCarico = New System.Windows.Forms.Label()
        Me.ImageComboOrganizzazioni = New LanleRix.ImageControls.ImageComboBox()
        Me.CheckBoxInserisciInCarico = New System.Windows.Forms.CheckBox()
        Me.TextBoxDominioWorkGroup = New System.Windows.Forms.TextBox()
        Me.CheckBoxLimitaContestoDominioWorkGroup = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLimitaContestoOrganizzazione = New System.Windows.Forms.CheckBox()
        Me.RadioButtonAggiornaMAC = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAggiornaNetBIOS = New System.Windows.Forms.RadioButton()
        Me.LabelConnettore = New System.Windows.Forms.Label()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.LabelVersioneConnettore = New System.Windows.Forms.Label()
        Me.LabelStatoConsole = New System.Windows.Forms.Label()
        Me.LabelStatoConsole2 = New System.Windows.Forms.Label()
        Me.ButtonAvvia = New System.Windows.Forms.Button()
        Me.ButtonSospendi = New System.Windows.Forms.Button()
        Me.ButtonRiprendi = New System.Windows.Forms.Button()
        Me.ButtonArresta = New System.Windows.Forms.Button()
        Me.TabPageRALBETO = New System.Windows.Forms.TabPage()
        Me.TextBoxRALBETOVersioneStringa = New System.Windows.Forms.TextBox()
        Me.LabelRALBETOVersione = New System.Windows.Forms.Label()
        Me.LabelRALBETOSito = New System.Windows.Forms.Label()
        Me.TextBoxRALBETOCodiceSito = New System.Windows.Forms.TextBox()
        Me.LabelRALBETOServer = New System.Windows.Forms.Label()
        Me.TextBoxRALBETOServer = New System.Windows.Forms.TextBox()
        Me.RadioButtonTipoLogCritici = New System.Windows.Forms.RadioButton()
        Me.LabelNomeServer = New System.Windows.Forms.Label()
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
        Me.LabelAggiornamentoCompleto = New System.Windows.Forms.Label()
        Me.LabelAggiornamentoIncrementale = New System.Windows.Forms.Label()
        Me.ButtonPianificaAggiornamentoIncrementale = New System.Windows.Forms.Button()
        Me.ButtonEseguiAggiornamentoIncrementale = New System.Windows.Forms.Button()
        Me.ButtonEseguiAggiornamentoCompleto = New System.Windows.Forms.Button()
        Me.GroupBoxAggiornamento = New System.Windows.Forms.GroupBox()
        Me.ButtonPianificaAggiornamentoCompleto = New System.Windows.Forms.Button()
        Me.LabelUltimaEsecuzioneProcesso = New System.Windows.Forms.Label()
        Me.LabelStatoServizio = New System.Windows.Forms.Label()
        Me.GroupBoxUltimaEsecuzioneProcesso = New System.Windows.Forms.GroupBox()
        Me.ServiceControllerBrariDex = New System.ServiceProcess.ServiceController()
        Me.ProgressBarAvanzamentoProcesso = New System.Windows.Forms.ProgressBar()
        Me.TabPagePianificazione = New System.Windows.Forms.TabPage()
        Me.LabelProgresso = New System.Windows.Forms.Label()
        Me.TabControlOpzioni = New System.Windows.Forms.TabControl()
        Me.TimerTestConsole = New System.Windows.Forms.Timer(Me.components)
        Me.TabPageTipoAggiornamento.SuspendLayout()
        CType(Me.UpDownLimitePostazioneCarico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageRALBETO.SuspendLayout()
        Me.TabPageTipoLog.SuspendLayout()
        CType(Me.UpDownGiorniCancellazioneLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxWarning2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxWarning1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxInfo1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAggiornamento.SuspendLayout()
        Me.GroupBoxUltimaEsecuzioneProcesso.SuspendLayout()
        Me.TabPagePianificazione.SuspendLayout()
        Me.TabControlOpzioni.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButtonTipoLogCriticiWarning
        '
        Me.RadioButtonTipoLogCriticiWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonTipoLogCriticiWarning.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonTipoLogCriticiWarning.Location = New System.Drawing.Point(80, 48)
        Me.RadioButtonTipoLogCriticiWarning.Name = "RadioButtonTipoLogCriticiWarning"
        Me.RadioButtonTipoLogCriticiWarning.Size = New System.Drawing.Size(200, 24)
        Me.RadioButtonTipoLogCriticiWarning.TabIndex = 3
        Me.RadioButtonTipoLogCriticiWarning.Text = "Registra eventi critici e allarmi (*)"
        Me.RadioButtonTipoLogCriticiWarning.UseVisualStyleBackColor = False
        '
        'TabPageTipoAggiornamento
        '
        Me.TabPageTipoAggiornamento.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageTipoAggiornamento.Controls.Add(Me.UpDownLimitePostazioneCarico)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.LabelLimitePostazioneCarico)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.ImageComboOrganizzazioni)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.CheckBoxInserisciInCarico)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.TextBoxDominioWorkGroup)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.CheckBoxLimitaContestoDominioWorkGroup)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.CheckBoxLimitaContestoOrganizzazione)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.RadioButtonAggiornaMAC)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.RadioButtonAggiornaNetBIOS)
        Me.TabPageTipoAggiornamento.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTipoAggiornamento.Name = "TabPageTipoAggiornamento"
        Me.TabPageTipoAggiornamento.Size = New System.Drawing.Size(464, 158)
        Me.TabPageTipoAggiornamento.TabIndex = 3
        Me.TabPageTipoAggiornamento.Text = "Tipo aggiornamento"
        '
        'UpDownLimitePostazioneCarico
        '
        Me.UpDownLimitePostazioneCarico.Location = New System.Drawing.Point(384, 88)
        Me.UpDownLimitePostazioneCarico.Name = "UpDownLimitePostazioneCarico"
        Me.UpDownLimitePostazioneCarico.Size = New System.Drawing.Size(72, 20)
        Me.UpDownLimitePostazioneCarico.TabIndex = 16
        '
        'LabelLimitePostazioneCarico
        '
        Me.LabelLimitePostazioneCarico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelLimitePostazioneCarico.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLimitePostazioneCarico.Location = New System.Drawing.Point(216, 72)
        Me.LabelLimitePostazioneCarico.Name = "LabelLimitePostazioneCarico"
        Me.LabelLimitePostazioneCarico.Size = New System.Drawing.Size(160, 48)
        Me.LabelLimitePostazioneCarico.TabIndex = 15
        Me.LabelLimitePostazioneCarico.Text = "Numero limite di oggetti nella postazione di carico (0 = nessuno)"
        Me.LabelLimitePostazioneCarico.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageComboOrganizzazioni
        '
        Me.ImageComboOrganizzazioni.Location = New System.Drawing.Point(8, 40)
        Me.ImageComboOrganizzazioni.Name = "ImageComboOrganizzazioni"
        Me.ImageComboOrganizzazioni.SelectedIndex = -1
        Me.ImageComboOrganizzazioni.Size = New System.Drawing.Size(200, 24)
        Me.ImageComboOrganizzazioni.TabIndex = 12
        '
        'CheckBoxInserisciInCarico
        '
        Me.CheckBoxInserisciInCarico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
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
        'LabelConnettore
        '
        Me.LabelConnettore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelConnettore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelConnettore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelConnettore.Location = New System.Drawing.Point(8, 8)
        Me.LabelConnettore.Name = "LabelConnettore"
        Me.LabelConnettore.Size = New System.Drawing.Size(304, 16)
        Me.LabelConnettore.TabIndex = 23
        Me.LabelConnettore.Text = "LanleRix Connector per Microsoft SCCM"
        Me.LabelConnettore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.BackColor = System.Drawing.SystemColors.Control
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
        'TabPageRALBETO
        '
        Me.TabPageRALBETO.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageRALBETO.Controls.Add(Me.TextBoxRALBETOVersioneStringa)
        Me.TabPageRALBETO.Controls.Add(Me.LabelRALBETOVersione)
        Me.TabPageRALBETO.Controls.Add(Me.LabelRALBETOSito)
        Me.TabPageRALBETO.Controls.Add(Me.TextBoxRALBETOCodiceSito)
        Me.TabPageRALBETO.Controls.Add(Me.LabelRALBETOServer)
        Me.TabPageRALBETO.Controls.Add(Me.TextBoxRALBETOServer)
        Me.TabPageRALBETO.Location = New System.Drawing.Point(4, 22)
        Me.TabPageRALBETO.Name = "TabPageRALBETO"
        Me.TabPageRALBETO.Size = New System.Drawing.Size(464, 158)
        Me.TabPageRALBETO.TabIndex = 5
        Me.TabPageRALBETO.Text = "SCCM"
        '
        'TextBoxRALBETOVersioneStringa
        '
        Me.TextBoxRALBETOVersioneStringa.Location = New System.Drawing.Point(8, 80)
        Me.TextBoxRALBETOVersioneStringa.Name = "TextBoxRALBETOVersioneStringa"
        Me.TextBoxRALBETOVersioneStringa.ReadOnly = True
        Me.TextBoxRALBETOVersioneStringa.Size = New System.Drawing.Size(448, 20)
        Me.TextBoxRALBETOVersioneStringa.TabIndex = 21
        Me.TextBoxRALBETOVersioneStringa.Text = "TextBoxRALBETOVersioneStringa"
        '
        'LabelRALBETOVersione
        '
        Me.LabelRALBETOVersione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelRALBETOVersione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRALBETOVersione.Location = New System.Drawing.Point(8, 64)
        Me.LabelRALBETOVersione.Name = "LabelRALBETOVersione"
        Me.LabelRALBETOVersione.Size = New System.Drawing.Size(448, 16)
        Me.LabelRALBETOVersione.TabIndex = 20
        Me.LabelRALBETOVersione.Text = "Versione"
        Me.LabelRALBETOVersione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelRALBETOSito
        '
        Me.LabelRALBETOSito.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelRALBETOSito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRALBETOSito.Location = New System.Drawing.Point(168, 16)
        Me.LabelRALBETOSito.Name = "LabelRALBETOSito"
        Me.LabelRALBETOSito.Size = New System.Drawing.Size(288, 16)
        Me.LabelRALBETOSito.TabIndex = 18
        Me.LabelRALBETOSito.Text = "Sito"
        Me.LabelRALBETOSito.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxRALBETOCodiceSito
        '
        Me.TextBoxRALBETOCodiceSito.Location = New System.Drawing.Point(168, 32)
        Me.TextBoxRALBETOCodiceSito.Name = "TextBoxRALBETOCodiceSito"
        Me.TextBoxRALBETOCodiceSito.ReadOnly = True
        Me.TextBoxRALBETOCodiceSito.Size = New System.Drawing.Size(288, 20)
        Me.TextBoxRALBETOCodiceSito.TabIndex = 17
        Me.TextBoxRALBETOCodiceSito.Text = "TextBoxRALBETOCodiceSito"
        '
        'LabelRALBETOServer
        '
        Me.LabelRALBETOServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelRALBETOServer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRALBETOServer.Location = New System.Drawing.Point(8, 16)
        Me.LabelRALBETOServer.Name = "LabelRALBETOServer"
        Me.LabelRALBETOServer.Size = New System.Drawing.Size(152, 16)
        Me.LabelRALBETOServer.TabIndex = 16
        Me.LabelRALBETOServer.Text = "Server"
        Me.LabelRALBETOServer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxRALBETOServer
        '
        Me.TextBoxRALBETOServer.Location = New System.Drawing.Point(8, 32)
        Me.TextBoxRALBETOServer.Name = "TextBoxRALBETOServer"
        Me.TextBoxRALBETOServer.ReadOnly = True
        Me.TextBoxRALBETOServer.Size = New System.Drawing.Size(152, 20)
        Me.TextBoxRALBETOServer.TabIndex = 14
        Me.TextBoxRALBETOServer.Text = "TextBoxRALBETOServer"
        '
        'RadioButtonTipoLogCritici
        '
        Me.RadioButtonTipoLogCritici.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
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
        'LabelNomeServer
        '
        Me.LabelNomeServer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNomeServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelNomeServer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeServer.Location = New System.Drawing.Point(320, 8)
        Me.LabelNomeServer.Name = "LabelNomeServer"
        Me.LabelNomeServer.Size = New System.Drawing.Size(152, 16)
        Me.LabelNomeServer.TabIndex = 22
        Me.LabelNomeServer.Text = "LabelNomeServer"
        Me.LabelNomeServer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPageTipoLog
        '
        Me.TabPageTipoLog.BackColor = System.Drawing.SystemColors.Control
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
        Me.LabelAvvisoLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAvvisoLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAvvisoLog.Location = New System.Drawing.Point(8, 112)
        Me.LabelAvvisoLog.Name = "LabelAvvisoLog"
        Me.LabelAvvisoLog.Size = New System.Drawing.Size(448, 16)
        Me.LabelAvvisoLog.TabIndex = 21
        Me.LabelAvvisoLog.Text = "(*) Alcuni importanti eventi di livello inferiore saranno visualizzati comunque."
        '
        'UpDownGiorniCancellazioneLog
        '
        Me.UpDownGiorniCancellazioneLog.Location = New System.Drawing.Point(392, 136)
        Me.UpDownGiorniCancellazioneLog.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDownGiorniCancellazioneLog.Name = "UpDownGiorniCancellazioneLog"
        Me.UpDownGiorniCancellazioneLog.Size = New System.Drawing.Size(64, 20)
        Me.UpDownGiorniCancellazioneLog.TabIndex = 20
        Me.UpDownGiorniCancellazioneLog.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDownGiorniCancellazioneLog.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelGiorniDurataRighe
        '
        Me.LabelGiorniDurataRighe.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelGiorniDurataRighe.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGiorniDurataRighe.Location = New System.Drawing.Point(8, 136)
        Me.LabelGiorniDurataRighe.Name = "LabelGiorniDurataRighe"
        Me.LabelGiorniDurataRighe.Size = New System.Drawing.Size(376, 16)
        Me.LabelGiorniDurataRighe.TabIndex = 18
        Me.LabelGiorniDurataRighe.Text = "Giorni di vita delle registrazioni nel log del connettore (1 giorno minimo)"
        Me.LabelGiorniDurataRighe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxRegistraApplicationLog
        '
        Me.CheckBoxRegistraApplicationLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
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
        Me.CheckBoxRegistraSQLServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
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
        Me.RadioButtonTipoLogCriticiWarningInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonTipoLogCriticiWarningInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonTipoLogCriticiWarningInfo.Location = New System.Drawing.Point(80, 80)
        Me.RadioButtonTipoLogCriticiWarningInfo.Name = "RadioButtonTipoLogCriticiWarningInfo"
        Me.RadioButtonTipoLogCriticiWarningInfo.Size = New System.Drawing.Size(200, 24)
        Me.RadioButtonTipoLogCriticiWarningInfo.TabIndex = 4
        Me.RadioButtonTipoLogCriticiWarningInfo.Text = "Registra tutti gli eventi"
        Me.RadioButtonTipoLogCriticiWarningInfo.UseVisualStyleBackColor = False
        '
        'LabelAggiornamentoCompleto
        '
        Me.LabelAggiornamentoCompleto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAggiornamentoCompleto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAggiornamentoCompleto.Location = New System.Drawing.Point(8, 16)
        Me.LabelAggiornamentoCompleto.Name = "LabelAggiornamentoCompleto"
        Me.LabelAggiornamentoCompleto.Size = New System.Drawing.Size(80, 16)
        Me.LabelAggiornamentoCompleto.TabIndex = 29
        Me.LabelAggiornamentoCompleto.Text = "Completo"
        Me.LabelAggiornamentoCompleto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAggiornamentoIncrementale
        '
        Me.LabelAggiornamentoIncrementale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAggiornamentoIncrementale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAggiornamentoIncrementale.Location = New System.Drawing.Point(96, 16)
        Me.LabelAggiornamentoIncrementale.Name = "LabelAggiornamentoIncrementale"
        Me.LabelAggiornamentoIncrementale.Size = New System.Drawing.Size(80, 16)
        Me.LabelAggiornamentoIncrementale.TabIndex = 30
        Me.LabelAggiornamentoIncrementale.Text = "Incrementale"
        Me.LabelAggiornamentoIncrementale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonPianificaAggiornamentoIncrementale
        '
        Me.ButtonPianificaAggiornamentoIncrementale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPianificaAggiornamentoIncrementale.Location = New System.Drawing.Point(96, 64)
        Me.ButtonPianificaAggiornamentoIncrementale.Name = "ButtonPianificaAggiornamentoIncrementale"
        Me.ButtonPianificaAggiornamentoIncrementale.Size = New System.Drawing.Size(80, 23)
        Me.ButtonPianificaAggiornamentoIncrementale.TabIndex = 23
        Me.ButtonPianificaAggiornamentoIncrementale.Text = "Pianifica"
        '
        'ButtonEseguiAggiornamentoIncrementale
        '
        Me.ButtonEseguiAggiornamentoIncrementale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonEseguiAggiornamentoIncrementale.Location = New System.Drawing.Point(96, 32)
        Me.ButtonEseguiAggiornamentoIncrementale.Name = "ButtonEseguiAggiornamentoIncrementale"
        Me.ButtonEseguiAggiornamentoIncrementale.Size = New System.Drawing.Size(80, 23)
        Me.ButtonEseguiAggiornamentoIncrementale.TabIndex = 15
        Me.ButtonEseguiAggiornamentoIncrementale.Text = "Esegui ora"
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
        'GroupBoxAggiornamento
        '
        Me.GroupBoxAggiornamento.Controls.Add(Me.LabelAggiornamentoCompleto)
        Me.GroupBoxAggiornamento.Controls.Add(Me.LabelAggiornamentoIncrementale)
        Me.GroupBoxAggiornamento.Controls.Add(Me.ButtonPianificaAggiornamentoIncrementale)
        Me.GroupBoxAggiornamento.Controls.Add(Me.ButtonEseguiAggiornamentoIncrementale)
        Me.GroupBoxAggiornamento.Controls.Add(Me.ButtonEseguiAggiornamentoCompleto)
        Me.GroupBoxAggiornamento.Controls.Add(Me.ButtonPianificaAggiornamentoCompleto)
        Me.GroupBoxAggiornamento.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxAggiornamento.Name = "GroupBoxAggiornamento"
        Me.GroupBoxAggiornamento.Size = New System.Drawing.Size(184, 96)
        Me.GroupBoxAggiornamento.TabIndex = 24
        Me.GroupBoxAggiornamento.TabStop = False
        Me.GroupBoxAggiornamento.Text = "Aggiornamento"
        '
        'ButtonPianificaAggiornamentoCompleto
        '
        Me.ButtonPianificaAggiornamentoCompleto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPianificaAggiornamentoCompleto.Location = New System.Drawing.Point(8, 64)
        Me.ButtonPianificaAggiornamentoCompleto.Name = "ButtonPianificaAggiornamentoCompleto"
        Me.ButtonPianificaAggiornamentoCompleto.Size = New System.Drawing.Size(80, 23)
        Me.ButtonPianificaAggiornamentoCompleto.TabIndex = 22
        Me.ButtonPianificaAggiornamentoCompleto.Text = "Pianifica"
        '
        'LabelUltimaEsecuzioneProcesso
        '
        Me.LabelUltimaEsecuzioneProcesso.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelUltimaEsecuzioneProcesso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelUltimaEsecuzioneProcesso.Location = New System.Drawing.Point(8, 24)
        Me.LabelUltimaEsecuzioneProcesso.Name = "LabelUltimaEsecuzioneProcesso"
        Me.LabelUltimaEsecuzioneProcesso.Size = New System.Drawing.Size(240, 16)
        Me.LabelUltimaEsecuzioneProcesso.TabIndex = 9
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
        'GroupBoxUltimaEsecuzioneProcesso
        '
        Me.GroupBoxUltimaEsecuzioneProcesso.Controls.Add(Me.LabelUltimaEsecuzioneProcesso)
        Me.GroupBoxUltimaEsecuzioneProcesso.Controls.Add(Me.LabelStatoServizio)
        Me.GroupBoxUltimaEsecuzioneProcesso.Location = New System.Drawing.Point(200, 8)
        Me.GroupBoxUltimaEsecuzioneProcesso.Name = "GroupBoxUltimaEsecuzioneProcesso"
        Me.GroupBoxUltimaEsecuzioneProcesso.Size = New System.Drawing.Size(256, 72)
        Me.GroupBoxUltimaEsecuzioneProcesso.TabIndex = 26
        Me.GroupBoxUltimaEsecuzioneProcesso.TabStop = False
        Me.GroupBoxUltimaEsecuzioneProcesso.Text = "Ultima esecuzione"
        '
        'ProgressBarAvanzamentoProcesso
        '
        Me.ProgressBarAvanzamentoProcesso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBarAvanzamentoProcesso.Location = New System.Drawing.Point(8, 136)
        Me.ProgressBarAvanzamentoProcesso.Name = "ProgressBarAvanzamentoProcesso"
        Me.ProgressBarAvanzamentoProcesso.Size = New System.Drawing.Size(448, 16)
        Me.ProgressBarAvanzamentoProcesso.TabIndex = 16
        '
        'TabPagePianificazione
        '
        Me.TabPagePianificazione.BackColor = System.Drawing.SystemColors.Control
        Me.TabPagePianificazione.Controls.Add(Me.ProgressBarAvanzamentoProcesso)
        Me.TabPagePianificazione.Controls.Add(Me.LabelProgresso)
        Me.TabPagePianificazione.Controls.Add(Me.GroupBoxUltimaEsecuzioneProcesso)
        Me.TabPagePianificazione.Controls.Add(Me.GroupBoxAggiornamento)
        Me.TabPagePianificazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePianificazione.Name = "TabPagePianificazione"
        Me.TabPagePianificazione.Size = New System.Drawing.Size(464, 158)
        Me.TabPagePianificazione.TabIndex = 1
        Me.TabPagePianificazione.Text = "Pianificazione"
        '
        'LabelProgresso
        '
        Me.LabelProgresso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelProgresso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelProgresso.Location = New System.Drawing.Point(8, 120)
        Me.LabelProgresso.Name = "LabelProgresso"
        Me.LabelProgresso.Size = New System.Drawing.Size(448, 16)
        Me.LabelProgresso.TabIndex = 31
        Me.LabelProgresso.Text = "Progresso"
        Me.LabelProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabControlOpzioni
        '
        Me.TabControlOpzioni.Controls.Add(Me.TabPagePianificazione)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageTipoLog)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageTipoAggiornamento)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageGenerale)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageRALBETO)
        Me.TabControlOpzioni.Location = New System.Drawing.Point(8, 40)
        Me.TabControlOpzioni.Name = "TabControlOpzioni"
        Me.TabControlOpzioni.SelectedIndex = 0
        Me.TabControlOpzioni.Size = New System.Drawing.Size(472, 184)
        Me.TabControlOpzioni.TabIndex = 24
        '
        'TimerTestConsole
        '
        Me.TimerTestConsole.Interval = 3000
        '
        'ProprietàConnettoreBrariDex
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelConnettore)
        Me.Controls.Add(Me.LabelNomeServer)
        Me.Controls.Add(Me.TabControlOpzioni)
        Me.Name = "ProprietàConnettoreBrariDex"
        Me.Size = New System.Drawing.Size(489, 233)
        Me.TabPageTipoAggiornamento.ResumeLayout(False)
        Me.TabPageTipoAggiornamento.PerformLayout()
        CType(Me.UpDownLimitePostazioneCarico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageRALBETO.ResumeLayout(False)
        Me.TabPageRALBETO.PerformLayout()
        Me.TabPageTipoLog.ResumeLayout(False)
        Me.TabPageTipoLog.PerformLayout()
        CType(Me.UpDownGiorniCancellazioneLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxWarning2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxWarning1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxInfo1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAggiornamento.ResumeLayout(False)
        Me.GroupBoxUltimaEsecuzioneProcesso.ResumeLayout(False)
        Me.TabPagePianificazione.ResumeLayout(False)
        Me.TabControlOpzioni.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

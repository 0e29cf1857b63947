Partial Class ProprietàConnettoreLanleRixOpen
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàConnettoreLanleRixOpen))
        Me.LabelConnettore = New System.Windows.Forms.Label
        Me.LabelNomeServer = New System.Windows.Forms.Label
        Me.ServiceControllerDormeNix = New System.ServiceProcess.ServiceController
        Me.TimerTestConsole = New System.Windows.Forms.Timer(Me.components)
        Me.TabControlOpzioni = New System.Windows.Forms.TabControl
        Me.TabPageGenerale = New System.Windows.Forms.TabPage
        Me.TextBoxMessaggioDiErrore = New System.Windows.Forms.TextBox
        Me.LabelDescrizioneMessaggioDiErrore = New System.Windows.Forms.Label
        Me.LabelPortaTCP = New System.Windows.Forms.Label
        Me.LabelDescrizionePortaTCP = New System.Windows.Forms.Label
        Me.ButtonRiavvia = New System.Windows.Forms.Button
        Me.LabelVersioneConnettore = New System.Windows.Forms.Label
        Me.LabelStatoConsole = New System.Windows.Forms.Label
        Me.LabelDescrizioneStatoConsole = New System.Windows.Forms.Label
        Me.ButtonAvvia = New System.Windows.Forms.Button
        Me.ButtonSospendi = New System.Windows.Forms.Button
        Me.ButtonRiprendi = New System.Windows.Forms.Button
        Me.ButtonArresta = New System.Windows.Forms.Button
        Me.TabPagePianificazione = New System.Windows.Forms.TabPage
        Me.ProgressBarAvanzamentoProcesso = New System.Windows.Forms.ProgressBar
        Me.LabelProgresso = New System.Windows.Forms.Label
        Me.GroupBoxUltimaEsecuzioneProcesso = New System.Windows.Forms.GroupBox
        Me.LabelUltimaEsecuzioneProcesso = New System.Windows.Forms.Label
        Me.LabelStatoServizio = New System.Windows.Forms.Label
        Me.GroupBoxAggiornamento = New System.Windows.Forms.GroupBox
        Me.LabelAggiornamentoCompleto = New System.Windows.Forms.Label
        Me.LabelAggiornamentoIncrementale = New System.Windows.Forms.Label
        Me.ButtonPianificaAggiornamentoIncrementale = New System.Windows.Forms.Button
        Me.ButtonEseguiAggiornamentoIncrementale = New System.Windows.Forms.Button
        Me.ButtonEseguiAggiornamentoCompleto = New System.Windows.Forms.Button
        Me.ButtonPianificaAggiornamentoCompleto = New System.Windows.Forms.Button
        Me.TabPageTipoAggiornamento = New System.Windows.Forms.TabPage
        Me.LabelDominioSelezionato = New System.Windows.Forms.Label
        Me.CheckBoxLimitaContestoOrganizzazione = New System.Windows.Forms.CheckBox
        Me.TextBoxDominioWorkGroup = New System.Windows.Forms.TextBox
        Me.LabelOrganizzazioneSelezionata = New System.Windows.Forms.Label
        Me.CheckBoxLimitaContestoDominioWorkGroup = New System.Windows.Forms.CheckBox
        Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata = New System.Windows.Forms.CheckBox
        Me.LabelLimiteCaricoEIngresso = New System.Windows.Forms.Label
        Me.UpDownLimiteOggettiCaricoEIngresso = New System.Windows.Forms.NumericUpDown
        Me.TabPageTipoLog = New System.Windows.Forms.TabPage
        Me.LabelAvvisoLog = New System.Windows.Forms.Label
        Me.UpDownGiorniCancellazioneLog = New System.Windows.Forms.NumericUpDown
        Me.LabelGiorniDurataEventiLog = New System.Windows.Forms.Label
        Me.CheckBoxRegistraApplicationLog = New System.Windows.Forms.CheckBox
        Me.CheckBoxRegistraSQLServer = New System.Windows.Forms.CheckBox
        Me.PictureBoxWarning2 = New System.Windows.Forms.PictureBox
        Me.PictureBoxCritical2 = New System.Windows.Forms.PictureBox
        Me.PictureBoxCritical3 = New System.Windows.Forms.PictureBox
        Me.PictureBoxCritical1 = New System.Windows.Forms.PictureBox
        Me.PictureBoxWarning1 = New System.Windows.Forms.PictureBox
        Me.PictureBoxInfo1 = New System.Windows.Forms.PictureBox
        Me.RadioButtonTipoLogCriticiWarningInfo = New System.Windows.Forms.RadioButton
        Me.RadioButtonTipoLogCriticiWarning = New System.Windows.Forms.RadioButton
        Me.RadioButtonTipoLogCritici = New System.Windows.Forms.RadioButton
        Me.TabPageTasks = New System.Windows.Forms.TabPage
        Me.ImageComboOrganizzazioni = New LanleRix.ImageControls.ImageComboBox
        Me.ListaTicketConnettoreOpen = New LanleRix.Forms.ListaTaskConnettoreOpenEsterna
        Me.LabelDescrizioneChiaveUnivocaOggetti = New System.Windows.Forms.Label
        Me.ComboBoxChiaveUnivocaOggetti = New System.Windows.Forms.ComboBox
        Me.LabelDescrizioneChiaveUnivocaPostazioni = New System.Windows.Forms.Label
        Me.ComboBoxChiaveUnivocaPostazioni = New System.Windows.Forms.ComboBox
        Me.LabelDurataVitaOggettiInApprovazione = New System.Windows.Forms.Label
        Me.UpDownMinutiCancellazioneListaDiApprovazione = New System.Windows.Forms.NumericUpDown
        Me.TabControlOpzioni.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPagePianificazione.SuspendLayout()
        Me.GroupBoxUltimaEsecuzioneProcesso.SuspendLayout()
        Me.GroupBoxAggiornamento.SuspendLayout()
        Me.TabPageTipoAggiornamento.SuspendLayout()
        CType(Me.UpDownLimiteOggettiCaricoEIngresso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageTipoLog.SuspendLayout()
        CType(Me.UpDownGiorniCancellazioneLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxWarning2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCritical1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxWarning1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxInfo1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageTasks.SuspendLayout()
        CType(Me.UpDownMinutiCancellazioneListaDiApprovazione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelConnettore
        '
        Me.LabelConnettore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelConnettore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelConnettore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelConnettore.Location = New System.Drawing.Point(8, 8)
        Me.LabelConnettore.Name = "LabelConnettore"
        Me.LabelConnettore.Size = New System.Drawing.Size(312, 16)
        Me.LabelConnettore.TabIndex = 25
        Me.LabelConnettore.Text = NOME_CONNETTORE_GENERICO
        Me.LabelConnettore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelNomeServer
        '
        Me.LabelNomeServer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNomeServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelNomeServer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeServer.Location = New System.Drawing.Point(328, 8)
        Me.LabelNomeServer.Name = "LabelNomeServer"
        Me.LabelNomeServer.Size = New System.Drawing.Size(152, 16)
        Me.LabelNomeServer.TabIndex = 24
        Me.LabelNomeServer.Text = "LabelNomeServer"
        Me.LabelNomeServer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerTestConsole
        '
        Me.TimerTestConsole.Interval = 3000
        '
        'TabControlOpzioni
        '
        Me.TabControlOpzioni.Controls.Add(Me.TabPageGenerale)
        Me.TabControlOpzioni.Controls.Add(Me.TabPagePianificazione)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageTipoAggiornamento)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageTipoLog)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageTasks)
        Me.TabControlOpzioni.Location = New System.Drawing.Point(8, 32)
        Me.TabControlOpzioni.Name = "TabControlOpzioni"
        Me.TabControlOpzioni.SelectedIndex = 0
        Me.TabControlOpzioni.Size = New System.Drawing.Size(472, 248)
        Me.TabControlOpzioni.TabIndex = 26
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGenerale.Controls.Add(Me.TextBoxMessaggioDiErrore)
        Me.TabPageGenerale.Controls.Add(Me.LabelDescrizioneMessaggioDiErrore)
        Me.TabPageGenerale.Controls.Add(Me.LabelPortaTCP)
        Me.TabPageGenerale.Controls.Add(Me.LabelDescrizionePortaTCP)
        Me.TabPageGenerale.Controls.Add(Me.ButtonRiavvia)
        Me.TabPageGenerale.Controls.Add(Me.LabelVersioneConnettore)
        Me.TabPageGenerale.Controls.Add(Me.LabelStatoConsole)
        Me.TabPageGenerale.Controls.Add(Me.LabelDescrizioneStatoConsole)
        Me.TabPageGenerale.Controls.Add(Me.ButtonAvvia)
        Me.TabPageGenerale.Controls.Add(Me.ButtonSospendi)
        Me.TabPageGenerale.Controls.Add(Me.ButtonRiprendi)
        Me.TabPageGenerale.Controls.Add(Me.ButtonArresta)
        Me.TabPageGenerale.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.Size = New System.Drawing.Size(464, 222)
        Me.TabPageGenerale.TabIndex = 2
        Me.TabPageGenerale.Text = "Generale"
        '
        'TextBoxMessaggioDiErrore
        '
        Me.TextBoxMessaggioDiErrore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxMessaggioDiErrore.Location = New System.Drawing.Point(88, 104)
        Me.TextBoxMessaggioDiErrore.Multiline = True
        Me.TextBoxMessaggioDiErrore.Name = "TextBoxMessaggioDiErrore"
        Me.TextBoxMessaggioDiErrore.ReadOnly = True
        Me.TextBoxMessaggioDiErrore.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxMessaggioDiErrore.Size = New System.Drawing.Size(368, 80)
        Me.TextBoxMessaggioDiErrore.TabIndex = 21
        '
        'LabelDescrizioneMessaggioDiErrore
        '
        Me.LabelDescrizioneMessaggioDiErrore.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMessaggioDiErrore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMessaggioDiErrore.Location = New System.Drawing.Point(88, 88)
        Me.LabelDescrizioneMessaggioDiErrore.Name = "LabelDescrizioneMessaggioDiErrore"
        Me.LabelDescrizioneMessaggioDiErrore.Size = New System.Drawing.Size(136, 16)
        Me.LabelDescrizioneMessaggioDiErrore.TabIndex = 20
        Me.LabelDescrizioneMessaggioDiErrore.Text = "Messaggio"
        '
        'LabelPortaTCP
        '
        Me.LabelPortaTCP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelPortaTCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelPortaTCP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPortaTCP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelPortaTCP.Location = New System.Drawing.Point(288, 56)
        Me.LabelPortaTCP.Name = "LabelPortaTCP"
        Me.LabelPortaTCP.Size = New System.Drawing.Size(104, 16)
        Me.LabelPortaTCP.TabIndex = 19
        Me.LabelPortaTCP.Text = "10618"
        Me.LabelPortaTCP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizionePortaTCP
        '
        Me.LabelDescrizionePortaTCP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePortaTCP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePortaTCP.Location = New System.Drawing.Point(144, 56)
        Me.LabelDescrizionePortaTCP.Name = "LabelDescrizionePortaTCP"
        Me.LabelDescrizionePortaTCP.Size = New System.Drawing.Size(136, 16)
        Me.LabelDescrizionePortaTCP.TabIndex = 18
        Me.LabelDescrizionePortaTCP.Text = "La porta della console è"
        Me.LabelDescrizionePortaTCP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonRiavvia
        '
        Me.ButtonRiavvia.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRiavvia.Location = New System.Drawing.Point(8, 144)
        Me.ButtonRiavvia.Name = "ButtonRiavvia"
        Me.ButtonRiavvia.Size = New System.Drawing.Size(75, 23)
        Me.ButtonRiavvia.TabIndex = 17
        Me.ButtonRiavvia.Text = "Riavvia"
        '
        'LabelVersioneConnettore
        '
        Me.LabelVersioneConnettore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelVersioneConnettore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelVersioneConnettore.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelVersioneConnettore.Location = New System.Drawing.Point(8, 192)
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
        Me.LabelStatoConsole.Location = New System.Drawing.Point(288, 32)
        Me.LabelStatoConsole.Name = "LabelStatoConsole"
        Me.LabelStatoConsole.Size = New System.Drawing.Size(104, 16)
        Me.LabelStatoConsole.TabIndex = 15
        Me.LabelStatoConsole.Text = "OFF LINE"
        Me.LabelStatoConsole.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneStatoConsole
        '
        Me.LabelDescrizioneStatoConsole.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneStatoConsole.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneStatoConsole.Location = New System.Drawing.Point(144, 32)
        Me.LabelDescrizioneStatoConsole.Name = "LabelDescrizioneStatoConsole"
        Me.LabelDescrizioneStatoConsole.Size = New System.Drawing.Size(136, 16)
        Me.LabelDescrizioneStatoConsole.TabIndex = 14
        Me.LabelDescrizioneStatoConsole.Text = "La console del servizio è"
        Me.LabelDescrizioneStatoConsole.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonAvvia
        '
        Me.ButtonAvvia.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAvvia.Location = New System.Drawing.Point(8, 16)
        Me.ButtonAvvia.Name = "ButtonAvvia"
        Me.ButtonAvvia.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAvvia.TabIndex = 11
        Me.ButtonAvvia.Text = "Avvia"
        '
        'ButtonSospendi
        '
        Me.ButtonSospendi.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonSospendi.Location = New System.Drawing.Point(8, 80)
        Me.ButtonSospendi.Name = "ButtonSospendi"
        Me.ButtonSospendi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSospendi.TabIndex = 10
        Me.ButtonSospendi.Text = "Sospendi"
        '
        'ButtonRiprendi
        '
        Me.ButtonRiprendi.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRiprendi.Location = New System.Drawing.Point(8, 112)
        Me.ButtonRiprendi.Name = "ButtonRiprendi"
        Me.ButtonRiprendi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonRiprendi.TabIndex = 9
        Me.ButtonRiprendi.Text = "Riprendi"
        '
        'ButtonArresta
        '
        Me.ButtonArresta.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonArresta.Location = New System.Drawing.Point(8, 48)
        Me.ButtonArresta.Name = "ButtonArresta"
        Me.ButtonArresta.Size = New System.Drawing.Size(75, 23)
        Me.ButtonArresta.TabIndex = 8
        Me.ButtonArresta.Text = "Arresta"
        '
        'TabPagePianificazione
        '
        Me.TabPagePianificazione.BackColor = System.Drawing.SystemColors.Control
        Me.TabPagePianificazione.Controls.Add(Me.ProgressBarAvanzamentoProcesso)
        Me.TabPagePianificazione.Controls.Add(Me.LabelProgresso)
        Me.TabPagePianificazione.Controls.Add(Me.GroupBoxUltimaEsecuzioneProcesso)
        Me.TabPagePianificazione.Controls.Add(Me.GroupBoxAggiornamento)
        Me.TabPagePianificazione.Controls.Add(Me.LabelDescrizioneChiaveUnivocaOggetti)
        Me.TabPagePianificazione.Controls.Add(Me.ComboBoxChiaveUnivocaOggetti)
        Me.TabPagePianificazione.Controls.Add(Me.LabelDescrizioneChiaveUnivocaPostazioni)
        Me.TabPagePianificazione.Controls.Add(Me.ComboBoxChiaveUnivocaPostazioni)
        Me.TabPagePianificazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePianificazione.Name = "TabPagePianificazione"
        Me.TabPagePianificazione.Size = New System.Drawing.Size(464, 222)
        Me.TabPagePianificazione.TabIndex = 1
        Me.TabPagePianificazione.Text = "Pianificazione"
        '
        'ProgressBarAvanzamentoProcesso
        '
        Me.ProgressBarAvanzamentoProcesso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBarAvanzamentoProcesso.Location = New System.Drawing.Point(8, 200)
        Me.ProgressBarAvanzamentoProcesso.Name = "ProgressBarAvanzamentoProcesso"
        Me.ProgressBarAvanzamentoProcesso.Size = New System.Drawing.Size(448, 16)
        Me.ProgressBarAvanzamentoProcesso.TabIndex = 16
        '
        'LabelProgresso
        '
        Me.LabelProgresso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelProgresso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelProgresso.Location = New System.Drawing.Point(8, 184)
        Me.LabelProgresso.Name = "LabelProgresso"
        Me.LabelProgresso.Size = New System.Drawing.Size(448, 16)
        Me.LabelProgresso.TabIndex = 31
        Me.LabelProgresso.Text = "Progresso"
        Me.LabelProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBoxUltimaEsecuzioneProcesso
        '
        Me.GroupBoxUltimaEsecuzioneProcesso.Controls.Add(Me.LabelUltimaEsecuzioneProcesso)
        Me.GroupBoxUltimaEsecuzioneProcesso.Controls.Add(Me.LabelStatoServizio)
        Me.GroupBoxUltimaEsecuzioneProcesso.Location = New System.Drawing.Point(200, 16)
        Me.GroupBoxUltimaEsecuzioneProcesso.Name = "GroupBoxUltimaEsecuzioneProcesso"
        Me.GroupBoxUltimaEsecuzioneProcesso.Size = New System.Drawing.Size(256, 72)
        Me.GroupBoxUltimaEsecuzioneProcesso.TabIndex = 26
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
        'GroupBoxAggiornamento
        '
        Me.GroupBoxAggiornamento.Controls.Add(Me.LabelAggiornamentoCompleto)
        Me.GroupBoxAggiornamento.Controls.Add(Me.LabelAggiornamentoIncrementale)
        Me.GroupBoxAggiornamento.Controls.Add(Me.ButtonPianificaAggiornamentoIncrementale)
        Me.GroupBoxAggiornamento.Controls.Add(Me.ButtonEseguiAggiornamentoIncrementale)
        Me.GroupBoxAggiornamento.Controls.Add(Me.ButtonEseguiAggiornamentoCompleto)
        Me.GroupBoxAggiornamento.Controls.Add(Me.ButtonPianificaAggiornamentoCompleto)
        Me.GroupBoxAggiornamento.Location = New System.Drawing.Point(8, 16)
        Me.GroupBoxAggiornamento.Name = "GroupBoxAggiornamento"
        Me.GroupBoxAggiornamento.Size = New System.Drawing.Size(184, 96)
        Me.GroupBoxAggiornamento.TabIndex = 24
        Me.GroupBoxAggiornamento.TabStop = False
        Me.GroupBoxAggiornamento.Text = "Aggiornamento"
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
        'ButtonPianificaAggiornamentoCompleto
        '
        Me.ButtonPianificaAggiornamentoCompleto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPianificaAggiornamentoCompleto.Location = New System.Drawing.Point(8, 64)
        Me.ButtonPianificaAggiornamentoCompleto.Name = "ButtonPianificaAggiornamentoCompleto"
        Me.ButtonPianificaAggiornamentoCompleto.Size = New System.Drawing.Size(80, 23)
        Me.ButtonPianificaAggiornamentoCompleto.TabIndex = 22
        Me.ButtonPianificaAggiornamentoCompleto.Text = "Pianifica"
        '
        'TabPageTipoAggiornamento
        '
        Me.TabPageTipoAggiornamento.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageTipoAggiornamento.Controls.Add(Me.LabelDurataVitaOggettiInApprovazione)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.UpDownMinutiCancellazioneListaDiApprovazione)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.LabelDominioSelezionato)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.CheckBoxLimitaContestoOrganizzazione)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.TextBoxDominioWorkGroup)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.LabelOrganizzazioneSelezionata)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.CheckBoxLimitaContestoDominioWorkGroup)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.ImageComboOrganizzazioni)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.LabelLimiteCaricoEIngresso)
        Me.TabPageTipoAggiornamento.Controls.Add(Me.UpDownLimiteOggettiCaricoEIngresso)
        Me.TabPageTipoAggiornamento.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTipoAggiornamento.Name = "TabPageTipoAggiornamento"
        Me.TabPageTipoAggiornamento.Size = New System.Drawing.Size(464, 222)
        Me.TabPageTipoAggiornamento.TabIndex = 3
        Me.TabPageTipoAggiornamento.Text = "Tipo aggiornamento"
        '
        'LabelDominioSelezionato
        '
        Me.LabelDominioSelezionato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDominioSelezionato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDominioSelezionato.Location = New System.Drawing.Point(8, 162)
        Me.LabelDominioSelezionato.Name = "LabelDominioSelezionato"
        Me.LabelDominioSelezionato.Size = New System.Drawing.Size(168, 16)
        Me.LabelDominioSelezionato.TabIndex = 48
        Me.LabelDominioSelezionato.Text = "Dominio selezionato"
        Me.LabelDominioSelezionato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxLimitaContestoOrganizzazione
        '
        Me.CheckBoxLimitaContestoOrganizzazione.AutoSize = True
        Me.CheckBoxLimitaContestoOrganizzazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxLimitaContestoOrganizzazione.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxLimitaContestoOrganizzazione.Name = "CheckBoxLimitaContestoOrganizzazione"
        Me.CheckBoxLimitaContestoOrganizzazione.Size = New System.Drawing.Size(319, 17)
        Me.CheckBoxLimitaContestoOrganizzazione.TabIndex = 40
        Me.CheckBoxLimitaContestoOrganizzazione.Text = "Limita il contesto di aggiornamento ad una sola organizzazione"
        '
        'TextBoxDominioWorkGroup
        '
        Me.TextBoxDominioWorkGroup.Enabled = False
        Me.TextBoxDominioWorkGroup.Location = New System.Drawing.Point(184, 160)
        Me.TextBoxDominioWorkGroup.Name = "TextBoxDominioWorkGroup"
        Me.TextBoxDominioWorkGroup.Size = New System.Drawing.Size(272, 20)
        Me.TextBoxDominioWorkGroup.TabIndex = 42
        Me.TextBoxDominioWorkGroup.Text = "TextBoxDominioWorkGroup"
        '
        'LabelOrganizzazioneSelezionata
        '
        Me.LabelOrganizzazioneSelezionata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelOrganizzazioneSelezionata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOrganizzazioneSelezionata.Location = New System.Drawing.Point(8, 42)
        Me.LabelOrganizzazioneSelezionata.Name = "LabelOrganizzazioneSelezionata"
        Me.LabelOrganizzazioneSelezionata.Size = New System.Drawing.Size(168, 16)
        Me.LabelOrganizzazioneSelezionata.TabIndex = 47
        Me.LabelOrganizzazioneSelezionata.Text = "Organizzazione selezionata"
        Me.LabelOrganizzazioneSelezionata.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxLimitaContestoDominioWorkGroup
        '
        Me.CheckBoxLimitaContestoDominioWorkGroup.AutoSize = True
        Me.CheckBoxLimitaContestoDominioWorkGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxLimitaContestoDominioWorkGroup.Location = New System.Drawing.Point(8, 136)
        Me.CheckBoxLimitaContestoDominioWorkGroup.Name = "CheckBoxLimitaContestoDominioWorkGroup"
        Me.CheckBoxLimitaContestoDominioWorkGroup.Size = New System.Drawing.Size(341, 17)
        Me.CheckBoxLimitaContestoDominioWorkGroup.TabIndex = 41
        Me.CheckBoxLimitaContestoDominioWorkGroup.Text = "Limita il contesto di aggiornamento ad un solo dominio o workgroup"
        '
        'CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata
        '
        Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.AutoSize = True
        Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Location = New System.Drawing.Point(8, 72)
        Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Name = "CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata"
        Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Size = New System.Drawing.Size(288, 17)
        Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.TabIndex = 43
        Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Text = "Inserisci gli oggetti nuovi nell'organizzazione selezionata"
        Me.CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.UseVisualStyleBackColor = False
        '
        'LabelLimiteCaricoEIngresso
        '
        Me.LabelLimiteCaricoEIngresso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelLimiteCaricoEIngresso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLimiteCaricoEIngresso.Location = New System.Drawing.Point(8, 96)
        Me.LabelLimiteCaricoEIngresso.Name = "LabelLimiteCaricoEIngresso"
        Me.LabelLimiteCaricoEIngresso.Size = New System.Drawing.Size(360, 16)
        Me.LabelLimiteCaricoEIngresso.TabIndex = 45
        Me.LabelLimiteCaricoEIngresso.Text = "Numero massimo di oggetti in Carico e Ingresso (0 = nessun limite)"
        Me.LabelLimiteCaricoEIngresso.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UpDownLimiteOggettiCaricoEIngresso
        '
        Me.UpDownLimiteOggettiCaricoEIngresso.Location = New System.Drawing.Point(376, 96)
        Me.UpDownLimiteOggettiCaricoEIngresso.Name = "UpDownLimiteOggettiCaricoEIngresso"
        Me.UpDownLimiteOggettiCaricoEIngresso.Size = New System.Drawing.Size(80, 20)
        Me.UpDownLimiteOggettiCaricoEIngresso.TabIndex = 46
        '
        'TabPageTipoLog
        '
        Me.TabPageTipoLog.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageTipoLog.Controls.Add(Me.LabelAvvisoLog)
        Me.TabPageTipoLog.Controls.Add(Me.UpDownGiorniCancellazioneLog)
        Me.TabPageTipoLog.Controls.Add(Me.LabelGiorniDurataEventiLog)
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
        Me.TabPageTipoLog.Size = New System.Drawing.Size(464, 222)
        Me.TabPageTipoLog.TabIndex = 4
        Me.TabPageTipoLog.Text = "Tipo log"
        '
        'LabelAvvisoLog
        '
        Me.LabelAvvisoLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAvvisoLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAvvisoLog.Location = New System.Drawing.Point(8, 128)
        Me.LabelAvvisoLog.Name = "LabelAvvisoLog"
        Me.LabelAvvisoLog.Size = New System.Drawing.Size(448, 16)
        Me.LabelAvvisoLog.TabIndex = 21
        Me.LabelAvvisoLog.Text = "(*) Alcuni importanti eventi di livello inferiore saranno visualizzati comunque."
        '
        'UpDownGiorniCancellazioneLog
        '
        Me.UpDownGiorniCancellazioneLog.Location = New System.Drawing.Point(392, 160)
        Me.UpDownGiorniCancellazioneLog.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDownGiorniCancellazioneLog.Name = "UpDownGiorniCancellazioneLog"
        Me.UpDownGiorniCancellazioneLog.Size = New System.Drawing.Size(64, 20)
        Me.UpDownGiorniCancellazioneLog.TabIndex = 20
        Me.UpDownGiorniCancellazioneLog.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDownGiorniCancellazioneLog.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelGiorniDurataEventiLog
        '
        Me.LabelGiorniDurataEventiLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelGiorniDurataEventiLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGiorniDurataEventiLog.Location = New System.Drawing.Point(8, 160)
        Me.LabelGiorniDurataEventiLog.Name = "LabelGiorniDurataEventiLog"
        Me.LabelGiorniDurataEventiLog.Size = New System.Drawing.Size(376, 16)
        Me.LabelGiorniDurataEventiLog.TabIndex = 18
        Me.LabelGiorniDurataEventiLog.Text = "Giorni di vita delle registrazioni nel log del connettore (1 giorno minimo)"
        Me.LabelGiorniDurataEventiLog.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxRegistraApplicationLog
        '
        Me.CheckBoxRegistraApplicationLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxRegistraApplicationLog.Checked = True
        Me.CheckBoxRegistraApplicationLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxRegistraApplicationLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxRegistraApplicationLog.Location = New System.Drawing.Point(288, 56)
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
        Me.CheckBoxRegistraSQLServer.Location = New System.Drawing.Point(288, 32)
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
        Me.PictureBoxWarning2.Location = New System.Drawing.Point(32, 96)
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
        Me.PictureBoxCritical2.Location = New System.Drawing.Point(56, 64)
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
        Me.PictureBoxCritical3.Location = New System.Drawing.Point(56, 96)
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
        Me.PictureBoxCritical1.Location = New System.Drawing.Point(56, 32)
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
        Me.PictureBoxWarning1.Location = New System.Drawing.Point(32, 64)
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
        Me.PictureBoxInfo1.Location = New System.Drawing.Point(8, 96)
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
        Me.RadioButtonTipoLogCriticiWarningInfo.Location = New System.Drawing.Point(80, 96)
        Me.RadioButtonTipoLogCriticiWarningInfo.Name = "RadioButtonTipoLogCriticiWarningInfo"
        Me.RadioButtonTipoLogCriticiWarningInfo.Size = New System.Drawing.Size(200, 24)
        Me.RadioButtonTipoLogCriticiWarningInfo.TabIndex = 4
        Me.RadioButtonTipoLogCriticiWarningInfo.Text = "Registra tutti gli eventi"
        Me.RadioButtonTipoLogCriticiWarningInfo.UseVisualStyleBackColor = False
        '
        'RadioButtonTipoLogCriticiWarning
        '
        Me.RadioButtonTipoLogCriticiWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonTipoLogCriticiWarning.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonTipoLogCriticiWarning.Location = New System.Drawing.Point(80, 64)
        Me.RadioButtonTipoLogCriticiWarning.Name = "RadioButtonTipoLogCriticiWarning"
        Me.RadioButtonTipoLogCriticiWarning.Size = New System.Drawing.Size(200, 24)
        Me.RadioButtonTipoLogCriticiWarning.TabIndex = 3
        Me.RadioButtonTipoLogCriticiWarning.Text = "Registra eventi critici e allarmi (*)"
        Me.RadioButtonTipoLogCriticiWarning.UseVisualStyleBackColor = False
        '
        'RadioButtonTipoLogCritici
        '
        Me.RadioButtonTipoLogCritici.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonTipoLogCritici.Checked = True
        Me.RadioButtonTipoLogCritici.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonTipoLogCritici.Location = New System.Drawing.Point(80, 32)
        Me.RadioButtonTipoLogCritici.Name = "RadioButtonTipoLogCritici"
        Me.RadioButtonTipoLogCritici.Size = New System.Drawing.Size(200, 24)
        Me.RadioButtonTipoLogCritici.TabIndex = 2
        Me.RadioButtonTipoLogCritici.TabStop = True
        Me.RadioButtonTipoLogCritici.Text = "Registra solo gli eventi critici (*)"
        Me.RadioButtonTipoLogCritici.UseVisualStyleBackColor = False
        '
        'TabPageTasks
        '
        Me.TabPageTasks.Controls.Add(Me.ListaTicketConnettoreOpen)
        Me.TabPageTasks.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTasks.Name = "TabPageTasks"
        Me.TabPageTasks.Size = New System.Drawing.Size(464, 222)
        Me.TabPageTasks.TabIndex = 6
        Me.TabPageTasks.Text = "Attività"
        Me.TabPageTasks.UseVisualStyleBackColor = True
        '
        'ImageComboOrganizzazioni
        '
        Me.ImageComboOrganizzazioni.Location = New System.Drawing.Point(184, 42)
        Me.ImageComboOrganizzazioni.Name = "ImageComboOrganizzazioni"
        Me.ImageComboOrganizzazioni.SelectedIndex = -1
        Me.ImageComboOrganizzazioni.Size = New System.Drawing.Size(272, 24)
        Me.ImageComboOrganizzazioni.TabIndex = 44
        '
        'ListaTicketConnettoreOpen
        '
        Me.ListaTicketConnettoreOpen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListaTicketConnettoreOpen.Location = New System.Drawing.Point(0, 0)
        Me.ListaTicketConnettoreOpen.Name = "ListaTicketConnettoreOpen"
        Me.ListaTicketConnettoreOpen.Size = New System.Drawing.Size(464, 222)
        Me.ListaTicketConnettoreOpen.TabIndex = 0
        '
        'LabelDescrizioneChiaveUnivocaOggetti
        '
        Me.LabelDescrizioneChiaveUnivocaOggetti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneChiaveUnivocaOggetti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneChiaveUnivocaOggetti.Location = New System.Drawing.Point(8, 120)
        Me.LabelDescrizioneChiaveUnivocaOggetti.Name = "LabelDescrizioneChiaveUnivocaOggetti"
        Me.LabelDescrizioneChiaveUnivocaOggetti.Size = New System.Drawing.Size(240, 16)
        Me.LabelDescrizioneChiaveUnivocaOggetti.TabIndex = 40
        Me.LabelDescrizioneChiaveUnivocaOggetti.Text = "La chiave univoca per gli oggetti è"
        Me.LabelDescrizioneChiaveUnivocaOggetti.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxChiaveUnivocaOggetti
        '
        Me.ComboBoxChiaveUnivocaOggetti.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxChiaveUnivocaOggetti.FormattingEnabled = True
        Me.ComboBoxChiaveUnivocaOggetti.Location = New System.Drawing.Point(256, 120)
        Me.ComboBoxChiaveUnivocaOggetti.Name = "ComboBoxChiaveUnivocaOggetti"
        Me.ComboBoxChiaveUnivocaOggetti.Size = New System.Drawing.Size(192, 21)
        Me.ComboBoxChiaveUnivocaOggetti.TabIndex = 41
        '
        'LabelDescrizioneChiaveUnivocaPostazioni
        '
        Me.LabelDescrizioneChiaveUnivocaPostazioni.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneChiaveUnivocaPostazioni.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneChiaveUnivocaPostazioni.Location = New System.Drawing.Point(8, 152)
        Me.LabelDescrizioneChiaveUnivocaPostazioni.Name = "LabelDescrizioneChiaveUnivocaPostazioni"
        Me.LabelDescrizioneChiaveUnivocaPostazioni.Size = New System.Drawing.Size(240, 16)
        Me.LabelDescrizioneChiaveUnivocaPostazioni.TabIndex = 42
        Me.LabelDescrizioneChiaveUnivocaPostazioni.Text = "La chiave univoca per le postazioni è"
        Me.LabelDescrizioneChiaveUnivocaPostazioni.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxChiaveUnivocaPostazioni
        '
        Me.ComboBoxChiaveUnivocaPostazioni.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxChiaveUnivocaPostazioni.FormattingEnabled = True
        Me.ComboBoxChiaveUnivocaPostazioni.Location = New System.Drawing.Point(256, 152)
        Me.ComboBoxChiaveUnivocaPostazioni.Name = "ComboBoxChiaveUnivocaPostazioni"
        Me.ComboBoxChiaveUnivocaPostazioni.Size = New System.Drawing.Size(192, 21)
        Me.ComboBoxChiaveUnivocaPostazioni.TabIndex = 43
        '
        'LabelDurataVitaOggettiInApprovazione
        '
        Me.LabelDurataVitaOggettiInApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDurataVitaOggettiInApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDurataVitaOggettiInApprovazione.Location = New System.Drawing.Point(8, 192)
        Me.LabelDurataVitaOggettiInApprovazione.Name = "LabelDurataVitaOggettiInApprovazione"
        Me.LabelDurataVitaOggettiInApprovazione.Size = New System.Drawing.Size(360, 16)
        Me.LabelDurataVitaOggettiInApprovazione.TabIndex = 49
        Me.LabelDurataVitaOggettiInApprovazione.Text = "Vita di un oggetto nella lista di approvazione (minuti)"
        Me.LabelDurataVitaOggettiInApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UpDownMinutiCancellazioneListaDiApprovazione
        '
        Me.UpDownMinutiCancellazioneListaDiApprovazione.Location = New System.Drawing.Point(376, 192)
        Me.UpDownMinutiCancellazioneListaDiApprovazione.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.UpDownMinutiCancellazioneListaDiApprovazione.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDownMinutiCancellazioneListaDiApprovazione.Name = "UpDownMinutiCancellazioneListaDiApprovazione"
        Me.UpDownMinutiCancellazioneListaDiApprovazione.Size = New System.Drawing.Size(80, 20)
        Me.UpDownMinutiCancellazioneListaDiApprovazione.TabIndex = 50
        Me.UpDownMinutiCancellazioneListaDiApprovazione.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ProprietàConnettoreLanleRixOpen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlOpzioni)
        Me.Controls.Add(Me.LabelConnettore)
        Me.Controls.Add(Me.LabelNomeServer)
        Me.Name = "ProprietàConnettoreLanleRixOpen"
        Me.Size = New System.Drawing.Size(489, 288)
        Me.TabControlOpzioni.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageGenerale.PerformLayout()
        Me.TabPagePianificazione.ResumeLayout(False)
        Me.GroupBoxUltimaEsecuzioneProcesso.ResumeLayout(False)
        Me.GroupBoxAggiornamento.ResumeLayout(False)
        Me.TabPageTipoAggiornamento.ResumeLayout(False)
        Me.TabPageTipoAggiornamento.PerformLayout()
        CType(Me.UpDownLimiteOggettiCaricoEIngresso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageTipoLog.ResumeLayout(False)
        Me.TabPageTipoLog.PerformLayout()
        CType(Me.UpDownGiorniCancellazioneLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxWarning2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCritical1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxWarning1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxInfo1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageTasks.ResumeLayout(False)
        CType(Me.UpDownMinutiCancellazioneListaDiApprovazione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

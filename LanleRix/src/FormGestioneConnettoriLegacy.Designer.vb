Partial Class FormGestioneConnettoriLegacy
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormGestioneConnettoriLegacy))
        Me.LabelInstallaBrariDexConnector = New System.Windows.Forms.Label
        Me.LabelInstallaLanleRixWebConnector = New System.Windows.Forms.Label
        Me.LabelInstallaLanleRixConnector = New System.Windows.Forms.Label
        Me.LabelStatoInstallazioneLanleRixConnector = New System.Windows.Forms.Label
        Me.LabelStatoInstallazioneLanleRixWebConnector = New System.Windows.Forms.Label
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM = New System.Windows.Forms.Label
        Me.LabelStatoInstallazioneLocale = New System.Windows.Forms.Label
        Me.ImageListCombo = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBoxAvvio = New System.Windows.Forms.GroupBox
        Me.ButtonPortalConnectorRapporto = New System.Windows.Forms.Button
        Me.ButtonConfiguraLanleRixPortalConnector = New System.Windows.Forms.Button
        Me.LabelInstallaLanleRixPortalConnector = New System.Windows.Forms.Label
        Me.ImageComboBoxAzionePortalConnector = New LanleRix.ImageControls.ImageComboBox
        Me.LabelStatoInstallazioneLanleRixPortalConnector = New System.Windows.Forms.Label
        Me.ButtonWebConnectorRapporto = New System.Windows.Forms.Button
        Me.LabelConnettori = New System.Windows.Forms.Label
        Me.LabelAzioni = New System.Windows.Forms.Label
        Me.ButtonConfiguraLanleRixWebConnector = New System.Windows.Forms.Button
        Me.ButtonConfiguraLogiXSCCMConnector = New System.Windows.Forms.Button
        Me.ButtonConfiguraLanleRixConnector = New System.Windows.Forms.Button
        Me.LabelStatoInstallazioneLanleRixConsole = New System.Windows.Forms.Label
        Me.LabelInstallaLanleRixConsole = New System.Windows.Forms.Label
        Me.ImageComboBoxAzioneRALBETOConnector = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboBoxAzioneWebConnector = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboBoxAzioneConnector = New LanleRix.ImageControls.ImageComboBox
        Me.GroupBoxInstallazione = New System.Windows.Forms.GroupBox
        Me.LabelProgressoTotale = New System.Windows.Forms.Label
        Me.PanelInstallazioneTotale = New System.Windows.Forms.Panel
        Me.ProgressBarProgressoComplessivo = New System.Windows.Forms.ProgressBar
        Me.LabelProgressoParziale = New System.Windows.Forms.Label
        Me.LabelAzioneCorrente = New System.Windows.Forms.Label
        Me.PanelInstallazione = New System.Windows.Forms.Panel
        Me.PictureBoxInstallazione = New System.Windows.Forms.PictureBox
        Me.ProgressBarScaricamento = New System.Windows.Forms.ProgressBar
        Me.GroupBoxLicenza = New System.Windows.Forms.GroupBox
        Me.LabelAvvisoLicenza = New System.Windows.Forms.Label
        Me.RadioButtonLicenzaAccetto = New System.Windows.Forms.RadioButton
        Me.RadioButtonLicenzaRifiuto = New System.Windows.Forms.RadioButton
        Me.RichTextBoxContrattoLicenza = New System.Windows.Forms.RichTextBox
        Me.ButtonAvanti = New System.Windows.Forms.Button
        Me.ButtonIndietro = New System.Windows.Forms.Button
        Me.ButtonChiudi = New System.Windows.Forms.Button
        Me.ServiceControllerBrariDex = New System.ServiceProcess.ServiceController
        Me.ServiceControllerLanleRixCon = New System.ServiceProcess.ServiceController
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.GroupBoxAvvio.SuspendLayout()
        Me.GroupBoxInstallazione.SuspendLayout()
        Me.PanelInstallazioneTotale.SuspendLayout()
        Me.PanelInstallazione.SuspendLayout()
        CType(Me.PictureBoxInstallazione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxLicenza.SuspendLayout()
        Me.SuspendLayout()
        'LabelInstallaBrariDexConnector
        Me.LabelInstallaBrariDexConnector.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelInstallaBrariDexConnector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelInstallaBrariDexConnector.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelInstallaBrariDexConnector.Location = New System.Drawing.Point(24, 152)
        Me.LabelInstallaBrariDexConnector.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelInstallaBrariDexConnector.Name = "LabelInstallaBrariDexConnector"
        Me.LabelInstallaBrariDexConnector.Size = New System.Drawing.Size(240, 16)
        Me.LabelInstallaBrariDexConnector.TabIndex = 20
        Me.LabelInstallaBrariDexConnector.Text = "LanleRix Connector per Microsoft SCCM"
        'LabelInstallaLanleRixWebConnector
        Me.LabelInstallaLanleRixWebConnector.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelInstallaLanleRixWebConnector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelInstallaLanleRixWebConnector.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelInstallaLanleRixWebConnector.Location = New System.Drawing.Point(24, 184)
        Me.LabelInstallaLanleRixWebConnector.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelInstallaLanleRixWebConnector.Name = "LabelInstallaLanleRixWebConnector"
        Me.LabelInstallaLanleRixWebConnector.Size = New System.Drawing.Size(200, 16)
        Me.LabelInstallaLanleRixWebConnector.TabIndex = 19
        Me.LabelInstallaLanleRixWebConnector.Text = "LanleRix Web Connector"
        'LabelInstallaLanleRixConnector
        Me.LabelInstallaLanleRixConnector.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelInstallaLanleRixConnector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelInstallaLanleRixConnector.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelInstallaLanleRixConnector.Location = New System.Drawing.Point(24, 120)
        Me.LabelInstallaLanleRixConnector.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelInstallaLanleRixConnector.Name = "LabelInstallaLanleRixConnector"
        Me.LabelInstallaLanleRixConnector.Size = New System.Drawing.Size(240, 16)
        Me.LabelInstallaLanleRixConnector.TabIndex = 18
        Me.LabelInstallaLanleRixConnector.Text = "LanleRix Connector"
        'LabelStatoInstallazioneLanleRixConnector
        Me.LabelStatoInstallazioneLanleRixConnector.BackColor = System.Drawing.Color.White
        Me.LabelStatoInstallazioneLanleRixConnector.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoInstallazioneLanleRixConnector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoInstallazioneLanleRixConnector.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoInstallazioneLanleRixConnector.Location = New System.Drawing.Point(272, 120)
        Me.LabelStatoInstallazioneLanleRixConnector.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStatoInstallazioneLanleRixConnector.Name = "LabelStatoInstallazioneLanleRixConnector"
        Me.LabelStatoInstallazioneLanleRixConnector.Size = New System.Drawing.Size(152, 16)
        Me.LabelStatoInstallazioneLanleRixConnector.TabIndex = 22
        Me.LabelStatoInstallazioneLanleRixConnector.Text = "Installato"
        Me.LabelStatoInstallazioneLanleRixConnector.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelStatoInstallazioneLanleRixWebConnector
        Me.LabelStatoInstallazioneLanleRixWebConnector.BackColor = System.Drawing.Color.White
        Me.LabelStatoInstallazioneLanleRixWebConnector.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoInstallazioneLanleRixWebConnector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoInstallazioneLanleRixWebConnector.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoInstallazioneLanleRixWebConnector.Location = New System.Drawing.Point(272, 184)
        Me.LabelStatoInstallazioneLanleRixWebConnector.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStatoInstallazioneLanleRixWebConnector.Name = "LabelStatoInstallazioneLanleRixWebConnector"
        Me.LabelStatoInstallazioneLanleRixWebConnector.Size = New System.Drawing.Size(152, 16)
        Me.LabelStatoInstallazioneLanleRixWebConnector.TabIndex = 23
        Me.LabelStatoInstallazioneLanleRixWebConnector.Text = "Installato"
        Me.LabelStatoInstallazioneLanleRixWebConnector.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.BackColor = System.Drawing.Color.White
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.Location = New System.Drawing.Point(272, 152)
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.Name = "LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM"
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.Size = New System.Drawing.Size(152, 16)
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.TabIndex = 24
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.Text = "Installato"
        Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelStatoInstallazioneLocale
        Me.LabelStatoInstallazioneLocale.BackColor = System.Drawing.Color.White
        Me.LabelStatoInstallazioneLocale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelStatoInstallazioneLocale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoInstallazioneLocale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoInstallazioneLocale.Location = New System.Drawing.Point(272, 80)
        Me.LabelStatoInstallazioneLocale.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStatoInstallazioneLocale.Name = "LabelStatoInstallazioneLocale"
        Me.LabelStatoInstallazioneLocale.Size = New System.Drawing.Size(152, 24)
        Me.LabelStatoInstallazioneLocale.TabIndex = 30
        Me.LabelStatoInstallazioneLocale.Text = "Stato"
        Me.LabelStatoInstallazioneLocale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'ImageListCombo
        Me.ImageListCombo.ImageStream = CType(resources.GetObject("ImageListCombo.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCombo.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListCombo.Images.SetKeyName(0, "Installa")
        Me.ImageListCombo.Images.SetKeyName(1, "Aggiorna")
        Me.ImageListCombo.Images.SetKeyName(2, "Nessuna")
        Me.ImageListCombo.Images.SetKeyName(3, "Errore")
        Me.ImageListCombo.Images.SetKeyName(4, "Rimuovi")
        Me.ImageListCombo.Images.SetKeyName(5, "Guida")
        'GroupBoxAvvio
        Me.GroupBoxAvvio.Controls.Add(Me.ButtonPortalConnectorRapporto)
        Me.GroupBoxAvvio.Controls.Add(Me.ButtonConfiguraLanleRixPortalConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelInstallaLanleRixPortalConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.ImageComboBoxAzionePortalConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelStatoInstallazioneLanleRixPortalConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.ButtonWebConnectorRapporto)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelConnettori)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelAzioni)
        Me.GroupBoxAvvio.Controls.Add(Me.ButtonConfiguraLanleRixWebConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.ButtonConfiguraLogiXSCCMConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.ButtonConfiguraLanleRixConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelStatoInstallazioneLanleRixConsole)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelInstallaLanleRixConsole)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelInstallaLanleRixConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.ImageComboBoxAzioneRALBETOConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelInstallaLanleRixWebConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.ImageComboBoxAzioneWebConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelInstallaBrariDexConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.ImageComboBoxAzioneConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelStatoInstallazioneLanleRixConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelStatoInstallazioneLanleRixWebConnector)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelStatoInstallazioneLocale)
        Me.GroupBoxAvvio.Controls.Add(Me.LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM)
        Me.GroupBoxAvvio.Location = New System.Drawing.Point(-16, -8)
        Me.GroupBoxAvvio.Name = "GroupBoxAvvio"
        Me.GroupBoxAvvio.Size = New System.Drawing.Size(688, 256)
        Me.GroupBoxAvvio.TabIndex = 39
        Me.GroupBoxAvvio.TabStop = False
        'ButtonPortalConnectorRapporto
        Me.ButtonPortalConnectorRapporto.ImageKey = "Errore"
        Me.ButtonPortalConnectorRapporto.ImageList = Me.ImageListCombo
        Me.ButtonPortalConnectorRapporto.Location = New System.Drawing.Point(232, 208)
        Me.ButtonPortalConnectorRapporto.Name = "ButtonPortalConnectorRapporto"
        Me.ButtonPortalConnectorRapporto.Size = New System.Drawing.Size(32, 31)
        Me.ButtonPortalConnectorRapporto.TabIndex = 51
        Me.ButtonPortalConnectorRapporto.UseVisualStyleBackColor = True
        'ButtonConfiguraLanleRixPortalConnector
        Me.ButtonConfiguraLanleRixPortalConnector.Location = New System.Drawing.Point(608, 216)
        Me.ButtonConfiguraLanleRixPortalConnector.Name = "ButtonConfiguraLanleRixPortalConnector"
        Me.ButtonConfiguraLanleRixPortalConnector.Size = New System.Drawing.Size(72, 23)
        Me.ButtonConfiguraLanleRixPortalConnector.TabIndex = 50
        Me.ButtonConfiguraLanleRixPortalConnector.Text = "Configura"
        Me.ButtonConfiguraLanleRixPortalConnector.UseVisualStyleBackColor = True
        'LabelInstallaLanleRixPortalConnector
        Me.LabelInstallaLanleRixPortalConnector.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelInstallaLanleRixPortalConnector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelInstallaLanleRixPortalConnector.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelInstallaLanleRixPortalConnector.Location = New System.Drawing.Point(24, 216)
        Me.LabelInstallaLanleRixPortalConnector.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelInstallaLanleRixPortalConnector.Name = "LabelInstallaLanleRixPortalConnector"
        Me.LabelInstallaLanleRixPortalConnector.Size = New System.Drawing.Size(200, 16)
        Me.LabelInstallaLanleRixPortalConnector.TabIndex = 47
        Me.LabelInstallaLanleRixPortalConnector.Text = "LanleRix Portal Connector"
        'ImageComboBoxAzionePortalConnector
        Me.ImageComboBoxAzionePortalConnector.Location = New System.Drawing.Point(432, 216)
        Me.ImageComboBoxAzionePortalConnector.Margin = New System.Windows.Forms.Padding(2)
        Me.ImageComboBoxAzionePortalConnector.Name = "ImageComboBoxAzionePortalConnector"
        Me.ImageComboBoxAzionePortalConnector.SelectedIndex = -1
        Me.ImageComboBoxAzionePortalConnector.Size = New System.Drawing.Size(168, 24)
        Me.ImageComboBoxAzionePortalConnector.TabIndex = 49
        'LabelStatoInstallazioneLanleRixPortalConnector
        Me.LabelStatoInstallazioneLanleRixPortalConnector.BackColor = System.Drawing.Color.White
        Me.LabelStatoInstallazioneLanleRixPortalConnector.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoInstallazioneLanleRixPortalConnector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoInstallazioneLanleRixPortalConnector.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoInstallazioneLanleRixPortalConnector.Location = New System.Drawing.Point(272, 216)
        Me.LabelStatoInstallazioneLanleRixPortalConnector.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStatoInstallazioneLanleRixPortalConnector.Name = "LabelStatoInstallazioneLanleRixPortalConnector"
        Me.LabelStatoInstallazioneLanleRixPortalConnector.Size = New System.Drawing.Size(152, 16)
        Me.LabelStatoInstallazioneLanleRixPortalConnector.TabIndex = 48
        Me.LabelStatoInstallazioneLanleRixPortalConnector.Text = "Installato"
        Me.LabelStatoInstallazioneLanleRixPortalConnector.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'ButtonWebConnectorRapporto
        Me.ButtonWebConnectorRapporto.ImageKey = "Errore"
        Me.ButtonWebConnectorRapporto.ImageList = Me.ImageListCombo
        Me.ButtonWebConnectorRapporto.Location = New System.Drawing.Point(232, 176)
        Me.ButtonWebConnectorRapporto.Name = "ButtonWebConnectorRapporto"
        Me.ButtonWebConnectorRapporto.Size = New System.Drawing.Size(32, 31)
        Me.ButtonWebConnectorRapporto.TabIndex = 46
        Me.ButtonWebConnectorRapporto.UseVisualStyleBackColor = True
        'LabelConnettori
        Me.LabelConnettori.BackColor = System.Drawing.Color.White
        Me.LabelConnettori.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelConnettori.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelConnettori.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelConnettori.Location = New System.Drawing.Point(24, 80)
        Me.LabelConnettori.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelConnettori.Name = "LabelConnettori"
        Me.LabelConnettori.Size = New System.Drawing.Size(240, 24)
        Me.LabelConnettori.TabIndex = 45
        Me.LabelConnettori.Text = "Connettori"
        Me.LabelConnettori.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelAzioni
        Me.LabelAzioni.BackColor = System.Drawing.Color.White
        Me.LabelAzioni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAzioni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelAzioni.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAzioni.Location = New System.Drawing.Point(432, 80)
        Me.LabelAzioni.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelAzioni.Name = "LabelAzioni"
        Me.LabelAzioni.Size = New System.Drawing.Size(248, 24)
        Me.LabelAzioni.TabIndex = 44
        Me.LabelAzioni.Text = "Azioni"
        Me.LabelAzioni.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'ButtonConfiguraLanleRixWebConnector
        Me.ButtonConfiguraLanleRixWebConnector.Location = New System.Drawing.Point(608, 184)
        Me.ButtonConfiguraLanleRixWebConnector.Name = "ButtonConfiguraLanleRixWebConnector"
        Me.ButtonConfiguraLanleRixWebConnector.Size = New System.Drawing.Size(72, 23)
        Me.ButtonConfiguraLanleRixWebConnector.TabIndex = 43
        Me.ButtonConfiguraLanleRixWebConnector.Text = "Configura"
        Me.ButtonConfiguraLanleRixWebConnector.UseVisualStyleBackColor = True
        'ButtonConfiguraLogiXSCCMConnector
        Me.ButtonConfiguraLogiXSCCMConnector.Location = New System.Drawing.Point(608, 152)
        Me.ButtonConfiguraLogiXSCCMConnector.Name = "ButtonConfiguraLogiXSCCMConnector"
        Me.ButtonConfiguraLogiXSCCMConnector.Size = New System.Drawing.Size(72, 23)
        Me.ButtonConfiguraLogiXSCCMConnector.TabIndex = 42
        Me.ButtonConfiguraLogiXSCCMConnector.Text = "Configura"
        Me.ButtonConfiguraLogiXSCCMConnector.UseVisualStyleBackColor = True
        'ButtonConfiguraLanleRixConnector
        Me.ButtonConfiguraLanleRixConnector.Location = New System.Drawing.Point(608, 120)
        Me.ButtonConfiguraLanleRixConnector.Name = "ButtonConfiguraLanleRixConnector"
        Me.ButtonConfiguraLanleRixConnector.Size = New System.Drawing.Size(72, 23)
        Me.ButtonConfiguraLanleRixConnector.TabIndex = 41
        Me.ButtonConfiguraLanleRixConnector.Text = "Configura"
        Me.ButtonConfiguraLanleRixConnector.UseVisualStyleBackColor = True
        'LabelStatoInstallazioneLanleRixConsole
        Me.LabelStatoInstallazioneLanleRixConsole.BackColor = System.Drawing.Color.White
        Me.LabelStatoInstallazioneLanleRixConsole.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelStatoInstallazioneLanleRixConsole.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelStatoInstallazioneLanleRixConsole.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoInstallazioneLanleRixConsole.Location = New System.Drawing.Point(200, 24)
        Me.LabelStatoInstallazioneLanleRixConsole.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStatoInstallazioneLanleRixConsole.Name = "LabelStatoInstallazioneLanleRixConsole"
        Me.LabelStatoInstallazioneLanleRixConsole.Size = New System.Drawing.Size(480, 32)
        Me.LabelStatoInstallazioneLanleRixConsole.TabIndex = 40
        Me.LabelStatoInstallazioneLanleRixConsole.Text = "Installato"
        Me.LabelStatoInstallazioneLanleRixConsole.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LabelInstallaLanleRixConsole
        Me.LabelInstallaLanleRixConsole.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelInstallaLanleRixConsole.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelInstallaLanleRixConsole.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelInstallaLanleRixConsole.Location = New System.Drawing.Point(24, 32)
        Me.LabelInstallaLanleRixConsole.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelInstallaLanleRixConsole.Name = "LabelInstallaLanleRixConsole"
        Me.LabelInstallaLanleRixConsole.Size = New System.Drawing.Size(168, 16)
        Me.LabelInstallaLanleRixConsole.TabIndex = 39
        Me.LabelInstallaLanleRixConsole.Text = "LanleRix Console (corrente)"
        'ImageComboBoxAzioneRALBETOConnector
        Me.ImageComboBoxAzioneRALBETOConnector.Location = New System.Drawing.Point(432, 152)
        Me.ImageComboBoxAzioneRALBETOConnector.Margin = New System.Windows.Forms.Padding(2)
        Me.ImageComboBoxAzioneRALBETOConnector.Name = "ImageComboBoxAzioneRALBETOConnector"
        Me.ImageComboBoxAzioneRALBETOConnector.SelectedIndex = -1
        Me.ImageComboBoxAzioneRALBETOConnector.Size = New System.Drawing.Size(168, 24)
        Me.ImageComboBoxAzioneRALBETOConnector.TabIndex = 38
        'ImageComboBoxAzioneWebConnector
        Me.ImageComboBoxAzioneWebConnector.Location = New System.Drawing.Point(432, 184)
        Me.ImageComboBoxAzioneWebConnector.Margin = New System.Windows.Forms.Padding(2)
        Me.ImageComboBoxAzioneWebConnector.Name = "ImageComboBoxAzioneWebConnector"
        Me.ImageComboBoxAzioneWebConnector.SelectedIndex = -1
        Me.ImageComboBoxAzioneWebConnector.Size = New System.Drawing.Size(168, 24)
        Me.ImageComboBoxAzioneWebConnector.TabIndex = 37
        'ImageComboBoxAzioneConnector
        Me.ImageComboBoxAzioneConnector.Location = New System.Drawing.Point(432, 120)
        Me.ImageComboBoxAzioneConnector.Margin = New System.Windows.Forms.Padding(2)
        Me.ImageComboBoxAzioneConnector.Name = "ImageComboBoxAzioneConnector"
        Me.ImageComboBoxAzioneConnector.SelectedIndex = -1
        Me.ImageComboBoxAzioneConnector.Size = New System.Drawing.Size(168, 24)
        Me.ImageComboBoxAzioneConnector.TabIndex = 36
        'GroupBoxInstallazione
        Me.GroupBoxInstallazione.Controls.Add(Me.LabelProgressoTotale)
        Me.GroupBoxInstallazione.Controls.Add(Me.PanelInstallazioneTotale)
        Me.GroupBoxInstallazione.Controls.Add(Me.LabelProgressoParziale)
        Me.GroupBoxInstallazione.Controls.Add(Me.LabelAzioneCorrente)
        Me.GroupBoxInstallazione.Controls.Add(Me.PanelInstallazione)
        Me.GroupBoxInstallazione.Location = New System.Drawing.Point(-16, -8)
        Me.GroupBoxInstallazione.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBoxInstallazione.Name = "GroupBoxInstallazione"
        Me.GroupBoxInstallazione.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBoxInstallazione.Size = New System.Drawing.Size(704, 256)
        Me.GroupBoxInstallazione.TabIndex = 40
        Me.GroupBoxInstallazione.TabStop = False
        'LabelProgressoTotale
        Me.LabelProgressoTotale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelProgressoTotale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelProgressoTotale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelProgressoTotale.Location = New System.Drawing.Point(25, 193)
        Me.LabelProgressoTotale.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelProgressoTotale.Name = "LabelProgressoTotale"
        Me.LabelProgressoTotale.Size = New System.Drawing.Size(176, 16)
        Me.LabelProgressoTotale.TabIndex = 45
        Me.LabelProgressoTotale.Text = "Progresso complessivo:"
        Me.LabelProgressoTotale.TextAlign = System.Drawing.ContentAlignment.TopRight
        'PanelInstallazioneTotale
        Me.PanelInstallazioneTotale.BackColor = System.Drawing.Color.White
        Me.PanelInstallazioneTotale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelInstallazioneTotale.Controls.Add(Me.ProgressBarProgressoComplessivo)
        Me.PanelInstallazioneTotale.Location = New System.Drawing.Point(208, 184)
        Me.PanelInstallazioneTotale.Name = "PanelInstallazioneTotale"
        Me.PanelInstallazioneTotale.Size = New System.Drawing.Size(472, 32)
        Me.PanelInstallazioneTotale.TabIndex = 44
        'ProgressBarProgressoComplessivo
        Me.ProgressBarProgressoComplessivo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBarProgressoComplessivo.Location = New System.Drawing.Point(7, 7)
        Me.ProgressBarProgressoComplessivo.Margin = New System.Windows.Forms.Padding(2)
        Me.ProgressBarProgressoComplessivo.Name = "ProgressBarProgressoComplessivo"
        Me.ProgressBarProgressoComplessivo.Size = New System.Drawing.Size(457, 16)
        Me.ProgressBarProgressoComplessivo.TabIndex = 1
        'LabelProgressoParziale
        Me.LabelProgressoParziale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelProgressoParziale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelProgressoParziale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelProgressoParziale.Location = New System.Drawing.Point(24, 120)
        Me.LabelProgressoParziale.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelProgressoParziale.Name = "LabelProgressoParziale"
        Me.LabelProgressoParziale.Size = New System.Drawing.Size(176, 16)
        Me.LabelProgressoParziale.TabIndex = 40
        Me.LabelProgressoParziale.Text = "Installazione del pacchetto:"
        Me.LabelProgressoParziale.TextAlign = System.Drawing.ContentAlignment.TopRight
        'LabelAzioneCorrente
        Me.LabelAzioneCorrente.BackColor = System.Drawing.Color.White
        Me.LabelAzioneCorrente.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelAzioneCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAzioneCorrente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAzioneCorrente.Location = New System.Drawing.Point(24, 40)
        Me.LabelAzioneCorrente.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelAzioneCorrente.Name = "LabelAzioneCorrente"
        Me.LabelAzioneCorrente.Size = New System.Drawing.Size(656, 34)
        Me.LabelAzioneCorrente.TabIndex = 2
        Me.LabelAzioneCorrente.Text = "LabelAzioneCorrente"
        Me.LabelAzioneCorrente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'PanelInstallazione
        Me.PanelInstallazione.BackColor = System.Drawing.Color.White
        Me.PanelInstallazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelInstallazione.Controls.Add(Me.PictureBoxInstallazione)
        Me.PanelInstallazione.Controls.Add(Me.ProgressBarScaricamento)
        Me.PanelInstallazione.Location = New System.Drawing.Point(208, 112)
        Me.PanelInstallazione.Name = "PanelInstallazione"
        Me.PanelInstallazione.Size = New System.Drawing.Size(472, 32)
        Me.PanelInstallazione.TabIndex = 43
        'PictureBoxInstallazione
        Me.PictureBoxInstallazione.Image = CType(resources.GetObject("PictureBoxInstallazione.Image"), System.Drawing.Image)
        Me.PictureBoxInstallazione.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxInstallazione.Name = "PictureBoxInstallazione"
        Me.PictureBoxInstallazione.Size = New System.Drawing.Size(456, 16)
        Me.PictureBoxInstallazione.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxInstallazione.TabIndex = 42
        Me.PictureBoxInstallazione.TabStop = False
        Me.PictureBoxInstallazione.Visible = False
        'ProgressBarScaricamento
        Me.ProgressBarScaricamento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBarScaricamento.Location = New System.Drawing.Point(7, 7)
        Me.ProgressBarScaricamento.Margin = New System.Windows.Forms.Padding(2)
        Me.ProgressBarScaricamento.Name = "ProgressBarScaricamento"
        Me.ProgressBarScaricamento.Size = New System.Drawing.Size(457, 18)
        Me.ProgressBarScaricamento.TabIndex = 3
        'GroupBoxLicenza
        Me.GroupBoxLicenza.Controls.Add(Me.LabelAvvisoLicenza)
        Me.GroupBoxLicenza.Controls.Add(Me.RadioButtonLicenzaAccetto)
        Me.GroupBoxLicenza.Controls.Add(Me.RadioButtonLicenzaRifiuto)
        Me.GroupBoxLicenza.Controls.Add(Me.RichTextBoxContrattoLicenza)
        Me.GroupBoxLicenza.Location = New System.Drawing.Point(-16, -8)
        Me.GroupBoxLicenza.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBoxLicenza.Name = "GroupBoxLicenza"
        Me.GroupBoxLicenza.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBoxLicenza.Size = New System.Drawing.Size(688, 256)
        Me.GroupBoxLicenza.TabIndex = 41
        Me.GroupBoxLicenza.TabStop = False
        'LabelAvvisoLicenza
        Me.LabelAvvisoLicenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAvvisoLicenza.Location = New System.Drawing.Point(24, 16)
        Me.LabelAvvisoLicenza.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelAvvisoLicenza.Name = "LabelAvvisoLicenza"
        Me.LabelAvvisoLicenza.Size = New System.Drawing.Size(648, 32)
        Me.LabelAvvisoLicenza.TabIndex = 3
        Me.LabelAvvisoLicenza.Text = "Leggere il contratto di licenza. Scegliere Accetto per accettare i termini del co" & _
            "ntratto, quindi fare clic su Avanti. In caso contrario scegliere Annulla."
        'RadioButtonLicenzaAccetto
        Me.RadioButtonLicenzaAccetto.AutoSize = True
        Me.RadioButtonLicenzaAccetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonLicenzaAccetto.Location = New System.Drawing.Point(120, 224)
        Me.RadioButtonLicenzaAccetto.Margin = New System.Windows.Forms.Padding(2)
        Me.RadioButtonLicenzaAccetto.Name = "RadioButtonLicenzaAccetto"
        Me.RadioButtonLicenzaAccetto.Size = New System.Drawing.Size(62, 17)
        Me.RadioButtonLicenzaAccetto.TabIndex = 2
        Me.RadioButtonLicenzaAccetto.Text = "Accetto"
        Me.RadioButtonLicenzaAccetto.UseVisualStyleBackColor = True
        'RadioButtonLicenzaRifiuto
        Me.RadioButtonLicenzaRifiuto.AutoSize = True
        Me.RadioButtonLicenzaRifiuto.Checked = True
        Me.RadioButtonLicenzaRifiuto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonLicenzaRifiuto.Location = New System.Drawing.Point(24, 224)
        Me.RadioButtonLicenzaRifiuto.Margin = New System.Windows.Forms.Padding(2)
        Me.RadioButtonLicenzaRifiuto.Name = "RadioButtonLicenzaRifiuto"
        Me.RadioButtonLicenzaRifiuto.Size = New System.Drawing.Size(84, 17)
        Me.RadioButtonLicenzaRifiuto.TabIndex = 1
        Me.RadioButtonLicenzaRifiuto.TabStop = True
        Me.RadioButtonLicenzaRifiuto.Text = "Non accetto"
        Me.RadioButtonLicenzaRifiuto.UseVisualStyleBackColor = True
        'RichTextBoxContrattoLicenza
        Me.RichTextBoxContrattoLicenza.Location = New System.Drawing.Point(24, 56)
        Me.RichTextBoxContrattoLicenza.Margin = New System.Windows.Forms.Padding(2)
        Me.RichTextBoxContrattoLicenza.Name = "RichTextBoxContrattoLicenza"
        Me.RichTextBoxContrattoLicenza.Size = New System.Drawing.Size(656, 160)
        Me.RichTextBoxContrattoLicenza.TabIndex = 0
        Me.RichTextBoxContrattoLicenza.Text = ""
        'ButtonAvanti
        Me.ButtonAvanti.Location = New System.Drawing.Point(488, 256)
        Me.ButtonAvanti.Name = "ButtonAvanti"
        Me.ButtonAvanti.Size = New System.Drawing.Size(80, 23)
        Me.ButtonAvanti.TabIndex = 42
        Me.ButtonAvanti.Text = "Avanti >"
        Me.ButtonAvanti.UseVisualStyleBackColor = True
        'ButtonIndietro
        Me.ButtonIndietro.Location = New System.Drawing.Point(400, 256)
        Me.ButtonIndietro.Name = "ButtonIndietro"
        Me.ButtonIndietro.Size = New System.Drawing.Size(80, 23)
        Me.ButtonIndietro.TabIndex = 43
        Me.ButtonIndietro.Text = "< Indietro"
        Me.ButtonIndietro.UseVisualStyleBackColor = True
        'ButtonChiudi
        Me.ButtonChiudi.Location = New System.Drawing.Point(576, 256)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(80, 23)
        Me.ButtonChiudi.TabIndex = 47
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        'ServiceControllerBrariDex
        Me.ServiceControllerBrariDex.ServiceName = "BrariDex"
        'ServiceControllerLanleRixCon
        Me.ServiceControllerLanleRixCon.ServiceName = "LanleRixCon"
        'ButtonHelp
        Me.ButtonHelp.Location = New System.Drawing.Point(8, 256)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(24, 23)
        Me.ButtonHelp.TabIndex = 49
        Me.ButtonHelp.Text = "?"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        'FormGestioneConnettori
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(672, 288)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.GroupBoxInstallazione)
        Me.Controls.Add(Me.GroupBoxAvvio)
        Me.Controls.Add(Me.GroupBoxLicenza)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormGestioneConnettori"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestione connettori"
        Me.GroupBoxAvvio.ResumeLayout(False)
        Me.GroupBoxInstallazione.ResumeLayout(False)
        Me.PanelInstallazioneTotale.ResumeLayout(False)
        Me.PanelInstallazione.ResumeLayout(False)
        CType(Me.PictureBoxInstallazione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxLicenza.ResumeLayout(False)
        Me.GroupBoxLicenza.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class

Partial Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardOperazionePianoOperativo))
        Me.Panel3_SceltaTipoProblema = New System.Windows.Forms.Panel()
        Me.LabelNoteOperazione = New System.Windows.Forms.Label()
        Me.TextBoxNoteOperazione = New System.Windows.Forms.TextBox()
        Me.LabelTitoloOperazione = New System.Windows.Forms.Label()
        Me.TextBoxTitoloOperazione = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteTipoProblema3 = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteTipoProblema2 = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteTipoProblema1 = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneTipoProblema2 = New System.Windows.Forms.Label()
        Me.ImageComboTipiProblema2 = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTipoProblema1 = New System.Windows.Forms.Label()
        Me.ImageComboTipiProblema1 = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTipoProblema3 = New System.Windows.Forms.Label()
        Me.ImageComboTipiProblema3 = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTitoloPanel3_TipoProblema = New System.Windows.Forms.Label()
        Me.Panel1_SceltaTipoSoluzione = New System.Windows.Forms.Panel()
        Me.TextBoxNoteTipoSoluzione3 = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteTipoSoluzione2 = New System.Windows.Forms.TextBox()
        Me.TextBoxNoteTipoSoluzione1 = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneTipoSoluzione2 = New System.Windows.Forms.Label()
        Me.ImageComboTipiSoluzione2 = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTipoSoluzione1 = New System.Windows.Forms.Label()
        Me.ImageComboTipiSoluzione1 = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTipoSoluzione3 = New System.Windows.Forms.Label()
        Me.ImageComboTipiSoluzione3 = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTitoloPanel1_TipoSoluzione = New System.Windows.Forms.Label()
        Me.Panel2_SceltaOperazioneEsistenteONuova = New System.Windows.Forms.Panel()
        Me.LabelCodiceNuovaOperazioneGoTo = New System.Windows.Forms.Label()
        Me.LabelNumeroOperazione = New System.Windows.Forms.Label()
        Me.ComboBoxCodiceOperazioneGoTo = New System.Windows.Forms.ComboBox()
        Me.RadioButtonSceltaOperazioneOperazioneNuova = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaOperazioneOperazioneEsistente = New System.Windows.Forms.RadioButton()
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova = New System.Windows.Forms.Label()
        Me.Panel4_SceltaOggetto = New System.Windows.Forms.Panel()
        Me.PanelOggettoPredefinito = New System.Windows.Forms.Panel()
        Me.PictureBoxIconaOggettoPredefinito = New System.Windows.Forms.PictureBox()
        Me.LabelDescrizioneTipoOggettoPredefinito = New System.Windows.Forms.Label()
        Me.PanelServizioEnterprise = New System.Windows.Forms.Panel()
        Me.PictureBoxIconaServizioEnterprise = New System.Windows.Forms.PictureBox()
        Me.LabelDescrizioneServizioEnterprise = New System.Windows.Forms.Label()
        Me.PanelOggettoHardware = New System.Windows.Forms.Panel()
        Me.PictureBoxIconaTipoHardware = New System.Windows.Forms.PictureBox()
        Me.LabelDescrizioneOggettoHardware = New System.Windows.Forms.Label()
        Me.PanelPostazione = New System.Windows.Forms.Panel()
        Me.PictureBoxIconaTipoPostazione = New System.Windows.Forms.PictureBox()
        Me.LabelDescrizionePostazione = New System.Windows.Forms.Label()
        Me.RadioButtonSceltaOggettoServizioEnterprise = New System.Windows.Forms.RadioButton()
        Me.ButtonSfogliaServizioEnterprise = New System.Windows.Forms.Button()
        Me.RadioButtonSceltaOggettoPostazione = New System.Windows.Forms.RadioButton()
        Me.ButtonSfogliaPostazione = New System.Windows.Forms.Button()
        Me.RadioButtonSceltaOggettoOggettoHardware = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaOggettoOggettoPredefinito = New System.Windows.Forms.RadioButton()
        Me.ButtonSfogliaOggettoHardware = New System.Windows.Forms.Button()
        Me.LabelTitoloPanel4_SceltaOggetto = New System.Windows.Forms.Label()
        Me.Panel5_SceltaContratto = New System.Windows.Forms.Panel()
        Me.RadioButtonSceltaContrattoSpecificaUnContratto = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaContrattoNessunContratto = New System.Windows.Forms.RadioButton()
        Me.LabelTitoloPanel5_Contratto = New System.Windows.Forms.Label()
        Me.PanelContenitoreContrattoSpecificoNonDisponibile = New System.Windows.Forms.Panel()
        Me.LabelContrattoSpecificoNonDisponibile = New System.Windows.Forms.Label()
        Me.PanelContenitoreContrattoSpecifico = New System.Windows.Forms.Panel()
        Me.LabelContratti = New System.Windows.Forms.Label()
        Me.LabelDescrizioneMinutiStartProcessing = New System.Windows.Forms.Label()
        Me.LabelMinutiFix = New System.Windows.Forms.Label()
        Me.LabelMinutiStartProcessing = New System.Windows.Forms.Label()
        Me.LabelDescrizioneMinutiFix = New System.Windows.Forms.Label()
        Me.LabelTipoContratto = New System.Windows.Forms.Label()
        Me.LabelMinutiResponse = New System.Windows.Forms.Label()
        Me.PictureBoxGrafico = New System.Windows.Forms.PictureBox()
        Me.ImageComboTipiCopertura = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneMinutiResponse = New System.Windows.Forms.Label()
        Me.ImageComboTipiPriorità = New LanleRix.ImageControls.ImageComboBox()
        Me.PictureBoxGraficoNascosto = New System.Windows.Forms.PictureBox()
        Me.LabelTipiCopertura = New System.Windows.Forms.Label()
        Me.ImageComboContratti = New LanleRix.ImageControls.ImageComboBox()
        Me.PictureBoxGraficoNascostoVietato = New System.Windows.Forms.PictureBox()
        Me.LabelTipiPriorità = New System.Windows.Forms.Label()
        Me.Panel6_SceltaGruppoSupporto = New System.Windows.Forms.Panel()
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto = New System.Windows.Forms.RadioButton()
        Me.LabelTitoloPanel6_GruppoSupporto = New System.Windows.Forms.Label()
        Me.PanelContenitoreGruppoSupportoSpecifico = New System.Windows.Forms.Panel()
        Me.LabelDescrizioneTipiGruppoSupporto1 = New System.Windows.Forms.Label()
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneGruppiSupporto = New System.Windows.Forms.Label()
        Me.TextBoxNoteGruppoSupporto = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneTipiGruppoSupporto2 = New System.Windows.Forms.Label()
        Me.TextBoxNoteTipoGruppoSupporto2 = New System.Windows.Forms.TextBox()
        Me.ImageComboTipiGruppoSupporto1 = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteTipoGruppoSupporto1 = New System.Windows.Forms.TextBox()
        Me.ImageComboTipiGruppoSupporto2 = New LanleRix.ImageControls.ImageComboBox()
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile = New System.Windows.Forms.Panel()
        Me.LabelGruppoSupportoSpecificoNonDisponibile = New System.Windows.Forms.Label()
        Me.PictureBoxIconaVuota = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTipoIconaServizioEnterprise = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTipoIconaPostazioneGenerica = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTipoIconaOggettoHardwareGenerico = New System.Windows.Forms.PictureBox()
        Me.Panel3_SceltaTipoProblema.SuspendLayout()
        Me.Panel1_SceltaTipoSoluzione.SuspendLayout()
        Me.Panel2_SceltaOperazioneEsistenteONuova.SuspendLayout()
        Me.Panel4_SceltaOggetto.SuspendLayout()
        Me.PanelOggettoPredefinito.SuspendLayout()
        CType(Me.PictureBoxIconaOggettoPredefinito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelServizioEnterprise.SuspendLayout()
        CType(Me.PictureBoxIconaServizioEnterprise, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOggettoHardware.SuspendLayout()
        CType(Me.PictureBoxIconaTipoHardware, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelPostazione.SuspendLayout()
        CType(Me.PictureBoxIconaTipoPostazione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5_SceltaContratto.SuspendLayout()
        Me.PanelContenitoreContrattoSpecificoNonDisponibile.SuspendLayout()
        Me.PanelContenitoreContrattoSpecifico.SuspendLayout()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6_SceltaGruppoSupporto.SuspendLayout()
        Me.PanelContenitoreGruppoSupportoSpecifico.SuspendLayout()
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.SuspendLayout()
        CType(Me.PictureBoxIconaVuota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTipoIconaServizioEnterprise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTipoIconaPostazioneGenerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTipoIconaOggettoHardwareGenerico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel3_SceltaTipoProblema
        '
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.LabelNoteOperazione)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.TextBoxNoteOperazione)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.LabelTitoloOperazione)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.TextBoxTitoloOperazione)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.TextBoxNoteTipoProblema3)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.TextBoxNoteTipoProblema2)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.TextBoxNoteTipoProblema1)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.LabelDescrizioneTipoProblema2)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.ImageComboTipiProblema2)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.LabelDescrizioneTipoProblema1)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.ImageComboTipiProblema1)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.LabelDescrizioneTipoProblema3)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.ImageComboTipiProblema3)
        Me.Panel3_SceltaTipoProblema.Controls.Add(Me.LabelTitoloPanel3_TipoProblema)
        Me.Panel3_SceltaTipoProblema.Location = New System.Drawing.Point(96, 208)
        Me.Panel3_SceltaTipoProblema.Name = "Panel3_SceltaTipoProblema"
        Me.Panel3_SceltaTipoProblema.Size = New System.Drawing.Size(712, 360)
        Me.Panel3_SceltaTipoProblema.TabIndex = 6
        '
        'LabelNoteOperazione
        '
        Me.LabelNoteOperazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelNoteOperazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNoteOperazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNoteOperazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNoteOperazione.Location = New System.Drawing.Point(16, 88)
        Me.LabelNoteOperazione.Name = "LabelNoteOperazione"
        Me.LabelNoteOperazione.Size = New System.Drawing.Size(152, 16)
        Me.LabelNoteOperazione.TabIndex = 139
        Me.LabelNoteOperazione.Text = "Note"
        Me.LabelNoteOperazione.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxNoteOperazione
        '
        Me.TextBoxNoteOperazione.Location = New System.Drawing.Point(176, 88)
        Me.TextBoxNoteOperazione.Multiline = True
        Me.TextBoxNoteOperazione.Name = "TextBoxNoteOperazione"
        Me.TextBoxNoteOperazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteOperazione.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteOperazione.TabIndex = 138
        Me.TextBoxNoteOperazione.Text = "TextBoxNoteOperazione"
        '
        'LabelTitoloOperazione
        '
        Me.LabelTitoloOperazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTitoloOperazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTitoloOperazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTitoloOperazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTitoloOperazione.Location = New System.Drawing.Point(16, 64)
        Me.LabelTitoloOperazione.Name = "LabelTitoloOperazione"
        Me.LabelTitoloOperazione.Size = New System.Drawing.Size(152, 16)
        Me.LabelTitoloOperazione.TabIndex = 137
        Me.LabelTitoloOperazione.Text = "Titolo"
        Me.LabelTitoloOperazione.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxTitoloOperazione
        '
        Me.TextBoxTitoloOperazione.Location = New System.Drawing.Point(176, 64)
        Me.TextBoxTitoloOperazione.Name = "TextBoxTitoloOperazione"
        Me.TextBoxTitoloOperazione.Size = New System.Drawing.Size(464, 20)
        Me.TextBoxTitoloOperazione.TabIndex = 136
        Me.TextBoxTitoloOperazione.Text = "TextBoxTitoloOperazione"
        '
        'TextBoxNoteTipoProblema3
        '
        Me.TextBoxNoteTipoProblema3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoProblema3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoProblema3.Location = New System.Drawing.Point(176, 312)
        Me.TextBoxNoteTipoProblema3.Multiline = True
        Me.TextBoxNoteTipoProblema3.Name = "TextBoxNoteTipoProblema3"
        Me.TextBoxNoteTipoProblema3.ReadOnly = True
        Me.TextBoxNoteTipoProblema3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoProblema3.Size = New System.Drawing.Size(464, 40)
        Me.TextBoxNoteTipoProblema3.TabIndex = 135
        '
        'TextBoxNoteTipoProblema2
        '
        Me.TextBoxNoteTipoProblema2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoProblema2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoProblema2.Location = New System.Drawing.Point(176, 240)
        Me.TextBoxNoteTipoProblema2.Multiline = True
        Me.TextBoxNoteTipoProblema2.Name = "TextBoxNoteTipoProblema2"
        Me.TextBoxNoteTipoProblema2.ReadOnly = True
        Me.TextBoxNoteTipoProblema2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoProblema2.Size = New System.Drawing.Size(464, 40)
        Me.TextBoxNoteTipoProblema2.TabIndex = 134
        '
        'TextBoxNoteTipoProblema1
        '
        Me.TextBoxNoteTipoProblema1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoProblema1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoProblema1.Location = New System.Drawing.Point(176, 168)
        Me.TextBoxNoteTipoProblema1.Multiline = True
        Me.TextBoxNoteTipoProblema1.Name = "TextBoxNoteTipoProblema1"
        Me.TextBoxNoteTipoProblema1.ReadOnly = True
        Me.TextBoxNoteTipoProblema1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoProblema1.Size = New System.Drawing.Size(464, 40)
        Me.TextBoxNoteTipoProblema1.TabIndex = 133
        '
        'LabelDescrizioneTipoProblema2
        '
        Me.LabelDescrizioneTipoProblema2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoProblema2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoProblema2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoProblema2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoProblema2.Location = New System.Drawing.Point(16, 216)
        Me.LabelDescrizioneTipoProblema2.Name = "LabelDescrizioneTipoProblema2"
        Me.LabelDescrizioneTipoProblema2.Size = New System.Drawing.Size(152, 40)
        Me.LabelDescrizioneTipoProblema2.TabIndex = 132
        Me.LabelDescrizioneTipoProblema2.Text = "Tipo di problema di secondo livello"
        Me.LabelDescrizioneTipoProblema2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboTipiProblema2
        '
        Me.ImageComboTipiProblema2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiProblema2.Location = New System.Drawing.Point(176, 216)
        Me.ImageComboTipiProblema2.Name = "ImageComboTipiProblema2"
        Me.ImageComboTipiProblema2.SelectedIndex = -1
        Me.ImageComboTipiProblema2.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiProblema2.TabIndex = 131
        '
        'LabelDescrizioneTipoProblema1
        '
        Me.LabelDescrizioneTipoProblema1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoProblema1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoProblema1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoProblema1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoProblema1.Location = New System.Drawing.Point(16, 144)
        Me.LabelDescrizioneTipoProblema1.Name = "LabelDescrizioneTipoProblema1"
        Me.LabelDescrizioneTipoProblema1.Size = New System.Drawing.Size(152, 40)
        Me.LabelDescrizioneTipoProblema1.TabIndex = 130
        Me.LabelDescrizioneTipoProblema1.Text = "Tipo di problema di primo livello"
        Me.LabelDescrizioneTipoProblema1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboTipiProblema1
        '
        Me.ImageComboTipiProblema1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiProblema1.Location = New System.Drawing.Point(176, 144)
        Me.ImageComboTipiProblema1.Name = "ImageComboTipiProblema1"
        Me.ImageComboTipiProblema1.SelectedIndex = -1
        Me.ImageComboTipiProblema1.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiProblema1.TabIndex = 129
        '
        'LabelDescrizioneTipoProblema3
        '
        Me.LabelDescrizioneTipoProblema3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoProblema3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoProblema3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoProblema3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoProblema3.Location = New System.Drawing.Point(16, 288)
        Me.LabelDescrizioneTipoProblema3.Name = "LabelDescrizioneTipoProblema3"
        Me.LabelDescrizioneTipoProblema3.Size = New System.Drawing.Size(152, 40)
        Me.LabelDescrizioneTipoProblema3.TabIndex = 128
        Me.LabelDescrizioneTipoProblema3.Text = "Tipo di problema di terzo livello"
        Me.LabelDescrizioneTipoProblema3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboTipiProblema3
        '
        Me.ImageComboTipiProblema3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiProblema3.Location = New System.Drawing.Point(176, 288)
        Me.ImageComboTipiProblema3.Name = "ImageComboTipiProblema3"
        Me.ImageComboTipiProblema3.SelectedIndex = -1
        Me.ImageComboTipiProblema3.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiProblema3.TabIndex = 127
        '
        'LabelTitoloPanel3_TipoProblema
        '
        Me.LabelTitoloPanel3_TipoProblema.BackColor = System.Drawing.Color.White
        Me.LabelTitoloPanel3_TipoProblema.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelTitoloPanel3_TipoProblema.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitoloPanel3_TipoProblema.Location = New System.Drawing.Point(0, 0)
        Me.LabelTitoloPanel3_TipoProblema.Name = "LabelTitoloPanel3_TipoProblema"
        Me.LabelTitoloPanel3_TipoProblema.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelTitoloPanel3_TipoProblema.Size = New System.Drawing.Size(712, 48)
        Me.LabelTitoloPanel3_TipoProblema.TabIndex = 126
        Me.LabelTitoloPanel3_TipoProblema.Text = "Tipo di problema della nuova operazione"
        Me.LabelTitoloPanel3_TipoProblema.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1_SceltaTipoSoluzione
        '
        Me.Panel1_SceltaTipoSoluzione.Controls.Add(Me.TextBoxNoteTipoSoluzione3)
        Me.Panel1_SceltaTipoSoluzione.Controls.Add(Me.TextBoxNoteTipoSoluzione2)
        Me.Panel1_SceltaTipoSoluzione.Controls.Add(Me.TextBoxNoteTipoSoluzione1)
        Me.Panel1_SceltaTipoSoluzione.Controls.Add(Me.LabelDescrizioneTipoSoluzione2)
        Me.Panel1_SceltaTipoSoluzione.Controls.Add(Me.ImageComboTipiSoluzione2)
        Me.Panel1_SceltaTipoSoluzione.Controls.Add(Me.LabelDescrizioneTipoSoluzione1)
        Me.Panel1_SceltaTipoSoluzione.Controls.Add(Me.ImageComboTipiSoluzione1)
        Me.Panel1_SceltaTipoSoluzione.Controls.Add(Me.LabelDescrizioneTipoSoluzione3)
        Me.Panel1_SceltaTipoSoluzione.Controls.Add(Me.ImageComboTipiSoluzione3)
        Me.Panel1_SceltaTipoSoluzione.Controls.Add(Me.LabelTitoloPanel1_TipoSoluzione)
        Me.Panel1_SceltaTipoSoluzione.Location = New System.Drawing.Point(8, 296)
        Me.Panel1_SceltaTipoSoluzione.Name = "Panel1_SceltaTipoSoluzione"
        Me.Panel1_SceltaTipoSoluzione.Size = New System.Drawing.Size(712, 360)
        Me.Panel1_SceltaTipoSoluzione.TabIndex = 8
        '
        'TextBoxNoteTipoSoluzione3
        '
        Me.TextBoxNoteTipoSoluzione3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoSoluzione3.Location = New System.Drawing.Point(176, 248)
        Me.TextBoxNoteTipoSoluzione3.Multiline = True
        Me.TextBoxNoteTipoSoluzione3.Name = "TextBoxNoteTipoSoluzione3"
        Me.TextBoxNoteTipoSoluzione3.ReadOnly = True
        Me.TextBoxNoteTipoSoluzione3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoSoluzione3.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoSoluzione3.TabIndex = 144
        '
        'TextBoxNoteTipoSoluzione2
        '
        Me.TextBoxNoteTipoSoluzione2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoSoluzione2.Location = New System.Drawing.Point(176, 168)
        Me.TextBoxNoteTipoSoluzione2.Multiline = True
        Me.TextBoxNoteTipoSoluzione2.Name = "TextBoxNoteTipoSoluzione2"
        Me.TextBoxNoteTipoSoluzione2.ReadOnly = True
        Me.TextBoxNoteTipoSoluzione2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoSoluzione2.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoSoluzione2.TabIndex = 143
        '
        'TextBoxNoteTipoSoluzione1
        '
        Me.TextBoxNoteTipoSoluzione1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteTipoSoluzione1.Location = New System.Drawing.Point(176, 88)
        Me.TextBoxNoteTipoSoluzione1.Multiline = True
        Me.TextBoxNoteTipoSoluzione1.Name = "TextBoxNoteTipoSoluzione1"
        Me.TextBoxNoteTipoSoluzione1.ReadOnly = True
        Me.TextBoxNoteTipoSoluzione1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoSoluzione1.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoSoluzione1.TabIndex = 142
        '
        'LabelDescrizioneTipoSoluzione2
        '
        Me.LabelDescrizioneTipoSoluzione2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoSoluzione2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSoluzione2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSoluzione2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSoluzione2.Location = New System.Drawing.Point(16, 144)
        Me.LabelDescrizioneTipoSoluzione2.Name = "LabelDescrizioneTipoSoluzione2"
        Me.LabelDescrizioneTipoSoluzione2.Size = New System.Drawing.Size(152, 40)
        Me.LabelDescrizioneTipoSoluzione2.TabIndex = 141
        Me.LabelDescrizioneTipoSoluzione2.Text = "Tipo di soluzione di secondo livello"
        Me.LabelDescrizioneTipoSoluzione2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboTipiSoluzione2
        '
        Me.ImageComboTipiSoluzione2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiSoluzione2.Location = New System.Drawing.Point(176, 144)
        Me.ImageComboTipiSoluzione2.Name = "ImageComboTipiSoluzione2"
        Me.ImageComboTipiSoluzione2.SelectedIndex = -1
        Me.ImageComboTipiSoluzione2.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiSoluzione2.TabIndex = 140
        '
        'LabelDescrizioneTipoSoluzione1
        '
        Me.LabelDescrizioneTipoSoluzione1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoSoluzione1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSoluzione1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSoluzione1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSoluzione1.Location = New System.Drawing.Point(16, 64)
        Me.LabelDescrizioneTipoSoluzione1.Name = "LabelDescrizioneTipoSoluzione1"
        Me.LabelDescrizioneTipoSoluzione1.Size = New System.Drawing.Size(152, 48)
        Me.LabelDescrizioneTipoSoluzione1.TabIndex = 139
        Me.LabelDescrizioneTipoSoluzione1.Text = "Tipo di soluzione di primo livello"
        Me.LabelDescrizioneTipoSoluzione1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboTipiSoluzione1
        '
        Me.ImageComboTipiSoluzione1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiSoluzione1.Location = New System.Drawing.Point(176, 64)
        Me.ImageComboTipiSoluzione1.Name = "ImageComboTipiSoluzione1"
        Me.ImageComboTipiSoluzione1.SelectedIndex = -1
        Me.ImageComboTipiSoluzione1.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiSoluzione1.TabIndex = 138
        '
        'LabelDescrizioneTipoSoluzione3
        '
        Me.LabelDescrizioneTipoSoluzione3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoSoluzione3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoSoluzione3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoSoluzione3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSoluzione3.Location = New System.Drawing.Point(16, 224)
        Me.LabelDescrizioneTipoSoluzione3.Name = "LabelDescrizioneTipoSoluzione3"
        Me.LabelDescrizioneTipoSoluzione3.Size = New System.Drawing.Size(152, 48)
        Me.LabelDescrizioneTipoSoluzione3.TabIndex = 137
        Me.LabelDescrizioneTipoSoluzione3.Text = "Tipo di soluzione di terzo livello"
        Me.LabelDescrizioneTipoSoluzione3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboTipiSoluzione3
        '
        Me.ImageComboTipiSoluzione3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipiSoluzione3.Location = New System.Drawing.Point(176, 224)
        Me.ImageComboTipiSoluzione3.Name = "ImageComboTipiSoluzione3"
        Me.ImageComboTipiSoluzione3.SelectedIndex = -1
        Me.ImageComboTipiSoluzione3.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiSoluzione3.TabIndex = 136
        '
        'LabelTitoloPanel1_TipoSoluzione
        '
        Me.LabelTitoloPanel1_TipoSoluzione.BackColor = System.Drawing.Color.White
        Me.LabelTitoloPanel1_TipoSoluzione.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelTitoloPanel1_TipoSoluzione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitoloPanel1_TipoSoluzione.Location = New System.Drawing.Point(0, 0)
        Me.LabelTitoloPanel1_TipoSoluzione.Name = "LabelTitoloPanel1_TipoSoluzione"
        Me.LabelTitoloPanel1_TipoSoluzione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelTitoloPanel1_TipoSoluzione.Size = New System.Drawing.Size(712, 48)
        Me.LabelTitoloPanel1_TipoSoluzione.TabIndex = 126
        Me.LabelTitoloPanel1_TipoSoluzione.Text = "Tipo di soluzione dell'operazione precedente"
        Me.LabelTitoloPanel1_TipoSoluzione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2_SceltaOperazioneEsistenteONuova
        '
        Me.Panel2_SceltaOperazioneEsistenteONuova.Controls.Add(Me.LabelCodiceNuovaOperazioneGoTo)
        Me.Panel2_SceltaOperazioneEsistenteONuova.Controls.Add(Me.LabelNumeroOperazione)
        Me.Panel2_SceltaOperazioneEsistenteONuova.Controls.Add(Me.ComboBoxCodiceOperazioneGoTo)
        Me.Panel2_SceltaOperazioneEsistenteONuova.Controls.Add(Me.RadioButtonSceltaOperazioneOperazioneNuova)
        Me.Panel2_SceltaOperazioneEsistenteONuova.Controls.Add(Me.RadioButtonSceltaOperazioneOperazioneEsistente)
        Me.Panel2_SceltaOperazioneEsistenteONuova.Controls.Add(Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova)
        Me.Panel2_SceltaOperazioneEsistenteONuova.Location = New System.Drawing.Point(48, 248)
        Me.Panel2_SceltaOperazioneEsistenteONuova.Name = "Panel2_SceltaOperazioneEsistenteONuova"
        Me.Panel2_SceltaOperazioneEsistenteONuova.Size = New System.Drawing.Size(712, 360)
        Me.Panel2_SceltaOperazioneEsistenteONuova.TabIndex = 10
        '
        'LabelCodiceNuovaOperazioneGoTo
        '
        Me.LabelCodiceNuovaOperazioneGoTo.BackColor = System.Drawing.Color.White
        Me.LabelCodiceNuovaOperazioneGoTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelCodiceNuovaOperazioneGoTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelCodiceNuovaOperazioneGoTo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCodiceNuovaOperazioneGoTo.Location = New System.Drawing.Point(256, 104)
        Me.LabelCodiceNuovaOperazioneGoTo.Name = "LabelCodiceNuovaOperazioneGoTo"
        Me.LabelCodiceNuovaOperazioneGoTo.Size = New System.Drawing.Size(56, 32)
        Me.LabelCodiceNuovaOperazioneGoTo.TabIndex = 141
        Me.LabelCodiceNuovaOperazioneGoTo.Text = "1"
        Me.LabelCodiceNuovaOperazioneGoTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelNumeroOperazione
        '
        Me.LabelNumeroOperazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelNumeroOperazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNumeroOperazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNumeroOperazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNumeroOperazione.Location = New System.Drawing.Point(248, 72)
        Me.LabelNumeroOperazione.Name = "LabelNumeroOperazione"
        Me.LabelNumeroOperazione.Size = New System.Drawing.Size(128, 16)
        Me.LabelNumeroOperazione.TabIndex = 140
        Me.LabelNumeroOperazione.Text = "Numero operazione"
        Me.LabelNumeroOperazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxCodiceOperazioneGoTo
        '
        Me.ComboBoxCodiceOperazioneGoTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCodiceOperazioneGoTo.FormattingEnabled = True
        Me.ComboBoxCodiceOperazioneGoTo.Location = New System.Drawing.Point(256, 152)
        Me.ComboBoxCodiceOperazioneGoTo.Name = "ComboBoxCodiceOperazioneGoTo"
        Me.ComboBoxCodiceOperazioneGoTo.Size = New System.Drawing.Size(400, 21)
        Me.ComboBoxCodiceOperazioneGoTo.TabIndex = 129
        '
        'RadioButtonSceltaOperazioneOperazioneNuova
        '
        Me.RadioButtonSceltaOperazioneOperazioneNuova.AutoSize = True
        Me.RadioButtonSceltaOperazioneOperazioneNuova.Location = New System.Drawing.Point(40, 112)
        Me.RadioButtonSceltaOperazioneOperazioneNuova.Name = "RadioButtonSceltaOperazioneOperazioneNuova"
        Me.RadioButtonSceltaOperazioneOperazioneNuova.Size = New System.Drawing.Size(156, 17)
        Me.RadioButtonSceltaOperazioneOperazioneNuova.TabIndex = 128
        Me.RadioButtonSceltaOperazioneOperazioneNuova.TabStop = True
        Me.RadioButtonSceltaOperazioneOperazioneNuova.Text = "Crea una operazione nuova"
        Me.RadioButtonSceltaOperazioneOperazioneNuova.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaOperazioneOperazioneEsistente
        '
        Me.RadioButtonSceltaOperazioneOperazioneEsistente.AutoSize = True
        Me.RadioButtonSceltaOperazioneOperazioneEsistente.Location = New System.Drawing.Point(40, 152)
        Me.RadioButtonSceltaOperazioneOperazioneEsistente.Name = "RadioButtonSceltaOperazioneOperazioneEsistente"
        Me.RadioButtonSceltaOperazioneOperazioneEsistente.Size = New System.Drawing.Size(192, 17)
        Me.RadioButtonSceltaOperazioneOperazioneEsistente.TabIndex = 127
        Me.RadioButtonSceltaOperazioneOperazioneEsistente.TabStop = True
        Me.RadioButtonSceltaOperazioneOperazioneEsistente.Text = "Seleziona una operazione esistente"
        Me.RadioButtonSceltaOperazioneOperazioneEsistente.UseVisualStyleBackColor = True
        '
        'LabelTitoloPanel2_SceltaOperazioneEsistenteONuova
        '
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.BackColor = System.Drawing.Color.White
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.Location = New System.Drawing.Point(0, 0)
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.Name = "LabelTitoloPanel2_SceltaOperazioneEsistenteONuova"
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.Size = New System.Drawing.Size(712, 48)
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.TabIndex = 126
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.Text = "Tipo di operazione da aggiungere"
        Me.LabelTitoloPanel2_SceltaOperazioneEsistenteONuova.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel4_SceltaOggetto
        '
        Me.Panel4_SceltaOggetto.Controls.Add(Me.PanelOggettoPredefinito)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.PanelServizioEnterprise)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.PanelOggettoHardware)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.PanelPostazione)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.RadioButtonSceltaOggettoServizioEnterprise)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.ButtonSfogliaServizioEnterprise)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.RadioButtonSceltaOggettoPostazione)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.ButtonSfogliaPostazione)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.RadioButtonSceltaOggettoOggettoHardware)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.RadioButtonSceltaOggettoOggettoPredefinito)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.ButtonSfogliaOggettoHardware)
        Me.Panel4_SceltaOggetto.Controls.Add(Me.LabelTitoloPanel4_SceltaOggetto)
        Me.Panel4_SceltaOggetto.Location = New System.Drawing.Point(144, 152)
        Me.Panel4_SceltaOggetto.Name = "Panel4_SceltaOggetto"
        Me.Panel4_SceltaOggetto.Size = New System.Drawing.Size(712, 360)
        Me.Panel4_SceltaOggetto.TabIndex = 11
        '
        'PanelOggettoPredefinito
        '
        Me.PanelOggettoPredefinito.BackColor = System.Drawing.Color.White
        Me.PanelOggettoPredefinito.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelOggettoPredefinito.Controls.Add(Me.PictureBoxIconaOggettoPredefinito)
        Me.PanelOggettoPredefinito.Controls.Add(Me.LabelDescrizioneTipoOggettoPredefinito)
        Me.PanelOggettoPredefinito.Location = New System.Drawing.Point(56, 96)
        Me.PanelOggettoPredefinito.Name = "PanelOggettoPredefinito"
        Me.PanelOggettoPredefinito.Size = New System.Drawing.Size(568, 32)
        Me.PanelOggettoPredefinito.TabIndex = 149
        '
        'PictureBoxIconaOggettoPredefinito
        '
        Me.PictureBoxIconaOggettoPredefinito.Image = CType(resources.GetObject("PictureBoxIconaOggettoPredefinito.Image"), System.Drawing.Image)
        Me.PictureBoxIconaOggettoPredefinito.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxIconaOggettoPredefinito.Name = "PictureBoxIconaOggettoPredefinito"
        Me.PictureBoxIconaOggettoPredefinito.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconaOggettoPredefinito.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIconaOggettoPredefinito.TabIndex = 143
        Me.PictureBoxIconaOggettoPredefinito.TabStop = False
        '
        'LabelDescrizioneTipoOggettoPredefinito
        '
        Me.LabelDescrizioneTipoOggettoPredefinito.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoOggettoPredefinito.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizioneTipoOggettoPredefinito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoOggettoPredefinito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoOggettoPredefinito.Location = New System.Drawing.Point(32, 8)
        Me.LabelDescrizioneTipoOggettoPredefinito.Name = "LabelDescrizioneTipoOggettoPredefinito"
        Me.LabelDescrizioneTipoOggettoPredefinito.Size = New System.Drawing.Size(528, 16)
        Me.LabelDescrizioneTipoOggettoPredefinito.TabIndex = 142
        Me.LabelDescrizioneTipoOggettoPredefinito.Text = "Seleziona un Servizio Enterprise nel gruppo degli oggetti del Piano Operativo"
        Me.LabelDescrizioneTipoOggettoPredefinito.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelServizioEnterprise
        '
        Me.PanelServizioEnterprise.BackColor = System.Drawing.Color.White
        Me.PanelServizioEnterprise.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelServizioEnterprise.Controls.Add(Me.PictureBoxIconaServizioEnterprise)
        Me.PanelServizioEnterprise.Controls.Add(Me.LabelDescrizioneServizioEnterprise)
        Me.PanelServizioEnterprise.Location = New System.Drawing.Point(56, 160)
        Me.PanelServizioEnterprise.Name = "PanelServizioEnterprise"
        Me.PanelServizioEnterprise.Size = New System.Drawing.Size(568, 32)
        Me.PanelServizioEnterprise.TabIndex = 148
        '
        'PictureBoxIconaServizioEnterprise
        '
        Me.PictureBoxIconaServizioEnterprise.Image = CType(resources.GetObject("PictureBoxIconaServizioEnterprise.Image"), System.Drawing.Image)
        Me.PictureBoxIconaServizioEnterprise.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxIconaServizioEnterprise.Name = "PictureBoxIconaServizioEnterprise"
        Me.PictureBoxIconaServizioEnterprise.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconaServizioEnterprise.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIconaServizioEnterprise.TabIndex = 143
        Me.PictureBoxIconaServizioEnterprise.TabStop = False
        '
        'LabelDescrizioneServizioEnterprise
        '
        Me.LabelDescrizioneServizioEnterprise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneServizioEnterprise.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizioneServizioEnterprise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneServizioEnterprise.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneServizioEnterprise.Location = New System.Drawing.Point(32, 8)
        Me.LabelDescrizioneServizioEnterprise.Name = "LabelDescrizioneServizioEnterprise"
        Me.LabelDescrizioneServizioEnterprise.Size = New System.Drawing.Size(526, 16)
        Me.LabelDescrizioneServizioEnterprise.TabIndex = 142
        Me.LabelDescrizioneServizioEnterprise.Text = "Descrizione Servizio Enterprise"
        Me.LabelDescrizioneServizioEnterprise.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelOggettoHardware
        '
        Me.PanelOggettoHardware.BackColor = System.Drawing.Color.White
        Me.PanelOggettoHardware.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelOggettoHardware.Controls.Add(Me.PictureBoxIconaTipoHardware)
        Me.PanelOggettoHardware.Controls.Add(Me.LabelDescrizioneOggettoHardware)
        Me.PanelOggettoHardware.Location = New System.Drawing.Point(56, 288)
        Me.PanelOggettoHardware.Name = "PanelOggettoHardware"
        Me.PanelOggettoHardware.Size = New System.Drawing.Size(568, 32)
        Me.PanelOggettoHardware.TabIndex = 147
        '
        'PictureBoxIconaTipoHardware
        '
        Me.PictureBoxIconaTipoHardware.Image = CType(resources.GetObject("PictureBoxIconaTipoHardware.Image"), System.Drawing.Image)
        Me.PictureBoxIconaTipoHardware.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxIconaTipoHardware.Name = "PictureBoxIconaTipoHardware"
        Me.PictureBoxIconaTipoHardware.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconaTipoHardware.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIconaTipoHardware.TabIndex = 134
        Me.PictureBoxIconaTipoHardware.TabStop = False
        '
        'LabelDescrizioneOggettoHardware
        '
        Me.LabelDescrizioneOggettoHardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneOggettoHardware.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizioneOggettoHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneOggettoHardware.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneOggettoHardware.Location = New System.Drawing.Point(32, 8)
        Me.LabelDescrizioneOggettoHardware.Name = "LabelDescrizioneOggettoHardware"
        Me.LabelDescrizioneOggettoHardware.Size = New System.Drawing.Size(526, 16)
        Me.LabelDescrizioneOggettoHardware.TabIndex = 133
        Me.LabelDescrizioneOggettoHardware.Text = "Descrizione oggetto hardware"
        Me.LabelDescrizioneOggettoHardware.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelPostazione
        '
        Me.PanelPostazione.BackColor = System.Drawing.Color.White
        Me.PanelPostazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelPostazione.Controls.Add(Me.PictureBoxIconaTipoPostazione)
        Me.PanelPostazione.Controls.Add(Me.LabelDescrizionePostazione)
        Me.PanelPostazione.Location = New System.Drawing.Point(56, 224)
        Me.PanelPostazione.Name = "PanelPostazione"
        Me.PanelPostazione.Size = New System.Drawing.Size(568, 32)
        Me.PanelPostazione.TabIndex = 146
        '
        'PictureBoxIconaTipoPostazione
        '
        Me.PictureBoxIconaTipoPostazione.Image = CType(resources.GetObject("PictureBoxIconaTipoPostazione.Image"), System.Drawing.Image)
        Me.PictureBoxIconaTipoPostazione.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxIconaTipoPostazione.Name = "PictureBoxIconaTipoPostazione"
        Me.PictureBoxIconaTipoPostazione.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconaTipoPostazione.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIconaTipoPostazione.TabIndex = 139
        Me.PictureBoxIconaTipoPostazione.TabStop = False
        '
        'LabelDescrizionePostazione
        '
        Me.LabelDescrizionePostazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizionePostazione.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizionePostazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizionePostazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePostazione.Location = New System.Drawing.Point(32, 8)
        Me.LabelDescrizionePostazione.Name = "LabelDescrizionePostazione"
        Me.LabelDescrizionePostazione.Size = New System.Drawing.Size(526, 16)
        Me.LabelDescrizionePostazione.TabIndex = 138
        Me.LabelDescrizionePostazione.Text = "Descrizione postazione"
        Me.LabelDescrizionePostazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RadioButtonSceltaOggettoServizioEnterprise
        '
        Me.RadioButtonSceltaOggettoServizioEnterprise.AutoSize = True
        Me.RadioButtonSceltaOggettoServizioEnterprise.Location = New System.Drawing.Point(40, 136)
        Me.RadioButtonSceltaOggettoServizioEnterprise.Name = "RadioButtonSceltaOggettoServizioEnterprise"
        Me.RadioButtonSceltaOggettoServizioEnterprise.Size = New System.Drawing.Size(180, 17)
        Me.RadioButtonSceltaOggettoServizioEnterprise.TabIndex = 145
        Me.RadioButtonSceltaOggettoServizioEnterprise.Text = "Una Servizio Enterprise specifico"
        Me.RadioButtonSceltaOggettoServizioEnterprise.UseVisualStyleBackColor = True
        '
        'ButtonSfogliaServizioEnterprise
        '
        Me.ButtonSfogliaServizioEnterprise.Location = New System.Drawing.Point(632, 160)
        Me.ButtonSfogliaServizioEnterprise.Name = "ButtonSfogliaServizioEnterprise"
        Me.ButtonSfogliaServizioEnterprise.Size = New System.Drawing.Size(40, 23)
        Me.ButtonSfogliaServizioEnterprise.TabIndex = 144
        Me.ButtonSfogliaServizioEnterprise.Text = "..."
        Me.ButtonSfogliaServizioEnterprise.UseVisualStyleBackColor = True
        Me.ButtonSfogliaServizioEnterprise.Visible = False
        '
        'RadioButtonSceltaOggettoPostazione
        '
        Me.RadioButtonSceltaOggettoPostazione.AutoSize = True
        Me.RadioButtonSceltaOggettoPostazione.Location = New System.Drawing.Point(40, 200)
        Me.RadioButtonSceltaOggettoPostazione.Name = "RadioButtonSceltaOggettoPostazione"
        Me.RadioButtonSceltaOggettoPostazione.Size = New System.Drawing.Size(144, 17)
        Me.RadioButtonSceltaOggettoPostazione.TabIndex = 141
        Me.RadioButtonSceltaOggettoPostazione.Text = "Una postazione specifica"
        Me.RadioButtonSceltaOggettoPostazione.UseVisualStyleBackColor = True
        '
        'ButtonSfogliaPostazione
        '
        Me.ButtonSfogliaPostazione.Location = New System.Drawing.Point(632, 224)
        Me.ButtonSfogliaPostazione.Name = "ButtonSfogliaPostazione"
        Me.ButtonSfogliaPostazione.Size = New System.Drawing.Size(40, 23)
        Me.ButtonSfogliaPostazione.TabIndex = 140
        Me.ButtonSfogliaPostazione.Text = "..."
        Me.ButtonSfogliaPostazione.UseVisualStyleBackColor = True
        Me.ButtonSfogliaPostazione.Visible = False
        '
        'RadioButtonSceltaOggettoOggettoHardware
        '
        Me.RadioButtonSceltaOggettoOggettoHardware.AutoSize = True
        Me.RadioButtonSceltaOggettoOggettoHardware.Location = New System.Drawing.Point(40, 264)
        Me.RadioButtonSceltaOggettoOggettoHardware.Name = "RadioButtonSceltaOggettoOggettoHardware"
        Me.RadioButtonSceltaOggettoOggettoHardware.Size = New System.Drawing.Size(170, 17)
        Me.RadioButtonSceltaOggettoOggettoHardware.TabIndex = 137
        Me.RadioButtonSceltaOggettoOggettoHardware.Text = "Un oggetto hardware specifico"
        Me.RadioButtonSceltaOggettoOggettoHardware.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaOggettoOggettoPredefinito
        '
        Me.RadioButtonSceltaOggettoOggettoPredefinito.AutoSize = True
        Me.RadioButtonSceltaOggettoOggettoPredefinito.Location = New System.Drawing.Point(40, 72)
        Me.RadioButtonSceltaOggettoOggettoPredefinito.Name = "RadioButtonSceltaOggettoOggettoPredefinito"
        Me.RadioButtonSceltaOggettoOggettoPredefinito.Size = New System.Drawing.Size(277, 17)
        Me.RadioButtonSceltaOggettoOggettoPredefinito.TabIndex = 136
        Me.RadioButtonSceltaOggettoOggettoPredefinito.Text = "Seleziona uno degli oggetti predefiniti per l'operazione"
        Me.RadioButtonSceltaOggettoOggettoPredefinito.UseVisualStyleBackColor = True
        '
        'ButtonSfogliaOggettoHardware
        '
        Me.ButtonSfogliaOggettoHardware.Location = New System.Drawing.Point(632, 288)
        Me.ButtonSfogliaOggettoHardware.Name = "ButtonSfogliaOggettoHardware"
        Me.ButtonSfogliaOggettoHardware.Size = New System.Drawing.Size(40, 23)
        Me.ButtonSfogliaOggettoHardware.TabIndex = 135
        Me.ButtonSfogliaOggettoHardware.Text = "..."
        Me.ButtonSfogliaOggettoHardware.UseVisualStyleBackColor = True
        Me.ButtonSfogliaOggettoHardware.Visible = False
        '
        'LabelTitoloPanel4_SceltaOggetto
        '
        Me.LabelTitoloPanel4_SceltaOggetto.BackColor = System.Drawing.Color.White
        Me.LabelTitoloPanel4_SceltaOggetto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelTitoloPanel4_SceltaOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitoloPanel4_SceltaOggetto.Location = New System.Drawing.Point(0, 0)
        Me.LabelTitoloPanel4_SceltaOggetto.Name = "LabelTitoloPanel4_SceltaOggetto"
        Me.LabelTitoloPanel4_SceltaOggetto.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelTitoloPanel4_SceltaOggetto.Size = New System.Drawing.Size(712, 48)
        Me.LabelTitoloPanel4_SceltaOggetto.TabIndex = 126
        Me.LabelTitoloPanel4_SceltaOggetto.Text = "Oggetto della nuova operazione"
        Me.LabelTitoloPanel4_SceltaOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel5_SceltaContratto
        '
        Me.Panel5_SceltaContratto.Controls.Add(Me.RadioButtonSceltaContrattoSpecificaUnContratto)
        Me.Panel5_SceltaContratto.Controls.Add(Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto)
        Me.Panel5_SceltaContratto.Controls.Add(Me.RadioButtonSceltaContrattoNessunContratto)
        Me.Panel5_SceltaContratto.Controls.Add(Me.LabelTitoloPanel5_Contratto)
        Me.Panel5_SceltaContratto.Controls.Add(Me.PanelContenitoreContrattoSpecificoNonDisponibile)
        Me.Panel5_SceltaContratto.Controls.Add(Me.PanelContenitoreContrattoSpecifico)
        Me.Panel5_SceltaContratto.Location = New System.Drawing.Point(192, 104)
        Me.Panel5_SceltaContratto.Name = "Panel5_SceltaContratto"
        Me.Panel5_SceltaContratto.Size = New System.Drawing.Size(712, 360)
        Me.Panel5_SceltaContratto.TabIndex = 12
        '
        'RadioButtonSceltaContrattoSpecificaUnContratto
        '
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.AutoSize = True
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Location = New System.Drawing.Point(16, 112)
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Name = "RadioButtonSceltaContrattoSpecificaUnContratto"
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Size = New System.Drawing.Size(184, 17)
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.TabIndex = 143
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.TabStop = True
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Text = "Specifica un contratto di supporto"
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto
        '
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.AutoSize = True
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Location = New System.Drawing.Point(16, 88)
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Name = "RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto"
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Size = New System.Drawing.Size(264, 17)
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.TabIndex = 142
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.TabStop = True
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Text = "Usa il contratto di supporto predefinito per l'oggetto"
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaContrattoNessunContratto
        '
        Me.RadioButtonSceltaContrattoNessunContratto.AutoSize = True
        Me.RadioButtonSceltaContrattoNessunContratto.Location = New System.Drawing.Point(16, 64)
        Me.RadioButtonSceltaContrattoNessunContratto.Name = "RadioButtonSceltaContrattoNessunContratto"
        Me.RadioButtonSceltaContrattoNessunContratto.Size = New System.Drawing.Size(161, 17)
        Me.RadioButtonSceltaContrattoNessunContratto.TabIndex = 141
        Me.RadioButtonSceltaContrattoNessunContratto.TabStop = True
        Me.RadioButtonSceltaContrattoNessunContratto.Text = "Nessun contratto di supporto"
        Me.RadioButtonSceltaContrattoNessunContratto.UseVisualStyleBackColor = True
        '
        'LabelTitoloPanel5_Contratto
        '
        Me.LabelTitoloPanel5_Contratto.BackColor = System.Drawing.Color.White
        Me.LabelTitoloPanel5_Contratto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelTitoloPanel5_Contratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitoloPanel5_Contratto.Location = New System.Drawing.Point(0, 0)
        Me.LabelTitoloPanel5_Contratto.Name = "LabelTitoloPanel5_Contratto"
        Me.LabelTitoloPanel5_Contratto.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelTitoloPanel5_Contratto.Size = New System.Drawing.Size(712, 48)
        Me.LabelTitoloPanel5_Contratto.TabIndex = 126
        Me.LabelTitoloPanel5_Contratto.Text = "Contratto di supporto della nuova operazione"
        Me.LabelTitoloPanel5_Contratto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelContenitoreContrattoSpecificoNonDisponibile
        '
        Me.PanelContenitoreContrattoSpecificoNonDisponibile.BackColor = System.Drawing.Color.White
        Me.PanelContenitoreContrattoSpecificoNonDisponibile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelContenitoreContrattoSpecificoNonDisponibile.Controls.Add(Me.LabelContrattoSpecificoNonDisponibile)
        Me.PanelContenitoreContrattoSpecificoNonDisponibile.Location = New System.Drawing.Point(32, 136)
        Me.PanelContenitoreContrattoSpecificoNonDisponibile.Name = "PanelContenitoreContrattoSpecificoNonDisponibile"
        Me.PanelContenitoreContrattoSpecificoNonDisponibile.Size = New System.Drawing.Size(640, 32)
        Me.PanelContenitoreContrattoSpecificoNonDisponibile.TabIndex = 149
        Me.PanelContenitoreContrattoSpecificoNonDisponibile.Visible = False
        '
        'LabelContrattoSpecificoNonDisponibile
        '
        Me.LabelContrattoSpecificoNonDisponibile.BackColor = System.Drawing.Color.White
        Me.LabelContrattoSpecificoNonDisponibile.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelContrattoSpecificoNonDisponibile.ForeColor = System.Drawing.Color.Red
        Me.LabelContrattoSpecificoNonDisponibile.Location = New System.Drawing.Point(8, 8)
        Me.LabelContrattoSpecificoNonDisponibile.Name = "LabelContrattoSpecificoNonDisponibile"
        Me.LabelContrattoSpecificoNonDisponibile.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelContrattoSpecificoNonDisponibile.Size = New System.Drawing.Size(624, 16)
        Me.LabelContrattoSpecificoNonDisponibile.TabIndex = 127
        Me.LabelContrattoSpecificoNonDisponibile.Text = "Il tipo di problema selezionato non ha contratti utilizzabili"
        Me.LabelContrattoSpecificoNonDisponibile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelContenitoreContrattoSpecifico
        '
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.LabelContratti)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.LabelDescrizioneMinutiStartProcessing)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.LabelMinutiFix)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.LabelMinutiStartProcessing)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.LabelDescrizioneMinutiFix)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.LabelTipoContratto)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.LabelMinutiResponse)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.PictureBoxGrafico)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.ImageComboTipiCopertura)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.LabelDescrizioneMinutiResponse)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.ImageComboTipiPriorità)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.PictureBoxGraficoNascosto)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.LabelTipiCopertura)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.ImageComboContratti)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.PictureBoxGraficoNascostoVietato)
        Me.PanelContenitoreContrattoSpecifico.Controls.Add(Me.LabelTipiPriorità)
        Me.PanelContenitoreContrattoSpecifico.Location = New System.Drawing.Point(32, 136)
        Me.PanelContenitoreContrattoSpecifico.Name = "PanelContenitoreContrattoSpecifico"
        Me.PanelContenitoreContrattoSpecifico.Size = New System.Drawing.Size(640, 216)
        Me.PanelContenitoreContrattoSpecifico.TabIndex = 146
        Me.PanelContenitoreContrattoSpecifico.Visible = False
        '
        'LabelContratti
        '
        Me.LabelContratti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelContratti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelContratti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelContratti.Location = New System.Drawing.Point(8, 8)
        Me.LabelContratti.Name = "LabelContratti"
        Me.LabelContratti.Size = New System.Drawing.Size(288, 16)
        Me.LabelContratti.TabIndex = 127
        Me.LabelContratti.Text = "Contratto"
        Me.LabelContratti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneMinutiStartProcessing
        '
        Me.LabelDescrizioneMinutiStartProcessing.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinutiStartProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMinutiStartProcessing.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinutiStartProcessing.Location = New System.Drawing.Point(416, 56)
        Me.LabelDescrizioneMinutiStartProcessing.Name = "LabelDescrizioneMinutiStartProcessing"
        Me.LabelDescrizioneMinutiStartProcessing.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneMinutiStartProcessing.TabIndex = 144
        Me.LabelDescrizioneMinutiStartProcessing.Text = "Lavorazione"
        Me.LabelDescrizioneMinutiStartProcessing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMinutiFix
        '
        Me.LabelMinutiFix.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMinutiFix.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiFix.Location = New System.Drawing.Point(528, 72)
        Me.LabelMinutiFix.Name = "LabelMinutiFix"
        Me.LabelMinutiFix.Size = New System.Drawing.Size(104, 16)
        Me.LabelMinutiFix.TabIndex = 133
        Me.LabelMinutiFix.Text = "LabelMinutiFix"
        '
        'LabelMinutiStartProcessing
        '
        Me.LabelMinutiStartProcessing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMinutiStartProcessing.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiStartProcessing.Location = New System.Drawing.Point(416, 72)
        Me.LabelMinutiStartProcessing.Name = "LabelMinutiStartProcessing"
        Me.LabelMinutiStartProcessing.Size = New System.Drawing.Size(104, 16)
        Me.LabelMinutiStartProcessing.TabIndex = 145
        Me.LabelMinutiStartProcessing.Text = "LabelMinutiStartProcessing"
        '
        'LabelDescrizioneMinutiFix
        '
        Me.LabelDescrizioneMinutiFix.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinutiFix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMinutiFix.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinutiFix.Location = New System.Drawing.Point(528, 56)
        Me.LabelDescrizioneMinutiFix.Name = "LabelDescrizioneMinutiFix"
        Me.LabelDescrizioneMinutiFix.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneMinutiFix.TabIndex = 132
        Me.LabelDescrizioneMinutiFix.Text = "Chiusura"
        Me.LabelDescrizioneMinutiFix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTipoContratto
        '
        Me.LabelTipoContratto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTipoContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelTipoContratto.ForeColor = System.Drawing.Color.Red
        Me.LabelTipoContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoContratto.Location = New System.Drawing.Point(304, 8)
        Me.LabelTipoContratto.Name = "LabelTipoContratto"
        Me.LabelTipoContratto.Size = New System.Drawing.Size(328, 40)
        Me.LabelTipoContratto.TabIndex = 134
        Me.LabelTipoContratto.Text = "Contratto scaduto"
        Me.LabelTipoContratto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMinutiResponse
        '
        Me.LabelMinutiResponse.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMinutiResponse.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiResponse.Location = New System.Drawing.Point(304, 72)
        Me.LabelMinutiResponse.Name = "LabelMinutiResponse"
        Me.LabelMinutiResponse.Size = New System.Drawing.Size(104, 16)
        Me.LabelMinutiResponse.TabIndex = 131
        Me.LabelMinutiResponse.Text = "LabelMinutiResponse1"
        '
        'PictureBoxGrafico
        '
        Me.PictureBoxGrafico.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxGrafico.Image = CType(resources.GetObject("PictureBoxGrafico.Image"), System.Drawing.Image)
        Me.PictureBoxGrafico.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxGrafico.Location = New System.Drawing.Point(304, 120)
        Me.PictureBoxGrafico.Name = "PictureBoxGrafico"
        Me.PictureBoxGrafico.Size = New System.Drawing.Size(197, 88)
        Me.PictureBoxGrafico.TabIndex = 135
        Me.PictureBoxGrafico.TabStop = False
        '
        'ImageComboTipiCopertura
        '
        Me.ImageComboTipiCopertura.Location = New System.Drawing.Point(8, 120)
        Me.ImageComboTipiCopertura.Name = "ImageComboTipiCopertura"
        Me.ImageComboTipiCopertura.SelectedIndex = -1
        Me.ImageComboTipiCopertura.Size = New System.Drawing.Size(288, 24)
        Me.ImageComboTipiCopertura.TabIndex = 140
        '
        'LabelDescrizioneMinutiResponse
        '
        Me.LabelDescrizioneMinutiResponse.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMinutiResponse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMinutiResponse.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMinutiResponse.Location = New System.Drawing.Point(304, 56)
        Me.LabelDescrizioneMinutiResponse.Name = "LabelDescrizioneMinutiResponse"
        Me.LabelDescrizioneMinutiResponse.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneMinutiResponse.TabIndex = 130
        Me.LabelDescrizioneMinutiResponse.Text = "Risposta"
        Me.LabelDescrizioneMinutiResponse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboTipiPriorità
        '
        Me.ImageComboTipiPriorità.Location = New System.Drawing.Point(8, 72)
        Me.ImageComboTipiPriorità.Name = "ImageComboTipiPriorità"
        Me.ImageComboTipiPriorità.SelectedIndex = -1
        Me.ImageComboTipiPriorità.Size = New System.Drawing.Size(288, 24)
        Me.ImageComboTipiPriorità.TabIndex = 139
        '
        'PictureBoxGraficoNascosto
        '
        Me.PictureBoxGraficoNascosto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxGraficoNascosto.Image = CType(resources.GetObject("PictureBoxGraficoNascosto.Image"), System.Drawing.Image)
        Me.PictureBoxGraficoNascosto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxGraficoNascosto.Location = New System.Drawing.Point(32, 168)
        Me.PictureBoxGraficoNascosto.Name = "PictureBoxGraficoNascosto"
        Me.PictureBoxGraficoNascosto.Size = New System.Drawing.Size(197, 88)
        Me.PictureBoxGraficoNascosto.TabIndex = 136
        Me.PictureBoxGraficoNascosto.TabStop = False
        Me.PictureBoxGraficoNascosto.Visible = False
        '
        'LabelTipiCopertura
        '
        Me.LabelTipiCopertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipiCopertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipiCopertura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipiCopertura.Location = New System.Drawing.Point(8, 104)
        Me.LabelTipiCopertura.Name = "LabelTipiCopertura"
        Me.LabelTipiCopertura.Size = New System.Drawing.Size(288, 16)
        Me.LabelTipiCopertura.TabIndex = 129
        Me.LabelTipiCopertura.Text = "Copertura"
        Me.LabelTipiCopertura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboContratti
        '
        Me.ImageComboContratti.Location = New System.Drawing.Point(8, 24)
        Me.ImageComboContratti.Name = "ImageComboContratti"
        Me.ImageComboContratti.SelectedIndex = -1
        Me.ImageComboContratti.Size = New System.Drawing.Size(288, 24)
        Me.ImageComboContratti.TabIndex = 138
        '
        'PictureBoxGraficoNascostoVietato
        '
        Me.PictureBoxGraficoNascostoVietato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxGraficoNascostoVietato.Image = CType(resources.GetObject("PictureBoxGraficoNascostoVietato.Image"), System.Drawing.Image)
        Me.PictureBoxGraficoNascostoVietato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxGraficoNascostoVietato.Location = New System.Drawing.Point(-8, 160)
        Me.PictureBoxGraficoNascostoVietato.Name = "PictureBoxGraficoNascostoVietato"
        Me.PictureBoxGraficoNascostoVietato.Size = New System.Drawing.Size(197, 88)
        Me.PictureBoxGraficoNascostoVietato.TabIndex = 137
        Me.PictureBoxGraficoNascostoVietato.TabStop = False
        Me.PictureBoxGraficoNascostoVietato.Visible = False
        '
        'LabelTipiPriorità
        '
        Me.LabelTipiPriorità.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipiPriorità.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipiPriorità.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipiPriorità.Location = New System.Drawing.Point(8, 56)
        Me.LabelTipiPriorità.Name = "LabelTipiPriorità"
        Me.LabelTipiPriorità.Size = New System.Drawing.Size(288, 16)
        Me.LabelTipiPriorità.TabIndex = 128
        Me.LabelTipiPriorità.Text = "Priorità"
        Me.LabelTipiPriorità.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel6_SceltaGruppoSupporto
        '
        Me.Panel6_SceltaGruppoSupporto.Controls.Add(Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto)
        Me.Panel6_SceltaGruppoSupporto.Controls.Add(Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto)
        Me.Panel6_SceltaGruppoSupporto.Controls.Add(Me.LabelTitoloPanel6_GruppoSupporto)
        Me.Panel6_SceltaGruppoSupporto.Controls.Add(Me.PanelContenitoreGruppoSupportoSpecifico)
        Me.Panel6_SceltaGruppoSupporto.Controls.Add(Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile)
        Me.Panel6_SceltaGruppoSupporto.Location = New System.Drawing.Point(240, 56)
        Me.Panel6_SceltaGruppoSupporto.Name = "Panel6_SceltaGruppoSupporto"
        Me.Panel6_SceltaGruppoSupporto.Size = New System.Drawing.Size(712, 360)
        Me.Panel6_SceltaGruppoSupporto.TabIndex = 13
        '
        'RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto
        '
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.AutoSize = True
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Location = New System.Drawing.Point(16, 80)
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Name = "RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto"
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Size = New System.Drawing.Size(175, 17)
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.TabIndex = 145
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.TabStop = True
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Text = "Specifica un gruppo di supporto"
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto
        '
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.AutoSize = True
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Location = New System.Drawing.Point(16, 56)
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Name = "RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto"
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Size = New System.Drawing.Size(255, 17)
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.TabIndex = 144
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.TabStop = True
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Text = "Usa il gruppo di supporto predefinito per l'oggetto"
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.UseVisualStyleBackColor = True
        '
        'LabelTitoloPanel6_GruppoSupporto
        '
        Me.LabelTitoloPanel6_GruppoSupporto.BackColor = System.Drawing.Color.White
        Me.LabelTitoloPanel6_GruppoSupporto.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelTitoloPanel6_GruppoSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitoloPanel6_GruppoSupporto.Location = New System.Drawing.Point(0, 0)
        Me.LabelTitoloPanel6_GruppoSupporto.Name = "LabelTitoloPanel6_GruppoSupporto"
        Me.LabelTitoloPanel6_GruppoSupporto.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelTitoloPanel6_GruppoSupporto.Size = New System.Drawing.Size(712, 48)
        Me.LabelTitoloPanel6_GruppoSupporto.TabIndex = 126
        Me.LabelTitoloPanel6_GruppoSupporto.Text = "Gruppo di supporto della nuova operazione"
        Me.LabelTitoloPanel6_GruppoSupporto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelContenitoreGruppoSupportoSpecifico
        '
        Me.PanelContenitoreGruppoSupportoSpecifico.Controls.Add(Me.LabelDescrizioneTipiGruppoSupporto1)
        Me.PanelContenitoreGruppoSupportoSpecifico.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.PanelContenitoreGruppoSupportoSpecifico.Controls.Add(Me.LabelDescrizioneGruppiSupporto)
        Me.PanelContenitoreGruppoSupportoSpecifico.Controls.Add(Me.TextBoxNoteGruppoSupporto)
        Me.PanelContenitoreGruppoSupportoSpecifico.Controls.Add(Me.LabelDescrizioneTipiGruppoSupporto2)
        Me.PanelContenitoreGruppoSupportoSpecifico.Controls.Add(Me.TextBoxNoteTipoGruppoSupporto2)
        Me.PanelContenitoreGruppoSupportoSpecifico.Controls.Add(Me.ImageComboTipiGruppoSupporto1)
        Me.PanelContenitoreGruppoSupportoSpecifico.Controls.Add(Me.TextBoxNoteTipoGruppoSupporto1)
        Me.PanelContenitoreGruppoSupportoSpecifico.Controls.Add(Me.ImageComboTipiGruppoSupporto2)
        Me.PanelContenitoreGruppoSupportoSpecifico.Location = New System.Drawing.Point(32, 104)
        Me.PanelContenitoreGruppoSupportoSpecifico.Name = "PanelContenitoreGruppoSupportoSpecifico"
        Me.PanelContenitoreGruppoSupportoSpecifico.Size = New System.Drawing.Size(640, 248)
        Me.PanelContenitoreGruppoSupportoSpecifico.TabIndex = 146
        Me.PanelContenitoreGruppoSupportoSpecifico.Visible = False
        '
        'LabelDescrizioneTipiGruppoSupporto1
        '
        Me.LabelDescrizioneTipiGruppoSupporto1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipiGruppoSupporto1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipiGruppoSupporto1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipiGruppoSupporto1.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneTipiGruppoSupporto1.Name = "LabelDescrizioneTipiGruppoSupporto1"
        Me.LabelDescrizioneTipiGruppoSupporto1.Size = New System.Drawing.Size(152, 40)
        Me.LabelDescrizioneTipiGruppoSupporto1.TabIndex = 129
        Me.LabelDescrizioneTipiGruppoSupporto1.Text = "Tipo di gruppo di supporto di primo livello"
        Me.LabelDescrizioneTipiGruppoSupporto1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboGruppiSupporto
        '
        Me.ImageComboGruppiSupporto.Location = New System.Drawing.Point(168, 168)
        Me.ImageComboGruppiSupporto.Name = "ImageComboGruppiSupporto"
        Me.ImageComboGruppiSupporto.SelectedIndex = -1
        Me.ImageComboGruppiSupporto.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboGruppiSupporto.TabIndex = 128
        '
        'LabelDescrizioneGruppiSupporto
        '
        Me.LabelDescrizioneGruppiSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneGruppiSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneGruppiSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneGruppiSupporto.Location = New System.Drawing.Point(8, 168)
        Me.LabelDescrizioneGruppiSupporto.Name = "LabelDescrizioneGruppiSupporto"
        Me.LabelDescrizioneGruppiSupporto.Size = New System.Drawing.Size(152, 40)
        Me.LabelDescrizioneGruppiSupporto.TabIndex = 127
        Me.LabelDescrizioneGruppiSupporto.Text = "Gruppo di supporto"
        Me.LabelDescrizioneGruppiSupporto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxNoteGruppoSupporto
        '
        Me.TextBoxNoteGruppoSupporto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteGruppoSupporto.Location = New System.Drawing.Point(168, 192)
        Me.TextBoxNoteGruppoSupporto.Multiline = True
        Me.TextBoxNoteGruppoSupporto.Name = "TextBoxNoteGruppoSupporto"
        Me.TextBoxNoteGruppoSupporto.ReadOnly = True
        Me.TextBoxNoteGruppoSupporto.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteGruppoSupporto.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteGruppoSupporto.TabIndex = 135
        Me.TextBoxNoteGruppoSupporto.Text = "TextBoxNoteGruppoSupporto"
        '
        'LabelDescrizioneTipiGruppoSupporto2
        '
        Me.LabelDescrizioneTipiGruppoSupporto2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipiGruppoSupporto2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipiGruppoSupporto2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipiGruppoSupporto2.Location = New System.Drawing.Point(8, 88)
        Me.LabelDescrizioneTipiGruppoSupporto2.Name = "LabelDescrizioneTipiGruppoSupporto2"
        Me.LabelDescrizioneTipiGruppoSupporto2.Size = New System.Drawing.Size(152, 48)
        Me.LabelDescrizioneTipiGruppoSupporto2.TabIndex = 130
        Me.LabelDescrizioneTipiGruppoSupporto2.Text = "Tipo di gruppo di supporto di secondo livello"
        Me.LabelDescrizioneTipiGruppoSupporto2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxNoteTipoGruppoSupporto2
        '
        Me.TextBoxNoteTipoGruppoSupporto2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoGruppoSupporto2.Location = New System.Drawing.Point(168, 112)
        Me.TextBoxNoteTipoGruppoSupporto2.Multiline = True
        Me.TextBoxNoteTipoGruppoSupporto2.Name = "TextBoxNoteTipoGruppoSupporto2"
        Me.TextBoxNoteTipoGruppoSupporto2.ReadOnly = True
        Me.TextBoxNoteTipoGruppoSupporto2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoGruppoSupporto2.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoGruppoSupporto2.TabIndex = 134
        Me.TextBoxNoteTipoGruppoSupporto2.Text = "TextBoxNoteTipoGruppoSupporto2"
        '
        'ImageComboTipiGruppoSupporto1
        '
        Me.ImageComboTipiGruppoSupporto1.Location = New System.Drawing.Point(168, 8)
        Me.ImageComboTipiGruppoSupporto1.Name = "ImageComboTipiGruppoSupporto1"
        Me.ImageComboTipiGruppoSupporto1.SelectedIndex = -1
        Me.ImageComboTipiGruppoSupporto1.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiGruppoSupporto1.TabIndex = 132
        '
        'TextBoxNoteTipoGruppoSupporto1
        '
        Me.TextBoxNoteTipoGruppoSupporto1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNoteTipoGruppoSupporto1.Location = New System.Drawing.Point(168, 32)
        Me.TextBoxNoteTipoGruppoSupporto1.Multiline = True
        Me.TextBoxNoteTipoGruppoSupporto1.Name = "TextBoxNoteTipoGruppoSupporto1"
        Me.TextBoxNoteTipoGruppoSupporto1.ReadOnly = True
        Me.TextBoxNoteTipoGruppoSupporto1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteTipoGruppoSupporto1.Size = New System.Drawing.Size(464, 48)
        Me.TextBoxNoteTipoGruppoSupporto1.TabIndex = 133
        Me.TextBoxNoteTipoGruppoSupporto1.Text = "TextBoxNoteTipoGruppoSupporto1"
        '
        'ImageComboTipiGruppoSupporto2
        '
        Me.ImageComboTipiGruppoSupporto2.Location = New System.Drawing.Point(168, 88)
        Me.ImageComboTipiGruppoSupporto2.Name = "ImageComboTipiGruppoSupporto2"
        Me.ImageComboTipiGruppoSupporto2.SelectedIndex = -1
        Me.ImageComboTipiGruppoSupporto2.Size = New System.Drawing.Size(464, 24)
        Me.ImageComboTipiGruppoSupporto2.TabIndex = 131
        '
        'PanelContenitoreGruppoSupportoSpecificoNonDisponibile
        '
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.BackColor = System.Drawing.Color.White
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Controls.Add(Me.LabelGruppoSupportoSpecificoNonDisponibile)
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Location = New System.Drawing.Point(32, 104)
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Name = "PanelContenitoreGruppoSupportoSpecificoNonDisponibile"
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Size = New System.Drawing.Size(640, 32)
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.TabIndex = 150
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Visible = False
        '
        'LabelGruppoSupportoSpecificoNonDisponibile
        '
        Me.LabelGruppoSupportoSpecificoNonDisponibile.BackColor = System.Drawing.Color.White
        Me.LabelGruppoSupportoSpecificoNonDisponibile.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelGruppoSupportoSpecificoNonDisponibile.ForeColor = System.Drawing.Color.Red
        Me.LabelGruppoSupportoSpecificoNonDisponibile.Location = New System.Drawing.Point(8, 8)
        Me.LabelGruppoSupportoSpecificoNonDisponibile.Name = "LabelGruppoSupportoSpecificoNonDisponibile"
        Me.LabelGruppoSupportoSpecificoNonDisponibile.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.LabelGruppoSupportoSpecificoNonDisponibile.Size = New System.Drawing.Size(624, 16)
        Me.LabelGruppoSupportoSpecificoNonDisponibile.TabIndex = 127
        Me.LabelGruppoSupportoSpecificoNonDisponibile.Text = "Il tipo di problema selezionato non ha gruppi di supporto utilizzabili"
        Me.LabelGruppoSupportoSpecificoNonDisponibile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBoxIconaVuota
        '
        Me.PictureBoxIconaVuota.Image = CType(resources.GetObject("PictureBoxIconaVuota.Image"), System.Drawing.Image)
        Me.PictureBoxIconaVuota.Location = New System.Drawing.Point(881, 569)
        Me.PictureBoxIconaVuota.Name = "PictureBoxIconaVuota"
        Me.PictureBoxIconaVuota.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconaVuota.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIconaVuota.TabIndex = 140
        Me.PictureBoxIconaVuota.TabStop = False
        '
        'PictureBoxTipoIconaServizioEnterprise
        '
        Me.PictureBoxTipoIconaServizioEnterprise.Image = CType(resources.GetObject("PictureBoxTipoIconaServizioEnterprise.Image"), System.Drawing.Image)
        Me.PictureBoxTipoIconaServizioEnterprise.Location = New System.Drawing.Point(904, 568)
        Me.PictureBoxTipoIconaServizioEnterprise.Name = "PictureBoxTipoIconaServizioEnterprise"
        Me.PictureBoxTipoIconaServizioEnterprise.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoIconaServizioEnterprise.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoIconaServizioEnterprise.TabIndex = 144
        Me.PictureBoxTipoIconaServizioEnterprise.TabStop = False
        '
        'PictureBoxTipoIconaPostazioneGenerica
        '
        Me.PictureBoxTipoIconaPostazioneGenerica.Image = CType(resources.GetObject("PictureBoxTipoIconaPostazioneGenerica.Image"), System.Drawing.Image)
        Me.PictureBoxTipoIconaPostazioneGenerica.Location = New System.Drawing.Point(928, 568)
        Me.PictureBoxTipoIconaPostazioneGenerica.Name = "PictureBoxTipoIconaPostazioneGenerica"
        Me.PictureBoxTipoIconaPostazioneGenerica.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoIconaPostazioneGenerica.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoIconaPostazioneGenerica.TabIndex = 145
        Me.PictureBoxTipoIconaPostazioneGenerica.TabStop = False
        '
        'PictureBoxTipoIconaOggettoHardwareGenerico
        '
        Me.PictureBoxTipoIconaOggettoHardwareGenerico.Image = CType(resources.GetObject("PictureBoxTipoIconaOggettoHardwareGenerico.Image"), System.Drawing.Image)
        Me.PictureBoxTipoIconaOggettoHardwareGenerico.Location = New System.Drawing.Point(952, 568)
        Me.PictureBoxTipoIconaOggettoHardwareGenerico.Name = "PictureBoxTipoIconaOggettoHardwareGenerico"
        Me.PictureBoxTipoIconaOggettoHardwareGenerico.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoIconaOggettoHardwareGenerico.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoIconaOggettoHardwareGenerico.TabIndex = 146
        Me.PictureBoxTipoIconaOggettoHardwareGenerico.TabStop = False
        '
        'WizardOperazionePianoOperativo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel3_SceltaTipoProblema)
        Me.Controls.Add(Me.Panel2_SceltaOperazioneEsistenteONuova)
        Me.Controls.Add(Me.Panel1_SceltaTipoSoluzione)
        Me.Controls.Add(Me.Panel5_SceltaContratto)
        Me.Controls.Add(Me.Panel4_SceltaOggetto)
        Me.Controls.Add(Me.Panel6_SceltaGruppoSupporto)
        Me.Controls.Add(Me.PictureBoxTipoIconaOggettoHardwareGenerico)
        Me.Controls.Add(Me.PictureBoxTipoIconaPostazioneGenerica)
        Me.Controls.Add(Me.PictureBoxTipoIconaServizioEnterprise)
        Me.Controls.Add(Me.PictureBoxIconaVuota)
        Me.Name = "WizardOperazionePianoOperativo"
        Me.Size = New System.Drawing.Size(1044, 660)
        Me.Panel3_SceltaTipoProblema.ResumeLayout(False)
        Me.Panel3_SceltaTipoProblema.PerformLayout()
        Me.Panel1_SceltaTipoSoluzione.ResumeLayout(False)
        Me.Panel1_SceltaTipoSoluzione.PerformLayout()
        Me.Panel2_SceltaOperazioneEsistenteONuova.ResumeLayout(False)
        Me.Panel2_SceltaOperazioneEsistenteONuova.PerformLayout()
        Me.Panel4_SceltaOggetto.ResumeLayout(False)
        Me.Panel4_SceltaOggetto.PerformLayout()
        Me.PanelOggettoPredefinito.ResumeLayout(False)
        Me.PanelOggettoPredefinito.PerformLayout()
        CType(Me.PictureBoxIconaOggettoPredefinito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelServizioEnterprise.ResumeLayout(False)
        Me.PanelServizioEnterprise.PerformLayout()
        CType(Me.PictureBoxIconaServizioEnterprise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOggettoHardware.ResumeLayout(False)
        Me.PanelOggettoHardware.PerformLayout()
        CType(Me.PictureBoxIconaTipoHardware, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelPostazione.ResumeLayout(False)
        Me.PanelPostazione.PerformLayout()
        CType(Me.PictureBoxIconaTipoPostazione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5_SceltaContratto.ResumeLayout(False)
        Me.Panel5_SceltaContratto.PerformLayout()
        Me.PanelContenitoreContrattoSpecificoNonDisponibile.ResumeLayout(False)
        Me.PanelContenitoreContrattoSpecifico.ResumeLayout(False)
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6_SceltaGruppoSupporto.ResumeLayout(False)
        Me.Panel6_SceltaGruppoSupporto.PerformLayout()
        Me.PanelContenitoreGruppoSupportoSpecifico.ResumeLayout(False)
        Me.PanelContenitoreGruppoSupportoSpecifico.PerformLayout()
        Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.ResumeLayout(False)
        CType(Me.PictureBoxIconaVuota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTipoIconaServizioEnterprise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTipoIconaPostazioneGenerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTipoIconaOggettoHardwareGenerico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

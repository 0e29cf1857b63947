<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloPostazioneEreditatoDatiRentador351
    Inherits _ControlloOggettoGenerico350

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloPostazioneEreditatoDatiRentador351))
        Me.PictureBoxImmagineUtente = New System.Windows.Forms.PictureBox()
        Me.PictureBoxNascostaImmagineUtentePredefinito = New System.Windows.Forms.PictureBox()
        Me.TextBoxMatricolaAziendale = New System.Windows.Forms.TextBox()
        Me.LabelMatricolaAziendale = New System.Windows.Forms.Label()
        Me.TextBoxDipartimento = New System.Windows.Forms.TextBox()
        Me.LabelDipartimento = New System.Windows.Forms.Label()
        Me.CheckBoxAttivaAggiornamentoAutomatico = New System.Windows.Forms.CheckBox()
        Me.ImageComboBoxTipoPostazione = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipoPostazione = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoFax = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoFax = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoAbitazione2 = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoAbitazione2 = New System.Windows.Forms.Label()
        Me.TextBoxTelefono2 = New System.Windows.Forms.TextBox()
        Me.LabelTelefono2 = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoMobile = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoMobile = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoAbitazione = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoAbitazione = New System.Windows.Forms.Label()
        Me.TextBoxLoginUtenteDominioAssociato = New System.Windows.Forms.TextBox()
        Me.LabelUtenteDominioAssociato = New System.Windows.Forms.Label()
        Me.TextBoxEMail = New System.Windows.Forms.TextBox()
        Me.LabelEMail = New System.Windows.Forms.Label()
        Me.TextBoxTelefono = New System.Windows.Forms.TextBox()
        Me.LabelTelefono = New System.Windows.Forms.Label()
        Me.TextBoxDescrizionePostazione = New System.Windows.Forms.TextBox()
        Me.LabelDescrizionePostazione = New System.Windows.Forms.Label()
        Me.TableLayoutPanelTelefoni = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelEMail = New System.Windows.Forms.Panel()
        Me.ButtonInviaEMail = New System.Windows.Forms.Button()
        Me.CheckBoxMostraInRubrica = New System.Windows.Forms.CheckBox()
        Me.TextBoxPrefisso = New System.Windows.Forms.TextBox()
        Me.LabelPrefisso = New System.Windows.Forms.Label()
        Me.LabelRuolo = New System.Windows.Forms.Label()
        Me.TextBoxRuolo = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanelDescrizione = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBoxSwPostazionePredefinita = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanelDipartimento = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRiga2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRiga1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelScadenzaElemento = New System.Windows.Forms.TableLayoutPanel()
        Me.CalendarioPersonalizzatoDataScadenzaElemento = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.LabelDataScadenzaElemento = New System.Windows.Forms.Label()
        Me.TableLayoutPanelGenerale = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelEMailSIP = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelSIP = New System.Windows.Forms.Panel()
        Me.ButtonAvviaChat = New System.Windows.Forms.Button()
        Me.TextBoxSIP = New System.Windows.Forms.TextBox()
        Me.LabelSIP = New System.Windows.Forms.Label()
        CType(Me.PictureBoxImmagineUtente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNascostaImmagineUtentePredefinito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelTelefoni.SuspendLayout()
        Me.PanelEMail.SuspendLayout()
        Me.TableLayoutPanelDescrizione.SuspendLayout()
        Me.TableLayoutPanelDipartimento.SuspendLayout()
        Me.TableLayoutPanelRiga2.SuspendLayout()
        Me.TableLayoutPanelRiga1.SuspendLayout()
        Me.TableLayoutPanelScadenzaElemento.SuspendLayout()
        Me.TableLayoutPanelGenerale.SuspendLayout()
        Me.TableLayoutPanelEMailSIP.SuspendLayout()
        Me.PanelSIP.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxImmagineUtente
        '
        Me.PictureBoxImmagineUtente.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxImmagineUtente.Image = CType(resources.GetObject("PictureBoxImmagineUtente.Image"), System.Drawing.Image)
        Me.PictureBoxImmagineUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxImmagineUtente.Location = New System.Drawing.Point(3, 3)
        Me.PictureBoxImmagineUtente.Name = "PictureBoxImmagineUtente"
        Me.PictureBoxImmagineUtente.Size = New System.Drawing.Size(72, 72)
        Me.PictureBoxImmagineUtente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxImmagineUtente.TabIndex = 137
        Me.PictureBoxImmagineUtente.TabStop = False
        '
        'PictureBoxNascostaImmagineUtentePredefinito
        '
        Me.PictureBoxNascostaImmagineUtentePredefinito.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxNascostaImmagineUtentePredefinito.Image = CType(resources.GetObject("PictureBoxNascostaImmagineUtentePredefinito.Image"), System.Drawing.Image)
        Me.PictureBoxNascostaImmagineUtentePredefinito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxNascostaImmagineUtentePredefinito.Location = New System.Drawing.Point(16, 64)
        Me.PictureBoxNascostaImmagineUtentePredefinito.Name = "PictureBoxNascostaImmagineUtentePredefinito"
        Me.PictureBoxNascostaImmagineUtentePredefinito.Size = New System.Drawing.Size(72, 72)
        Me.PictureBoxNascostaImmagineUtentePredefinito.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxNascostaImmagineUtentePredefinito.TabIndex = 136
        Me.PictureBoxNascostaImmagineUtentePredefinito.TabStop = False
        Me.PictureBoxNascostaImmagineUtentePredefinito.Visible = False
        '
        'TextBoxMatricolaAziendale
        '
        Me.TextBoxMatricolaAziendale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxMatricolaAziendale.Location = New System.Drawing.Point(337, 63)
        Me.TextBoxMatricolaAziendale.MaxLength = 30
        Me.TextBoxMatricolaAziendale.Name = "TextBoxMatricolaAziendale"
        Me.TextBoxMatricolaAziendale.Size = New System.Drawing.Size(161, 20)
        Me.TextBoxMatricolaAziendale.TabIndex = 135
        Me.TextBoxMatricolaAziendale.Text = "TextBoxMatricolaAziendale"
        '
        'LabelMatricolaAziendale
        '
        Me.LabelMatricolaAziendale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMatricolaAziendale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMatricolaAziendale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelMatricolaAziendale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMatricolaAziendale.Location = New System.Drawing.Point(337, 44)
        Me.LabelMatricolaAziendale.Name = "LabelMatricolaAziendale"
        Me.LabelMatricolaAziendale.Size = New System.Drawing.Size(161, 16)
        Me.LabelMatricolaAziendale.TabIndex = 134
        Me.LabelMatricolaAziendale.Text = "LabelMatricolaAziendale"
        Me.LabelMatricolaAziendale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDipartimento
        '
        Me.TextBoxDipartimento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxDipartimento.Location = New System.Drawing.Point(3, 19)
        Me.TextBoxDipartimento.MaxLength = 100
        Me.TextBoxDipartimento.Name = "TextBoxDipartimento"
        Me.TextBoxDipartimento.Size = New System.Drawing.Size(286, 20)
        Me.TextBoxDipartimento.TabIndex = 129
        Me.TextBoxDipartimento.Text = "TextBoxDipartimento"
        '
        'LabelDipartimento
        '
        Me.LabelDipartimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDipartimento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDipartimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDipartimento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDipartimento.Location = New System.Drawing.Point(3, 0)
        Me.LabelDipartimento.Name = "LabelDipartimento"
        Me.LabelDipartimento.Size = New System.Drawing.Size(286, 16)
        Me.LabelDipartimento.TabIndex = 128
        Me.LabelDipartimento.Text = "LabelDipartimento"
        Me.LabelDipartimento.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxAttivaAggiornamentoAutomatico
        '
        Me.CheckBoxAttivaAggiornamentoAutomatico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAttivaAggiornamentoAutomatico.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxAttivaAggiornamentoAutomatico.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAttivaAggiornamentoAutomatico.Location = New System.Drawing.Point(3, 3)
        Me.CheckBoxAttivaAggiornamentoAutomatico.Name = "CheckBoxAttivaAggiornamentoAutomatico"
        Me.CheckBoxAttivaAggiornamentoAutomatico.Size = New System.Drawing.Size(169, 16)
        Me.CheckBoxAttivaAggiornamentoAutomatico.TabIndex = 127
        Me.CheckBoxAttivaAggiornamentoAutomatico.Text = "Attiva aggiornamento automatico"
        Me.CheckBoxAttivaAggiornamentoAutomatico.UseVisualStyleBackColor = False
        '
        'ImageComboBoxTipoPostazione
        '
        Me.ImageComboBoxTipoPostazione.Dock = System.Windows.Forms.DockStyle.Top
        Me.ImageComboBoxTipoPostazione.Location = New System.Drawing.Point(295, 3)
        Me.ImageComboBoxTipoPostazione.Name = "ImageComboBoxTipoPostazione"
        Me.ImageComboBoxTipoPostazione.SelectedIndex = -1
        Me.ImageComboBoxTipoPostazione.Size = New System.Drawing.Size(287, 24)
        Me.ImageComboBoxTipoPostazione.TabIndex = 126
        '
        'LabelTipoPostazione
        '
        Me.LabelTipoPostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoPostazione.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelTipoPostazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoPostazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoPostazione.Location = New System.Drawing.Point(178, 0)
        Me.LabelTipoPostazione.Name = "LabelTipoPostazione"
        Me.LabelTipoPostazione.Size = New System.Drawing.Size(111, 16)
        Me.LabelTipoPostazione.TabIndex = 125
        Me.LabelTipoPostazione.Text = "LabelTipoPostazione"
        Me.LabelTipoPostazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxTelefonoFax
        '
        Me.TextBoxTelefonoFax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoFax.Location = New System.Drawing.Point(3, 63)
        Me.TextBoxTelefonoFax.MaxLength = 20
        Me.TextBoxTelefonoFax.Name = "TextBoxTelefonoFax"
        Me.TextBoxTelefonoFax.Size = New System.Drawing.Size(188, 20)
        Me.TextBoxTelefonoFax.TabIndex = 124
        Me.TextBoxTelefonoFax.Text = "TextBoxTelefonoFax"
        '
        'LabelTelefonoFax
        '
        Me.LabelTelefonoFax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoFax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoFax.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoFax.Location = New System.Drawing.Point(3, 44)
        Me.LabelTelefonoFax.Name = "LabelTelefonoFax"
        Me.LabelTelefonoFax.Size = New System.Drawing.Size(188, 16)
        Me.LabelTelefonoFax.TabIndex = 123
        Me.LabelTelefonoFax.Text = "LabelTelefonoFax"
        Me.LabelTelefonoFax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefonoAbitazione2
        '
        Me.TextBoxTelefonoAbitazione2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoAbitazione2.Location = New System.Drawing.Point(391, 63)
        Me.TextBoxTelefonoAbitazione2.MaxLength = 20
        Me.TextBoxTelefonoAbitazione2.Name = "TextBoxTelefonoAbitazione2"
        Me.TextBoxTelefonoAbitazione2.Size = New System.Drawing.Size(191, 20)
        Me.TextBoxTelefonoAbitazione2.TabIndex = 122
        Me.TextBoxTelefonoAbitazione2.Text = "TextBoxTelefonoAbitazione2"
        '
        'LabelTelefonoAbitazione2
        '
        Me.LabelTelefonoAbitazione2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoAbitazione2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoAbitazione2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoAbitazione2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoAbitazione2.Location = New System.Drawing.Point(391, 44)
        Me.LabelTelefonoAbitazione2.Name = "LabelTelefonoAbitazione2"
        Me.LabelTelefonoAbitazione2.Size = New System.Drawing.Size(191, 16)
        Me.LabelTelefonoAbitazione2.TabIndex = 121
        Me.LabelTelefonoAbitazione2.Text = "LabelTelefonoAbitazione2"
        Me.LabelTelefonoAbitazione2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefono2
        '
        Me.TextBoxTelefono2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefono2.Location = New System.Drawing.Point(197, 19)
        Me.TextBoxTelefono2.MaxLength = 20
        Me.TextBoxTelefono2.Name = "TextBoxTelefono2"
        Me.TextBoxTelefono2.Size = New System.Drawing.Size(188, 20)
        Me.TextBoxTelefono2.TabIndex = 120
        Me.TextBoxTelefono2.Text = "TextBoxTelefono2"
        '
        'LabelTelefono2
        '
        Me.LabelTelefono2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefono2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefono2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefono2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefono2.Location = New System.Drawing.Point(197, 0)
        Me.LabelTelefono2.Name = "LabelTelefono2"
        Me.LabelTelefono2.Size = New System.Drawing.Size(188, 16)
        Me.LabelTelefono2.TabIndex = 119
        Me.LabelTelefono2.Text = "LabelTelefono2"
        Me.LabelTelefono2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefonoMobile
        '
        Me.TextBoxTelefonoMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoMobile.Location = New System.Drawing.Point(391, 19)
        Me.TextBoxTelefonoMobile.MaxLength = 20
        Me.TextBoxTelefonoMobile.Name = "TextBoxTelefonoMobile"
        Me.TextBoxTelefonoMobile.Size = New System.Drawing.Size(191, 20)
        Me.TextBoxTelefonoMobile.TabIndex = 118
        Me.TextBoxTelefonoMobile.Text = "TextBoxTelefonoMobile"
        '
        'LabelTelefonoMobile
        '
        Me.LabelTelefonoMobile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoMobile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoMobile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoMobile.Location = New System.Drawing.Point(391, 0)
        Me.LabelTelefonoMobile.Name = "LabelTelefonoMobile"
        Me.LabelTelefonoMobile.Size = New System.Drawing.Size(191, 16)
        Me.LabelTelefonoMobile.TabIndex = 117
        Me.LabelTelefonoMobile.Text = "LabelTelefonoMobile"
        Me.LabelTelefonoMobile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefonoAbitazione
        '
        Me.TextBoxTelefonoAbitazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoAbitazione.Location = New System.Drawing.Point(197, 63)
        Me.TextBoxTelefonoAbitazione.MaxLength = 20
        Me.TextBoxTelefonoAbitazione.Name = "TextBoxTelefonoAbitazione"
        Me.TextBoxTelefonoAbitazione.Size = New System.Drawing.Size(188, 20)
        Me.TextBoxTelefonoAbitazione.TabIndex = 116
        Me.TextBoxTelefonoAbitazione.Text = "TextBoxTelefonoAbitazione"
        '
        'LabelTelefonoAbitazione
        '
        Me.LabelTelefonoAbitazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoAbitazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoAbitazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoAbitazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoAbitazione.Location = New System.Drawing.Point(197, 44)
        Me.LabelTelefonoAbitazione.Name = "LabelTelefonoAbitazione"
        Me.LabelTelefonoAbitazione.Size = New System.Drawing.Size(188, 16)
        Me.LabelTelefonoAbitazione.TabIndex = 115
        Me.LabelTelefonoAbitazione.Text = "LabelTelefonoAbitazione"
        Me.LabelTelefonoAbitazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxLoginUtenteDominioAssociato
        '
        Me.TextBoxLoginUtenteDominioAssociato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxLoginUtenteDominioAssociato.Location = New System.Drawing.Point(170, 63)
        Me.TextBoxLoginUtenteDominioAssociato.Name = "TextBoxLoginUtenteDominioAssociato"
        Me.TextBoxLoginUtenteDominioAssociato.Size = New System.Drawing.Size(161, 20)
        Me.TextBoxLoginUtenteDominioAssociato.TabIndex = 113
        Me.TextBoxLoginUtenteDominioAssociato.Text = "TextBoxLoginUtenteDominioAssociato"
        '
        'LabelUtenteDominioAssociato
        '
        Me.LabelUtenteDominioAssociato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelUtenteDominioAssociato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelUtenteDominioAssociato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelUtenteDominioAssociato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelUtenteDominioAssociato.Location = New System.Drawing.Point(170, 44)
        Me.LabelUtenteDominioAssociato.Name = "LabelUtenteDominioAssociato"
        Me.LabelUtenteDominioAssociato.Size = New System.Drawing.Size(161, 16)
        Me.LabelUtenteDominioAssociato.TabIndex = 112
        Me.LabelUtenteDominioAssociato.Text = "LabelUtenteDominioAssociato"
        Me.LabelUtenteDominioAssociato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxEMail
        '
        Me.TextBoxEMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxEMail.Location = New System.Drawing.Point(0, 0)
        Me.TextBoxEMail.MaxLength = 100
        Me.TextBoxEMail.Name = "TextBoxEMail"
        Me.TextBoxEMail.Size = New System.Drawing.Size(246, 20)
        Me.TextBoxEMail.TabIndex = 111
        Me.TextBoxEMail.Text = "TextBoxEMail"
        '
        'LabelEMail
        '
        Me.LabelEMail.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelEMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelEMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelEMail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelEMail.Location = New System.Drawing.Point(3, 0)
        Me.LabelEMail.Name = "LabelEMail"
        Me.LabelEMail.Size = New System.Drawing.Size(286, 16)
        Me.LabelEMail.TabIndex = 110
        Me.LabelEMail.Text = "LabelEMail"
        Me.LabelEMail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefono
        '
        Me.TextBoxTelefono.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefono.Location = New System.Drawing.Point(3, 19)
        Me.TextBoxTelefono.MaxLength = 20
        Me.TextBoxTelefono.Name = "TextBoxTelefono"
        Me.TextBoxTelefono.Size = New System.Drawing.Size(188, 20)
        Me.TextBoxTelefono.TabIndex = 109
        Me.TextBoxTelefono.Text = "TextBoxTelefono"
        '
        'LabelTelefono
        '
        Me.LabelTelefono.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefono.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefono.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefono.Location = New System.Drawing.Point(3, 0)
        Me.LabelTelefono.Name = "LabelTelefono"
        Me.LabelTelefono.Size = New System.Drawing.Size(188, 16)
        Me.LabelTelefono.TabIndex = 108
        Me.LabelTelefono.Text = "LabelTelefono"
        Me.LabelTelefono.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDescrizionePostazione
        '
        Me.TableLayoutPanelDescrizione.SetColumnSpan(Me.TextBoxDescrizionePostazione, 2)
        Me.TextBoxDescrizionePostazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxDescrizionePostazione.Location = New System.Drawing.Point(170, 19)
        Me.TextBoxDescrizionePostazione.MaxLength = 100
        Me.TextBoxDescrizionePostazione.Name = "TextBoxDescrizionePostazione"
        Me.TextBoxDescrizionePostazione.Size = New System.Drawing.Size(328, 20)
        Me.TextBoxDescrizionePostazione.TabIndex = 107
        Me.TextBoxDescrizionePostazione.Text = "TextBoxDescrizionePostazione"
        '
        'LabelDescrizionePostazione
        '
        Me.LabelDescrizionePostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanelDescrizione.SetColumnSpan(Me.LabelDescrizionePostazione, 2)
        Me.LabelDescrizionePostazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizionePostazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizionePostazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePostazione.Location = New System.Drawing.Point(170, 0)
        Me.LabelDescrizionePostazione.Name = "LabelDescrizionePostazione"
        Me.LabelDescrizionePostazione.Size = New System.Drawing.Size(328, 16)
        Me.LabelDescrizionePostazione.TabIndex = 106
        Me.LabelDescrizionePostazione.Text = "LabelDescrizionePostazione"
        Me.LabelDescrizionePostazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanelTelefoni
        '
        Me.TableLayoutPanelTelefoni.ColumnCount = 3
        Me.TableLayoutPanelTelefoni.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelTelefoni.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelTelefoni.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.LabelTelefono, 0, 0)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.TextBoxTelefono, 0, 1)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.LabelTelefono2, 1, 0)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.TextBoxTelefono2, 1, 1)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.LabelTelefonoMobile, 2, 0)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.TextBoxTelefonoMobile, 2, 1)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.LabelTelefonoFax, 0, 3)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.TextBoxTelefonoFax, 0, 4)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.LabelTelefonoAbitazione, 1, 3)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.TextBoxTelefonoAbitazione, 1, 4)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.LabelTelefonoAbitazione2, 2, 3)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.TextBoxTelefonoAbitazione2, 2, 4)
        Me.TableLayoutPanelTelefoni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelTelefoni.Location = New System.Drawing.Point(3, 223)
        Me.TableLayoutPanelTelefoni.Name = "TableLayoutPanelTelefoni"
        Me.TableLayoutPanelTelefoni.RowCount = 6
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelTelefoni.Size = New System.Drawing.Size(585, 89)
        Me.TableLayoutPanelTelefoni.TabIndex = 138
        '
        'PanelEMail
        '
        Me.PanelEMail.Controls.Add(Me.TextBoxEMail)
        Me.PanelEMail.Controls.Add(Me.ButtonInviaEMail)
        Me.PanelEMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEMail.Location = New System.Drawing.Point(3, 19)
        Me.PanelEMail.Name = "PanelEMail"
        Me.PanelEMail.Size = New System.Drawing.Size(286, 26)
        Me.PanelEMail.TabIndex = 146
        '
        'ButtonInviaEMail
        '
        Me.ButtonInviaEMail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonInviaEMail.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_EMAIL
        Me.ButtonInviaEMail.Location = New System.Drawing.Point(252, 0)
        Me.ButtonInviaEMail.Name = "ButtonInviaEMail"
        Me.ButtonInviaEMail.Size = New System.Drawing.Size(32, 23)
        Me.ButtonInviaEMail.TabIndex = 150
        Me.ButtonInviaEMail.UseVisualStyleBackColor = True
        '
        'CheckBoxMostraInRubrica
        '
        Me.CheckBoxMostraInRubrica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxMostraInRubrica.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxMostraInRubrica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxMostraInRubrica.Location = New System.Drawing.Point(3, 33)
        Me.CheckBoxMostraInRubrica.Name = "CheckBoxMostraInRubrica"
        Me.CheckBoxMostraInRubrica.Size = New System.Drawing.Size(169, 16)
        Me.CheckBoxMostraInRubrica.TabIndex = 139
        Me.CheckBoxMostraInRubrica.Text = "Mostra in rubrica"
        Me.CheckBoxMostraInRubrica.UseVisualStyleBackColor = False
        '
        'TextBoxPrefisso
        '
        Me.TextBoxPrefisso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxPrefisso.Location = New System.Drawing.Point(3, 19)
        Me.TextBoxPrefisso.MaxLength = 100
        Me.TextBoxPrefisso.Name = "TextBoxPrefisso"
        Me.TextBoxPrefisso.Size = New System.Drawing.Size(161, 20)
        Me.TextBoxPrefisso.TabIndex = 141
        Me.TextBoxPrefisso.Text = "TextBoxPrefisso"
        '
        'LabelPrefisso
        '
        Me.LabelPrefisso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelPrefisso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelPrefisso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelPrefisso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelPrefisso.Location = New System.Drawing.Point(3, 0)
        Me.LabelPrefisso.Name = "LabelPrefisso"
        Me.LabelPrefisso.Size = New System.Drawing.Size(161, 16)
        Me.LabelPrefisso.TabIndex = 140
        Me.LabelPrefisso.Text = "LabelPrefisso"
        Me.LabelPrefisso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelRuolo
        '
        Me.LabelRuolo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelRuolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelRuolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelRuolo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRuolo.Location = New System.Drawing.Point(295, 0)
        Me.LabelRuolo.Name = "LabelRuolo"
        Me.LabelRuolo.Size = New System.Drawing.Size(287, 16)
        Me.LabelRuolo.TabIndex = 142
        Me.LabelRuolo.Text = "LabelRuolo"
        Me.LabelRuolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxRuolo
        '
        Me.TextBoxRuolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxRuolo.Location = New System.Drawing.Point(295, 19)
        Me.TextBoxRuolo.MaxLength = 30
        Me.TextBoxRuolo.Name = "TextBoxRuolo"
        Me.TextBoxRuolo.Size = New System.Drawing.Size(287, 20)
        Me.TextBoxRuolo.TabIndex = 143
        Me.TextBoxRuolo.Text = "TextBoxRuolo"
        '
        'TableLayoutPanelDescrizione
        '
        Me.TableLayoutPanelDescrizione.ColumnCount = 3
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.CheckBoxSwPostazionePredefinita, 0, 4)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelPrefisso, 0, 0)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxPrefisso, 0, 1)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelDescrizionePostazione, 1, 0)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxDescrizionePostazione, 1, 1)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelMatricolaAziendale, 2, 3)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxMatricolaAziendale, 2, 4)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelUtenteDominioAssociato, 1, 3)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxLoginUtenteDominioAssociato, 1, 4)
        Me.TableLayoutPanelDescrizione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelDescrizione.Location = New System.Drawing.Point(81, 3)
        Me.TableLayoutPanelDescrizione.Name = "TableLayoutPanelDescrizione"
        Me.TableLayoutPanelDescrizione.RowCount = 5
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDescrizione.Size = New System.Drawing.Size(501, 91)
        Me.TableLayoutPanelDescrizione.TabIndex = 144
        '
        'CheckBoxSwPostazionePredefinita
        '
        Me.CheckBoxSwPostazionePredefinita.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxSwPostazionePredefinita.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxSwPostazionePredefinita.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxSwPostazionePredefinita.Location = New System.Drawing.Point(3, 63)
        Me.CheckBoxSwPostazionePredefinita.Name = "CheckBoxSwPostazionePredefinita"
        Me.CheckBoxSwPostazionePredefinita.Size = New System.Drawing.Size(161, 16)
        Me.CheckBoxSwPostazionePredefinita.TabIndex = 140
        Me.CheckBoxSwPostazionePredefinita.Text = "Postazione predefinita"
        Me.CheckBoxSwPostazionePredefinita.UseVisualStyleBackColor = False
        '
        'TableLayoutPanelDipartimento
        '
        Me.TableLayoutPanelDipartimento.ColumnCount = 2
        Me.TableLayoutPanelDipartimento.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelDipartimento.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelDipartimento.Controls.Add(Me.LabelRuolo, 1, 0)
        Me.TableLayoutPanelDipartimento.Controls.Add(Me.TextBoxRuolo, 1, 1)
        Me.TableLayoutPanelDipartimento.Controls.Add(Me.LabelDipartimento, 0, 0)
        Me.TableLayoutPanelDipartimento.Controls.Add(Me.TextBoxDipartimento, 0, 1)
        Me.TableLayoutPanelDipartimento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelDipartimento.Location = New System.Drawing.Point(3, 172)
        Me.TableLayoutPanelDipartimento.Name = "TableLayoutPanelDipartimento"
        Me.TableLayoutPanelDipartimento.RowCount = 2
        Me.TableLayoutPanelDipartimento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelDipartimento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDipartimento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDipartimento.Size = New System.Drawing.Size(585, 45)
        Me.TableLayoutPanelDipartimento.TabIndex = 145
        '
        'TableLayoutPanelRiga2
        '
        Me.TableLayoutPanelRiga2.ColumnCount = 2
        Me.TableLayoutPanelRiga2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.TableLayoutPanelRiga2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRiga2.Controls.Add(Me.TableLayoutPanelDescrizione, 1, 0)
        Me.TableLayoutPanelRiga2.Controls.Add(Me.PictureBoxImmagineUtente, 0, 0)
        Me.TableLayoutPanelRiga2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRiga2.Location = New System.Drawing.Point(3, 69)
        Me.TableLayoutPanelRiga2.Name = "TableLayoutPanelRiga2"
        Me.TableLayoutPanelRiga2.RowCount = 1
        Me.TableLayoutPanelRiga2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRiga2.Size = New System.Drawing.Size(585, 97)
        Me.TableLayoutPanelRiga2.TabIndex = 146
        '
        'TableLayoutPanelRiga1
        '
        Me.TableLayoutPanelRiga1.ColumnCount = 3
        Me.TableLayoutPanelRiga1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanelRiga1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelRiga1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelRiga1.Controls.Add(Me.CheckBoxAttivaAggiornamentoAutomatico, 0, 0)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.CheckBoxMostraInRubrica, 0, 1)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.LabelTipoPostazione, 1, 0)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.ImageComboBoxTipoPostazione, 2, 0)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.TableLayoutPanelScadenzaElemento, 2, 1)
        Me.TableLayoutPanelRiga1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRiga1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanelRiga1.Name = "TableLayoutPanelRiga1"
        Me.TableLayoutPanelRiga1.RowCount = 2
        Me.TableLayoutPanelRiga1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanelRiga1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanelRiga1.Size = New System.Drawing.Size(585, 60)
        Me.TableLayoutPanelRiga1.TabIndex = 147
        '
        'TableLayoutPanelScadenzaElemento
        '
        Me.TableLayoutPanelScadenzaElemento.ColumnCount = 2
        Me.TableLayoutPanelScadenzaElemento.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelScadenzaElemento.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelScadenzaElemento.Controls.Add(Me.CalendarioPersonalizzatoDataScadenzaElemento, 1, 0)
        Me.TableLayoutPanelScadenzaElemento.Controls.Add(Me.LabelDataScadenzaElemento, 0, 0)
        Me.TableLayoutPanelScadenzaElemento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelScadenzaElemento.Location = New System.Drawing.Point(295, 33)
        Me.TableLayoutPanelScadenzaElemento.Name = "TableLayoutPanelScadenzaElemento"
        Me.TableLayoutPanelScadenzaElemento.RowCount = 1
        Me.TableLayoutPanelScadenzaElemento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelScadenzaElemento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanelScadenzaElemento.Size = New System.Drawing.Size(287, 24)
        Me.TableLayoutPanelScadenzaElemento.TabIndex = 141
        '
        'CalendarioPersonalizzatoDataScadenzaElemento
        '
        Me.CalendarioPersonalizzatoDataScadenzaElemento.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Location = New System.Drawing.Point(146, 3)
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Name = "CalendarioPersonalizzatoDataScadenzaElemento"
        Me.CalendarioPersonalizzatoDataScadenzaElemento.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Size = New System.Drawing.Size(138, 18)
        Me.CalendarioPersonalizzatoDataScadenzaElemento.TabIndex = 128
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'LabelDataScadenzaElemento
        '
        Me.LabelDataScadenzaElemento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDataScadenzaElemento.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelDataScadenzaElemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataScadenzaElemento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataScadenzaElemento.Location = New System.Drawing.Point(3, 0)
        Me.LabelDataScadenzaElemento.Name = "LabelDataScadenzaElemento"
        Me.LabelDataScadenzaElemento.Size = New System.Drawing.Size(137, 16)
        Me.LabelDataScadenzaElemento.TabIndex = 140
        Me.LabelDataScadenzaElemento.Text = "LabelDataScadenzaElemento"
        Me.LabelDataScadenzaElemento.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TableLayoutPanelGenerale
        '
        Me.TableLayoutPanelGenerale.ColumnCount = 1
        Me.TableLayoutPanelGenerale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanelRiga1, 0, 0)
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanelRiga2, 0, 1)
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanelDipartimento, 0, 2)
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanelTelefoni, 0, 3)
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanelEMailSIP, 0, 4)
        Me.TableLayoutPanelGenerale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelGenerale.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelGenerale.Name = "TableLayoutPanelGenerale"
        Me.TableLayoutPanelGenerale.RowCount = 5
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.TableLayoutPanelGenerale.Size = New System.Drawing.Size(591, 369)
        Me.TableLayoutPanelGenerale.TabIndex = 148
        '
        'TableLayoutPanelEMailSIP
        '
        Me.TableLayoutPanelEMailSIP.ColumnCount = 2
        Me.TableLayoutPanelEMailSIP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelEMailSIP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelEMailSIP.Controls.Add(Me.PanelSIP, 1, 1)
        Me.TableLayoutPanelEMailSIP.Controls.Add(Me.LabelSIP, 1, 0)
        Me.TableLayoutPanelEMailSIP.Controls.Add(Me.LabelEMail, 0, 0)
        Me.TableLayoutPanelEMailSIP.Controls.Add(Me.PanelEMail, 0, 1)
        Me.TableLayoutPanelEMailSIP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelEMailSIP.Location = New System.Drawing.Point(3, 318)
        Me.TableLayoutPanelEMailSIP.Name = "TableLayoutPanelEMailSIP"
        Me.TableLayoutPanelEMailSIP.RowCount = 2
        Me.TableLayoutPanelEMailSIP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelEMailSIP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelEMailSIP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelEMailSIP.Size = New System.Drawing.Size(585, 48)
        Me.TableLayoutPanelEMailSIP.TabIndex = 149
        '
        'PanelSIP
        '
        Me.PanelSIP.Controls.Add(Me.ButtonAvviaChat)
        Me.PanelSIP.Controls.Add(Me.TextBoxSIP)
        Me.PanelSIP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSIP.Location = New System.Drawing.Point(295, 19)
        Me.PanelSIP.Name = "PanelSIP"
        Me.PanelSIP.Size = New System.Drawing.Size(287, 26)
        Me.PanelSIP.TabIndex = 149
        '
        'ButtonAvviaChat
        '
        Me.ButtonAvviaChat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAvviaChat.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_CHAT
        Me.ButtonAvviaChat.Location = New System.Drawing.Point(252, 0)
        Me.ButtonAvviaChat.Name = "ButtonAvviaChat"
        Me.ButtonAvviaChat.Size = New System.Drawing.Size(32, 23)
        Me.ButtonAvviaChat.TabIndex = 151
        Me.ButtonAvviaChat.UseVisualStyleBackColor = True
        '
        'TextBoxSIP
        '
        Me.TextBoxSIP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSIP.Location = New System.Drawing.Point(0, 0)
        Me.TextBoxSIP.MaxLength = 100
        Me.TextBoxSIP.Name = "TextBoxSIP"
        Me.TextBoxSIP.Size = New System.Drawing.Size(247, 20)
        Me.TextBoxSIP.TabIndex = 111
        Me.TextBoxSIP.Text = "TextBoxSIP"
        '
        'LabelSIP
        '
        Me.LabelSIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSIP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelSIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelSIP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelSIP.Location = New System.Drawing.Point(295, 0)
        Me.LabelSIP.Name = "LabelSIP"
        Me.LabelSIP.Size = New System.Drawing.Size(287, 16)
        Me.LabelSIP.TabIndex = 149
        Me.LabelSIP.Text = "LabelSIP"
        Me.LabelSIP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlloPostazioneEreditatoDatiRentador351
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanelGenerale)
        Me.Controls.Add(Me.PictureBoxNascostaImmagineUtentePredefinito)
        Me.Name = "ControlloPostazioneEreditatoDatiRentador351"
        Me.Size = New System.Drawing.Size(591, 369)
        Me.Controls.SetChildIndex(Me.PictureBoxNascostaImmagineUtentePredefinito, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanelGenerale, 0)
        CType(Me.PictureBoxImmagineUtente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxNascostaImmagineUtentePredefinito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelTelefoni.ResumeLayout(False)
        Me.TableLayoutPanelTelefoni.PerformLayout()
        Me.PanelEMail.ResumeLayout(False)
        Me.PanelEMail.PerformLayout()
        Me.TableLayoutPanelDescrizione.ResumeLayout(False)
        Me.TableLayoutPanelDescrizione.PerformLayout()
        Me.TableLayoutPanelDipartimento.ResumeLayout(False)
        Me.TableLayoutPanelDipartimento.PerformLayout()
        Me.TableLayoutPanelRiga2.ResumeLayout(False)
        Me.TableLayoutPanelRiga1.ResumeLayout(False)
        Me.TableLayoutPanelScadenzaElemento.ResumeLayout(False)
        Me.TableLayoutPanelGenerale.ResumeLayout(False)
        Me.TableLayoutPanelEMailSIP.ResumeLayout(False)
        Me.PanelSIP.ResumeLayout(False)
        Me.PanelSIP.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBoxImmagineUtente As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxNascostaImmagineUtentePredefinito As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxMatricolaAziendale As System.Windows.Forms.TextBox
    Friend WithEvents LabelMatricolaAziendale As System.Windows.Forms.Label
    Friend WithEvents TextBoxDipartimento As System.Windows.Forms.TextBox
    Friend WithEvents LabelDipartimento As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAttivaAggiornamentoAutomatico As System.Windows.Forms.CheckBox
    Friend WithEvents ImageComboBoxTipoPostazione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTipoPostazione As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefonoFax As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoFax As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefonoAbitazione2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoAbitazione2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefono2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefono2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefonoMobile As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoMobile As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefonoAbitazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoAbitazione As System.Windows.Forms.Label
    Friend WithEvents TextBoxLoginUtenteDominioAssociato As System.Windows.Forms.TextBox
    Friend WithEvents LabelUtenteDominioAssociato As System.Windows.Forms.Label
    Friend WithEvents TextBoxEMail As System.Windows.Forms.TextBox
    Friend WithEvents LabelEMail As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefono As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefono As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizionePostazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizionePostazione As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelTelefoni As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CheckBoxMostraInRubrica As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxPrefisso As System.Windows.Forms.TextBox
    Friend WithEvents LabelPrefisso As System.Windows.Forms.Label
    Friend WithEvents LabelRuolo As System.Windows.Forms.Label
    Friend WithEvents TextBoxRuolo As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanelDescrizione As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelDipartimento As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelEMail As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanelRiga2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelRiga1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelGenerale As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelDataScadenzaElemento As System.Windows.Forms.Label
    Friend WithEvents CalendarioPersonalizzatoDataScadenzaElemento As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents CheckBoxSwPostazionePredefinita As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanelScadenzaElemento As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelSIP As System.Windows.Forms.Panel
    Friend WithEvents TextBoxSIP As System.Windows.Forms.TextBox
    Friend WithEvents ButtonInviaEMail As System.Windows.Forms.Button
    Friend WithEvents ButtonAvviaChat As System.Windows.Forms.Button
    Friend WithEvents LabelSIP As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelEMailSIP As System.Windows.Forms.TableLayoutPanel

End Class

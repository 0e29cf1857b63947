Imports LanleRix.ImageControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloPostazioneEreditatoDatiRentador350
    Inherits LanleRix.Forms._ControlloOggettoGenerico350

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloPostazioneEreditatoDatiRentador350))
        Me.PictureBoxImmagineUtente = New System.Windows.Forms.PictureBox()
        Me.PictureBoxNascostaImmagineUtentePredefinito = New System.Windows.Forms.PictureBox()
        Me.TextBoxMatricolaAziendale = New System.Windows.Forms.TextBox()
        Me.LabelMatricolaAziendale = New System.Windows.Forms.Label()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.TextBoxDipartimento = New System.Windows.Forms.TextBox()
        Me.LabelDipartimento = New System.Windows.Forms.Label()
        Me.CheckBoxAttivaAggiornamentoAutomatico = New System.Windows.Forms.CheckBox()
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
        Me.ButtonInviaEMail = New System.Windows.Forms.Button()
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
        Me.CheckBoxMostraInRubrica = New System.Windows.Forms.CheckBox()
        Me.TextBoxPrefisso = New System.Windows.Forms.TextBox()
        Me.LabelPrefisso = New System.Windows.Forms.Label()
        Me.LabelRuolo = New System.Windows.Forms.Label()
        Me.TextBoxRuolo = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanelDescrizione = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelDipartimento = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRiga2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRiga1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ImageComboBoxTipoPostazione = New LanleRix.ImageControls.ImageComboBox()
        Me.TableLayoutPanelGenerale = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.PictureBoxImmagineUtente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNascostaImmagineUtentePredefinito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelTelefoni.SuspendLayout()
        Me.PanelEMail.SuspendLayout()
        Me.TableLayoutPanelDescrizione.SuspendLayout()
        Me.TableLayoutPanelDipartimento.SuspendLayout()
        Me.TableLayoutPanelRiga2.SuspendLayout()
        Me.TableLayoutPanelRiga1.SuspendLayout()
        Me.TableLayoutPanelGenerale.SuspendLayout()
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
        Me.TextBoxMatricolaAziendale.Location = New System.Drawing.Point(399, 63)
        Me.TextBoxMatricolaAziendale.MaxLength = 30
        Me.TextBoxMatricolaAziendale.Name = "TextBoxMatricolaAziendale"
        Me.TextBoxMatricolaAziendale.Size = New System.Drawing.Size(195, 20)
        Me.TextBoxMatricolaAziendale.TabIndex = 135
        Me.TextBoxMatricolaAziendale.Text = "TextBoxMatricolaAziendale"
        '
        'LabelMatricolaAziendale
        '
        Me.LabelMatricolaAziendale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMatricolaAziendale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMatricolaAziendale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelMatricolaAziendale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMatricolaAziendale.Location = New System.Drawing.Point(399, 44)
        Me.LabelMatricolaAziendale.Name = "LabelMatricolaAziendale"
        Me.LabelMatricolaAziendale.Size = New System.Drawing.Size(195, 16)
        Me.LabelMatricolaAziendale.TabIndex = 134
        Me.LabelMatricolaAziendale.Text = "LabelMatricolaAziendale"
        Me.LabelMatricolaAziendale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(1, "InviaMail")
        '
        'TextBoxDipartimento
        '
        Me.TextBoxDipartimento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxDipartimento.Location = New System.Drawing.Point(3, 19)
        Me.TextBoxDipartimento.MaxLength = 100
        Me.TextBoxDipartimento.Name = "TextBoxDipartimento"
        Me.TextBoxDipartimento.Size = New System.Drawing.Size(334, 20)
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
        Me.LabelDipartimento.Size = New System.Drawing.Size(334, 16)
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
        Me.CheckBoxAttivaAggiornamentoAutomatico.Size = New System.Drawing.Size(198, 16)
        Me.CheckBoxAttivaAggiornamentoAutomatico.TabIndex = 127
        Me.CheckBoxAttivaAggiornamentoAutomatico.Text = "Attiva aggiornamento automatico"
        Me.CheckBoxAttivaAggiornamentoAutomatico.UseVisualStyleBackColor = False
        '
        'LabelTipoPostazione
        '
        Me.LabelTipoPostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoPostazione.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelTipoPostazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoPostazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoPostazione.Location = New System.Drawing.Point(207, 0)
        Me.LabelTipoPostazione.Name = "LabelTipoPostazione"
        Me.LabelTipoPostazione.Size = New System.Drawing.Size(130, 16)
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
        Me.TextBoxTelefonoFax.Size = New System.Drawing.Size(221, 20)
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
        Me.LabelTelefonoFax.Size = New System.Drawing.Size(221, 16)
        Me.LabelTelefonoFax.TabIndex = 123
        Me.LabelTelefonoFax.Text = "LabelTelefonoFax"
        Me.LabelTelefonoFax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefonoAbitazione2
        '
        Me.TextBoxTelefonoAbitazione2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoAbitazione2.Location = New System.Drawing.Point(457, 63)
        Me.TextBoxTelefonoAbitazione2.MaxLength = 20
        Me.TextBoxTelefonoAbitazione2.Name = "TextBoxTelefonoAbitazione2"
        Me.TextBoxTelefonoAbitazione2.Size = New System.Drawing.Size(221, 20)
        Me.TextBoxTelefonoAbitazione2.TabIndex = 122
        Me.TextBoxTelefonoAbitazione2.Text = "TextBoxTelefonoAbitazione2"
        '
        'LabelTelefonoAbitazione2
        '
        Me.LabelTelefonoAbitazione2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoAbitazione2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoAbitazione2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoAbitazione2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoAbitazione2.Location = New System.Drawing.Point(457, 44)
        Me.LabelTelefonoAbitazione2.Name = "LabelTelefonoAbitazione2"
        Me.LabelTelefonoAbitazione2.Size = New System.Drawing.Size(221, 16)
        Me.LabelTelefonoAbitazione2.TabIndex = 121
        Me.LabelTelefonoAbitazione2.Text = "LabelTelefonoAbitazione2"
        Me.LabelTelefonoAbitazione2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefono2
        '
        Me.TextBoxTelefono2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefono2.Location = New System.Drawing.Point(230, 19)
        Me.TextBoxTelefono2.MaxLength = 20
        Me.TextBoxTelefono2.Name = "TextBoxTelefono2"
        Me.TextBoxTelefono2.Size = New System.Drawing.Size(221, 20)
        Me.TextBoxTelefono2.TabIndex = 120
        Me.TextBoxTelefono2.Text = "TextBoxTelefono2"
        '
        'LabelTelefono2
        '
        Me.LabelTelefono2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefono2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefono2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefono2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefono2.Location = New System.Drawing.Point(230, 0)
        Me.LabelTelefono2.Name = "LabelTelefono2"
        Me.LabelTelefono2.Size = New System.Drawing.Size(221, 16)
        Me.LabelTelefono2.TabIndex = 119
        Me.LabelTelefono2.Text = "LabelTelefono2"
        Me.LabelTelefono2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefonoMobile
        '
        Me.TextBoxTelefonoMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoMobile.Location = New System.Drawing.Point(457, 19)
        Me.TextBoxTelefonoMobile.MaxLength = 20
        Me.TextBoxTelefonoMobile.Name = "TextBoxTelefonoMobile"
        Me.TextBoxTelefonoMobile.Size = New System.Drawing.Size(221, 20)
        Me.TextBoxTelefonoMobile.TabIndex = 118
        Me.TextBoxTelefonoMobile.Text = "TextBoxTelefonoMobile"
        '
        'LabelTelefonoMobile
        '
        Me.LabelTelefonoMobile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoMobile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoMobile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoMobile.Location = New System.Drawing.Point(457, 0)
        Me.LabelTelefonoMobile.Name = "LabelTelefonoMobile"
        Me.LabelTelefonoMobile.Size = New System.Drawing.Size(221, 16)
        Me.LabelTelefonoMobile.TabIndex = 117
        Me.LabelTelefonoMobile.Text = "LabelTelefonoMobile"
        Me.LabelTelefonoMobile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefonoAbitazione
        '
        Me.TextBoxTelefonoAbitazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoAbitazione.Location = New System.Drawing.Point(230, 63)
        Me.TextBoxTelefonoAbitazione.MaxLength = 20
        Me.TextBoxTelefonoAbitazione.Name = "TextBoxTelefonoAbitazione"
        Me.TextBoxTelefonoAbitazione.Size = New System.Drawing.Size(221, 20)
        Me.TextBoxTelefonoAbitazione.TabIndex = 116
        Me.TextBoxTelefonoAbitazione.Text = "TextBoxTelefonoAbitazione"
        '
        'LabelTelefonoAbitazione
        '
        Me.LabelTelefonoAbitazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoAbitazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoAbitazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoAbitazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoAbitazione.Location = New System.Drawing.Point(230, 44)
        Me.LabelTelefonoAbitazione.Name = "LabelTelefonoAbitazione"
        Me.LabelTelefonoAbitazione.Size = New System.Drawing.Size(221, 16)
        Me.LabelTelefonoAbitazione.TabIndex = 115
        Me.LabelTelefonoAbitazione.Text = "LabelTelefonoAbitazione"
        Me.LabelTelefonoAbitazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonInviaEMail
        '
        Me.ButtonInviaEMail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonInviaEMail.Enabled = False
        Me.ButtonInviaEMail.ImageKey = "InviaMail"
        Me.ButtonInviaEMail.ImageList = Me.ImageListBottoni
        Me.ButtonInviaEMail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonInviaEMail.Location = New System.Drawing.Point(643, 0)
        Me.ButtonInviaEMail.Name = "ButtonInviaEMail"
        Me.ButtonInviaEMail.Size = New System.Drawing.Size(32, 23)
        Me.ButtonInviaEMail.TabIndex = 114
        '
        'TextBoxLoginUtenteDominioAssociato
        '
        Me.TableLayoutPanelDescrizione.SetColumnSpan(Me.TextBoxLoginUtenteDominioAssociato, 2)
        Me.TextBoxLoginUtenteDominioAssociato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxLoginUtenteDominioAssociato.Location = New System.Drawing.Point(3, 63)
        Me.TextBoxLoginUtenteDominioAssociato.Name = "TextBoxLoginUtenteDominioAssociato"
        Me.TextBoxLoginUtenteDominioAssociato.Size = New System.Drawing.Size(390, 20)
        Me.TextBoxLoginUtenteDominioAssociato.TabIndex = 113
        Me.TextBoxLoginUtenteDominioAssociato.Text = "TextBoxLoginUtenteDominioAssociato"
        '
        'LabelUtenteDominioAssociato
        '
        Me.LabelUtenteDominioAssociato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanelDescrizione.SetColumnSpan(Me.LabelUtenteDominioAssociato, 2)
        Me.LabelUtenteDominioAssociato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelUtenteDominioAssociato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelUtenteDominioAssociato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelUtenteDominioAssociato.Location = New System.Drawing.Point(3, 44)
        Me.LabelUtenteDominioAssociato.Name = "LabelUtenteDominioAssociato"
        Me.LabelUtenteDominioAssociato.Size = New System.Drawing.Size(390, 16)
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
        Me.TextBoxEMail.Size = New System.Drawing.Size(635, 20)
        Me.TextBoxEMail.TabIndex = 111
        Me.TextBoxEMail.Text = "TextBoxEMail"
        '
        'LabelEMail
        '
        Me.LabelEMail.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanelTelefoni.SetColumnSpan(Me.LabelEMail, 3)
        Me.LabelEMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelEMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelEMail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelEMail.Location = New System.Drawing.Point(3, 88)
        Me.LabelEMail.Name = "LabelEMail"
        Me.LabelEMail.Size = New System.Drawing.Size(675, 16)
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
        Me.TextBoxTelefono.Size = New System.Drawing.Size(221, 20)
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
        Me.LabelTelefono.Size = New System.Drawing.Size(221, 16)
        Me.LabelTelefono.TabIndex = 108
        Me.LabelTelefono.Text = "LabelTelefono"
        Me.LabelTelefono.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDescrizionePostazione
        '
        Me.TableLayoutPanelDescrizione.SetColumnSpan(Me.TextBoxDescrizionePostazione, 2)
        Me.TextBoxDescrizionePostazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxDescrizionePostazione.Location = New System.Drawing.Point(201, 19)
        Me.TextBoxDescrizionePostazione.MaxLength = 100
        Me.TextBoxDescrizionePostazione.Name = "TextBoxDescrizionePostazione"
        Me.TextBoxDescrizionePostazione.Size = New System.Drawing.Size(393, 20)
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
        Me.LabelDescrizionePostazione.Location = New System.Drawing.Point(201, 0)
        Me.LabelDescrizionePostazione.Name = "LabelDescrizionePostazione"
        Me.LabelDescrizionePostazione.Size = New System.Drawing.Size(393, 16)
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
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.PanelEMail, 0, 7)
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
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.LabelEMail, 0, 6)
        Me.TableLayoutPanelTelefoni.Controls.Add(Me.TextBoxTelefonoAbitazione2, 2, 4)
        Me.TableLayoutPanelTelefoni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelTelefoni.Location = New System.Drawing.Point(3, 212)
        Me.TableLayoutPanelTelefoni.Name = "TableLayoutPanelTelefoni"
        Me.TableLayoutPanelTelefoni.RowCount = 8
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelTelefoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelTelefoni.Size = New System.Drawing.Size(681, 148)
        Me.TableLayoutPanelTelefoni.TabIndex = 138
        '
        'PanelEMail
        '
        Me.TableLayoutPanelTelefoni.SetColumnSpan(Me.PanelEMail, 3)
        Me.PanelEMail.Controls.Add(Me.TextBoxEMail)
        Me.PanelEMail.Controls.Add(Me.ButtonInviaEMail)
        Me.PanelEMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEMail.Location = New System.Drawing.Point(3, 107)
        Me.PanelEMail.Name = "PanelEMail"
        Me.PanelEMail.Size = New System.Drawing.Size(675, 38)
        Me.PanelEMail.TabIndex = 146
        '
        'CheckBoxMostraInRubrica
        '
        Me.CheckBoxMostraInRubrica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxMostraInRubrica.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxMostraInRubrica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxMostraInRubrica.Location = New System.Drawing.Point(3, 31)
        Me.CheckBoxMostraInRubrica.Name = "CheckBoxMostraInRubrica"
        Me.CheckBoxMostraInRubrica.Size = New System.Drawing.Size(198, 16)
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
        Me.TextBoxPrefisso.Size = New System.Drawing.Size(192, 20)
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
        Me.LabelPrefisso.Size = New System.Drawing.Size(192, 16)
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
        Me.LabelRuolo.Location = New System.Drawing.Point(343, 0)
        Me.LabelRuolo.Name = "LabelRuolo"
        Me.LabelRuolo.Size = New System.Drawing.Size(335, 16)
        Me.LabelRuolo.TabIndex = 142
        Me.LabelRuolo.Text = "LabelRuolo"
        Me.LabelRuolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxRuolo
        '
        Me.TextBoxRuolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxRuolo.Location = New System.Drawing.Point(343, 19)
        Me.TextBoxRuolo.MaxLength = 30
        Me.TextBoxRuolo.Name = "TextBoxRuolo"
        Me.TextBoxRuolo.Size = New System.Drawing.Size(335, 20)
        Me.TextBoxRuolo.TabIndex = 143
        Me.TextBoxRuolo.Text = "TextBoxRuolo"
        '
        'TableLayoutPanelDescrizione
        '
        Me.TableLayoutPanelDescrizione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanelDescrizione.ColumnCount = 3
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelPrefisso, 0, 0)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxPrefisso, 0, 1)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelDescrizionePostazione, 1, 0)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxDescrizionePostazione, 1, 1)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelUtenteDominioAssociato, 0, 3)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxLoginUtenteDominioAssociato, 0, 4)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelMatricolaAziendale, 2, 3)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxMatricolaAziendale, 2, 4)
        Me.TableLayoutPanelDescrizione.Location = New System.Drawing.Point(81, 3)
        Me.TableLayoutPanelDescrizione.Name = "TableLayoutPanelDescrizione"
        Me.TableLayoutPanelDescrizione.RowCount = 5
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDescrizione.Size = New System.Drawing.Size(597, 88)
        Me.TableLayoutPanelDescrizione.TabIndex = 144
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
        Me.TableLayoutPanelDipartimento.Location = New System.Drawing.Point(3, 162)
        Me.TableLayoutPanelDipartimento.Name = "TableLayoutPanelDipartimento"
        Me.TableLayoutPanelDipartimento.RowCount = 2
        Me.TableLayoutPanelDipartimento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelDipartimento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDipartimento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDipartimento.Size = New System.Drawing.Size(681, 44)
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
        Me.TableLayoutPanelRiga2.Location = New System.Drawing.Point(3, 61)
        Me.TableLayoutPanelRiga2.Name = "TableLayoutPanelRiga2"
        Me.TableLayoutPanelRiga2.RowCount = 1
        Me.TableLayoutPanelRiga2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRiga2.Size = New System.Drawing.Size(681, 95)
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
        Me.TableLayoutPanelRiga1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRiga1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanelRiga1.Name = "TableLayoutPanelRiga1"
        Me.TableLayoutPanelRiga1.RowCount = 2
        Me.TableLayoutPanelRiga1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelRiga1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelRiga1.Size = New System.Drawing.Size(681, 52)
        Me.TableLayoutPanelRiga1.TabIndex = 147
        '
        'ImageComboBoxTipoPostazione
        '
        Me.ImageComboBoxTipoPostazione.Dock = System.Windows.Forms.DockStyle.Top
        Me.ImageComboBoxTipoPostazione.Location = New System.Drawing.Point(343, 3)
        Me.ImageComboBoxTipoPostazione.Name = "ImageComboBoxTipoPostazione"
        Me.ImageComboBoxTipoPostazione.SelectedIndex = -1
        Me.ImageComboBoxTipoPostazione.Size = New System.Drawing.Size(335, 20)
        Me.ImageComboBoxTipoPostazione.TabIndex = 126
        '
        'TableLayoutPanelGenerale
        '
        Me.TableLayoutPanelGenerale.ColumnCount = 1
        Me.TableLayoutPanelGenerale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanelRiga1, 0, 0)
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanelRiga2, 0, 1)
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanelDipartimento, 0, 2)
        Me.TableLayoutPanelGenerale.Controls.Add(Me.TableLayoutPanelTelefoni, 0, 3)
        Me.TableLayoutPanelGenerale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelGenerale.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelGenerale.Name = "TableLayoutPanelGenerale"
        Me.TableLayoutPanelGenerale.RowCount = 4
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.0!))
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.TableLayoutPanelGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 42.0!))
        Me.TableLayoutPanelGenerale.Size = New System.Drawing.Size(687, 363)
        Me.TableLayoutPanelGenerale.TabIndex = 148
        '
        'ControlloPostazioneEreditatoDatiRentador350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanelGenerale)
        Me.Controls.Add(Me.PictureBoxNascostaImmagineUtentePredefinito)
        Me.Name = "ControlloPostazioneEreditatoDatiRentador350"
        Me.Size = New System.Drawing.Size(687, 363)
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
        Me.TableLayoutPanelGenerale.ResumeLayout(False)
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
    Friend WithEvents ButtonInviaEMail As System.Windows.Forms.Button
    Friend WithEvents TextBoxLoginUtenteDominioAssociato As System.Windows.Forms.TextBox
    Friend WithEvents LabelUtenteDominioAssociato As System.Windows.Forms.Label
    Friend WithEvents TextBoxEMail As System.Windows.Forms.TextBox
    Friend WithEvents LabelEMail As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefono As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefono As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizionePostazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizionePostazione As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelTelefoni As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents CheckBoxMostraInRubrica As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxPrefisso As System.Windows.Forms.TextBox
    Friend WithEvents LabelPrefisso As System.Windows.Forms.Label
    Friend WithEvents LabelRuolo As System.Windows.Forms.Label
    Friend WithEvents TextBoxRuolo As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanelDescrizione As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelDipartimento As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelEMail As Panel
    Friend WithEvents TableLayoutPanelRiga2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanelRiga1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanelGenerale As TableLayoutPanel
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OLD_ControlloPostazione350_Light
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OLD_ControlloPostazione350_Light))
        Me.TextBoxUtenteDominioAssociato = New System.Windows.Forms.TextBox()
        Me.LabelUtenteDominioAssociato = New System.Windows.Forms.Label()
        Me.TextBoxDescrizionePostazione = New System.Windows.Forms.TextBox()
        Me.LabelDescrizionePostazione = New System.Windows.Forms.Label()
        Me.PictureBoxTipoPostazioneContatto = New System.Windows.Forms.PictureBox()
        Me.TextBoxMatricolaAziendale = New System.Windows.Forms.TextBox()
        Me.LabelMatricolaAziendale = New System.Windows.Forms.Label()
        Me.PictureBoxImmagineUtente = New System.Windows.Forms.PictureBox()
        Me.PictureBoxNascostaImmagineUtentePredefinito = New System.Windows.Forms.PictureBox()
        Me.LabelPostazioneContattoNonSpecificata = New System.Windows.Forms.Label()
        Me.TableLayoutPanelDescrizione = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelDescrizionePostazione = New System.Windows.Forms.Panel()
        Me.TextBoxPrefisso = New System.Windows.Forms.TextBox()
        Me.LabelPrefisso = New System.Windows.Forms.Label()
        Me.TableLayoutPanelDipartimento = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelRuolo = New System.Windows.Forms.Label()
        Me.TextBoxRuolo = New System.Windows.Forms.TextBox()
        Me.LabelDipartimento = New System.Windows.Forms.Label()
        Me.TextBoxDipartimento = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanelTelefoni = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelEMail = New System.Windows.Forms.Panel()
        Me.TextBoxEMail = New System.Windows.Forms.TextBox()
        Me.LabelTelefono = New System.Windows.Forms.Label()
        Me.TextBoxTelefono = New System.Windows.Forms.TextBox()
        Me.LabelTelefono2 = New System.Windows.Forms.Label()
        Me.TextBoxTelefono2 = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoMobile = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoMobile = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoFax = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoFax = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoAbitazione = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoAbitazione = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoAbitazione2 = New System.Windows.Forms.Label()
        Me.LabelEMail = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoAbitazione2 = New System.Windows.Forms.TextBox()
        CType(Me.PictureBoxTipoPostazioneContatto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxImmagineUtente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNascostaImmagineUtentePredefinito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelDescrizione.SuspendLayout()
        Me.PanelDescrizionePostazione.SuspendLayout()
        Me.TableLayoutPanelDipartimento.SuspendLayout()
        Me.TableLayoutPanelTelefoni.SuspendLayout()
        Me.PanelEMail.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxUtenteDominioAssociato
        '
        Me.TableLayoutPanelDescrizione.SetColumnSpan(Me.TextBoxUtenteDominioAssociato, 2)
        Me.TextBoxUtenteDominioAssociato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxUtenteDominioAssociato.Location = New System.Drawing.Point(3, 63)
        Me.TextBoxUtenteDominioAssociato.Name = "TextBoxUtenteDominioAssociato"
        Me.TextBoxUtenteDominioAssociato.ReadOnly = True
        Me.TextBoxUtenteDominioAssociato.Size = New System.Drawing.Size(360, 20)
        Me.TextBoxUtenteDominioAssociato.TabIndex = 184
        Me.TextBoxUtenteDominioAssociato.Text = "TextBoxUtenteDominioAssociato"
        '
        'LabelUtenteDominioAssociato
        '
        Me.LabelUtenteDominioAssociato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanelDescrizione.SetColumnSpan(Me.LabelUtenteDominioAssociato, 2)
        Me.LabelUtenteDominioAssociato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelUtenteDominioAssociato.Location = New System.Drawing.Point(3, 44)
        Me.LabelUtenteDominioAssociato.Name = "LabelUtenteDominioAssociato"
        Me.LabelUtenteDominioAssociato.Size = New System.Drawing.Size(360, 16)
        Me.LabelUtenteDominioAssociato.TabIndex = 183
        Me.LabelUtenteDominioAssociato.Text = "Utente dominio"
        '
        'TextBoxDescrizionePostazione
        '
        Me.TextBoxDescrizionePostazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDescrizionePostazione.Location = New System.Drawing.Point(24, 0)
        Me.TextBoxDescrizionePostazione.Name = "TextBoxDescrizionePostazione"
        Me.TextBoxDescrizionePostazione.ReadOnly = True
        Me.TextBoxDescrizionePostazione.Size = New System.Drawing.Size(336, 20)
        Me.TextBoxDescrizionePostazione.TabIndex = 170
        Me.TextBoxDescrizionePostazione.Text = "TextBoxDescrizionePostazione"
        '
        'LabelDescrizionePostazione
        '
        Me.LabelDescrizionePostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanelDescrizione.SetColumnSpan(Me.LabelDescrizionePostazione, 2)
        Me.LabelDescrizionePostazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizionePostazione.Location = New System.Drawing.Point(186, 0)
        Me.LabelDescrizionePostazione.Name = "LabelDescrizionePostazione"
        Me.LabelDescrizionePostazione.Size = New System.Drawing.Size(360, 16)
        Me.LabelDescrizionePostazione.TabIndex = 167
        Me.LabelDescrizionePostazione.Text = "Descrizione postazione"
        '
        'PictureBoxTipoPostazioneContatto
        '
        Me.PictureBoxTipoPostazioneContatto.Image = CType(resources.GetObject("PictureBoxTipoPostazioneContatto.Image"), System.Drawing.Image)
        Me.PictureBoxTipoPostazioneContatto.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxTipoPostazioneContatto.Name = "PictureBoxTipoPostazioneContatto"
        Me.PictureBoxTipoPostazioneContatto.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoPostazioneContatto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoPostazioneContatto.TabIndex = 165
        Me.PictureBoxTipoPostazioneContatto.TabStop = False
        '
        'TextBoxMatricolaAziendale
        '
        Me.TextBoxMatricolaAziendale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxMatricolaAziendale.Location = New System.Drawing.Point(369, 63)
        Me.TextBoxMatricolaAziendale.Name = "TextBoxMatricolaAziendale"
        Me.TextBoxMatricolaAziendale.ReadOnly = True
        Me.TextBoxMatricolaAziendale.Size = New System.Drawing.Size(177, 20)
        Me.TextBoxMatricolaAziendale.TabIndex = 188
        Me.TextBoxMatricolaAziendale.Text = "TextBoxMatricolaAziendale"
        '
        'LabelMatricolaAziendale
        '
        Me.LabelMatricolaAziendale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMatricolaAziendale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMatricolaAziendale.Location = New System.Drawing.Point(369, 44)
        Me.LabelMatricolaAziendale.Name = "LabelMatricolaAziendale"
        Me.LabelMatricolaAziendale.Size = New System.Drawing.Size(177, 16)
        Me.LabelMatricolaAziendale.TabIndex = 187
        Me.LabelMatricolaAziendale.Text = "Matricola aziendale"
        '
        'PictureBoxImmagineUtente
        '
        Me.PictureBoxImmagineUtente.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxImmagineUtente.Image = CType(resources.GetObject("PictureBoxImmagineUtente.Image"), System.Drawing.Image)
        Me.PictureBoxImmagineUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxImmagineUtente.Location = New System.Drawing.Point(8, 0)
        Me.PictureBoxImmagineUtente.Name = "PictureBoxImmagineUtente"
        Me.PictureBoxImmagineUtente.Size = New System.Drawing.Size(66, 72)
        Me.PictureBoxImmagineUtente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxImmagineUtente.TabIndex = 190
        Me.PictureBoxImmagineUtente.TabStop = False
        '
        'PictureBoxNascostaImmagineUtentePredefinito
        '
        Me.PictureBoxNascostaImmagineUtentePredefinito.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxNascostaImmagineUtentePredefinito.Image = CType(resources.GetObject("PictureBoxNascostaImmagineUtentePredefinito.Image"), System.Drawing.Image)
        Me.PictureBoxNascostaImmagineUtentePredefinito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxNascostaImmagineUtentePredefinito.Location = New System.Drawing.Point(0, 8)
        Me.PictureBoxNascostaImmagineUtentePredefinito.Name = "PictureBoxNascostaImmagineUtentePredefinito"
        Me.PictureBoxNascostaImmagineUtentePredefinito.Size = New System.Drawing.Size(72, 72)
        Me.PictureBoxNascostaImmagineUtentePredefinito.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxNascostaImmagineUtentePredefinito.TabIndex = 189
        Me.PictureBoxNascostaImmagineUtentePredefinito.TabStop = False
        Me.PictureBoxNascostaImmagineUtentePredefinito.Visible = False
        '
        'LabelPostazioneContattoNonSpecificata
        '
        Me.LabelPostazioneContattoNonSpecificata.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelPostazioneContattoNonSpecificata.BackColor = System.Drawing.Color.White
        Me.LabelPostazioneContattoNonSpecificata.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPostazioneContattoNonSpecificata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelPostazioneContattoNonSpecificata.ForeColor = System.Drawing.Color.Red
        Me.LabelPostazioneContattoNonSpecificata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelPostazioneContattoNonSpecificata.Location = New System.Drawing.Point(264, 104)
        Me.LabelPostazioneContattoNonSpecificata.Name = "LabelPostazioneContattoNonSpecificata"
        Me.LabelPostazioneContattoNonSpecificata.Size = New System.Drawing.Size(109, 24)
        Me.LabelPostazioneContattoNonSpecificata.TabIndex = 191
        Me.LabelPostazioneContattoNonSpecificata.Text = "Nessun contatto primario specificato"
        Me.LabelPostazioneContattoNonSpecificata.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelPostazioneContattoNonSpecificata.Visible = False
        '
        'TableLayoutPanelDescrizione
        '
        Me.TableLayoutPanelDescrizione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanelDescrizione.ColumnCount = 3
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelDescrizione.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.PanelDescrizionePostazione, 1, 1)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxUtenteDominioAssociato, 0, 4)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelUtenteDominioAssociato, 0, 3)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelDescrizionePostazione, 1, 0)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxPrefisso, 0, 1)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelPrefisso, 0, 0)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.LabelMatricolaAziendale, 2, 3)
        Me.TableLayoutPanelDescrizione.Controls.Add(Me.TextBoxMatricolaAziendale, 2, 4)
        Me.TableLayoutPanelDescrizione.Location = New System.Drawing.Point(80, 0)
        Me.TableLayoutPanelDescrizione.Name = "TableLayoutPanelDescrizione"
        Me.TableLayoutPanelDescrizione.RowCount = 5
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelDescrizione.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDescrizione.Size = New System.Drawing.Size(549, 88)
        Me.TableLayoutPanelDescrizione.TabIndex = 195
        '
        'PanelDescrizionePostazione
        '
        Me.TableLayoutPanelDescrizione.SetColumnSpan(Me.PanelDescrizionePostazione, 2)
        Me.PanelDescrizionePostazione.Controls.Add(Me.PictureBoxTipoPostazioneContatto)
        Me.PanelDescrizionePostazione.Controls.Add(Me.TextBoxDescrizionePostazione)
        Me.PanelDescrizionePostazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDescrizionePostazione.Location = New System.Drawing.Point(186, 19)
        Me.PanelDescrizionePostazione.Name = "PanelDescrizionePostazione"
        Me.TableLayoutPanelDescrizione.SetRowSpan(Me.PanelDescrizionePostazione, 2)
        Me.PanelDescrizionePostazione.Size = New System.Drawing.Size(360, 22)
        Me.PanelDescrizionePostazione.TabIndex = 196
        '
        'TextBoxPrefisso
        '
        Me.TextBoxPrefisso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxPrefisso.Location = New System.Drawing.Point(3, 19)
        Me.TextBoxPrefisso.Name = "TextBoxPrefisso"
        Me.TextBoxPrefisso.ReadOnly = True
        Me.TextBoxPrefisso.Size = New System.Drawing.Size(177, 20)
        Me.TextBoxPrefisso.TabIndex = 197
        Me.TextBoxPrefisso.Text = "TextBoxPrefisso"
        '
        'LabelPrefisso
        '
        Me.LabelPrefisso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelPrefisso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelPrefisso.Location = New System.Drawing.Point(3, 0)
        Me.LabelPrefisso.Name = "LabelPrefisso"
        Me.LabelPrefisso.Size = New System.Drawing.Size(177, 16)
        Me.LabelPrefisso.TabIndex = 196
        Me.LabelPrefisso.Text = "LabelPrefisso"
        '
        'TableLayoutPanelDipartimento
        '
        Me.TableLayoutPanelDipartimento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanelDipartimento.ColumnCount = 2
        Me.TableLayoutPanelDipartimento.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelDipartimento.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelDipartimento.Controls.Add(Me.LabelRuolo, 1, 0)
        Me.TableLayoutPanelDipartimento.Controls.Add(Me.TextBoxRuolo, 1, 1)
        Me.TableLayoutPanelDipartimento.Controls.Add(Me.LabelDipartimento, 0, 0)
        Me.TableLayoutPanelDipartimento.Controls.Add(Me.TextBoxDipartimento, 0, 1)
        Me.TableLayoutPanelDipartimento.Location = New System.Drawing.Point(8, 96)
        Me.TableLayoutPanelDipartimento.Name = "TableLayoutPanelDipartimento"
        Me.TableLayoutPanelDipartimento.RowCount = 2
        Me.TableLayoutPanelDipartimento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelDipartimento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDipartimento.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDipartimento.Size = New System.Drawing.Size(621, 40)
        Me.TableLayoutPanelDipartimento.TabIndex = 196
        '
        'LabelRuolo
        '
        Me.LabelRuolo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelRuolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelRuolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelRuolo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRuolo.Location = New System.Drawing.Point(313, 0)
        Me.LabelRuolo.Name = "LabelRuolo"
        Me.LabelRuolo.Size = New System.Drawing.Size(305, 16)
        Me.LabelRuolo.TabIndex = 142
        Me.LabelRuolo.Text = "LabelRuolo"
        Me.LabelRuolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxRuolo
        '
        Me.TextBoxRuolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxRuolo.Location = New System.Drawing.Point(313, 19)
        Me.TextBoxRuolo.MaxLength = 30
        Me.TextBoxRuolo.Name = "TextBoxRuolo"
        Me.TextBoxRuolo.ReadOnly = True
        Me.TextBoxRuolo.Size = New System.Drawing.Size(305, 20)
        Me.TextBoxRuolo.TabIndex = 143
        Me.TextBoxRuolo.Text = "TextBoxRuolo"
        '
        'LabelDipartimento
        '
        Me.LabelDipartimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDipartimento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDipartimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDipartimento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDipartimento.Location = New System.Drawing.Point(3, 0)
        Me.LabelDipartimento.Name = "LabelDipartimento"
        Me.LabelDipartimento.Size = New System.Drawing.Size(304, 16)
        Me.LabelDipartimento.TabIndex = 128
        Me.LabelDipartimento.Text = "LabelDipartimento"
        Me.LabelDipartimento.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDipartimento
        '
        Me.TextBoxDipartimento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxDipartimento.Location = New System.Drawing.Point(3, 19)
        Me.TextBoxDipartimento.MaxLength = 100
        Me.TextBoxDipartimento.Name = "TextBoxDipartimento"
        Me.TextBoxDipartimento.ReadOnly = True
        Me.TextBoxDipartimento.Size = New System.Drawing.Size(304, 20)
        Me.TextBoxDipartimento.TabIndex = 129
        Me.TextBoxDipartimento.Text = "TextBoxDipartimento"
        '
        'TableLayoutPanelTelefoni
        '
        Me.TableLayoutPanelTelefoni.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.TableLayoutPanelTelefoni.Location = New System.Drawing.Point(8, 144)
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
        Me.TableLayoutPanelTelefoni.Size = New System.Drawing.Size(621, 136)
        Me.TableLayoutPanelTelefoni.TabIndex = 197
        '
        'PanelEMail
        '
        Me.TableLayoutPanelTelefoni.SetColumnSpan(Me.PanelEMail, 3)
        Me.PanelEMail.Controls.Add(Me.TextBoxEMail)
        Me.PanelEMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEMail.Location = New System.Drawing.Point(3, 107)
        Me.PanelEMail.Name = "PanelEMail"
        Me.PanelEMail.Size = New System.Drawing.Size(615, 26)
        Me.PanelEMail.TabIndex = 146
        '
        'TextBoxEMail
        '
        Me.TextBoxEMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxEMail.Location = New System.Drawing.Point(0, 0)
        Me.TextBoxEMail.MaxLength = 100
        Me.TextBoxEMail.Name = "TextBoxEMail"
        Me.TextBoxEMail.ReadOnly = True
        Me.TextBoxEMail.Size = New System.Drawing.Size(615, 20)
        Me.TextBoxEMail.TabIndex = 111
        Me.TextBoxEMail.Text = "TextBoxEMail"
        '
        'LabelTelefono
        '
        Me.LabelTelefono.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefono.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefono.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefono.Location = New System.Drawing.Point(3, 0)
        Me.LabelTelefono.Name = "LabelTelefono"
        Me.LabelTelefono.Size = New System.Drawing.Size(201, 16)
        Me.LabelTelefono.TabIndex = 108
        Me.LabelTelefono.Text = "LabelTelefono"
        Me.LabelTelefono.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefono
        '
        Me.TextBoxTelefono.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefono.Location = New System.Drawing.Point(3, 19)
        Me.TextBoxTelefono.MaxLength = 20
        Me.TextBoxTelefono.Name = "TextBoxTelefono"
        Me.TextBoxTelefono.ReadOnly = True
        Me.TextBoxTelefono.Size = New System.Drawing.Size(201, 20)
        Me.TextBoxTelefono.TabIndex = 109
        Me.TextBoxTelefono.Text = "TextBoxTelefono"
        '
        'LabelTelefono2
        '
        Me.LabelTelefono2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefono2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefono2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefono2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefono2.Location = New System.Drawing.Point(210, 0)
        Me.LabelTelefono2.Name = "LabelTelefono2"
        Me.LabelTelefono2.Size = New System.Drawing.Size(201, 16)
        Me.LabelTelefono2.TabIndex = 119
        Me.LabelTelefono2.Text = "LabelTelefono2"
        Me.LabelTelefono2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefono2
        '
        Me.TextBoxTelefono2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefono2.Location = New System.Drawing.Point(210, 19)
        Me.TextBoxTelefono2.MaxLength = 20
        Me.TextBoxTelefono2.Name = "TextBoxTelefono2"
        Me.TextBoxTelefono2.ReadOnly = True
        Me.TextBoxTelefono2.Size = New System.Drawing.Size(201, 20)
        Me.TextBoxTelefono2.TabIndex = 120
        Me.TextBoxTelefono2.Text = "TextBoxTelefono2"
        '
        'LabelTelefonoMobile
        '
        Me.LabelTelefonoMobile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoMobile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoMobile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoMobile.Location = New System.Drawing.Point(417, 0)
        Me.LabelTelefonoMobile.Name = "LabelTelefonoMobile"
        Me.LabelTelefonoMobile.Size = New System.Drawing.Size(201, 16)
        Me.LabelTelefonoMobile.TabIndex = 117
        Me.LabelTelefonoMobile.Text = "LabelTelefonoMobile"
        Me.LabelTelefonoMobile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefonoMobile
        '
        Me.TextBoxTelefonoMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoMobile.Location = New System.Drawing.Point(417, 19)
        Me.TextBoxTelefonoMobile.MaxLength = 20
        Me.TextBoxTelefonoMobile.Name = "TextBoxTelefonoMobile"
        Me.TextBoxTelefonoMobile.ReadOnly = True
        Me.TextBoxTelefonoMobile.Size = New System.Drawing.Size(201, 20)
        Me.TextBoxTelefonoMobile.TabIndex = 118
        Me.TextBoxTelefonoMobile.Text = "TextBoxTelefonoMobile"
        '
        'LabelTelefonoFax
        '
        Me.LabelTelefonoFax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoFax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoFax.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoFax.Location = New System.Drawing.Point(3, 44)
        Me.LabelTelefonoFax.Name = "LabelTelefonoFax"
        Me.LabelTelefonoFax.Size = New System.Drawing.Size(201, 16)
        Me.LabelTelefonoFax.TabIndex = 123
        Me.LabelTelefonoFax.Text = "LabelTelefonoFax"
        Me.LabelTelefonoFax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefonoFax
        '
        Me.TextBoxTelefonoFax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoFax.Location = New System.Drawing.Point(3, 63)
        Me.TextBoxTelefonoFax.MaxLength = 20
        Me.TextBoxTelefonoFax.Name = "TextBoxTelefonoFax"
        Me.TextBoxTelefonoFax.ReadOnly = True
        Me.TextBoxTelefonoFax.Size = New System.Drawing.Size(201, 20)
        Me.TextBoxTelefonoFax.TabIndex = 124
        Me.TextBoxTelefonoFax.Text = "TextBoxTelefonoFax"
        '
        'LabelTelefonoAbitazione
        '
        Me.LabelTelefonoAbitazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoAbitazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoAbitazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoAbitazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoAbitazione.Location = New System.Drawing.Point(210, 44)
        Me.LabelTelefonoAbitazione.Name = "LabelTelefonoAbitazione"
        Me.LabelTelefonoAbitazione.Size = New System.Drawing.Size(201, 16)
        Me.LabelTelefonoAbitazione.TabIndex = 115
        Me.LabelTelefonoAbitazione.Text = "LabelTelefonoAbitazione"
        Me.LabelTelefonoAbitazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefonoAbitazione
        '
        Me.TextBoxTelefonoAbitazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoAbitazione.Location = New System.Drawing.Point(210, 63)
        Me.TextBoxTelefonoAbitazione.MaxLength = 20
        Me.TextBoxTelefonoAbitazione.Name = "TextBoxTelefonoAbitazione"
        Me.TextBoxTelefonoAbitazione.ReadOnly = True
        Me.TextBoxTelefonoAbitazione.Size = New System.Drawing.Size(201, 20)
        Me.TextBoxTelefonoAbitazione.TabIndex = 116
        Me.TextBoxTelefonoAbitazione.Text = "TextBoxTelefonoAbitazione"
        '
        'LabelTelefonoAbitazione2
        '
        Me.LabelTelefonoAbitazione2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTelefonoAbitazione2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTelefonoAbitazione2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTelefonoAbitazione2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTelefonoAbitazione2.Location = New System.Drawing.Point(417, 44)
        Me.LabelTelefonoAbitazione2.Name = "LabelTelefonoAbitazione2"
        Me.LabelTelefonoAbitazione2.Size = New System.Drawing.Size(201, 16)
        Me.LabelTelefonoAbitazione2.TabIndex = 121
        Me.LabelTelefonoAbitazione2.Text = "LabelTelefonoAbitazione2"
        Me.LabelTelefonoAbitazione2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.LabelEMail.Size = New System.Drawing.Size(615, 16)
        Me.LabelEMail.TabIndex = 110
        Me.LabelEMail.Text = "LabelEMail"
        Me.LabelEMail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxTelefonoAbitazione2
        '
        Me.TextBoxTelefonoAbitazione2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTelefonoAbitazione2.Location = New System.Drawing.Point(417, 63)
        Me.TextBoxTelefonoAbitazione2.MaxLength = 20
        Me.TextBoxTelefonoAbitazione2.Name = "TextBoxTelefonoAbitazione2"
        Me.TextBoxTelefonoAbitazione2.ReadOnly = True
        Me.TextBoxTelefonoAbitazione2.Size = New System.Drawing.Size(201, 20)
        Me.TextBoxTelefonoAbitazione2.TabIndex = 122
        Me.TextBoxTelefonoAbitazione2.Text = "TextBoxTelefonoAbitazione2"
        '
        'ControlloPostazione350_Light
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanelTelefoni)
        Me.Controls.Add(Me.TableLayoutPanelDipartimento)
        Me.Controls.Add(Me.TableLayoutPanelDescrizione)
        Me.Controls.Add(Me.PictureBoxImmagineUtente)
        Me.Controls.Add(Me.LabelPostazioneContattoNonSpecificata)
        Me.Controls.Add(Me.PictureBoxNascostaImmagineUtentePredefinito)
        Me.Name = "ControlloPostazione350_Light"
        Me.Size = New System.Drawing.Size(639, 476)
        CType(Me.PictureBoxTipoPostazioneContatto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxImmagineUtente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxNascostaImmagineUtentePredefinito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelDescrizione.ResumeLayout(False)
        Me.TableLayoutPanelDescrizione.PerformLayout()
        Me.PanelDescrizionePostazione.ResumeLayout(False)
        Me.PanelDescrizionePostazione.PerformLayout()
        Me.TableLayoutPanelDipartimento.ResumeLayout(False)
        Me.TableLayoutPanelDipartimento.PerformLayout()
        Me.TableLayoutPanelTelefoni.ResumeLayout(False)
        Me.TableLayoutPanelTelefoni.PerformLayout()
        Me.PanelEMail.ResumeLayout(False)
        Me.PanelEMail.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBoxUtenteDominioAssociato As System.Windows.Forms.TextBox
    Friend WithEvents LabelUtenteDominioAssociato As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizionePostazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizionePostazione As System.Windows.Forms.Label
    Friend WithEvents PictureBoxTipoPostazioneContatto As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxMatricolaAziendale As System.Windows.Forms.TextBox
    Friend WithEvents LabelMatricolaAziendale As System.Windows.Forms.Label
    Friend WithEvents PictureBoxImmagineUtente As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxNascostaImmagineUtentePredefinito As System.Windows.Forms.PictureBox
    Friend WithEvents LabelPostazioneContattoNonSpecificata As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelDescrizione As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TextBoxPrefisso As System.Windows.Forms.TextBox
    Friend WithEvents LabelPrefisso As System.Windows.Forms.Label
    Friend WithEvents PanelDescrizionePostazione As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanelDipartimento As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelRuolo As System.Windows.Forms.Label
    Friend WithEvents TextBoxRuolo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDipartimento As System.Windows.Forms.Label
    Friend WithEvents TextBoxDipartimento As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanelTelefoni As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelEMail As System.Windows.Forms.Panel
    Friend WithEvents TextBoxEMail As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefono As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefono As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefono2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefono2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoMobile As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefonoMobile As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoFax As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefonoFax As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoAbitazione As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefonoAbitazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoAbitazione2 As System.Windows.Forms.Label
    Friend WithEvents LabelEMail As System.Windows.Forms.Label
    Friend WithEvents TextBoxTelefonoAbitazione2 As System.Windows.Forms.TextBox

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoSupportoInterno350
    Inherits _ControlloChiamataGenerico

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelLoginOperatoreAssegnazione = New System.Windows.Forms.Label
        Me.LabelDataAssegnazione = New System.Windows.Forms.Label
        Me.ButtonAssegnaChiamata = New System.Windows.Forms.Button
        Me.LabelOperatoreAssegnato = New System.Windows.Forms.Label
        Me.LabelDescrizioneOperatoreAssegnato = New System.Windows.Forms.Label
        Me.LabelGruppoSupporto = New System.Windows.Forms.Label
        Me.LabelTipoGruppoSupporto2 = New System.Windows.Forms.Label
        Me.LabelTipoGruppoSupporto1 = New System.Windows.Forms.Label
        Me.LabelStatoLavorazione = New System.Windows.Forms.Label
        Me.LabelDataLavorazione = New System.Windows.Forms.Label
        Me.LabelDescrizioneDataAssegnazione = New System.Windows.Forms.Label
        Me.LabelDescrizioneDataLavorazione = New System.Windows.Forms.Label
        Me.ButtonArrestaLavorazione = New System.Windows.Forms.Button
        Me.ButtonAvviaLavorazione = New System.Windows.Forms.Button
        Me.ButtonAssegnaChiamataAMeStesso = New System.Windows.Forms.Button
        Me.ControlloSelezioneGruppoSupporto = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350_light
        Me.LabelDescrizioneDataApprovazione = New System.Windows.Forms.Label
        Me.LabelLoginOperatoreApprovazione = New System.Windows.Forms.Label
        Me.LabelDataApprovazione = New System.Windows.Forms.Label
        Me.ButtonApprovaODisapprova = New System.Windows.Forms.Button
        Me.ButtonRimuoviApprovazioneODisapprovazione = New System.Windows.Forms.Button
        Me.LabelFiltroGruppiSupporto = New System.Windows.Forms.Label
        Me.ImageComboBoxFiltroGruppiSupporto = New LanleRix.ImageControls.ImageComboBox
        Me.TabControlComandi = New System.Windows.Forms.TabControl
        Me.TabPageAssegnazione = New System.Windows.Forms.TabPage
        Me.TabPageApprovazione = New System.Windows.Forms.TabPage
        Me.TabPageLavorazione = New System.Windows.Forms.TabPage
        Me.TabControlComandi.SuspendLayout()
        Me.TabPageAssegnazione.SuspendLayout()
        Me.TabPageApprovazione.SuspendLayout()
        Me.TabPageLavorazione.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelLoginOperatoreAssegnazione
        '
        Me.LabelLoginOperatoreAssegnazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLoginOperatoreAssegnazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLoginOperatoreAssegnazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelLoginOperatoreAssegnazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLoginOperatoreAssegnazione.Location = New System.Drawing.Point(376, 40)
        Me.LabelLoginOperatoreAssegnazione.Name = "LabelLoginOperatoreAssegnazione"
        Me.LabelLoginOperatoreAssegnazione.Size = New System.Drawing.Size(336, 16)
        Me.LabelLoginOperatoreAssegnazione.TabIndex = 79
        Me.LabelLoginOperatoreAssegnazione.Text = "LabelLoginOperatoreAssegnazione"
        '
        'LabelDataAssegnazione
        '
        Me.LabelDataAssegnazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataAssegnazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataAssegnazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataAssegnazione.Location = New System.Drawing.Point(152, 40)
        Me.LabelDataAssegnazione.Name = "LabelDataAssegnazione"
        Me.LabelDataAssegnazione.Size = New System.Drawing.Size(216, 16)
        Me.LabelDataAssegnazione.TabIndex = 78
        Me.LabelDataAssegnazione.Text = "LabelDataAssegnazione"
        '
        'ButtonAssegnaChiamata
        '
        Me.ButtonAssegnaChiamata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAssegnaChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAssegnaChiamata.Location = New System.Drawing.Point(720, 16)
        Me.ButtonAssegnaChiamata.Name = "ButtonAssegnaChiamata"
        Me.ButtonAssegnaChiamata.Size = New System.Drawing.Size(168, 24)
        Me.ButtonAssegnaChiamata.TabIndex = 77
        Me.ButtonAssegnaChiamata.Text = "Assegna"
        '
        'LabelOperatoreAssegnato
        '
        Me.LabelOperatoreAssegnato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelOperatoreAssegnato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelOperatoreAssegnato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreAssegnato.Location = New System.Drawing.Point(8, 16)
        Me.LabelOperatoreAssegnato.Name = "LabelOperatoreAssegnato"
        Me.LabelOperatoreAssegnato.Size = New System.Drawing.Size(136, 16)
        Me.LabelOperatoreAssegnato.TabIndex = 76
        Me.LabelOperatoreAssegnato.Text = "Operatore assegnato"
        Me.LabelOperatoreAssegnato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizioneOperatoreAssegnato
        '
        Me.LabelDescrizioneOperatoreAssegnato.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneOperatoreAssegnato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDescrizioneOperatoreAssegnato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneOperatoreAssegnato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneOperatoreAssegnato.Location = New System.Drawing.Point(152, 16)
        Me.LabelDescrizioneOperatoreAssegnato.Name = "LabelDescrizioneOperatoreAssegnato"
        Me.LabelDescrizioneOperatoreAssegnato.Size = New System.Drawing.Size(560, 16)
        Me.LabelDescrizioneOperatoreAssegnato.TabIndex = 75
        Me.LabelDescrizioneOperatoreAssegnato.Text = "LabelDescrizioneOperatoreAssegnato"
        '
        'LabelGruppoSupporto
        '
        Me.LabelGruppoSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelGruppoSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelGruppoSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGruppoSupporto.Location = New System.Drawing.Point(8, 120)
        Me.LabelGruppoSupporto.Name = "LabelGruppoSupporto"
        Me.LabelGruppoSupporto.Size = New System.Drawing.Size(136, 24)
        Me.LabelGruppoSupporto.TabIndex = 74
        Me.LabelGruppoSupporto.Text = "LabelGruppoSupporto"
        Me.LabelGruppoSupporto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTipoGruppoSupporto2
        '
        Me.LabelTipoGruppoSupporto2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoGruppoSupporto2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoGruppoSupporto2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoGruppoSupporto2.Location = New System.Drawing.Point(8, 88)
        Me.LabelTipoGruppoSupporto2.Name = "LabelTipoGruppoSupporto2"
        Me.LabelTipoGruppoSupporto2.Size = New System.Drawing.Size(136, 24)
        Me.LabelTipoGruppoSupporto2.TabIndex = 84
        Me.LabelTipoGruppoSupporto2.Text = "LabelTipoGruppoSupporto2"
        Me.LabelTipoGruppoSupporto2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTipoGruppoSupporto1
        '
        Me.LabelTipoGruppoSupporto1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoGruppoSupporto1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoGruppoSupporto1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoGruppoSupporto1.Location = New System.Drawing.Point(8, 56)
        Me.LabelTipoGruppoSupporto1.Name = "LabelTipoGruppoSupporto1"
        Me.LabelTipoGruppoSupporto1.Size = New System.Drawing.Size(136, 24)
        Me.LabelTipoGruppoSupporto1.TabIndex = 85
        Me.LabelTipoGruppoSupporto1.Text = "LabelTipoGruppoSupporto1"
        Me.LabelTipoGruppoSupporto1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelStatoLavorazione
        '
        Me.LabelStatoLavorazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelStatoLavorazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoLavorazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelStatoLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoLavorazione.Location = New System.Drawing.Point(376, 16)
        Me.LabelStatoLavorazione.Name = "LabelStatoLavorazione"
        Me.LabelStatoLavorazione.Size = New System.Drawing.Size(336, 16)
        Me.LabelStatoLavorazione.TabIndex = 89
        Me.LabelStatoLavorazione.Text = "LabelStatoLavorazione"
        '
        'LabelDataLavorazione
        '
        Me.LabelDataLavorazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataLavorazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataLavorazione.Location = New System.Drawing.Point(152, 16)
        Me.LabelDataLavorazione.Name = "LabelDataLavorazione"
        Me.LabelDataLavorazione.Size = New System.Drawing.Size(216, 16)
        Me.LabelDataLavorazione.TabIndex = 88
        Me.LabelDataLavorazione.Text = "LabelDataLavorazione"
        '
        'LabelDescrizioneDataAssegnazione
        '
        Me.LabelDescrizioneDataAssegnazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataAssegnazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataAssegnazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataAssegnazione.Location = New System.Drawing.Point(8, 40)
        Me.LabelDescrizioneDataAssegnazione.Name = "LabelDescrizioneDataAssegnazione"
        Me.LabelDescrizioneDataAssegnazione.Size = New System.Drawing.Size(136, 16)
        Me.LabelDescrizioneDataAssegnazione.TabIndex = 93
        Me.LabelDescrizioneDataAssegnazione.Text = "Data assegnazione"
        Me.LabelDescrizioneDataAssegnazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizioneDataLavorazione
        '
        Me.LabelDescrizioneDataLavorazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataLavorazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataLavorazione.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneDataLavorazione.Name = "LabelDescrizioneDataLavorazione"
        Me.LabelDescrizioneDataLavorazione.Size = New System.Drawing.Size(136, 16)
        Me.LabelDescrizioneDataLavorazione.TabIndex = 94
        Me.LabelDescrizioneDataLavorazione.Text = "Data lavorazione"
        Me.LabelDescrizioneDataLavorazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonArrestaLavorazione
        '
        Me.ButtonArrestaLavorazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonArrestaLavorazione.ImageKey = "(none)"
        Me.ButtonArrestaLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonArrestaLavorazione.Location = New System.Drawing.Point(720, 40)
        Me.ButtonArrestaLavorazione.Name = "ButtonArrestaLavorazione"
        Me.ButtonArrestaLavorazione.Size = New System.Drawing.Size(168, 24)
        Me.ButtonArrestaLavorazione.TabIndex = 96
        Me.ButtonArrestaLavorazione.Text = "Arresta lavorazione"
        '
        'ButtonAvviaLavorazione
        '
        Me.ButtonAvviaLavorazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAvviaLavorazione.ImageKey = "(none)"
        Me.ButtonAvviaLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAvviaLavorazione.Location = New System.Drawing.Point(720, 16)
        Me.ButtonAvviaLavorazione.Name = "ButtonAvviaLavorazione"
        Me.ButtonAvviaLavorazione.Size = New System.Drawing.Size(168, 24)
        Me.ButtonAvviaLavorazione.TabIndex = 97
        Me.ButtonAvviaLavorazione.Text = "Avvia lavorazione"
        '
        'ButtonAssegnaChiamataAMeStesso
        '
        Me.ButtonAssegnaChiamataAMeStesso.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAssegnaChiamataAMeStesso.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAssegnaChiamataAMeStesso.Location = New System.Drawing.Point(720, 40)
        Me.ButtonAssegnaChiamataAMeStesso.Name = "ButtonAssegnaChiamataAMeStesso"
        Me.ButtonAssegnaChiamataAMeStesso.Size = New System.Drawing.Size(168, 24)
        Me.ButtonAssegnaChiamataAMeStesso.TabIndex = 98
        Me.ButtonAssegnaChiamataAMeStesso.Text = "Prendi in carico"
        '
        'ControlloSelezioneGruppoSupporto
        '
        Me.ControlloSelezioneGruppoSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneGruppoSupporto.Location = New System.Drawing.Point(152, 56)
        Me.ControlloSelezioneGruppoSupporto.Name = "ControlloSelezioneGruppoSupporto"
        Me.ControlloSelezioneGruppoSupporto.Size = New System.Drawing.Size(760, 91)
        Me.ControlloSelezioneGruppoSupporto.TabIndex = 99
        Me.ControlloSelezioneGruppoSupporto.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'LabelDescrizioneDataApprovazione
        '
        Me.LabelDescrizioneDataApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataApprovazione.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneDataApprovazione.Name = "LabelDescrizioneDataApprovazione"
        Me.LabelDescrizioneDataApprovazione.Size = New System.Drawing.Size(136, 16)
        Me.LabelDescrizioneDataApprovazione.TabIndex = 102
        Me.LabelDescrizioneDataApprovazione.Text = "Data approvazione"
        Me.LabelDescrizioneDataApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelLoginOperatoreApprovazione
        '
        Me.LabelLoginOperatoreApprovazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLoginOperatoreApprovazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLoginOperatoreApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelLoginOperatoreApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLoginOperatoreApprovazione.Location = New System.Drawing.Point(376, 16)
        Me.LabelLoginOperatoreApprovazione.Name = "LabelLoginOperatoreApprovazione"
        Me.LabelLoginOperatoreApprovazione.Size = New System.Drawing.Size(336, 16)
        Me.LabelLoginOperatoreApprovazione.TabIndex = 101
        Me.LabelLoginOperatoreApprovazione.Text = "LabelLoginOperatoreApprovazione"
        '
        'LabelDataApprovazione
        '
        Me.LabelDataApprovazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataApprovazione.Location = New System.Drawing.Point(152, 16)
        Me.LabelDataApprovazione.Name = "LabelDataApprovazione"
        Me.LabelDataApprovazione.Size = New System.Drawing.Size(216, 16)
        Me.LabelDataApprovazione.TabIndex = 100
        Me.LabelDataApprovazione.Text = "LabelDataApprovazione"
        '
        'ButtonApprovaODisapprova
        '
        Me.ButtonApprovaODisapprova.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonApprovaODisapprova.ImageKey = "(none)"
        Me.ButtonApprovaODisapprova.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonApprovaODisapprova.Location = New System.Drawing.Point(720, 16)
        Me.ButtonApprovaODisapprova.Name = "ButtonApprovaODisapprova"
        Me.ButtonApprovaODisapprova.Size = New System.Drawing.Size(168, 24)
        Me.ButtonApprovaODisapprova.TabIndex = 103
        Me.ButtonApprovaODisapprova.Text = "Approva o disapprova"
        '
        'ButtonRimuoviApprovazioneODisapprovazione
        '
        Me.ButtonRimuoviApprovazioneODisapprovazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRimuoviApprovazioneODisapprovazione.ImageKey = "(none)"
        Me.ButtonRimuoviApprovazioneODisapprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRimuoviApprovazioneODisapprovazione.Location = New System.Drawing.Point(720, 40)
        Me.ButtonRimuoviApprovazioneODisapprovazione.Name = "ButtonRimuoviApprovazioneODisapprovazione"
        Me.ButtonRimuoviApprovazioneODisapprovazione.Size = New System.Drawing.Size(168, 24)
        Me.ButtonRimuoviApprovazioneODisapprovazione.TabIndex = 104
        Me.ButtonRimuoviApprovazioneODisapprovazione.Text = "Ripristina"
        '
        'LabelFiltroGruppiSupporto
        '
        Me.LabelFiltroGruppiSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFiltroGruppiSupporto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFiltroGruppiSupporto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFiltroGruppiSupporto.Location = New System.Drawing.Point(8, 16)
        Me.LabelFiltroGruppiSupporto.Name = "LabelFiltroGruppiSupporto"
        Me.LabelFiltroGruppiSupporto.Size = New System.Drawing.Size(136, 16)
        Me.LabelFiltroGruppiSupporto.TabIndex = 108
        Me.LabelFiltroGruppiSupporto.Text = "Filtro"
        Me.LabelFiltroGruppiSupporto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageComboBoxFiltroGruppiSupporto
        '
        Me.ImageComboBoxFiltroGruppiSupporto.Location = New System.Drawing.Point(152, 16)
        Me.ImageComboBoxFiltroGruppiSupporto.Name = "ImageComboBoxFiltroGruppiSupporto"
        Me.ImageComboBoxFiltroGruppiSupporto.SelectedIndex = -1
        Me.ImageComboBoxFiltroGruppiSupporto.Size = New System.Drawing.Size(328, 24)
        Me.ImageComboBoxFiltroGruppiSupporto.TabIndex = 109
        '
        'TabControlComandi
        '
        Me.TabControlComandi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlComandi.Controls.Add(Me.TabPageAssegnazione)
        Me.TabControlComandi.Controls.Add(Me.TabPageApprovazione)
        Me.TabControlComandi.Controls.Add(Me.TabPageLavorazione)
        Me.TabControlComandi.Location = New System.Drawing.Point(8, 168)
        Me.TabControlComandi.Name = "TabControlComandi"
        Me.TabControlComandi.SelectedIndex = 0
        Me.TabControlComandi.Size = New System.Drawing.Size(904, 104)
        Me.TabControlComandi.TabIndex = 110
        '
        'TabPageAssegnazione
        '
        Me.TabPageAssegnazione.Controls.Add(Me.LabelOperatoreAssegnato)
        Me.TabPageAssegnazione.Controls.Add(Me.LabelDescrizioneOperatoreAssegnato)
        Me.TabPageAssegnazione.Controls.Add(Me.ButtonAssegnaChiamataAMeStesso)
        Me.TabPageAssegnazione.Controls.Add(Me.LabelDataAssegnazione)
        Me.TabPageAssegnazione.Controls.Add(Me.ButtonAssegnaChiamata)
        Me.TabPageAssegnazione.Controls.Add(Me.LabelLoginOperatoreAssegnazione)
        Me.TabPageAssegnazione.Controls.Add(Me.LabelDescrizioneDataAssegnazione)
        Me.TabPageAssegnazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAssegnazione.Name = "TabPageAssegnazione"
        Me.TabPageAssegnazione.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAssegnazione.Size = New System.Drawing.Size(896, 78)
        Me.TabPageAssegnazione.TabIndex = 0
        Me.TabPageAssegnazione.Text = "Assegnazione"
        Me.TabPageAssegnazione.UseVisualStyleBackColor = True
        '
        'TabPageApprovazione
        '
        Me.TabPageApprovazione.Controls.Add(Me.ButtonRimuoviApprovazioneODisapprovazione)
        Me.TabPageApprovazione.Controls.Add(Me.ButtonApprovaODisapprova)
        Me.TabPageApprovazione.Controls.Add(Me.LabelDescrizioneDataApprovazione)
        Me.TabPageApprovazione.Controls.Add(Me.LabelDataApprovazione)
        Me.TabPageApprovazione.Controls.Add(Me.LabelLoginOperatoreApprovazione)
        Me.TabPageApprovazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPageApprovazione.Name = "TabPageApprovazione"
        Me.TabPageApprovazione.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageApprovazione.Size = New System.Drawing.Size(896, 78)
        Me.TabPageApprovazione.TabIndex = 1
        Me.TabPageApprovazione.Text = "Approvazione"
        Me.TabPageApprovazione.UseVisualStyleBackColor = True
        '
        'TabPageLavorazione
        '
        Me.TabPageLavorazione.Controls.Add(Me.ButtonArrestaLavorazione)
        Me.TabPageLavorazione.Controls.Add(Me.ButtonAvviaLavorazione)
        Me.TabPageLavorazione.Controls.Add(Me.LabelDescrizioneDataLavorazione)
        Me.TabPageLavorazione.Controls.Add(Me.LabelDataLavorazione)
        Me.TabPageLavorazione.Controls.Add(Me.LabelStatoLavorazione)
        Me.TabPageLavorazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLavorazione.Name = "TabPageLavorazione"
        Me.TabPageLavorazione.Size = New System.Drawing.Size(896, 78)
        Me.TabPageLavorazione.TabIndex = 2
        Me.TabPageLavorazione.Text = "Lavorazione"
        Me.TabPageLavorazione.UseVisualStyleBackColor = True
        '
        'ControlloChiamataEreditatoSupportoInterno350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TabControlComandi)
        Me.Controls.Add(Me.ImageComboBoxFiltroGruppiSupporto)
        Me.Controls.Add(Me.LabelFiltroGruppiSupporto)
        Me.Controls.Add(Me.LabelTipoGruppoSupporto1)
        Me.Controls.Add(Me.LabelTipoGruppoSupporto2)
        Me.Controls.Add(Me.LabelGruppoSupporto)
        Me.Controls.Add(Me.ControlloSelezioneGruppoSupporto)
        Me.Name = "ControlloChiamataEreditatoSupportoInterno350"
        Me.Size = New System.Drawing.Size(923, 505)
        Me.Controls.SetChildIndex(Me.ControlloSelezioneGruppoSupporto, 0)
        Me.Controls.SetChildIndex(Me.LabelGruppoSupporto, 0)
        Me.Controls.SetChildIndex(Me.LabelTipoGruppoSupporto2, 0)
        Me.Controls.SetChildIndex(Me.LabelTipoGruppoSupporto1, 0)
        Me.Controls.SetChildIndex(Me.LabelFiltroGruppiSupporto, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxFiltroGruppiSupporto, 0)
        Me.Controls.SetChildIndex(Me.TabControlComandi, 0)
        Me.TabControlComandi.ResumeLayout(False)
        Me.TabPageAssegnazione.ResumeLayout(False)
        Me.TabPageApprovazione.ResumeLayout(False)
        Me.TabPageLavorazione.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelLoginOperatoreAssegnazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataAssegnazione As System.Windows.Forms.Label
    Friend WithEvents ButtonAssegnaChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelOperatoreAssegnato As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOperatoreAssegnato As System.Windows.Forms.Label
    Friend WithEvents LabelGruppoSupporto As System.Windows.Forms.Label
    Friend WithEvents LabelTipoGruppoSupporto2 As System.Windows.Forms.Label
    Friend WithEvents LabelTipoGruppoSupporto1 As System.Windows.Forms.Label
    Friend WithEvents LabelStatoLavorazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataLavorazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataAssegnazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataLavorazione As System.Windows.Forms.Label
    Friend WithEvents ButtonArrestaLavorazione As System.Windows.Forms.Button
    Friend WithEvents ButtonAvviaLavorazione As System.Windows.Forms.Button
    Friend WithEvents ButtonAssegnaChiamataAMeStesso As System.Windows.Forms.Button
    Friend WithEvents ControlloSelezioneGruppoSupporto As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350_light
    Friend WithEvents LabelDescrizioneDataApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelLoginOperatoreApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataApprovazione As System.Windows.Forms.Label
    Friend WithEvents ButtonApprovaODisapprova As System.Windows.Forms.Button
    Friend WithEvents ButtonRimuoviApprovazioneODisapprovazione As System.Windows.Forms.Button
    Friend WithEvents LabelFiltroGruppiSupporto As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxFiltroGruppiSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TabControlComandi As System.Windows.Forms.TabControl
    Friend WithEvents TabPageAssegnazione As System.Windows.Forms.TabPage
    Friend WithEvents TabPageApprovazione As System.Windows.Forms.TabPage
    Friend WithEvents TabPageLavorazione As System.Windows.Forms.TabPage
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoHardwareEreditatoDatiTecnici350
    Inherits _ControlloOggettoGenerico350

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Windows Form Designer
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloOggettoHardwareEreditatoDatiTecnici350))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.TextBoxIMEI2 = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneIMEI2 = New System.Windows.Forms.Label()
        Me.TextBoxPIN = New System.Windows.Forms.TextBox()
        Me.LabelDescrizionePIN = New System.Windows.Forms.Label()
        Me.LabelDescrizionePUK = New System.Windows.Forms.Label()
        Me.TextBoxPUK = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneIMEI = New System.Windows.Forms.Label()
        Me.TextBoxIMEI = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneMSISDN = New System.Windows.Forms.Label()
        Me.TextBoxMSISDN = New System.Windows.Forms.TextBox()
        Me.ButtonAmministratoriLocali = New System.Windows.Forms.Button()
        Me.ButtonInterfacceDiRete = New System.Windows.Forms.Button()
        Me.TextBoxNumeroCPU = New System.Windows.Forms.TextBox()
        Me.TextBoxNumeroCore = New System.Windows.Forms.TextBox()
        Me.CalendarioPersonalizzatoDataBIOS = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.LabelDescrizioneNomeSistemaOperativo = New System.Windows.Forms.Label()
        Me.TextBoxNomeSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.TextBoxNomeUtente = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneVersioneSistemaOperativo = New System.Windows.Forms.Label()
        Me.TextBoxLoginUtente = New System.Windows.Forms.TextBox()
        Me.TextBoxVersioneSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.TextBoxDataUltimaLogin = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneServicePackSistemaOperativo = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeUtente = New System.Windows.Forms.Label()
        Me.TextBoxServicePackSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneLoginUtente = New System.Windows.Forms.Label()
        Me.LabelDescrizioneLinguaSistemaOperativo = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataUltimaLogin = New System.Windows.Forms.Label()
        Me.TextBoxLinguaSistemaOperativo = New System.Windows.Forms.TextBox()
        Me.TextBoxVersioneBIOS = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneDataBIOS = New System.Windows.Forms.Label()
        Me.LabelDescrizioneVersioneBIOS = New System.Windows.Forms.Label()
        Me.LabelDescrizionePasswordBIOS = New System.Windows.Forms.Label()
        Me.TextBoxRAM = New System.Windows.Forms.TextBox()
        Me.TextBoxPasswordBIOS = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneRAM = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNumeroCPU = New System.Windows.Forms.Label()
        Me.TextBoxNumeroVCPU = New System.Windows.Forms.TextBox()
        Me.TextBoxVelocitàCPU = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneVelocitàCPU = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipoCPU = New System.Windows.Forms.Label()
        Me.TextBoxTipoCPU = New System.Windows.Forms.TextBox()
        Me.ButtonDischiFisici = New System.Windows.Forms.Button()
        Me.ButtonDischiLogici = New System.Windows.Forms.Button()
        Me.TableLayoutPanelRiga1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRiga2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRiga3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRiga4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRiga5 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRiga6 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelTotale = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRiga1.SuspendLayout()
        Me.TableLayoutPanelRiga2.SuspendLayout()
        Me.TableLayoutPanelRiga3.SuspendLayout()
        Me.TableLayoutPanelRiga4.SuspendLayout()
        Me.TableLayoutPanelRiga5.SuspendLayout()
        Me.TableLayoutPanelRiga6.SuspendLayout()
        Me.TableLayoutPanelTotale.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(1, "InviaMail")
        '
        'TextBoxIMEI2
        '
        Me.TextBoxIMEI2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxIMEI2.Location = New System.Drawing.Point(142, 21)
        Me.TextBoxIMEI2.MaxLength = 20
        Me.TextBoxIMEI2.Name = "TextBoxIMEI2"
        Me.TextBoxIMEI2.Size = New System.Drawing.Size(133, 20)
        Me.TextBoxIMEI2.TabIndex = 135
        Me.TextBoxIMEI2.Text = "TextBoxIMEI2"
        '
        'LabelDescrizioneIMEI2
        '
        Me.LabelDescrizioneIMEI2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneIMEI2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneIMEI2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneIMEI2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneIMEI2.Location = New System.Drawing.Point(142, 0)
        Me.LabelDescrizioneIMEI2.Name = "LabelDescrizioneIMEI2"
        Me.LabelDescrizioneIMEI2.Size = New System.Drawing.Size(133, 18)
        Me.LabelDescrizioneIMEI2.TabIndex = 134
        Me.LabelDescrizioneIMEI2.Text = "LabelDescrizioneIMEI2"
        Me.LabelDescrizioneIMEI2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxPIN
        '
        Me.TextBoxPIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxPIN.Location = New System.Drawing.Point(420, 21)
        Me.TextBoxPIN.MaxLength = 20
        Me.TextBoxPIN.Name = "TextBoxPIN"
        Me.TextBoxPIN.Size = New System.Drawing.Size(63, 20)
        Me.TextBoxPIN.TabIndex = 133
        Me.TextBoxPIN.Text = "TextBoxPIN"
        '
        'LabelDescrizionePIN
        '
        Me.LabelDescrizionePIN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizionePIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizionePIN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePIN.Location = New System.Drawing.Point(420, 0)
        Me.LabelDescrizionePIN.Name = "LabelDescrizionePIN"
        Me.LabelDescrizionePIN.Size = New System.Drawing.Size(63, 18)
        Me.LabelDescrizionePIN.TabIndex = 132
        Me.LabelDescrizionePIN.Text = "LabelDescrizionePIN"
        Me.LabelDescrizionePIN.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelDescrizionePUK
        '
        Me.LabelDescrizionePUK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePUK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizionePUK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizionePUK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePUK.Location = New System.Drawing.Point(489, 0)
        Me.LabelDescrizionePUK.Name = "LabelDescrizionePUK"
        Me.LabelDescrizionePUK.Size = New System.Drawing.Size(203, 18)
        Me.LabelDescrizionePUK.TabIndex = 114
        Me.LabelDescrizionePUK.Text = "LabelDescrizionePUK"
        Me.LabelDescrizionePUK.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxPUK
        '
        Me.TextBoxPUK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxPUK.Location = New System.Drawing.Point(489, 21)
        Me.TextBoxPUK.MaxLength = 50
        Me.TextBoxPUK.Name = "TextBoxPUK"
        Me.TextBoxPUK.Size = New System.Drawing.Size(203, 20)
        Me.TextBoxPUK.TabIndex = 111
        Me.TextBoxPUK.Text = "TextBoxPUK"
        '
        'LabelDescrizioneIMEI
        '
        Me.LabelDescrizioneIMEI.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneIMEI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneIMEI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneIMEI.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneIMEI.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneIMEI.Name = "LabelDescrizioneIMEI"
        Me.LabelDescrizioneIMEI.Size = New System.Drawing.Size(133, 18)
        Me.LabelDescrizioneIMEI.TabIndex = 106
        Me.LabelDescrizioneIMEI.Text = "LabelDescrizioneIMEI"
        Me.LabelDescrizioneIMEI.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxIMEI
        '
        Me.TextBoxIMEI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxIMEI.Location = New System.Drawing.Point(3, 21)
        Me.TextBoxIMEI.MaxLength = 20
        Me.TextBoxIMEI.Name = "TextBoxIMEI"
        Me.TextBoxIMEI.Size = New System.Drawing.Size(133, 20)
        Me.TextBoxIMEI.TabIndex = 105
        Me.TextBoxIMEI.Text = "TextBoxIMEI"
        '
        'LabelDescrizioneMSISDN
        '
        Me.LabelDescrizioneMSISDN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMSISDN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneMSISDN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMSISDN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMSISDN.Location = New System.Drawing.Point(281, 0)
        Me.LabelDescrizioneMSISDN.Name = "LabelDescrizioneMSISDN"
        Me.LabelDescrizioneMSISDN.Size = New System.Drawing.Size(133, 18)
        Me.LabelDescrizioneMSISDN.TabIndex = 109
        Me.LabelDescrizioneMSISDN.Text = "LabelDescrizioneMSISDN"
        Me.LabelDescrizioneMSISDN.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxMSISDN
        '
        Me.TextBoxMSISDN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxMSISDN.Location = New System.Drawing.Point(281, 21)
        Me.TextBoxMSISDN.MaxLength = 20
        Me.TextBoxMSISDN.Name = "TextBoxMSISDN"
        Me.TextBoxMSISDN.Size = New System.Drawing.Size(133, 20)
        Me.TextBoxMSISDN.TabIndex = 108
        Me.TextBoxMSISDN.Text = "TextBoxMSISDN"
        '
        'ButtonAmministratoriLocali
        '
        Me.ButtonAmministratoriLocali.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonAmministratoriLocali.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAmministratoriLocali.Location = New System.Drawing.Point(128, 3)
        Me.ButtonAmministratoriLocali.Name = "ButtonAmministratoriLocali"
        Me.ButtonAmministratoriLocali.Size = New System.Drawing.Size(119, 27)
        Me.ButtonAmministratoriLocali.TabIndex = 131
        Me.ButtonAmministratoriLocali.Text = "Amministratori locali"
        Me.ButtonAmministratoriLocali.UseVisualStyleBackColor = True
        '
        'ButtonInterfacceDiRete
        '
        Me.ButtonInterfacceDiRete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonInterfacceDiRete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonInterfacceDiRete.Location = New System.Drawing.Point(3, 3)
        Me.ButtonInterfacceDiRete.Name = "ButtonInterfacceDiRete"
        Me.ButtonInterfacceDiRete.Size = New System.Drawing.Size(119, 27)
        Me.ButtonInterfacceDiRete.TabIndex = 130
        Me.ButtonInterfacceDiRete.Text = "Interfacce di rete"
        Me.ButtonInterfacceDiRete.UseVisualStyleBackColor = True
        '
        'TextBoxNumeroCPU
        '
        Me.TextBoxNumeroCPU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNumeroCPU.Location = New System.Drawing.Point(142, 21)
        Me.TextBoxNumeroCPU.MaxLength = 5
        Me.TextBoxNumeroCPU.Name = "TextBoxNumeroCPU"
        Me.TextBoxNumeroCPU.Size = New System.Drawing.Size(63, 20)
        Me.TextBoxNumeroCPU.TabIndex = 129
        Me.TextBoxNumeroCPU.Text = "TextBoxNumeroCPU"
        Me.TextBoxNumeroCPU.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxNumeroCore
        '
        Me.TextBoxNumeroCore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNumeroCore.Location = New System.Drawing.Point(211, 21)
        Me.TextBoxNumeroCore.MaxLength = 5
        Me.TextBoxNumeroCore.Name = "TextBoxNumeroCore"
        Me.TextBoxNumeroCore.Size = New System.Drawing.Size(63, 20)
        Me.TextBoxNumeroCore.TabIndex = 128
        Me.TextBoxNumeroCore.Text = "TextBoxNumeroCore"
        Me.TextBoxNumeroCore.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CalendarioPersonalizzatoDataBIOS
        '
        Me.CalendarioPersonalizzatoDataBIOS.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoDataBIOS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CalendarioPersonalizzatoDataBIOS.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.CalendarioPersonalizzatoDataBIOS.Location = New System.Drawing.Point(350, 21)
        Me.CalendarioPersonalizzatoDataBIOS.Name = "CalendarioPersonalizzatoDataBIOS"
        Me.CalendarioPersonalizzatoDataBIOS.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataBIOS.Size = New System.Drawing.Size(167, 21)
        Me.CalendarioPersonalizzatoDataBIOS.TabIndex = 127
        Me.CalendarioPersonalizzatoDataBIOS.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'LabelDescrizioneNomeSistemaOperativo
        '
        Me.LabelDescrizioneNomeSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeSistemaOperativo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneNomeSistemaOperativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNomeSistemaOperativo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNomeSistemaOperativo.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneNomeSistemaOperativo.Name = "LabelDescrizioneNomeSistemaOperativo"
        Me.LabelDescrizioneNomeSistemaOperativo.Size = New System.Drawing.Size(272, 18)
        Me.LabelDescrizioneNomeSistemaOperativo.TabIndex = 94
        Me.LabelDescrizioneNomeSistemaOperativo.Text = "LabelDescrizioneNomeSistemaOperativo"
        Me.LabelDescrizioneNomeSistemaOperativo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxNomeSistemaOperativo
        '
        Me.TextBoxNomeSistemaOperativo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNomeSistemaOperativo.Location = New System.Drawing.Point(3, 21)
        Me.TextBoxNomeSistemaOperativo.MaxLength = 50
        Me.TextBoxNomeSistemaOperativo.Name = "TextBoxNomeSistemaOperativo"
        Me.TextBoxNomeSistemaOperativo.Size = New System.Drawing.Size(272, 20)
        Me.TextBoxNomeSistemaOperativo.TabIndex = 95
        Me.TextBoxNomeSistemaOperativo.Text = "TextBoxNomeSistemaOperativo"
        '
        'TextBoxNomeUtente
        '
        Me.TextBoxNomeUtente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNomeUtente.Location = New System.Drawing.Point(419, 21)
        Me.TextBoxNomeUtente.MaxLength = 30
        Me.TextBoxNomeUtente.Name = "TextBoxNomeUtente"
        Me.TextBoxNomeUtente.ReadOnly = True
        Me.TextBoxNomeUtente.Size = New System.Drawing.Size(273, 20)
        Me.TextBoxNomeUtente.TabIndex = 126
        Me.TextBoxNomeUtente.Text = "TextBoxNomeUtente"
        '
        'LabelDescrizioneVersioneSistemaOperativo
        '
        Me.LabelDescrizioneVersioneSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneVersioneSistemaOperativo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneVersioneSistemaOperativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneVersioneSistemaOperativo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneVersioneSistemaOperativo.Location = New System.Drawing.Point(281, 0)
        Me.LabelDescrizioneVersioneSistemaOperativo.Name = "LabelDescrizioneVersioneSistemaOperativo"
        Me.LabelDescrizioneVersioneSistemaOperativo.Size = New System.Drawing.Size(133, 18)
        Me.LabelDescrizioneVersioneSistemaOperativo.TabIndex = 96
        Me.LabelDescrizioneVersioneSistemaOperativo.Text = "LabelDescrizioneVersioneSistemaOperativo"
        Me.LabelDescrizioneVersioneSistemaOperativo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxLoginUtente
        '
        Me.TextBoxLoginUtente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxLoginUtente.Location = New System.Drawing.Point(211, 21)
        Me.TextBoxLoginUtente.MaxLength = 30
        Me.TextBoxLoginUtente.Name = "TextBoxLoginUtente"
        Me.TextBoxLoginUtente.ReadOnly = True
        Me.TextBoxLoginUtente.Size = New System.Drawing.Size(202, 20)
        Me.TextBoxLoginUtente.TabIndex = 125
        Me.TextBoxLoginUtente.Text = "TextBoxLoginUtente"
        '
        'TextBoxVersioneSistemaOperativo
        '
        Me.TextBoxVersioneSistemaOperativo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxVersioneSistemaOperativo.Location = New System.Drawing.Point(281, 21)
        Me.TextBoxVersioneSistemaOperativo.MaxLength = 50
        Me.TextBoxVersioneSistemaOperativo.Name = "TextBoxVersioneSistemaOperativo"
        Me.TextBoxVersioneSistemaOperativo.Size = New System.Drawing.Size(133, 20)
        Me.TextBoxVersioneSistemaOperativo.TabIndex = 97
        Me.TextBoxVersioneSistemaOperativo.Text = "TextBoxVersioneSistemaOperativo"
        '
        'TextBoxDataUltimaLogin
        '
        Me.TextBoxDataUltimaLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxDataUltimaLogin.Location = New System.Drawing.Point(3, 21)
        Me.TextBoxDataUltimaLogin.MaxLength = 30
        Me.TextBoxDataUltimaLogin.Name = "TextBoxDataUltimaLogin"
        Me.TextBoxDataUltimaLogin.ReadOnly = True
        Me.TextBoxDataUltimaLogin.Size = New System.Drawing.Size(202, 20)
        Me.TextBoxDataUltimaLogin.TabIndex = 124
        Me.TextBoxDataUltimaLogin.Text = "TextBoxDataUltimaLogin"
        '
        'LabelDescrizioneServicePackSistemaOperativo
        '
        Me.LabelDescrizioneServicePackSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneServicePackSistemaOperativo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneServicePackSistemaOperativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneServicePackSistemaOperativo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneServicePackSistemaOperativo.Location = New System.Drawing.Point(420, 0)
        Me.LabelDescrizioneServicePackSistemaOperativo.Name = "LabelDescrizioneServicePackSistemaOperativo"
        Me.LabelDescrizioneServicePackSistemaOperativo.Size = New System.Drawing.Size(133, 18)
        Me.LabelDescrizioneServicePackSistemaOperativo.TabIndex = 98
        Me.LabelDescrizioneServicePackSistemaOperativo.Text = "LabelDescrizioneServicePackSistemaOperativo"
        Me.LabelDescrizioneServicePackSistemaOperativo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneNomeUtente
        '
        Me.LabelDescrizioneNomeUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeUtente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneNomeUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNomeUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNomeUtente.Location = New System.Drawing.Point(419, 0)
        Me.LabelDescrizioneNomeUtente.Name = "LabelDescrizioneNomeUtente"
        Me.LabelDescrizioneNomeUtente.Size = New System.Drawing.Size(273, 18)
        Me.LabelDescrizioneNomeUtente.TabIndex = 123
        Me.LabelDescrizioneNomeUtente.Text = "LabelDescrizioneNomeUtente"
        Me.LabelDescrizioneNomeUtente.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxServicePackSistemaOperativo
        '
        Me.TextBoxServicePackSistemaOperativo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxServicePackSistemaOperativo.Location = New System.Drawing.Point(420, 21)
        Me.TextBoxServicePackSistemaOperativo.MaxLength = 30
        Me.TextBoxServicePackSistemaOperativo.Name = "TextBoxServicePackSistemaOperativo"
        Me.TextBoxServicePackSistemaOperativo.Size = New System.Drawing.Size(133, 20)
        Me.TextBoxServicePackSistemaOperativo.TabIndex = 99
        Me.TextBoxServicePackSistemaOperativo.Text = "TextBoxServicePackSistemaOperativo"
        '
        'LabelDescrizioneLoginUtente
        '
        Me.LabelDescrizioneLoginUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneLoginUtente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneLoginUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneLoginUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneLoginUtente.Location = New System.Drawing.Point(211, 0)
        Me.LabelDescrizioneLoginUtente.Name = "LabelDescrizioneLoginUtente"
        Me.LabelDescrizioneLoginUtente.Size = New System.Drawing.Size(202, 18)
        Me.LabelDescrizioneLoginUtente.TabIndex = 122
        Me.LabelDescrizioneLoginUtente.Text = "LabelDescrizioneLoginUtente"
        Me.LabelDescrizioneLoginUtente.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelDescrizioneLinguaSistemaOperativo
        '
        Me.LabelDescrizioneLinguaSistemaOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneLinguaSistemaOperativo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneLinguaSistemaOperativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneLinguaSistemaOperativo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneLinguaSistemaOperativo.Location = New System.Drawing.Point(559, 0)
        Me.LabelDescrizioneLinguaSistemaOperativo.Name = "LabelDescrizioneLinguaSistemaOperativo"
        Me.LabelDescrizioneLinguaSistemaOperativo.Size = New System.Drawing.Size(133, 18)
        Me.LabelDescrizioneLinguaSistemaOperativo.TabIndex = 100
        Me.LabelDescrizioneLinguaSistemaOperativo.Text = "LabelDescrizioneLinguaSistemaOperativo"
        Me.LabelDescrizioneLinguaSistemaOperativo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelDescrizioneDataUltimaLogin
        '
        Me.LabelDescrizioneDataUltimaLogin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataUltimaLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneDataUltimaLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataUltimaLogin.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataUltimaLogin.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneDataUltimaLogin.Name = "LabelDescrizioneDataUltimaLogin"
        Me.LabelDescrizioneDataUltimaLogin.Size = New System.Drawing.Size(202, 18)
        Me.LabelDescrizioneDataUltimaLogin.TabIndex = 121
        Me.LabelDescrizioneDataUltimaLogin.Text = "LabelDescrizioneDataUltimaLogin"
        Me.LabelDescrizioneDataUltimaLogin.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxLinguaSistemaOperativo
        '
        Me.TextBoxLinguaSistemaOperativo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxLinguaSistemaOperativo.Location = New System.Drawing.Point(559, 21)
        Me.TextBoxLinguaSistemaOperativo.MaxLength = 30
        Me.TextBoxLinguaSistemaOperativo.Name = "TextBoxLinguaSistemaOperativo"
        Me.TextBoxLinguaSistemaOperativo.Size = New System.Drawing.Size(133, 20)
        Me.TextBoxLinguaSistemaOperativo.TabIndex = 101
        Me.TextBoxLinguaSistemaOperativo.Text = "TextBoxLinguaSistemaOperativo"
        '
        'TextBoxVersioneBIOS
        '
        Me.TextBoxVersioneBIOS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxVersioneBIOS.Location = New System.Drawing.Point(3, 21)
        Me.TextBoxVersioneBIOS.MaxLength = 100
        Me.TextBoxVersioneBIOS.Name = "TextBoxVersioneBIOS"
        Me.TextBoxVersioneBIOS.Size = New System.Drawing.Size(341, 20)
        Me.TextBoxVersioneBIOS.TabIndex = 120
        Me.TextBoxVersioneBIOS.Text = "TextBoxVersioneBIOS"
        '
        'LabelDescrizioneDataBIOS
        '
        Me.LabelDescrizioneDataBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataBIOS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneDataBIOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataBIOS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataBIOS.Location = New System.Drawing.Point(350, 0)
        Me.LabelDescrizioneDataBIOS.Name = "LabelDescrizioneDataBIOS"
        Me.LabelDescrizioneDataBIOS.Size = New System.Drawing.Size(167, 18)
        Me.LabelDescrizioneDataBIOS.TabIndex = 102
        Me.LabelDescrizioneDataBIOS.Text = "LabelDescrizioneDataBIOS"
        Me.LabelDescrizioneDataBIOS.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelDescrizioneVersioneBIOS
        '
        Me.LabelDescrizioneVersioneBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneVersioneBIOS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneVersioneBIOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneVersioneBIOS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneVersioneBIOS.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneVersioneBIOS.Name = "LabelDescrizioneVersioneBIOS"
        Me.LabelDescrizioneVersioneBIOS.Size = New System.Drawing.Size(341, 18)
        Me.LabelDescrizioneVersioneBIOS.TabIndex = 119
        Me.LabelDescrizioneVersioneBIOS.Text = "LabelDescrizioneVersioneBIOS"
        Me.LabelDescrizioneVersioneBIOS.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelDescrizionePasswordBIOS
        '
        Me.LabelDescrizionePasswordBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePasswordBIOS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizionePasswordBIOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizionePasswordBIOS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePasswordBIOS.Location = New System.Drawing.Point(523, 0)
        Me.LabelDescrizionePasswordBIOS.Name = "LabelDescrizionePasswordBIOS"
        Me.LabelDescrizionePasswordBIOS.Size = New System.Drawing.Size(169, 18)
        Me.LabelDescrizionePasswordBIOS.TabIndex = 103
        Me.LabelDescrizionePasswordBIOS.Text = "LabelDescrizionePasswordBIOS"
        Me.LabelDescrizionePasswordBIOS.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxRAM
        '
        Me.TextBoxRAM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxRAM.Location = New System.Drawing.Point(3, 21)
        Me.TextBoxRAM.MaxLength = 20
        Me.TextBoxRAM.Name = "TextBoxRAM"
        Me.TextBoxRAM.Size = New System.Drawing.Size(133, 20)
        Me.TextBoxRAM.TabIndex = 118
        Me.TextBoxRAM.Text = "TextBoxRAM"
        Me.TextBoxRAM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxPasswordBIOS
        '
        Me.TextBoxPasswordBIOS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxPasswordBIOS.Location = New System.Drawing.Point(523, 21)
        Me.TextBoxPasswordBIOS.MaxLength = 20
        Me.TextBoxPasswordBIOS.Name = "TextBoxPasswordBIOS"
        Me.TextBoxPasswordBIOS.Size = New System.Drawing.Size(169, 20)
        Me.TextBoxPasswordBIOS.TabIndex = 104
        Me.TextBoxPasswordBIOS.Text = "TextBoxPasswordBIOS"
        '
        'LabelDescrizioneRAM
        '
        Me.LabelDescrizioneRAM.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneRAM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneRAM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneRAM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneRAM.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneRAM.Name = "LabelDescrizioneRAM"
        Me.LabelDescrizioneRAM.Size = New System.Drawing.Size(133, 18)
        Me.LabelDescrizioneRAM.TabIndex = 117
        Me.LabelDescrizioneRAM.Text = "LabelDescrizioneRAM"
        Me.LabelDescrizioneRAM.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelDescrizioneNumeroCPU
        '
        Me.LabelDescrizioneNumeroCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanelRiga2.SetColumnSpan(Me.LabelDescrizioneNumeroCPU, 3)
        Me.LabelDescrizioneNumeroCPU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneNumeroCPU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNumeroCPU.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNumeroCPU.Location = New System.Drawing.Point(142, 0)
        Me.LabelDescrizioneNumeroCPU.Name = "LabelDescrizioneNumeroCPU"
        Me.LabelDescrizioneNumeroCPU.Size = New System.Drawing.Size(201, 18)
        Me.LabelDescrizioneNumeroCPU.TabIndex = 107
        Me.LabelDescrizioneNumeroCPU.Text = "LabelDescrizioneNumeroCPU"
        Me.LabelDescrizioneNumeroCPU.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxNumeroVCPU
        '
        Me.TextBoxNumeroVCPU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxNumeroVCPU.Location = New System.Drawing.Point(280, 21)
        Me.TextBoxNumeroVCPU.MaxLength = 5
        Me.TextBoxNumeroVCPU.Name = "TextBoxNumeroVCPU"
        Me.TextBoxNumeroVCPU.Size = New System.Drawing.Size(63, 20)
        Me.TextBoxNumeroVCPU.TabIndex = 116
        Me.TextBoxNumeroVCPU.Text = "TextBoxNumeroVCPU"
        Me.TextBoxNumeroVCPU.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxVelocitàCPU
        '
        Me.TextBoxVelocitàCPU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxVelocitàCPU.Location = New System.Drawing.Point(557, 21)
        Me.TextBoxVelocitàCPU.MaxLength = 5
        Me.TextBoxVelocitàCPU.Name = "TextBoxVelocitàCPU"
        Me.TextBoxVelocitàCPU.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxVelocitàCPU.TabIndex = 110
        Me.TextBoxVelocitàCPU.Text = "TextBoxVelocitàCPU"
        Me.TextBoxVelocitàCPU.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelDescrizioneVelocitàCPU
        '
        Me.LabelDescrizioneVelocitàCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneVelocitàCPU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneVelocitàCPU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneVelocitàCPU.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneVelocitàCPU.Location = New System.Drawing.Point(557, 0)
        Me.LabelDescrizioneVelocitàCPU.Name = "LabelDescrizioneVelocitàCPU"
        Me.LabelDescrizioneVelocitàCPU.Size = New System.Drawing.Size(135, 18)
        Me.LabelDescrizioneVelocitàCPU.TabIndex = 115
        Me.LabelDescrizioneVelocitàCPU.Text = "LabelDescrizioneVelocitàCPU"
        Me.LabelDescrizioneVelocitàCPU.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelDescrizioneTipoCPU
        '
        Me.LabelDescrizioneTipoCPU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoCPU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoCPU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoCPU.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoCPU.Location = New System.Drawing.Point(349, 0)
        Me.LabelDescrizioneTipoCPU.Name = "LabelDescrizioneTipoCPU"
        Me.LabelDescrizioneTipoCPU.Size = New System.Drawing.Size(202, 18)
        Me.LabelDescrizioneTipoCPU.TabIndex = 112
        Me.LabelDescrizioneTipoCPU.Text = "LabelDescrizioneTipoCPU"
        Me.LabelDescrizioneTipoCPU.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TextBoxTipoCPU
        '
        Me.TextBoxTipoCPU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTipoCPU.Location = New System.Drawing.Point(349, 21)
        Me.TextBoxTipoCPU.MaxLength = 50
        Me.TextBoxTipoCPU.Name = "TextBoxTipoCPU"
        Me.TextBoxTipoCPU.Size = New System.Drawing.Size(202, 20)
        Me.TextBoxTipoCPU.TabIndex = 113
        Me.TextBoxTipoCPU.Text = "TextBoxTipoCPU"
        '
        'ButtonDischiFisici
        '
        Me.ButtonDischiFisici.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonDischiFisici.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonDischiFisici.Location = New System.Drawing.Point(253, 3)
        Me.ButtonDischiFisici.Name = "ButtonDischiFisici"
        Me.ButtonDischiFisici.Size = New System.Drawing.Size(119, 27)
        Me.ButtonDischiFisici.TabIndex = 136
        Me.ButtonDischiFisici.Text = "Dischi fisici"
        Me.ButtonDischiFisici.UseVisualStyleBackColor = True
        '
        'ButtonDischiLogici
        '
        Me.ButtonDischiLogici.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonDischiLogici.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonDischiLogici.Location = New System.Drawing.Point(378, 3)
        Me.ButtonDischiLogici.Name = "ButtonDischiLogici"
        Me.ButtonDischiLogici.Size = New System.Drawing.Size(119, 27)
        Me.ButtonDischiLogici.TabIndex = 137
        Me.ButtonDischiLogici.Text = "Dischi logici"
        Me.ButtonDischiLogici.UseVisualStyleBackColor = True
        '
        'TableLayoutPanelRiga1
        '
        Me.TableLayoutPanelRiga1.ColumnCount = 3
        Me.TableLayoutPanelRiga1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelRiga1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanelRiga1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanelRiga1.Controls.Add(Me.LabelDescrizioneVersioneBIOS, 0, 0)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.TextBoxVersioneBIOS, 0, 1)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.LabelDescrizioneDataBIOS, 1, 0)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.CalendarioPersonalizzatoDataBIOS, 1, 1)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.LabelDescrizionePasswordBIOS, 2, 0)
        Me.TableLayoutPanelRiga1.Controls.Add(Me.TextBoxPasswordBIOS, 2, 1)
        Me.TableLayoutPanelRiga1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRiga1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanelRiga1.Name = "TableLayoutPanelRiga1"
        Me.TableLayoutPanelRiga1.RowCount = 2
        Me.TableLayoutPanelRiga1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanelRiga1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanelRiga1.Size = New System.Drawing.Size(695, 45)
        Me.TableLayoutPanelRiga1.TabIndex = 138
        '
        'TableLayoutPanelRiga2
        '
        Me.TableLayoutPanelRiga2.ColumnCount = 6
        Me.TableLayoutPanelRiga2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelRiga2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanelRiga2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanelRiga2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanelRiga2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanelRiga2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelRiga2.Controls.Add(Me.LabelDescrizioneRAM, 0, 0)
        Me.TableLayoutPanelRiga2.Controls.Add(Me.TextBoxRAM, 0, 1)
        Me.TableLayoutPanelRiga2.Controls.Add(Me.LabelDescrizioneNumeroCPU, 1, 0)
        Me.TableLayoutPanelRiga2.Controls.Add(Me.TextBoxNumeroCPU, 1, 1)
        Me.TableLayoutPanelRiga2.Controls.Add(Me.TextBoxNumeroCore, 2, 1)
        Me.TableLayoutPanelRiga2.Controls.Add(Me.TextBoxNumeroVCPU, 3, 1)
        Me.TableLayoutPanelRiga2.Controls.Add(Me.LabelDescrizioneTipoCPU, 4, 0)
        Me.TableLayoutPanelRiga2.Controls.Add(Me.TextBoxTipoCPU, 4, 1)
        Me.TableLayoutPanelRiga2.Controls.Add(Me.LabelDescrizioneVelocitàCPU, 5, 0)
        Me.TableLayoutPanelRiga2.Controls.Add(Me.TextBoxVelocitàCPU, 5, 1)
        Me.TableLayoutPanelRiga2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRiga2.Location = New System.Drawing.Point(3, 59)
        Me.TableLayoutPanelRiga2.Name = "TableLayoutPanelRiga2"
        Me.TableLayoutPanelRiga2.RowCount = 2
        Me.TableLayoutPanelRiga2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanelRiga2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanelRiga2.Size = New System.Drawing.Size(695, 45)
        Me.TableLayoutPanelRiga2.TabIndex = 139
        '
        'TableLayoutPanelRiga3
        '
        Me.TableLayoutPanelRiga3.ColumnCount = 4
        Me.TableLayoutPanelRiga3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanelRiga3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelRiga3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelRiga3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelRiga3.Controls.Add(Me.LabelDescrizioneNomeSistemaOperativo, 0, 0)
        Me.TableLayoutPanelRiga3.Controls.Add(Me.TextBoxNomeSistemaOperativo, 0, 1)
        Me.TableLayoutPanelRiga3.Controls.Add(Me.LabelDescrizioneVersioneSistemaOperativo, 1, 0)
        Me.TableLayoutPanelRiga3.Controls.Add(Me.TextBoxVersioneSistemaOperativo, 1, 1)
        Me.TableLayoutPanelRiga3.Controls.Add(Me.LabelDescrizioneServicePackSistemaOperativo, 2, 0)
        Me.TableLayoutPanelRiga3.Controls.Add(Me.TextBoxServicePackSistemaOperativo, 2, 1)
        Me.TableLayoutPanelRiga3.Controls.Add(Me.LabelDescrizioneLinguaSistemaOperativo, 3, 0)
        Me.TableLayoutPanelRiga3.Controls.Add(Me.TextBoxLinguaSistemaOperativo, 3, 1)
        Me.TableLayoutPanelRiga3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRiga3.Location = New System.Drawing.Point(3, 115)
        Me.TableLayoutPanelRiga3.Name = "TableLayoutPanelRiga3"
        Me.TableLayoutPanelRiga3.RowCount = 2
        Me.TableLayoutPanelRiga3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanelRiga3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanelRiga3.Size = New System.Drawing.Size(695, 45)
        Me.TableLayoutPanelRiga3.TabIndex = 140
        '
        'TableLayoutPanelRiga4
        '
        Me.TableLayoutPanelRiga4.ColumnCount = 5
        Me.TableLayoutPanelRiga4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelRiga4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelRiga4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelRiga4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanelRiga4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanelRiga4.Controls.Add(Me.LabelDescrizioneIMEI, 0, 0)
        Me.TableLayoutPanelRiga4.Controls.Add(Me.TextBoxIMEI, 0, 1)
        Me.TableLayoutPanelRiga4.Controls.Add(Me.LabelDescrizioneIMEI2, 1, 0)
        Me.TableLayoutPanelRiga4.Controls.Add(Me.TextBoxIMEI2, 1, 1)
        Me.TableLayoutPanelRiga4.Controls.Add(Me.LabelDescrizioneMSISDN, 2, 0)
        Me.TableLayoutPanelRiga4.Controls.Add(Me.TextBoxMSISDN, 2, 1)
        Me.TableLayoutPanelRiga4.Controls.Add(Me.TextBoxPUK, 4, 1)
        Me.TableLayoutPanelRiga4.Controls.Add(Me.LabelDescrizionePUK, 4, 0)
        Me.TableLayoutPanelRiga4.Controls.Add(Me.TextBoxPIN, 3, 1)
        Me.TableLayoutPanelRiga4.Controls.Add(Me.LabelDescrizionePIN, 3, 0)
        Me.TableLayoutPanelRiga4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRiga4.Location = New System.Drawing.Point(3, 171)
        Me.TableLayoutPanelRiga4.Name = "TableLayoutPanelRiga4"
        Me.TableLayoutPanelRiga4.RowCount = 2
        Me.TableLayoutPanelRiga4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanelRiga4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanelRiga4.Size = New System.Drawing.Size(695, 45)
        Me.TableLayoutPanelRiga4.TabIndex = 141
        '
        'TableLayoutPanelRiga5
        '
        Me.TableLayoutPanelRiga5.ColumnCount = 3
        Me.TableLayoutPanelRiga5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanelRiga5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanelRiga5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanelRiga5.Controls.Add(Me.LabelDescrizioneDataUltimaLogin, 0, 0)
        Me.TableLayoutPanelRiga5.Controls.Add(Me.TextBoxDataUltimaLogin, 0, 1)
        Me.TableLayoutPanelRiga5.Controls.Add(Me.LabelDescrizioneLoginUtente, 1, 0)
        Me.TableLayoutPanelRiga5.Controls.Add(Me.TextBoxLoginUtente, 1, 1)
        Me.TableLayoutPanelRiga5.Controls.Add(Me.LabelDescrizioneNomeUtente, 2, 0)
        Me.TableLayoutPanelRiga5.Controls.Add(Me.TextBoxNomeUtente, 2, 1)
        Me.TableLayoutPanelRiga5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRiga5.Location = New System.Drawing.Point(3, 227)
        Me.TableLayoutPanelRiga5.Name = "TableLayoutPanelRiga5"
        Me.TableLayoutPanelRiga5.RowCount = 2
        Me.TableLayoutPanelRiga5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanelRiga5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanelRiga5.Size = New System.Drawing.Size(695, 45)
        Me.TableLayoutPanelRiga5.TabIndex = 142
        '
        'TableLayoutPanelRiga6
        '
        Me.TableLayoutPanelRiga6.ColumnCount = 6
        Me.TableLayoutPanelRiga6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanelRiga6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanelRiga6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanelRiga6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanelRiga6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.TableLayoutPanelRiga6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.TableLayoutPanelRiga6.Controls.Add(Me.ButtonInterfacceDiRete, 0, 0)
        Me.TableLayoutPanelRiga6.Controls.Add(Me.ButtonAmministratoriLocali, 1, 0)
        Me.TableLayoutPanelRiga6.Controls.Add(Me.ButtonDischiFisici, 2, 0)
        Me.TableLayoutPanelRiga6.Controls.Add(Me.ButtonDischiLogici, 3, 0)
        Me.TableLayoutPanelRiga6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRiga6.Location = New System.Drawing.Point(3, 283)
        Me.TableLayoutPanelRiga6.Name = "TableLayoutPanelRiga6"
        Me.TableLayoutPanelRiga6.RowCount = 1
        Me.TableLayoutPanelRiga6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRiga6.Size = New System.Drawing.Size(695, 33)
        Me.TableLayoutPanelRiga6.TabIndex = 143
        '
        'TableLayoutPanelTotale
        '
        Me.TableLayoutPanelTotale.ColumnCount = 1
        Me.TableLayoutPanelTotale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelTotale.Controls.Add(Me.TableLayoutPanelRiga1, 0, 0)
        Me.TableLayoutPanelTotale.Controls.Add(Me.TableLayoutPanelRiga2, 0, 2)
        Me.TableLayoutPanelTotale.Controls.Add(Me.TableLayoutPanelRiga6, 0, 10)
        Me.TableLayoutPanelTotale.Controls.Add(Me.TableLayoutPanelRiga3, 0, 4)
        Me.TableLayoutPanelTotale.Controls.Add(Me.TableLayoutPanelRiga5, 0, 8)
        Me.TableLayoutPanelTotale.Controls.Add(Me.TableLayoutPanelRiga4, 0, 6)
        Me.TableLayoutPanelTotale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelTotale.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelTotale.Name = "TableLayoutPanelTotale"
        Me.TableLayoutPanelTotale.RowCount = 12
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.56017!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.728908!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.56017!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.728908!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.56017!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.728908!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.56017!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.728908!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.56017!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.728908!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.82573!))
        Me.TableLayoutPanelTotale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.728908!))
        Me.TableLayoutPanelTotale.Size = New System.Drawing.Size(701, 330)
        Me.TableLayoutPanelTotale.TabIndex = 144
        '
        'ControlloOggettoHardwareEreditatoDatiTecnici350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanelTotale)
        Me.Name = "ControlloOggettoHardwareEreditatoDatiTecnici350"
        Me.Size = New System.Drawing.Size(701, 330)
        Me.Controls.SetChildIndex(Me.TableLayoutPanelTotale, 0)
        Me.TableLayoutPanelRiga1.ResumeLayout(False)
        Me.TableLayoutPanelRiga1.PerformLayout()
        Me.TableLayoutPanelRiga2.ResumeLayout(False)
        Me.TableLayoutPanelRiga2.PerformLayout()
        Me.TableLayoutPanelRiga3.ResumeLayout(False)
        Me.TableLayoutPanelRiga3.PerformLayout()
        Me.TableLayoutPanelRiga4.ResumeLayout(False)
        Me.TableLayoutPanelRiga4.PerformLayout()
        Me.TableLayoutPanelRiga5.ResumeLayout(False)
        Me.TableLayoutPanelRiga5.PerformLayout()
        Me.TableLayoutPanelRiga6.ResumeLayout(False)
        Me.TableLayoutPanelTotale.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents TextBoxIMEI2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneIMEI2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPIN As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizionePIN As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizionePUK As System.Windows.Forms.Label
    Friend WithEvents TextBoxPUK As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneIMEI As System.Windows.Forms.Label
    Friend WithEvents TextBoxIMEI As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneMSISDN As System.Windows.Forms.Label
    Friend WithEvents TextBoxMSISDN As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAmministratoriLocali As System.Windows.Forms.Button
    Friend WithEvents ButtonInterfacceDiRete As System.Windows.Forms.Button
    Friend WithEvents TextBoxNumeroCPU As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNumeroCore As System.Windows.Forms.TextBox
    Friend WithEvents CalendarioPersonalizzatoDataBIOS As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents LabelDescrizioneNomeSistemaOperativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeSistemaOperativo As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNomeUtente As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneVersioneSistemaOperativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxLoginUtente As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxVersioneSistemaOperativo As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDataUltimaLogin As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneServicePackSistemaOperativo As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNomeUtente As System.Windows.Forms.Label
    Friend WithEvents TextBoxServicePackSistemaOperativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneLoginUtente As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneLinguaSistemaOperativo As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataUltimaLogin As System.Windows.Forms.Label
    Friend WithEvents TextBoxLinguaSistemaOperativo As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxVersioneBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneDataBIOS As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneVersioneBIOS As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizionePasswordBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxRAM As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPasswordBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneRAM As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNumeroCPU As System.Windows.Forms.Label
    Friend WithEvents TextBoxNumeroVCPU As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxVelocitàCPU As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneVelocitàCPU As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTipoCPU As System.Windows.Forms.Label
    Friend WithEvents TextBoxTipoCPU As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDischiFisici As System.Windows.Forms.Button
    Friend WithEvents ButtonDischiLogici As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanelRiga2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelRiga1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelRiga3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelRiga4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelRiga5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelRiga6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelTotale As System.Windows.Forms.TableLayoutPanel

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloTipoProblemaGenerale350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form .  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloTipoProblemaGenerale350))
        Me.GroupBoxOggettiHardware = New System.Windows.Forms.GroupBox()
        Me.ButtonListaTipiHardwareAutorizzati = New System.Windows.Forms.Button()
        Me.CheckBoxAutorizzatoPerOggettiHardware = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService = New System.Windows.Forms.CheckBox()
        Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato = New System.Windows.Forms.PictureBox()
        Me.ButtonListaOggettiHardwareAutorizzati = New System.Windows.Forms.Button()
        Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato = New System.Windows.Forms.PictureBox()
        Me.GroupBoxPostazioni = New System.Windows.Forms.GroupBox()
        Me.ButtonListaTipiPostazioneAutorizzati = New System.Windows.Forms.Button()
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti = New System.Windows.Forms.CheckBox()
        Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato = New System.Windows.Forms.PictureBox()
        Me.CheckBoxAutorizzatoPerPostazioni = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService = New System.Windows.Forms.CheckBox()
        Me.PictureBoxAutorizzatoPerPostazioniNonEreditato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato = New System.Windows.Forms.PictureBox()
        Me.ButtonListaPostazioniAutorizzate = New System.Windows.Forms.Button()
        Me.GroupBoxServiziEnterprise = New System.Windows.Forms.GroupBox()
        Me.CheckBoxAutorizzatoPerServiziEnterprise = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = New System.Windows.Forms.CheckBox()
        Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato = New System.Windows.Forms.PictureBox()
        Me.ButtonListaServiziEnterpriseAutorizzati = New System.Windows.Forms.Button()
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato = New System.Windows.Forms.PictureBox()
        Me.GroupBoxOggettiHardware.SuspendLayout()
        CType(Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxPostazioni.SuspendLayout()
        CType(Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAutorizzatoPerPostazioniNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxServiziEnterprise.SuspendLayout()
        CType(Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxOggettiHardware
        '
        Me.GroupBoxOggettiHardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxOggettiHardware.Controls.Add(Me.ButtonListaTipiHardwareAutorizzati)
        Me.GroupBoxOggettiHardware.Controls.Add(Me.CheckBoxAutorizzatoPerOggettiHardware)
        Me.GroupBoxOggettiHardware.Controls.Add(Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService)
        Me.GroupBoxOggettiHardware.Controls.Add(Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato)
        Me.GroupBoxOggettiHardware.Controls.Add(Me.ButtonListaOggettiHardwareAutorizzati)
        Me.GroupBoxOggettiHardware.Controls.Add(Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato)
        Me.GroupBoxOggettiHardware.Location = New System.Drawing.Point(8, 296)
        Me.GroupBoxOggettiHardware.Name = "GroupBoxOggettiHardware"
        Me.GroupBoxOggettiHardware.Size = New System.Drawing.Size(681, 112)
        Me.GroupBoxOggettiHardware.TabIndex = 131
        Me.GroupBoxOggettiHardware.TabStop = False
        Me.GroupBoxOggettiHardware.Text = "Oggetti hardware"
        '
        'ButtonListaTipiHardwareAutorizzati
        '
        Me.ButtonListaTipiHardwareAutorizzati.Location = New System.Drawing.Point(8, 80)
        Me.ButtonListaTipiHardwareAutorizzati.Name = "ButtonListaTipiHardwareAutorizzati"
        Me.ButtonListaTipiHardwareAutorizzati.Size = New System.Drawing.Size(184, 24)
        Me.ButtonListaTipiHardwareAutorizzati.TabIndex = 128
        Me.ButtonListaTipiHardwareAutorizzati.Text = "Tipi di oggetto autorizzati"
        Me.ButtonListaTipiHardwareAutorizzati.UseVisualStyleBackColor = True
        '
        'CheckBoxAutorizzatoPerOggettiHardware
        '
        Me.CheckBoxAutorizzatoPerOggettiHardware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzatoPerOggettiHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzatoPerOggettiHardware.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzatoPerOggettiHardware.Location = New System.Drawing.Point(24, 24)
        Me.CheckBoxAutorizzatoPerOggettiHardware.Name = "CheckBoxAutorizzatoPerOggettiHardware"
        Me.CheckBoxAutorizzatoPerOggettiHardware.Size = New System.Drawing.Size(648, 16)
        Me.CheckBoxAutorizzatoPerOggettiHardware.TabIndex = 95
        Me.CheckBoxAutorizzatoPerOggettiHardware.Text = "Questo tipo di problema si applica agli oggetti hardware"
        Me.CheckBoxAutorizzatoPerOggettiHardware.UseVisualStyleBackColor = False
        '
        'CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService
        '
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Location = New System.Drawing.Point(40, 48)
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Name = "CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService"
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Size = New System.Drawing.Size(632, 16)
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.TabIndex = 110
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Text = "Consenti l'utilizzo in modalità self-service"
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.UseVisualStyleBackColor = False
        '
        'PictureBoxAutorizzatoPerOggettiHardwareNonEreditato
        '
        Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.Name = "PictureBoxAutorizzatoPerOggettiHardwareNonEreditato"
        Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.TabIndex = 117
        Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.TabStop = False
        Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.Visible = False
        '
        'ButtonListaOggettiHardwareAutorizzati
        '
        Me.ButtonListaOggettiHardwareAutorizzati.Location = New System.Drawing.Point(200, 80)
        Me.ButtonListaOggettiHardwareAutorizzati.Name = "ButtonListaOggettiHardwareAutorizzati"
        Me.ButtonListaOggettiHardwareAutorizzati.Size = New System.Drawing.Size(184, 24)
        Me.ButtonListaOggettiHardwareAutorizzati.TabIndex = 125
        Me.ButtonListaOggettiHardwareAutorizzati.Text = "Oggetti hardware autorizzati"
        Me.ButtonListaOggettiHardwareAutorizzati.UseVisualStyleBackColor = True
        '
        'PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato
        '
        Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.Location = New System.Drawing.Point(24, 48)
        Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.Name = "PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato"
        Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.TabIndex = 118
        Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.TabStop = False
        Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.Visible = False
        '
        'GroupBoxPostazioni
        '
        Me.GroupBoxPostazioni.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxPostazioni.Controls.Add(Me.ButtonListaTipiPostazioneAutorizzati)
        Me.GroupBoxPostazioni.Controls.Add(Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti)
        Me.GroupBoxPostazioni.Controls.Add(Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato)
        Me.GroupBoxPostazioni.Controls.Add(Me.CheckBoxAutorizzatoPerPostazioni)
        Me.GroupBoxPostazioni.Controls.Add(Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService)
        Me.GroupBoxPostazioni.Controls.Add(Me.PictureBoxAutorizzatoPerPostazioniNonEreditato)
        Me.GroupBoxPostazioni.Controls.Add(Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato)
        Me.GroupBoxPostazioni.Controls.Add(Me.ButtonListaPostazioniAutorizzate)
        Me.GroupBoxPostazioni.Location = New System.Drawing.Point(8, 152)
        Me.GroupBoxPostazioni.Name = "GroupBoxPostazioni"
        Me.GroupBoxPostazioni.Size = New System.Drawing.Size(681, 136)
        Me.GroupBoxPostazioni.TabIndex = 130
        Me.GroupBoxPostazioni.TabStop = False
        Me.GroupBoxPostazioni.Text = "Postazioni"
        '
        'ButtonListaTipiPostazioneAutorizzati
        '
        Me.ButtonListaTipiPostazioneAutorizzati.Location = New System.Drawing.Point(8, 104)
        Me.ButtonListaTipiPostazioneAutorizzati.Name = "ButtonListaTipiPostazioneAutorizzati"
        Me.ButtonListaTipiPostazioneAutorizzati.Size = New System.Drawing.Size(184, 24)
        Me.ButtonListaTipiPostazioneAutorizzati.TabIndex = 127
        Me.ButtonListaTipiPostazioneAutorizzati.Text = "Tipi di postazione autorizzati"
        Me.ButtonListaTipiPostazioneAutorizzati.UseVisualStyleBackColor = True
        '
        'CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti
        '
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Location = New System.Drawing.Point(24, 48)
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Name = "CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti"
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Size = New System.Drawing.Size(648, 16)
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.TabIndex = 125
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Text = "Questo tipo di problema si applica agli oggetti hardware contenuti nelle postazion" & _
    "i"
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.UseVisualStyleBackColor = False
        '
        'PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato
        '
        Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.Location = New System.Drawing.Point(8, 48)
        Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.Name = "PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato"
        Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.TabIndex = 126
        Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.TabStop = False
        Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.Visible = False
        '
        'CheckBoxAutorizzatoPerPostazioni
        '
        Me.CheckBoxAutorizzatoPerPostazioni.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzatoPerPostazioni.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzatoPerPostazioni.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzatoPerPostazioni.Location = New System.Drawing.Point(24, 24)
        Me.CheckBoxAutorizzatoPerPostazioni.Name = "CheckBoxAutorizzatoPerPostazioni"
        Me.CheckBoxAutorizzatoPerPostazioni.Size = New System.Drawing.Size(648, 16)
        Me.CheckBoxAutorizzatoPerPostazioni.TabIndex = 99
        Me.CheckBoxAutorizzatoPerPostazioni.Text = "Questo tipo di problema si applica alle postazioni"
        Me.CheckBoxAutorizzatoPerPostazioni.UseVisualStyleBackColor = False
        '
        'CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService
        '
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Location = New System.Drawing.Point(40, 72)
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Name = "CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService"
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Size = New System.Drawing.Size(632, 16)
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.TabIndex = 108
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Text = "Consenti l'utilizzo in modalità self-service"
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.UseVisualStyleBackColor = False
        '
        'PictureBoxAutorizzatoPerPostazioniNonEreditato
        '
        Me.PictureBoxAutorizzatoPerPostazioniNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzatoPerPostazioniNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzatoPerPostazioniNonEreditato.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxAutorizzatoPerPostazioniNonEreditato.Name = "PictureBoxAutorizzatoPerPostazioniNonEreditato"
        Me.PictureBoxAutorizzatoPerPostazioniNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzatoPerPostazioniNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzatoPerPostazioniNonEreditato.TabIndex = 114
        Me.PictureBoxAutorizzatoPerPostazioniNonEreditato.TabStop = False
        Me.PictureBoxAutorizzatoPerPostazioniNonEreditato.Visible = False
        '
        'PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato
        '
        Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.Location = New System.Drawing.Point(24, 72)
        Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.Name = "PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato"
        Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.TabIndex = 115
        Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.TabStop = False
        Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.Visible = False
        '
        'ButtonListaPostazioniAutorizzate
        '
        Me.ButtonListaPostazioniAutorizzate.Location = New System.Drawing.Point(200, 104)
        Me.ButtonListaPostazioniAutorizzate.Name = "ButtonListaPostazioniAutorizzate"
        Me.ButtonListaPostazioniAutorizzate.Size = New System.Drawing.Size(184, 24)
        Me.ButtonListaPostazioniAutorizzate.TabIndex = 124
        Me.ButtonListaPostazioniAutorizzate.Text = "Postazioni autorizzate"
        Me.ButtonListaPostazioniAutorizzate.UseVisualStyleBackColor = True
        '
        'GroupBoxServiziEnterprise
        '
        Me.GroupBoxServiziEnterprise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxServiziEnterprise.Controls.Add(Me.CheckBoxAutorizzatoPerServiziEnterprise)
        Me.GroupBoxServiziEnterprise.Controls.Add(Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers)
        Me.GroupBoxServiziEnterprise.Controls.Add(Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService)
        Me.GroupBoxServiziEnterprise.Controls.Add(Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato)
        Me.GroupBoxServiziEnterprise.Controls.Add(Me.ButtonListaServiziEnterpriseAutorizzati)
        Me.GroupBoxServiziEnterprise.Controls.Add(Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato)
        Me.GroupBoxServiziEnterprise.Controls.Add(Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato)
        Me.GroupBoxServiziEnterprise.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxServiziEnterprise.Name = "GroupBoxServiziEnterprise"
        Me.GroupBoxServiziEnterprise.Size = New System.Drawing.Size(681, 136)
        Me.GroupBoxServiziEnterprise.TabIndex = 129
        Me.GroupBoxServiziEnterprise.TabStop = False
        Me.GroupBoxServiziEnterprise.Text = "Servizi Enterprise"
        '
        'CheckBoxAutorizzatoPerServiziEnterprise
        '
        Me.CheckBoxAutorizzatoPerServiziEnterprise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzatoPerServiziEnterprise.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzatoPerServiziEnterprise.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzatoPerServiziEnterprise.Location = New System.Drawing.Point(24, 24)
        Me.CheckBoxAutorizzatoPerServiziEnterprise.Name = "CheckBoxAutorizzatoPerServiziEnterprise"
        Me.CheckBoxAutorizzatoPerServiziEnterprise.Size = New System.Drawing.Size(648, 16)
        Me.CheckBoxAutorizzatoPerServiziEnterprise.TabIndex = 100
        Me.CheckBoxAutorizzatoPerServiziEnterprise.Text = "Questo tipo di problema si applica ai servizi enterprise"
        Me.CheckBoxAutorizzatoPerServiziEnterprise.UseVisualStyleBackColor = False
        '
        'CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers
        '
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Location = New System.Drawing.Point(56, 72)
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Name = "CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers"
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Size = New System.Drawing.Size(616, 16)
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.TabIndex = 105
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Text = "Consenti l'utilizzo a tutti gli utenti"
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.UseVisualStyleBackColor = False
        '
        'CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService
        '
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Location = New System.Drawing.Point(40, 48)
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Name = "CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService"
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Size = New System.Drawing.Size(632, 16)
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.TabIndex = 106
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Text = "Consenti l'utilizzo in modalità self-service"
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.UseVisualStyleBackColor = False
        '
        'PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato
        '
        Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.Name = "PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato"
        Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.TabIndex = 111
        Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.TabStop = False
        Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.Visible = False
        '
        'ButtonListaServiziEnterpriseAutorizzati
        '
        Me.ButtonListaServiziEnterpriseAutorizzati.Location = New System.Drawing.Point(8, 104)
        Me.ButtonListaServiziEnterpriseAutorizzati.Name = "ButtonListaServiziEnterpriseAutorizzati"
        Me.ButtonListaServiziEnterpriseAutorizzati.Size = New System.Drawing.Size(184, 24)
        Me.ButtonListaServiziEnterpriseAutorizzati.TabIndex = 123
        Me.ButtonListaServiziEnterpriseAutorizzati.Text = "Servizi Enterprise autorizzati"
        Me.ButtonListaServiziEnterpriseAutorizzati.UseVisualStyleBackColor = True
        '
        'PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato
        '
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.Location = New System.Drawing.Point(24, 48)
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.Name = "PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato"
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.TabIndex = 112
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.TabStop = False
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.Visible = False
        '
        'PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato
        '
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.Location = New System.Drawing.Point(40, 72)
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.Name = "PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato"
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.TabIndex = 113
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.TabStop = False
        Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.Visible = False
        '
        'ControlloTipoProblemaGenerale350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.GroupBoxOggettiHardware)
        Me.Controls.Add(Me.GroupBoxPostazioni)
        Me.Controls.Add(Me.GroupBoxServiziEnterprise)
        Me.Name = "ControlloTipoProblemaGenerale350"
        Me.Size = New System.Drawing.Size(695, 418)
        Me.Controls.SetChildIndex(Me.GroupBoxServiziEnterprise, 0)
        Me.Controls.SetChildIndex(Me.GroupBoxPostazioni, 0)
        Me.Controls.SetChildIndex(Me.GroupBoxOggettiHardware, 0)
        Me.GroupBoxOggettiHardware.ResumeLayout(False)
        Me.GroupBoxOggettiHardware.PerformLayout()
        CType(Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxPostazioni.ResumeLayout(False)
        Me.GroupBoxPostazioni.PerformLayout()
        CType(Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAutorizzatoPerPostazioniNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxServiziEnterprise.ResumeLayout(False)
        Me.GroupBoxServiziEnterprise.PerformLayout()
        CType(Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxOggettiHardware As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonListaTipiHardwareAutorizzati As System.Windows.Forms.Button
    Friend WithEvents CheckBoxAutorizzatoPerOggettiHardware As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxAutorizzatoPerOggettiHardwareNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonListaOggettiHardwareAutorizzati As System.Windows.Forms.Button
    Friend WithEvents PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxPostazioni As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonListaTipiPostazioneAutorizzati As System.Windows.Forms.Button
    Friend WithEvents CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBoxAutorizzatoPerPostazioni As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxAutorizzatoPerPostazioniNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonListaPostazioniAutorizzate As System.Windows.Forms.Button
    Friend WithEvents GroupBoxServiziEnterprise As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxAutorizzatoPerServiziEnterprise As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonListaServiziEnterpriseAutorizzati As System.Windows.Forms.Button
    Friend WithEvents PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato As System.Windows.Forms.PictureBox

End Class

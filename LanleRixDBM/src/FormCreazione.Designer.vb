<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCreazione
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCreazione))
        Me.LabelVersione = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ButtonSalva = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAvanti = New System.Windows.Forms.Button()
        Me.ButtonIndietro = New System.Windows.Forms.Button()
        Me.GroupBoxSplash = New System.Windows.Forms.GroupBox()
        Me.LabelInizio = New System.Windows.Forms.Label()
        Me.LabelSplashSpiegazione = New System.Windows.Forms.Label()
        Me.GroupBoxInstallazione = New System.Windows.Forms.GroupBox()
        Me.DataGridViewElencoComandi = New System.Windows.Forms.DataGridView()
        Me.Passaggio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Esito = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LabelElencoTask = New System.Windows.Forms.Label()
        Me.ProgressBarStatoInstallazione = New System.Windows.Forms.ProgressBar()
        Me.GroupBoxAvvioInstallazione = New System.Windows.Forms.GroupBox()
        Me.LabelAvvioInstallazioneNotaFinale = New System.Windows.Forms.Label()
        Me.LabelAvvioInstallazione = New System.Windows.Forms.Label()
        Me.LabelAvvioInstallazioneSpiegazione = New System.Windows.Forms.Label()
        Me.GroupBoxNomeDataBase = New System.Windows.Forms.GroupBox()
        Me.CheckBoxIlDatabaseEsisteGià = New System.Windows.Forms.CheckBox()
        Me.ButtonUsaUtenteCorrente = New System.Windows.Forms.Button()
        Me.TextBoxUtenteCorrente = New System.Windows.Forms.TextBox()
        Me.LabelUtenteCorrente = New System.Windows.Forms.Label()
        Me.TextBoxProprietarioDataBase = New System.Windows.Forms.TextBox()
        Me.LabelProprietarioDataBase = New System.Windows.Forms.Label()
        Me.TextBoxNomeDataBase = New System.Windows.Forms.TextBox()
        Me.LabelDataBase = New System.Windows.Forms.Label()
        Me.LabelNomeDataBase = New System.Windows.Forms.Label()
        Me.LabelPercorsoDataBase = New System.Windows.Forms.Label()
        Me.ButtonSfoglia = New System.Windows.Forms.Button()
        Me.TextBoxPercorsoDataBase = New System.Windows.Forms.TextBox()
        Me.GroupBoxConnessione = New System.Windows.Forms.GroupBox()
        Me.GroupBoxInstallazioneLocale = New System.Windows.Forms.GroupBox()
        Me.LabelNomeServer = New System.Windows.Forms.Label()
        Me.ComboBoxNomeServer = New System.Windows.Forms.ComboBox()
        Me.LabelNodiCluster = New System.Windows.Forms.Label()
        Me.TextBoxNodiCluster = New System.Windows.Forms.TextBox()
        Me.GroupBoxInstallazioneRemota = New System.Windows.Forms.GroupBox()
        Me.LabelNomeServerRemoto = New System.Windows.Forms.Label()
        Me.TextBoxNomeServerRemoto = New System.Windows.Forms.TextBox()
        Me.RadioButtonInstallazioneLocale = New System.Windows.Forms.RadioButton()
        Me.RadioButtonInstallazioneRemota = New System.Windows.Forms.RadioButton()
        Me.LabelConnessione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTask = New System.Windows.Forms.Label()
        Me.ErrorProviderErroriForm = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxSplash.SuspendLayout()
        Me.GroupBoxInstallazione.SuspendLayout()
        CType(Me.DataGridViewElencoComandi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAvvioInstallazione.SuspendLayout()
        Me.GroupBoxNomeDataBase.SuspendLayout()
        Me.GroupBoxConnessione.SuspendLayout()
        Me.GroupBoxInstallazioneLocale.SuspendLayout()
        Me.GroupBoxInstallazioneRemota.SuspendLayout()
        CType(Me.ErrorProviderErroriForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelVersione
        '
        resources.ApplyResources(Me.LabelVersione, "LabelVersione")
        Me.LabelVersione.BackColor = System.Drawing.Color.White
        Me.LabelVersione.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelVersione.ImageKey = My.Resources.Avanti
        Me.LabelVersione.Name = "LabelVersione"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ButtonSalva
        '
        resources.ApplyResources(Me.ButtonSalva, "ButtonSalva")
        Me.ButtonSalva.ImageList = Me.ImageListBottoni
        Me.ButtonSalva.Name = "ButtonSalva"
        Me.ButtonSalva.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "FrecciaGiù")
        Me.ImageListBottoni.Images.SetKeyName(1, "Salva")
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImageKey = My.Resources.Avanti
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.ImageKey = My.Resources.Avanti
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.ImageKey = My.Resources.Avanti
        Me.ButtonOK.Name = "ButtonOK"
        '
        'ButtonAvanti
        '
        resources.ApplyResources(Me.ButtonAvanti, "ButtonAvanti")
        Me.ButtonAvanti.ImageKey = My.Resources.Avanti
        Me.ButtonAvanti.Name = "ButtonAvanti"
        '
        'ButtonIndietro
        '
        resources.ApplyResources(Me.ButtonIndietro, "ButtonIndietro")
        Me.ButtonIndietro.ImageKey = My.Resources.Avanti
        Me.ButtonIndietro.Name = "ButtonIndietro"
        '
        'GroupBoxSplash
        '
        resources.ApplyResources(Me.GroupBoxSplash, "GroupBoxSplash")
        Me.GroupBoxSplash.Controls.Add(Me.LabelInizio)
        Me.GroupBoxSplash.Controls.Add(Me.LabelSplashSpiegazione)
        Me.GroupBoxSplash.Name = "GroupBoxSplash"
        Me.GroupBoxSplash.TabStop = False
        '
        'LabelInizio
        '
        Me.LabelInizio.BackColor = System.Drawing.Color.White
        Me.LabelInizio.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelInizio, "LabelInizio")
        Me.LabelInizio.ImageKey = My.Resources.Avanti
        Me.LabelInizio.Name = "LabelInizio"
        '
        'LabelSplashSpiegazione
        '
        resources.ApplyResources(Me.LabelSplashSpiegazione, "LabelSplashSpiegazione")
        Me.LabelSplashSpiegazione.ImageKey = My.Resources.Avanti
        Me.LabelSplashSpiegazione.Name = "LabelSplashSpiegazione"
        '
        'GroupBoxInstallazione
        '
        resources.ApplyResources(Me.GroupBoxInstallazione, "GroupBoxInstallazione")
        Me.GroupBoxInstallazione.Controls.Add(Me.DataGridViewElencoComandi)
        Me.GroupBoxInstallazione.Controls.Add(Me.LabelElencoTask)
        Me.GroupBoxInstallazione.Controls.Add(Me.ProgressBarStatoInstallazione)
        Me.GroupBoxInstallazione.Name = "GroupBoxInstallazione"
        Me.GroupBoxInstallazione.TabStop = False
        '
        'DataGridViewElencoComandi
        '
        Me.DataGridViewElencoComandi.AllowUserToAddRows = False
        Me.DataGridViewElencoComandi.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.DataGridViewElencoComandi, "DataGridViewElencoComandi")
        Me.DataGridViewElencoComandi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewElencoComandi.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Passaggio, Me.Esito})
        Me.DataGridViewElencoComandi.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridViewElencoComandi.MultiSelect = False
        Me.DataGridViewElencoComandi.Name = "DataGridViewElencoComandi"
        Me.DataGridViewElencoComandi.ReadOnly = True
        Me.DataGridViewElencoComandi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'Passaggio
        '
        resources.ApplyResources(Me.Passaggio, "Passaggio")
        Me.Passaggio.Name = "Passaggio"
        Me.Passaggio.ReadOnly = True
        Me.Passaggio.ToolTipText = My.Resources.Avanti
        '
        'Esito
        '
        resources.ApplyResources(Me.Esito, "Esito")
        Me.Esito.Name = "Esito"
        Me.Esito.ReadOnly = True
        Me.Esito.ToolTipText = My.Resources.Avanti
        '
        'LabelElencoTask
        '
        Me.LabelElencoTask.BackColor = System.Drawing.Color.White
        Me.LabelElencoTask.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelElencoTask, "LabelElencoTask")
        Me.LabelElencoTask.ImageKey = My.Resources.Avanti
        Me.LabelElencoTask.Name = "LabelElencoTask"
        '
        'ProgressBarStatoInstallazione
        '
        resources.ApplyResources(Me.ProgressBarStatoInstallazione, "ProgressBarStatoInstallazione")
        Me.ProgressBarStatoInstallazione.Name = "ProgressBarStatoInstallazione"
        '
        'GroupBoxAvvioInstallazione
        '
        resources.ApplyResources(Me.GroupBoxAvvioInstallazione, "GroupBoxAvvioInstallazione")
        Me.GroupBoxAvvioInstallazione.Controls.Add(Me.LabelAvvioInstallazioneNotaFinale)
        Me.GroupBoxAvvioInstallazione.Controls.Add(Me.LabelAvvioInstallazione)
        Me.GroupBoxAvvioInstallazione.Controls.Add(Me.LabelAvvioInstallazioneSpiegazione)
        Me.GroupBoxAvvioInstallazione.Name = "GroupBoxAvvioInstallazione"
        Me.GroupBoxAvvioInstallazione.TabStop = False
        '
        'LabelAvvioInstallazioneNotaFinale
        '
        resources.ApplyResources(Me.LabelAvvioInstallazioneNotaFinale, "LabelAvvioInstallazioneNotaFinale")
        Me.LabelAvvioInstallazioneNotaFinale.ImageKey = My.Resources.Avanti
        Me.LabelAvvioInstallazioneNotaFinale.Name = "LabelAvvioInstallazioneNotaFinale"
        '
        'LabelAvvioInstallazione
        '
        Me.LabelAvvioInstallazione.BackColor = System.Drawing.Color.White
        Me.LabelAvvioInstallazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelAvvioInstallazione, "LabelAvvioInstallazione")
        Me.LabelAvvioInstallazione.ImageKey = My.Resources.Avanti
        Me.LabelAvvioInstallazione.Name = "LabelAvvioInstallazione"
        '
        'LabelAvvioInstallazioneSpiegazione
        '
        Me.LabelAvvioInstallazioneSpiegazione.ImageKey = My.Resources.Avanti
        resources.ApplyResources(Me.LabelAvvioInstallazioneSpiegazione, "LabelAvvioInstallazioneSpiegazione")
        Me.LabelAvvioInstallazioneSpiegazione.Name = "LabelAvvioInstallazioneSpiegazione"
        '
        'GroupBoxNomeDataBase
        '
        resources.ApplyResources(Me.GroupBoxNomeDataBase, "GroupBoxNomeDataBase")
        Me.GroupBoxNomeDataBase.Controls.Add(Me.CheckBoxIlDatabaseEsisteGià)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.ButtonUsaUtenteCorrente)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.TextBoxUtenteCorrente)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelUtenteCorrente)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.TextBoxProprietarioDataBase)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelProprietarioDataBase)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.TextBoxNomeDataBase)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelDataBase)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelNomeDataBase)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.LabelPercorsoDataBase)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.ButtonSfoglia)
        Me.GroupBoxNomeDataBase.Controls.Add(Me.TextBoxPercorsoDataBase)
        Me.GroupBoxNomeDataBase.Name = "GroupBoxNomeDataBase"
        Me.GroupBoxNomeDataBase.TabStop = False
        '
        'CheckBoxIlDatabaseEsisteGià
        '
        resources.ApplyResources(Me.CheckBoxIlDatabaseEsisteGià, "CheckBoxIlDatabaseEsisteGià")
        Me.CheckBoxIlDatabaseEsisteGià.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxIlDatabaseEsisteGià.Name = "CheckBoxIlDatabaseEsisteGià"
        Me.CheckBoxIlDatabaseEsisteGià.UseVisualStyleBackColor = False
        '
        'ButtonUsaUtenteCorrente
        '
        resources.ApplyResources(Me.ButtonUsaUtenteCorrente, "ButtonUsaUtenteCorrente")
        Me.ButtonUsaUtenteCorrente.ImageList = Me.ImageListBottoni
        Me.ButtonUsaUtenteCorrente.Name = "ButtonUsaUtenteCorrente"
        '
        'TextBoxUtenteCorrente
        '
        Me.TextBoxUtenteCorrente.AcceptsReturn = True
        resources.ApplyResources(Me.TextBoxUtenteCorrente, "TextBoxUtenteCorrente")
        Me.TextBoxUtenteCorrente.Name = "TextBoxUtenteCorrente"
        Me.TextBoxUtenteCorrente.ReadOnly = True
        '
        'LabelUtenteCorrente
        '
        Me.LabelUtenteCorrente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelUtenteCorrente.ImageKey = My.Resources.Avanti
        resources.ApplyResources(Me.LabelUtenteCorrente, "LabelUtenteCorrente")
        Me.LabelUtenteCorrente.Name = "LabelUtenteCorrente"
        '
        'TextBoxProprietarioDataBase
        '
        resources.ApplyResources(Me.TextBoxProprietarioDataBase, "TextBoxProprietarioDataBase")
        Me.TextBoxProprietarioDataBase.Name = "TextBoxProprietarioDataBase"
        '
        'LabelProprietarioDataBase
        '
        Me.LabelProprietarioDataBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelProprietarioDataBase.ImageKey = My.Resources.Avanti
        resources.ApplyResources(Me.LabelProprietarioDataBase, "LabelProprietarioDataBase")
        Me.LabelProprietarioDataBase.Name = "LabelProprietarioDataBase"
        '
        'TextBoxNomeDataBase
        '
        resources.ApplyResources(Me.TextBoxNomeDataBase, "TextBoxNomeDataBase")
        Me.TextBoxNomeDataBase.Name = "TextBoxNomeDataBase"
        '
        'LabelDataBase
        '
        Me.LabelDataBase.BackColor = System.Drawing.Color.White
        Me.LabelDataBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataBase, "LabelDataBase")
        Me.LabelDataBase.ImageKey = My.Resources.Avanti
        Me.LabelDataBase.Name = "LabelDataBase"
        '
        'LabelNomeDataBase
        '
        Me.LabelNomeDataBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomeDataBase.ImageKey = My.Resources.Avanti
        resources.ApplyResources(Me.LabelNomeDataBase, "LabelNomeDataBase")
        Me.LabelNomeDataBase.Name = "LabelNomeDataBase"
        '
        'LabelPercorsoDataBase
        '
        resources.ApplyResources(Me.LabelPercorsoDataBase, "LabelPercorsoDataBase")
        Me.LabelPercorsoDataBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelPercorsoDataBase.ImageKey = My.Resources.Avanti
        Me.LabelPercorsoDataBase.Name = "LabelPercorsoDataBase"
        '
        'ButtonSfoglia
        '
        resources.ApplyResources(Me.ButtonSfoglia, "ButtonSfoglia")
        Me.ButtonSfoglia.ImageKey = My.Resources.Avanti
        Me.ButtonSfoglia.Name = "ButtonSfoglia"
        '
        'TextBoxPercorsoDataBase
        '
        resources.ApplyResources(Me.TextBoxPercorsoDataBase, "TextBoxPercorsoDataBase")
        Me.TextBoxPercorsoDataBase.Name = "TextBoxPercorsoDataBase"
        Me.TextBoxPercorsoDataBase.ReadOnly = True
        '
        'GroupBoxConnessione
        '
        resources.ApplyResources(Me.GroupBoxConnessione, "GroupBoxConnessione")
        Me.GroupBoxConnessione.Controls.Add(Me.GroupBoxInstallazioneLocale)
        Me.GroupBoxConnessione.Controls.Add(Me.GroupBoxInstallazioneRemota)
        Me.GroupBoxConnessione.Controls.Add(Me.RadioButtonInstallazioneLocale)
        Me.GroupBoxConnessione.Controls.Add(Me.RadioButtonInstallazioneRemota)
        Me.GroupBoxConnessione.Controls.Add(Me.LabelConnessione)
        Me.GroupBoxConnessione.Name = "GroupBoxConnessione"
        Me.GroupBoxConnessione.TabStop = False
        '
        'GroupBoxInstallazioneLocale
        '
        resources.ApplyResources(Me.GroupBoxInstallazioneLocale, "GroupBoxInstallazioneLocale")
        Me.GroupBoxInstallazioneLocale.Controls.Add(Me.LabelNomeServer)
        Me.GroupBoxInstallazioneLocale.Controls.Add(Me.ComboBoxNomeServer)
        Me.GroupBoxInstallazioneLocale.Controls.Add(Me.LabelNodiCluster)
        Me.GroupBoxInstallazioneLocale.Controls.Add(Me.TextBoxNodiCluster)
        Me.GroupBoxInstallazioneLocale.Name = "GroupBoxInstallazioneLocale"
        Me.GroupBoxInstallazioneLocale.TabStop = False
        '
        'LabelNomeServer
        '
        Me.LabelNomeServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomeServer.ImageKey = My.Resources.Avanti
        resources.ApplyResources(Me.LabelNomeServer, "LabelNomeServer")
        Me.LabelNomeServer.Name = "LabelNomeServer"
        '
        'ComboBoxNomeServer
        '
        resources.ApplyResources(Me.ComboBoxNomeServer, "ComboBoxNomeServer")
        Me.ComboBoxNomeServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxNomeServer.Name = "ComboBoxNomeServer"
        '
        'LabelNodiCluster
        '
        Me.LabelNodiCluster.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNodiCluster.ImageKey = My.Resources.Avanti
        resources.ApplyResources(Me.LabelNodiCluster, "LabelNodiCluster")
        Me.LabelNodiCluster.Name = "LabelNodiCluster"
        '
        'TextBoxNodiCluster
        '
        Me.TextBoxNodiCluster.AcceptsReturn = True
        resources.ApplyResources(Me.TextBoxNodiCluster, "TextBoxNodiCluster")
        Me.TextBoxNodiCluster.Name = "TextBoxNodiCluster"
        Me.TextBoxNodiCluster.ReadOnly = True
        '
        'GroupBoxInstallazioneRemota
        '
        resources.ApplyResources(Me.GroupBoxInstallazioneRemota, "GroupBoxInstallazioneRemota")
        Me.GroupBoxInstallazioneRemota.Controls.Add(Me.LabelNomeServerRemoto)
        Me.GroupBoxInstallazioneRemota.Controls.Add(Me.TextBoxNomeServerRemoto)
        Me.GroupBoxInstallazioneRemota.Name = "GroupBoxInstallazioneRemota"
        Me.GroupBoxInstallazioneRemota.TabStop = False
        '
        'LabelNomeServerRemoto
        '
        Me.LabelNomeServerRemoto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNomeServerRemoto.ImageKey = My.Resources.Avanti
        resources.ApplyResources(Me.LabelNomeServerRemoto, "LabelNomeServerRemoto")
        Me.LabelNomeServerRemoto.Name = "LabelNomeServerRemoto"
        '
        'TextBoxNomeServerRemoto
        '
        resources.ApplyResources(Me.TextBoxNomeServerRemoto, "TextBoxNomeServerRemoto")
        Me.TextBoxNomeServerRemoto.Name = "TextBoxNomeServerRemoto"
        '
        'RadioButtonInstallazioneLocale
        '
        resources.ApplyResources(Me.RadioButtonInstallazioneLocale, "RadioButtonInstallazioneLocale")
        Me.RadioButtonInstallazioneLocale.ImageKey = My.Resources.Avanti
        Me.RadioButtonInstallazioneLocale.Name = "RadioButtonInstallazioneLocale"
        Me.RadioButtonInstallazioneLocale.TabStop = True
        Me.RadioButtonInstallazioneLocale.UseVisualStyleBackColor = True
        '
        'RadioButtonInstallazioneRemota
        '
        resources.ApplyResources(Me.RadioButtonInstallazioneRemota, "RadioButtonInstallazioneRemota")
        Me.RadioButtonInstallazioneRemota.Checked = True
        Me.RadioButtonInstallazioneRemota.ImageKey = My.Resources.Avanti
        Me.RadioButtonInstallazioneRemota.Name = "RadioButtonInstallazioneRemota"
        Me.RadioButtonInstallazioneRemota.TabStop = True
        Me.RadioButtonInstallazioneRemota.UseVisualStyleBackColor = True
        '
        'LabelConnessione
        '
        Me.LabelConnessione.BackColor = System.Drawing.Color.White
        Me.LabelConnessione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelConnessione, "LabelConnessione")
        Me.LabelConnessione.ImageKey = My.Resources.Avanti
        Me.LabelConnessione.Name = "LabelConnessione"
        '
        'LabelDescrizioneTask
        '
        resources.ApplyResources(Me.LabelDescrizioneTask, "LabelDescrizioneTask")
        Me.LabelDescrizioneTask.BackColor = System.Drawing.Color.White
        Me.LabelDescrizioneTask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDescrizioneTask.ImageKey = My.Resources.Avanti
        Me.LabelDescrizioneTask.Name = "LabelDescrizioneTask"
        '
        'ErrorProviderErroriForm
        '
        Me.ErrorProviderErroriForm.ContainerControl = Me
        '
        'DataGridViewTextBoxColumn1
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ToolTipText = My.Resources.Avanti
        '
        'DataGridViewTextBoxColumn2
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ToolTipText = My.Resources.Avanti
        '
        'FormCreazione
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelDescrizioneTask)
        Me.Controls.Add(Me.LabelVersione)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.ButtonSalva)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.Controls.Add(Me.GroupBoxInstallazione)
        Me.Controls.Add(Me.GroupBoxAvvioInstallazione)
        Me.Controls.Add(Me.GroupBoxNomeDataBase)
        Me.Controls.Add(Me.GroupBoxConnessione)
        Me.Controls.Add(Me.GroupBoxSplash)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCreazione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxSplash.ResumeLayout(False)
        Me.GroupBoxInstallazione.ResumeLayout(False)
        CType(Me.DataGridViewElencoComandi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAvvioInstallazione.ResumeLayout(False)
        Me.GroupBoxNomeDataBase.ResumeLayout(False)
        Me.GroupBoxNomeDataBase.PerformLayout()
        Me.GroupBoxConnessione.ResumeLayout(False)
        Me.GroupBoxConnessione.PerformLayout()
        Me.GroupBoxInstallazioneLocale.ResumeLayout(False)
        Me.GroupBoxInstallazioneLocale.PerformLayout()
        Me.GroupBoxInstallazioneRemota.ResumeLayout(False)
        Me.GroupBoxInstallazioneRemota.PerformLayout()
        CType(Me.ErrorProviderErroriForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelVersione As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonSalva As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents GroupBoxSplash As System.Windows.Forms.GroupBox
    Friend WithEvents LabelInizio As System.Windows.Forms.Label
    Friend WithEvents LabelSplashSpiegazione As System.Windows.Forms.Label
    Friend WithEvents GroupBoxInstallazione As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridViewElencoComandi As System.Windows.Forms.DataGridView
    Friend WithEvents LabelElencoTask As System.Windows.Forms.Label
    Friend WithEvents ProgressBarStatoInstallazione As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBoxAvvioInstallazione As System.Windows.Forms.GroupBox
    Friend WithEvents LabelAvvioInstallazioneNotaFinale As System.Windows.Forms.Label
    Friend WithEvents LabelAvvioInstallazione As System.Windows.Forms.Label
    Friend WithEvents LabelAvvioInstallazioneSpiegazione As System.Windows.Forms.Label
    Friend WithEvents GroupBoxNomeDataBase As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNomeDataBase As System.Windows.Forms.TextBox
    Friend WithEvents LabelDataBase As System.Windows.Forms.Label
    Friend WithEvents LabelNomeDataBase As System.Windows.Forms.Label
    Friend WithEvents LabelPercorsoDataBase As System.Windows.Forms.Label
    Friend WithEvents ButtonSfoglia As System.Windows.Forms.Button
    Friend WithEvents TextBoxPercorsoDataBase As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxConnessione As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNodiCluster As System.Windows.Forms.TextBox
    Friend WithEvents LabelNodiCluster As System.Windows.Forms.Label
    Friend WithEvents LabelConnessione As System.Windows.Forms.Label
    Friend WithEvents LabelNomeServer As System.Windows.Forms.Label
    Friend WithEvents ComboBoxNomeServer As System.Windows.Forms.ComboBox
    Friend WithEvents Passaggio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Esito As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextBoxNomeServerRemoto As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeServerRemoto As System.Windows.Forms.Label
    Friend WithEvents RadioButtonInstallazioneLocale As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonInstallazioneRemota As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxProprietarioDataBase As System.Windows.Forms.TextBox
    Friend WithEvents LabelProprietarioDataBase As System.Windows.Forms.Label
    Friend WithEvents TextBoxUtenteCorrente As System.Windows.Forms.TextBox
    Friend WithEvents LabelUtenteCorrente As System.Windows.Forms.Label
    Friend WithEvents GroupBoxInstallazioneLocale As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxInstallazioneRemota As System.Windows.Forms.GroupBox
    Friend WithEvents LabelDescrizioneTask As System.Windows.Forms.Label
    Friend WithEvents ButtonUsaUtenteCorrente As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ErrorProviderErroriForm As System.Windows.Forms.ErrorProvider
    Friend WithEvents CheckBoxIlDatabaseEsisteGià As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class

Partial Class FormApriChiamataFiglia
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormApriChiamataFiglia))
        Me.ButtonAvanti = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonIndietro = New System.Windows.Forms.Button()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonConferma = New System.Windows.Forms.Button()
        Me.GroupBoxSospensione = New System.Windows.Forms.GroupBox()
        Me.LabelNotaSospensione2 = New System.Windows.Forms.Label()
        Me.LabelNotaSospensione1 = New System.Windows.Forms.Label()
        Me.TextBoxNoteSospensione = New System.Windows.Forms.TextBox()
        Me.LabelSospensione = New System.Windows.Forms.Label()
        Me.LabelNoteSospensione = New System.Windows.Forms.Label()
        Me.ImageComboTipiSospensione = New LanleRix.ImageControls.ImageComboBox()
        Me.GroupBoxOggetto = New System.Windows.Forms.GroupBox()
        Me.LabelGaranzia = New System.Windows.Forms.Label()
        Me.TextBoxEMailContatto = New System.Windows.Forms.TextBox()
        Me.LabelEMailContatto = New System.Windows.Forms.Label()
        Me.AlberoOggetto = New System.Windows.Forms.TreeView()
        Me.TextBoxTelefonoContatto = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoContatto = New System.Windows.Forms.Label()
        Me.TextBoxNomeContatto = New System.Windows.Forms.TextBox()
        Me.LabelNomeContatto = New System.Windows.Forms.Label()
        Me.GroupBoxGruppoSupporto = New System.Windows.Forms.GroupBox()
        Me.GridOperatori = New System.Windows.Forms.DataGridView()
        Me.LabelGruppiSupporto = New System.Windows.Forms.Label()
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.GroupBoxFlag = New System.Windows.Forms.GroupBox()
        Me.ImageComboTipiFlag3 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiFlag2 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiFlag1 = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteFlag3 = New System.Windows.Forms.TextBox()
        Me.LabelFlag3 = New System.Windows.Forms.Label()
        Me.TextBoxNoteFlag2 = New System.Windows.Forms.TextBox()
        Me.LabelFlag2 = New System.Windows.Forms.Label()
        Me.TextBoxNoteFlag1 = New System.Windows.Forms.TextBox()
        Me.LabelFlag1 = New System.Windows.Forms.Label()
        Me.GroupBoxSLA = New System.Windows.Forms.GroupBox()
        Me.ButtonMostraLimiti = New System.Windows.Forms.Button()
        Me.ImageComboTipiCopertura = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiPriorità = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboContratti = New LanleRix.ImageControls.ImageComboBox()
        Me.PictureBoxGraficoNascostoVietato = New System.Windows.Forms.PictureBox()
        Me.LabelTipoContratto = New System.Windows.Forms.Label()
        Me.LabelMinutiFix1 = New System.Windows.Forms.Label()
        Me.LabelMinutiFix2 = New System.Windows.Forms.Label()
        Me.LabelMinutiResponse1 = New System.Windows.Forms.Label()
        Me.LabelMinutiResponse2 = New System.Windows.Forms.Label()
        Me.PictureBoxGraficoNascosto = New System.Windows.Forms.PictureBox()
        Me.PictureBoxGrafico = New System.Windows.Forms.PictureBox()
        Me.LabelTipiCopertura = New System.Windows.Forms.Label()
        Me.LabelTipiPriorità = New System.Windows.Forms.Label()
        Me.LabelContratti = New System.Windows.Forms.Label()
        Me.LabelCreazioneGuidataChiamataFiglia = New System.Windows.Forms.Label()
        Me.GroupBoxGuasto = New System.Windows.Forms.GroupBox()
        Me.ImageComboTipiGuasto = New LanleRix.ImageControls.ImageComboBox()
        Me.TextBoxNoteGuasto = New System.Windows.Forms.TextBox()
        Me.LabelGuasto = New System.Windows.Forms.Label()
        Me.LabelNoteGuasto = New System.Windows.Forms.Label()
        Me.GroupBoxSospensione.SuspendLayout()
        Me.GroupBoxOggetto.SuspendLayout()
        Me.GroupBoxGruppoSupporto.SuspendLayout()
        CType(Me.GridOperatori, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxFlag.SuspendLayout()
        Me.GroupBoxSLA.SuspendLayout()
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxGuasto.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonAvanti
        '
        resources.ApplyResources(Me.ButtonAvanti, "ButtonAvanti")
        Me.ButtonAvanti.Name = "ButtonAvanti"
        Me.ButtonAvanti.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonIndietro
        '
        resources.ApplyResources(Me.ButtonIndietro, "ButtonIndietro")
        Me.ButtonIndietro.Name = "ButtonIndietro"
        Me.ButtonIndietro.UseVisualStyleBackColor = True
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'ButtonConferma
        '
        resources.ApplyResources(Me.ButtonConferma, "ButtonConferma")
        Me.ButtonConferma.Name = "ButtonConferma"
        Me.ButtonConferma.UseVisualStyleBackColor = True
        '
        'GroupBoxSospensione
        '
        Me.GroupBoxSospensione.Controls.Add(Me.LabelNotaSospensione2)
        Me.GroupBoxSospensione.Controls.Add(Me.LabelNotaSospensione1)
        Me.GroupBoxSospensione.Controls.Add(Me.TextBoxNoteSospensione)
        Me.GroupBoxSospensione.Controls.Add(Me.LabelSospensione)
        Me.GroupBoxSospensione.Controls.Add(Me.LabelNoteSospensione)
        Me.GroupBoxSospensione.Controls.Add(Me.ImageComboTipiSospensione)
        resources.ApplyResources(Me.GroupBoxSospensione, "GroupBoxSospensione")
        Me.GroupBoxSospensione.Name = "GroupBoxSospensione"
        Me.GroupBoxSospensione.TabStop = False
        '
        'LabelNotaSospensione2
        '
        Me.LabelNotaSospensione2.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelNotaSospensione2, "LabelNotaSospensione2")
        Me.LabelNotaSospensione2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelNotaSospensione2.Name = "LabelNotaSospensione2"
        '
        'LabelNotaSospensione1
        '
        Me.LabelNotaSospensione1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LabelNotaSospensione1, "LabelNotaSospensione1")
        Me.LabelNotaSospensione1.ForeColor = System.Drawing.Color.Red
        Me.LabelNotaSospensione1.Name = "LabelNotaSospensione1"
        '
        'TextBoxNoteSospensione
        '
        resources.ApplyResources(Me.TextBoxNoteSospensione, "TextBoxNoteSospensione")
        Me.TextBoxNoteSospensione.Name = "TextBoxNoteSospensione"
        '
        'LabelSospensione
        '
        Me.LabelSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSospensione, "LabelSospensione")
        Me.LabelSospensione.Name = "LabelSospensione"
        '
        'LabelNoteSospensione
        '
        Me.LabelNoteSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteSospensione, "LabelNoteSospensione")
        Me.LabelNoteSospensione.Name = "LabelNoteSospensione"
        '
        'ImageComboTipiSospensione
        '
        resources.ApplyResources(Me.ImageComboTipiSospensione, "ImageComboTipiSospensione")
        Me.ImageComboTipiSospensione.Name = "ImageComboTipiSospensione"
        Me.ImageComboTipiSospensione.SelectedIndex = -1
        '
        'GroupBoxOggetto
        '
        Me.GroupBoxOggetto.Controls.Add(Me.LabelGaranzia)
        Me.GroupBoxOggetto.Controls.Add(Me.TextBoxEMailContatto)
        Me.GroupBoxOggetto.Controls.Add(Me.LabelEMailContatto)
        Me.GroupBoxOggetto.Controls.Add(Me.AlberoOggetto)
        Me.GroupBoxOggetto.Controls.Add(Me.TextBoxTelefonoContatto)
        Me.GroupBoxOggetto.Controls.Add(Me.LabelTelefonoContatto)
        Me.GroupBoxOggetto.Controls.Add(Me.TextBoxNomeContatto)
        Me.GroupBoxOggetto.Controls.Add(Me.LabelNomeContatto)
        resources.ApplyResources(Me.GroupBoxOggetto, "GroupBoxOggetto")
        Me.GroupBoxOggetto.Name = "GroupBoxOggetto"
        Me.GroupBoxOggetto.TabStop = False
        '
        'LabelGaranzia
        '
        Me.LabelGaranzia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelGaranzia, "LabelGaranzia")
        Me.LabelGaranzia.Name = "LabelGaranzia"
        '
        'TextBoxEMailContatto
        '
        resources.ApplyResources(Me.TextBoxEMailContatto, "TextBoxEMailContatto")
        Me.TextBoxEMailContatto.Name = "TextBoxEMailContatto"
        '
        'LabelEMailContatto
        '
        Me.LabelEMailContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelEMailContatto, "LabelEMailContatto")
        Me.LabelEMailContatto.Name = "LabelEMailContatto"
        '
        'AlberoOggetto
        '
        resources.ApplyResources(Me.AlberoOggetto, "AlberoOggetto")
        Me.AlberoOggetto.Name = "AlberoOggetto"
        Me.AlberoOggetto.ShowRootLines = False
        '
        'TextBoxTelefonoContatto
        '
        resources.ApplyResources(Me.TextBoxTelefonoContatto, "TextBoxTelefonoContatto")
        Me.TextBoxTelefonoContatto.Name = "TextBoxTelefonoContatto"
        '
        'LabelTelefonoContatto
        '
        Me.LabelTelefonoContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoContatto, "LabelTelefonoContatto")
        Me.LabelTelefonoContatto.Name = "LabelTelefonoContatto"
        '
        'TextBoxNomeContatto
        '
        resources.ApplyResources(Me.TextBoxNomeContatto, "TextBoxNomeContatto")
        Me.TextBoxNomeContatto.Name = "TextBoxNomeContatto"
        '
        'LabelNomeContatto
        '
        Me.LabelNomeContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNomeContatto, "LabelNomeContatto")
        Me.LabelNomeContatto.Name = "LabelNomeContatto"
        '
        'GroupBoxGruppoSupporto
        '
        Me.GroupBoxGruppoSupporto.Controls.Add(Me.GridOperatori)
        Me.GroupBoxGruppoSupporto.Controls.Add(Me.LabelGruppiSupporto)
        Me.GroupBoxGruppoSupporto.Controls.Add(Me.ImageComboGruppiSupporto)
        resources.ApplyResources(Me.GroupBoxGruppoSupporto, "GroupBoxGruppoSupporto")
        Me.GroupBoxGruppoSupporto.Name = "GroupBoxGruppoSupporto"
        Me.GroupBoxGruppoSupporto.TabStop = False
        '
        'GridOperatori
        '
        Me.GridOperatori.AllowUserToAddRows = False
        Me.GridOperatori.AllowUserToDeleteRows = False
        Me.GridOperatori.AllowUserToResizeRows = False
        Me.GridOperatori.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GridOperatori.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridOperatori.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.GridOperatori, "GridOperatori")
        Me.GridOperatori.MultiSelect = False
        Me.GridOperatori.Name = "GridOperatori"
        Me.GridOperatori.RowHeadersVisible = False
        Me.GridOperatori.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GridOperatori.RowTemplate.Height = 17
        Me.GridOperatori.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'LabelGruppiSupporto
        '
        Me.LabelGruppiSupporto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelGruppiSupporto, "LabelGruppiSupporto")
        Me.LabelGruppiSupporto.Name = "LabelGruppiSupporto"
        '
        'ImageComboGruppiSupporto
        '
        resources.ApplyResources(Me.ImageComboGruppiSupporto, "ImageComboGruppiSupporto")
        Me.ImageComboGruppiSupporto.Name = "ImageComboGruppiSupporto"
        Me.ImageComboGruppiSupporto.SelectedIndex = -1
        '
        'GroupBoxFlag
        '
        Me.GroupBoxFlag.Controls.Add(Me.ImageComboTipiFlag3)
        Me.GroupBoxFlag.Controls.Add(Me.ImageComboTipiFlag2)
        Me.GroupBoxFlag.Controls.Add(Me.ImageComboTipiFlag1)
        Me.GroupBoxFlag.Controls.Add(Me.TextBoxNoteFlag3)
        Me.GroupBoxFlag.Controls.Add(Me.LabelFlag3)
        Me.GroupBoxFlag.Controls.Add(Me.TextBoxNoteFlag2)
        Me.GroupBoxFlag.Controls.Add(Me.LabelFlag2)
        Me.GroupBoxFlag.Controls.Add(Me.TextBoxNoteFlag1)
        Me.GroupBoxFlag.Controls.Add(Me.LabelFlag1)
        resources.ApplyResources(Me.GroupBoxFlag, "GroupBoxFlag")
        Me.GroupBoxFlag.Name = "GroupBoxFlag"
        Me.GroupBoxFlag.TabStop = False
        '
        'ImageComboTipiFlag3
        '
        resources.ApplyResources(Me.ImageComboTipiFlag3, "ImageComboTipiFlag3")
        Me.ImageComboTipiFlag3.Name = "ImageComboTipiFlag3"
        Me.ImageComboTipiFlag3.SelectedIndex = -1
        '
        'ImageComboTipiFlag2
        '
        resources.ApplyResources(Me.ImageComboTipiFlag2, "ImageComboTipiFlag2")
        Me.ImageComboTipiFlag2.Name = "ImageComboTipiFlag2"
        Me.ImageComboTipiFlag2.SelectedIndex = -1
        '
        'ImageComboTipiFlag1
        '
        resources.ApplyResources(Me.ImageComboTipiFlag1, "ImageComboTipiFlag1")
        Me.ImageComboTipiFlag1.Name = "ImageComboTipiFlag1"
        Me.ImageComboTipiFlag1.SelectedIndex = -1
        '
        'TextBoxNoteFlag3
        '
        resources.ApplyResources(Me.TextBoxNoteFlag3, "TextBoxNoteFlag3")
        Me.TextBoxNoteFlag3.Name = "TextBoxNoteFlag3"
        '
        'LabelFlag3
        '
        Me.LabelFlag3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag3, "LabelFlag3")
        Me.LabelFlag3.Name = "LabelFlag3"
        '
        'TextBoxNoteFlag2
        '
        resources.ApplyResources(Me.TextBoxNoteFlag2, "TextBoxNoteFlag2")
        Me.TextBoxNoteFlag2.Name = "TextBoxNoteFlag2"
        '
        'LabelFlag2
        '
        Me.LabelFlag2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag2, "LabelFlag2")
        Me.LabelFlag2.Name = "LabelFlag2"
        '
        'TextBoxNoteFlag1
        '
        resources.ApplyResources(Me.TextBoxNoteFlag1, "TextBoxNoteFlag1")
        Me.TextBoxNoteFlag1.Name = "TextBoxNoteFlag1"
        '
        'LabelFlag1
        '
        Me.LabelFlag1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelFlag1, "LabelFlag1")
        Me.LabelFlag1.Name = "LabelFlag1"
        '
        'GroupBoxSLA
        '
        Me.GroupBoxSLA.Controls.Add(Me.ButtonMostraLimiti)
        Me.GroupBoxSLA.Controls.Add(Me.ImageComboTipiCopertura)
        Me.GroupBoxSLA.Controls.Add(Me.ImageComboTipiPriorità)
        Me.GroupBoxSLA.Controls.Add(Me.ImageComboContratti)
        Me.GroupBoxSLA.Controls.Add(Me.PictureBoxGraficoNascostoVietato)
        Me.GroupBoxSLA.Controls.Add(Me.LabelTipoContratto)
        Me.GroupBoxSLA.Controls.Add(Me.LabelMinutiFix1)
        Me.GroupBoxSLA.Controls.Add(Me.LabelMinutiFix2)
        Me.GroupBoxSLA.Controls.Add(Me.LabelMinutiResponse1)
        Me.GroupBoxSLA.Controls.Add(Me.LabelMinutiResponse2)
        Me.GroupBoxSLA.Controls.Add(Me.PictureBoxGraficoNascosto)
        Me.GroupBoxSLA.Controls.Add(Me.PictureBoxGrafico)
        Me.GroupBoxSLA.Controls.Add(Me.LabelTipiCopertura)
        Me.GroupBoxSLA.Controls.Add(Me.LabelTipiPriorità)
        Me.GroupBoxSLA.Controls.Add(Me.LabelContratti)
        resources.ApplyResources(Me.GroupBoxSLA, "GroupBoxSLA")
        Me.GroupBoxSLA.Name = "GroupBoxSLA"
        Me.GroupBoxSLA.TabStop = False
        '
        'ButtonMostraLimiti
        '
        resources.ApplyResources(Me.ButtonMostraLimiti, "ButtonMostraLimiti")
        Me.ButtonMostraLimiti.Name = "ButtonMostraLimiti"
        Me.ButtonMostraLimiti.UseVisualStyleBackColor = True
        '
        'ImageComboTipiCopertura
        '
        resources.ApplyResources(Me.ImageComboTipiCopertura, "ImageComboTipiCopertura")
        Me.ImageComboTipiCopertura.Name = "ImageComboTipiCopertura"
        Me.ImageComboTipiCopertura.SelectedIndex = -1
        '
        'ImageComboTipiPriorità
        '
        resources.ApplyResources(Me.ImageComboTipiPriorità, "ImageComboTipiPriorità")
        Me.ImageComboTipiPriorità.Name = "ImageComboTipiPriorità"
        Me.ImageComboTipiPriorità.SelectedIndex = -1
        '
        'ImageComboContratti
        '
        resources.ApplyResources(Me.ImageComboContratti, "ImageComboContratti")
        Me.ImageComboContratti.Name = "ImageComboContratti"
        Me.ImageComboContratti.SelectedIndex = -1
        '
        'PictureBoxGraficoNascostoVietato
        '
        Me.PictureBoxGraficoNascostoVietato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGraficoNascostoVietato, "PictureBoxGraficoNascostoVietato")
        Me.PictureBoxGraficoNascostoVietato.Name = "PictureBoxGraficoNascostoVietato"
        Me.PictureBoxGraficoNascostoVietato.TabStop = False
        '
        'LabelTipoContratto
        '
        Me.LabelTipoContratto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelTipoContratto, "LabelTipoContratto")
        Me.LabelTipoContratto.ForeColor = System.Drawing.Color.Red
        Me.LabelTipoContratto.Name = "LabelTipoContratto"
        '
        'LabelMinutiFix1
        '
        Me.LabelMinutiFix1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelMinutiFix1, "LabelMinutiFix1")
        Me.LabelMinutiFix1.Name = "LabelMinutiFix1"
        '
        'LabelMinutiFix2
        '
        Me.LabelMinutiFix2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiFix2, "LabelMinutiFix2")
        Me.LabelMinutiFix2.Name = "LabelMinutiFix2"
        '
        'LabelMinutiResponse1
        '
        Me.LabelMinutiResponse1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelMinutiResponse1, "LabelMinutiResponse1")
        Me.LabelMinutiResponse1.Name = "LabelMinutiResponse1"
        '
        'LabelMinutiResponse2
        '
        Me.LabelMinutiResponse2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelMinutiResponse2, "LabelMinutiResponse2")
        Me.LabelMinutiResponse2.Name = "LabelMinutiResponse2"
        '
        'PictureBoxGraficoNascosto
        '
        Me.PictureBoxGraficoNascosto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGraficoNascosto, "PictureBoxGraficoNascosto")
        Me.PictureBoxGraficoNascosto.Name = "PictureBoxGraficoNascosto"
        Me.PictureBoxGraficoNascosto.TabStop = False
        '
        'PictureBoxGrafico
        '
        Me.PictureBoxGrafico.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBoxGrafico, "PictureBoxGrafico")
        Me.PictureBoxGrafico.Name = "PictureBoxGrafico"
        Me.PictureBoxGrafico.TabStop = False
        '
        'LabelTipiCopertura
        '
        Me.LabelTipiCopertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiCopertura, "LabelTipiCopertura")
        Me.LabelTipiCopertura.Name = "LabelTipiCopertura"
        '
        'LabelTipiPriorità
        '
        Me.LabelTipiPriorità.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipiPriorità, "LabelTipiPriorità")
        Me.LabelTipiPriorità.Name = "LabelTipiPriorità"
        '
        'LabelContratti
        '
        Me.LabelContratti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelContratti, "LabelContratti")
        Me.LabelContratti.Name = "LabelContratti"
        '
        'LabelCreazioneGuidataChiamataFiglia
        '
        Me.LabelCreazioneGuidataChiamataFiglia.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.LabelCreazioneGuidataChiamataFiglia, "LabelCreazioneGuidataChiamataFiglia")
        Me.LabelCreazioneGuidataChiamataFiglia.Name = "LabelCreazioneGuidataChiamataFiglia"
        '
        'GroupBoxGuasto
        '
        Me.GroupBoxGuasto.Controls.Add(Me.ImageComboTipiGuasto)
        Me.GroupBoxGuasto.Controls.Add(Me.TextBoxNoteGuasto)
        Me.GroupBoxGuasto.Controls.Add(Me.LabelGuasto)
        Me.GroupBoxGuasto.Controls.Add(Me.LabelNoteGuasto)
        resources.ApplyResources(Me.GroupBoxGuasto, "GroupBoxGuasto")
        Me.GroupBoxGuasto.Name = "GroupBoxGuasto"
        Me.GroupBoxGuasto.TabStop = False
        '
        'ImageComboTipiGuasto
        '
        resources.ApplyResources(Me.ImageComboTipiGuasto, "ImageComboTipiGuasto")
        Me.ImageComboTipiGuasto.Name = "ImageComboTipiGuasto"
        Me.ImageComboTipiGuasto.SelectedIndex = -1
        '
        'TextBoxNoteGuasto
        '
        resources.ApplyResources(Me.TextBoxNoteGuasto, "TextBoxNoteGuasto")
        Me.TextBoxNoteGuasto.Name = "TextBoxNoteGuasto"
        '
        'LabelGuasto
        '
        Me.LabelGuasto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelGuasto, "LabelGuasto")
        Me.LabelGuasto.Name = "LabelGuasto"
        '
        'LabelNoteGuasto
        '
        Me.LabelNoteGuasto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteGuasto, "LabelNoteGuasto")
        Me.LabelNoteGuasto.Name = "LabelNoteGuasto"
        '
        'FormApriChiamataFiglia
        '
        Me.AcceptButton = Me.ButtonConferma
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ButtonConferma)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonIndietro)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonAvanti)
        Me.Controls.Add(Me.LabelCreazioneGuidataChiamataFiglia)
        Me.Controls.Add(Me.GroupBoxSLA)
        Me.Controls.Add(Me.GroupBoxFlag)
        Me.Controls.Add(Me.GroupBoxGruppoSupporto)
        Me.Controls.Add(Me.GroupBoxOggetto)
        Me.Controls.Add(Me.GroupBoxSospensione)
        Me.Controls.Add(Me.GroupBoxGuasto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormApriChiamataFiglia"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.GroupBoxSospensione.ResumeLayout(False)
        Me.GroupBoxSospensione.PerformLayout()
        Me.GroupBoxOggetto.ResumeLayout(False)
        Me.GroupBoxOggetto.PerformLayout()
        Me.GroupBoxGruppoSupporto.ResumeLayout(False)
        CType(Me.GridOperatori, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxFlag.ResumeLayout(False)
        Me.GroupBoxFlag.PerformLayout()
        Me.GroupBoxSLA.ResumeLayout(False)
        CType(Me.PictureBoxGraficoNascostoVietato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraficoNascosto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGrafico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxGuasto.ResumeLayout(False)
        Me.GroupBoxGuasto.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonConferma As System.Windows.Forms.Button
    Friend WithEvents GroupBoxSospensione As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxOggetto As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxGruppoSupporto As System.Windows.Forms.GroupBox

End Class

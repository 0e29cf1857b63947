<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàOrganizzazione300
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàOrganizzazione300))
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.ButtonChiudi = New System.Windows.Forms.Button
        Me.TabControlOrganizzazione = New System.Windows.Forms.TabControl
        Me.TabPageAsset = New System.Windows.Forms.TabPage
        Me.LabelLoginOperatore = New System.Windows.Forms.Label
        Me.ButtonConfiguraLogHardware = New System.Windows.Forms.Button
        Me.ButtonConfigurazioneAvvisiAutomatici = New System.Windows.Forms.Button
        Me.LabelDataModifica = New System.Windows.Forms.Label
        Me.ButtonImpostaModuliStampaHardware = New System.Windows.Forms.Button
        Me.LabelLoginOperatore0 = New System.Windows.Forms.Label
        Me.CheckBoxModuloStampaHardwareBloccato = New System.Windows.Forms.CheckBox
        Me.ImageComboModuliStampaHardware = New LanleRix.ImageControls.ImageComboBox
        Me.LabelDataModifica0 = New System.Windows.Forms.Label
        Me.LabelModuloStampaHardware = New System.Windows.Forms.Label
        Me.TabPageChiamate = New System.Windows.Forms.TabPage
        Me.ButtonConfiguraLogChiamate = New System.Windows.Forms.Button
        Me.LabelUltimaChiamataAperta0 = New System.Windows.Forms.Label
        Me.CheckBoxModificaAutomaticaAnnoRiferimento = New System.Windows.Forms.CheckBox
        Me.ButtonImpostaModuliStampa = New System.Windows.Forms.Button
        Me.LabelAnnoRiferimento = New System.Windows.Forms.Label
        Me.CheckBoxModuloStampaChiamateBloccato = New System.Windows.Forms.CheckBox
        Me.TextBoxAnnoRiferimento = New System.Windows.Forms.TextBox
        Me.ButtonCambiaAnnoRiferimento = New System.Windows.Forms.Button
        Me.LabelModuloStampaChiamate = New System.Windows.Forms.Label
        Me.LabelAvvisoModificaAnnoRiferimento = New System.Windows.Forms.Label
        Me.LabelUltimaChiamataAperta = New System.Windows.Forms.Label
        Me.ImageComboModuliStampaChiamate = New LanleRix.ImageControls.ImageComboBox
        Me.TabPageSospensione = New System.Windows.Forms.TabPage
        Me.TextBoxNoteSospensioneAmministrativa = New System.Windows.Forms.TextBox
        Me.LabelNoteSospensioneAmministrativa = New System.Windows.Forms.Label
        Me.LabelSospensioneAmministrativa = New System.Windows.Forms.Label
        Me.LabelDataSospensioneAmministrativa0 = New System.Windows.Forms.Label
        Me.ButtonImpostaSospensione = New System.Windows.Forms.Button
        Me.LabelDataSospensioneAmministrativa = New System.Windows.Forms.Label
        Me.TabPageBlocco = New System.Windows.Forms.TabPage
        Me.TextBoxNoteBloccoAmministrativo = New System.Windows.Forms.TextBox
        Me.LabelNoteBloccoAmministrativo = New System.Windows.Forms.Label
        Me.LabelBloccoAmministrativo = New System.Windows.Forms.Label
        Me.LabelDataBloccoAmministrativo0 = New System.Windows.Forms.Label
        Me.ButtonImpostaBlocco = New System.Windows.Forms.Button
        Me.LabelDataBloccoAmministrativo = New System.Windows.Forms.Label
        Me.TabPageReplica = New System.Windows.Forms.TabPage
        Me.TextBoxHardwareServerModifica = New System.Windows.Forms.TextBox
        Me.TextBoxCallServerSospensione = New System.Windows.Forms.TextBox
        Me.TextBoxCallServerModifica = New System.Windows.Forms.TextBox
        Me.TextBoxCallServer = New System.Windows.Forms.TextBox
        Me.ButtonImpostaHardwareServerModifica = New System.Windows.Forms.Button
        Me.ButtonImpostaCallServerSospensione = New System.Windows.Forms.Button
        Me.ButtonImpostaCallServerModifica = New System.Windows.Forms.Button
        Me.LabelHardwareServerModifica0 = New System.Windows.Forms.Label
        Me.LabelCallServerSospensione0 = New System.Windows.Forms.Label
        Me.LabelCallServerModifica0 = New System.Windows.Forms.Label
        Me.LabelStatusReplica = New System.Windows.Forms.Label
        Me.ButtonImpostaCallServer = New System.Windows.Forms.Button
        Me.LabelCallServer0 = New System.Windows.Forms.Label
        Me.ButtonCambiaStatusReplicaTuttiIServer = New System.Windows.Forms.Button
        Me.ButtonCambiaStatusReplicaSoloQuestoServer = New System.Windows.Forms.Button
        Me.TabControlOrganizzazione.SuspendLayout()
        Me.TabPageAsset.SuspendLayout()
        Me.TabPageChiamate.SuspendLayout()
        Me.TabPageSospensione.SuspendLayout()
        Me.TabPageBlocco.SuspendLayout()
        Me.TabPageReplica.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.Name = "ButtonChiudi"
        '
        'TabControlOrganizzazione
        '
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageAsset)
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageChiamate)
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageSospensione)
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageBlocco)
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageReplica)
        resources.ApplyResources(Me.TabControlOrganizzazione, "TabControlOrganizzazione")
        Me.TabControlOrganizzazione.Name = "TabControlOrganizzazione"
        Me.TabControlOrganizzazione.SelectedIndex = 0
        '
        'TabPageAsset
        '
        Me.TabPageAsset.Controls.Add(Me.LabelLoginOperatore)
        Me.TabPageAsset.Controls.Add(Me.ButtonConfiguraLogHardware)
        Me.TabPageAsset.Controls.Add(Me.ButtonConfigurazioneAvvisiAutomatici)
        Me.TabPageAsset.Controls.Add(Me.LabelDataModifica)
        Me.TabPageAsset.Controls.Add(Me.ButtonImpostaModuliStampaHardware)
        Me.TabPageAsset.Controls.Add(Me.LabelLoginOperatore0)
        Me.TabPageAsset.Controls.Add(Me.CheckBoxModuloStampaHardwareBloccato)
        Me.TabPageAsset.Controls.Add(Me.ImageComboModuliStampaHardware)
        Me.TabPageAsset.Controls.Add(Me.LabelDataModifica0)
        Me.TabPageAsset.Controls.Add(Me.LabelModuloStampaHardware)
        resources.ApplyResources(Me.TabPageAsset, "TabPageAsset")
        Me.TabPageAsset.Name = "TabPageAsset"
        Me.TabPageAsset.UseVisualStyleBackColor = True
        '
        'LabelLoginOperatore
        '
        Me.LabelLoginOperatore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelLoginOperatore, "LabelLoginOperatore")
        Me.LabelLoginOperatore.Name = "LabelLoginOperatore"
        '
        'ButtonConfiguraLogHardware
        '
        resources.ApplyResources(Me.ButtonConfiguraLogHardware, "ButtonConfiguraLogHardware")
        Me.ButtonConfiguraLogHardware.Name = "ButtonConfiguraLogHardware"
        Me.ButtonConfiguraLogHardware.UseVisualStyleBackColor = True
        '
        'ButtonConfigurazioneAvvisiAutomatici
        '
        resources.ApplyResources(Me.ButtonConfigurazioneAvvisiAutomatici, "ButtonConfigurazioneAvvisiAutomatici")
        Me.ButtonConfigurazioneAvvisiAutomatici.Name = "ButtonConfigurazioneAvvisiAutomatici"
        '
        'LabelDataModifica
        '
        Me.LabelDataModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataModifica, "LabelDataModifica")
        Me.LabelDataModifica.Name = "LabelDataModifica"
        '
        'ButtonImpostaModuliStampaHardware
        '
        resources.ApplyResources(Me.ButtonImpostaModuliStampaHardware, "ButtonImpostaModuliStampaHardware")
        Me.ButtonImpostaModuliStampaHardware.Name = "ButtonImpostaModuliStampaHardware"
        '
        'LabelLoginOperatore0
        '
        Me.LabelLoginOperatore0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLoginOperatore0, "LabelLoginOperatore0")
        Me.LabelLoginOperatore0.Name = "LabelLoginOperatore0"
        '
        'CheckBoxModuloStampaHardwareBloccato
        '
        Me.CheckBoxModuloStampaHardwareBloccato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxModuloStampaHardwareBloccato, "CheckBoxModuloStampaHardwareBloccato")
        Me.CheckBoxModuloStampaHardwareBloccato.Name = "CheckBoxModuloStampaHardwareBloccato"
        Me.CheckBoxModuloStampaHardwareBloccato.UseVisualStyleBackColor = False
        '
        'ImageComboModuliStampaHardware
        '
        resources.ApplyResources(Me.ImageComboModuliStampaHardware, "ImageComboModuliStampaHardware")
        Me.ImageComboModuliStampaHardware.Name = "ImageComboModuliStampaHardware"
        Me.ImageComboModuliStampaHardware.SelectedIndex = -1
        '
        'LabelDataModifica0
        '
        Me.LabelDataModifica0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataModifica0, "LabelDataModifica0")
        Me.LabelDataModifica0.Name = "LabelDataModifica0"
        '
        'LabelModuloStampaHardware
        '
        Me.LabelModuloStampaHardware.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelModuloStampaHardware, "LabelModuloStampaHardware")
        Me.LabelModuloStampaHardware.Name = "LabelModuloStampaHardware"
        '
        'TabPageChiamate
        '
        Me.TabPageChiamate.Controls.Add(Me.ButtonConfiguraLogChiamate)
        Me.TabPageChiamate.Controls.Add(Me.LabelUltimaChiamataAperta0)
        Me.TabPageChiamate.Controls.Add(Me.CheckBoxModificaAutomaticaAnnoRiferimento)
        Me.TabPageChiamate.Controls.Add(Me.ButtonImpostaModuliStampa)
        Me.TabPageChiamate.Controls.Add(Me.LabelAnnoRiferimento)
        Me.TabPageChiamate.Controls.Add(Me.CheckBoxModuloStampaChiamateBloccato)
        Me.TabPageChiamate.Controls.Add(Me.TextBoxAnnoRiferimento)
        Me.TabPageChiamate.Controls.Add(Me.ButtonCambiaAnnoRiferimento)
        Me.TabPageChiamate.Controls.Add(Me.LabelModuloStampaChiamate)
        Me.TabPageChiamate.Controls.Add(Me.LabelAvvisoModificaAnnoRiferimento)
        Me.TabPageChiamate.Controls.Add(Me.LabelUltimaChiamataAperta)
        Me.TabPageChiamate.Controls.Add(Me.ImageComboModuliStampaChiamate)
        resources.ApplyResources(Me.TabPageChiamate, "TabPageChiamate")
        Me.TabPageChiamate.Name = "TabPageChiamate"
        '
        'ButtonConfiguraLogChiamate
        '
        resources.ApplyResources(Me.ButtonConfiguraLogChiamate, "ButtonConfiguraLogChiamate")
        Me.ButtonConfiguraLogChiamate.Name = "ButtonConfiguraLogChiamate"
        Me.ButtonConfiguraLogChiamate.UseVisualStyleBackColor = True
        '
        'LabelUltimaChiamataAperta0
        '
        Me.LabelUltimaChiamataAperta0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelUltimaChiamataAperta0, "LabelUltimaChiamataAperta0")
        Me.LabelUltimaChiamataAperta0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelUltimaChiamataAperta0.Name = "LabelUltimaChiamataAperta0"
        '
        'CheckBoxModificaAutomaticaAnnoRiferimento
        '
        Me.CheckBoxModificaAutomaticaAnnoRiferimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxModificaAutomaticaAnnoRiferimento, "CheckBoxModificaAutomaticaAnnoRiferimento")
        Me.CheckBoxModificaAutomaticaAnnoRiferimento.Name = "CheckBoxModificaAutomaticaAnnoRiferimento"
        Me.CheckBoxModificaAutomaticaAnnoRiferimento.UseVisualStyleBackColor = False
        '
        'ButtonImpostaModuliStampa
        '
        resources.ApplyResources(Me.ButtonImpostaModuliStampa, "ButtonImpostaModuliStampa")
        Me.ButtonImpostaModuliStampa.Name = "ButtonImpostaModuliStampa"
        '
        'LabelAnnoRiferimento
        '
        Me.LabelAnnoRiferimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelAnnoRiferimento, "LabelAnnoRiferimento")
        Me.LabelAnnoRiferimento.Name = "LabelAnnoRiferimento"
        '
        'CheckBoxModuloStampaChiamateBloccato
        '
        Me.CheckBoxModuloStampaChiamateBloccato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxModuloStampaChiamateBloccato, "CheckBoxModuloStampaChiamateBloccato")
        Me.CheckBoxModuloStampaChiamateBloccato.Name = "CheckBoxModuloStampaChiamateBloccato"
        Me.CheckBoxModuloStampaChiamateBloccato.UseVisualStyleBackColor = False
        '
        'TextBoxAnnoRiferimento
        '
        resources.ApplyResources(Me.TextBoxAnnoRiferimento, "TextBoxAnnoRiferimento")
        Me.TextBoxAnnoRiferimento.Name = "TextBoxAnnoRiferimento"
        '
        'ButtonCambiaAnnoRiferimento
        '
        resources.ApplyResources(Me.ButtonCambiaAnnoRiferimento, "ButtonCambiaAnnoRiferimento")
        Me.ButtonCambiaAnnoRiferimento.Name = "ButtonCambiaAnnoRiferimento"
        '
        'LabelModuloStampaChiamate
        '
        Me.LabelModuloStampaChiamate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelModuloStampaChiamate, "LabelModuloStampaChiamate")
        Me.LabelModuloStampaChiamate.Name = "LabelModuloStampaChiamate"
        '
        'LabelAvvisoModificaAnnoRiferimento
        '
        Me.LabelAvvisoModificaAnnoRiferimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAvvisoModificaAnnoRiferimento.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelAvvisoModificaAnnoRiferimento, "LabelAvvisoModificaAnnoRiferimento")
        Me.LabelAvvisoModificaAnnoRiferimento.Name = "LabelAvvisoModificaAnnoRiferimento"
        '
        'LabelUltimaChiamataAperta
        '
        Me.LabelUltimaChiamataAperta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelUltimaChiamataAperta, "LabelUltimaChiamataAperta")
        Me.LabelUltimaChiamataAperta.ForeColor = System.Drawing.Color.Red
        Me.LabelUltimaChiamataAperta.Name = "LabelUltimaChiamataAperta"
        '
        'ImageComboModuliStampaChiamate
        '
        resources.ApplyResources(Me.ImageComboModuliStampaChiamate, "ImageComboModuliStampaChiamate")
        Me.ImageComboModuliStampaChiamate.Name = "ImageComboModuliStampaChiamate"
        Me.ImageComboModuliStampaChiamate.SelectedIndex = -1
        '
        'TabPageSospensione
        '
        Me.TabPageSospensione.Controls.Add(Me.TextBoxNoteSospensioneAmministrativa)
        Me.TabPageSospensione.Controls.Add(Me.LabelNoteSospensioneAmministrativa)
        Me.TabPageSospensione.Controls.Add(Me.LabelSospensioneAmministrativa)
        Me.TabPageSospensione.Controls.Add(Me.LabelDataSospensioneAmministrativa0)
        Me.TabPageSospensione.Controls.Add(Me.ButtonImpostaSospensione)
        Me.TabPageSospensione.Controls.Add(Me.LabelDataSospensioneAmministrativa)
        resources.ApplyResources(Me.TabPageSospensione, "TabPageSospensione")
        Me.TabPageSospensione.Name = "TabPageSospensione"
        '
        'TextBoxNoteSospensioneAmministrativa
        '
        resources.ApplyResources(Me.TextBoxNoteSospensioneAmministrativa, "TextBoxNoteSospensioneAmministrativa")
        Me.TextBoxNoteSospensioneAmministrativa.Name = "TextBoxNoteSospensioneAmministrativa"
        Me.TextBoxNoteSospensioneAmministrativa.ReadOnly = True
        '
        'LabelNoteSospensioneAmministrativa
        '
        Me.LabelNoteSospensioneAmministrativa.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteSospensioneAmministrativa, "LabelNoteSospensioneAmministrativa")
        Me.LabelNoteSospensioneAmministrativa.Name = "LabelNoteSospensioneAmministrativa"
        '
        'LabelSospensioneAmministrativa
        '
        Me.LabelSospensioneAmministrativa.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSospensioneAmministrativa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelSospensioneAmministrativa, "LabelSospensioneAmministrativa")
        Me.LabelSospensioneAmministrativa.Name = "LabelSospensioneAmministrativa"
        '
        'LabelDataSospensioneAmministrativa0
        '
        Me.LabelDataSospensioneAmministrativa0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataSospensioneAmministrativa0, "LabelDataSospensioneAmministrativa0")
        Me.LabelDataSospensioneAmministrativa0.Name = "LabelDataSospensioneAmministrativa0"
        '
        'ButtonImpostaSospensione
        '
        resources.ApplyResources(Me.ButtonImpostaSospensione, "ButtonImpostaSospensione")
        Me.ButtonImpostaSospensione.Name = "ButtonImpostaSospensione"
        '
        'LabelDataSospensioneAmministrativa
        '
        Me.LabelDataSospensioneAmministrativa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataSospensioneAmministrativa, "LabelDataSospensioneAmministrativa")
        Me.LabelDataSospensioneAmministrativa.Name = "LabelDataSospensioneAmministrativa"
        '
        'TabPageBlocco
        '
        Me.TabPageBlocco.Controls.Add(Me.TextBoxNoteBloccoAmministrativo)
        Me.TabPageBlocco.Controls.Add(Me.LabelNoteBloccoAmministrativo)
        Me.TabPageBlocco.Controls.Add(Me.LabelBloccoAmministrativo)
        Me.TabPageBlocco.Controls.Add(Me.LabelDataBloccoAmministrativo0)
        Me.TabPageBlocco.Controls.Add(Me.ButtonImpostaBlocco)
        Me.TabPageBlocco.Controls.Add(Me.LabelDataBloccoAmministrativo)
        resources.ApplyResources(Me.TabPageBlocco, "TabPageBlocco")
        Me.TabPageBlocco.Name = "TabPageBlocco"
        '
        'TextBoxNoteBloccoAmministrativo
        '
        resources.ApplyResources(Me.TextBoxNoteBloccoAmministrativo, "TextBoxNoteBloccoAmministrativo")
        Me.TextBoxNoteBloccoAmministrativo.Name = "TextBoxNoteBloccoAmministrativo"
        Me.TextBoxNoteBloccoAmministrativo.ReadOnly = True
        '
        'LabelNoteBloccoAmministrativo
        '
        Me.LabelNoteBloccoAmministrativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteBloccoAmministrativo, "LabelNoteBloccoAmministrativo")
        Me.LabelNoteBloccoAmministrativo.Name = "LabelNoteBloccoAmministrativo"
        '
        'LabelBloccoAmministrativo
        '
        Me.LabelBloccoAmministrativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelBloccoAmministrativo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelBloccoAmministrativo, "LabelBloccoAmministrativo")
        Me.LabelBloccoAmministrativo.Name = "LabelBloccoAmministrativo"
        '
        'LabelDataBloccoAmministrativo0
        '
        Me.LabelDataBloccoAmministrativo0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataBloccoAmministrativo0, "LabelDataBloccoAmministrativo0")
        Me.LabelDataBloccoAmministrativo0.Name = "LabelDataBloccoAmministrativo0"
        '
        'ButtonImpostaBlocco
        '
        resources.ApplyResources(Me.ButtonImpostaBlocco, "ButtonImpostaBlocco")
        Me.ButtonImpostaBlocco.Name = "ButtonImpostaBlocco"
        '
        'LabelDataBloccoAmministrativo
        '
        Me.LabelDataBloccoAmministrativo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataBloccoAmministrativo, "LabelDataBloccoAmministrativo")
        Me.LabelDataBloccoAmministrativo.Name = "LabelDataBloccoAmministrativo"
        '
        'TabPageReplica
        '
        Me.TabPageReplica.Controls.Add(Me.TextBoxHardwareServerModifica)
        Me.TabPageReplica.Controls.Add(Me.TextBoxCallServerSospensione)
        Me.TabPageReplica.Controls.Add(Me.TextBoxCallServerModifica)
        Me.TabPageReplica.Controls.Add(Me.TextBoxCallServer)
        Me.TabPageReplica.Controls.Add(Me.ButtonImpostaHardwareServerModifica)
        Me.TabPageReplica.Controls.Add(Me.ButtonImpostaCallServerSospensione)
        Me.TabPageReplica.Controls.Add(Me.ButtonImpostaCallServerModifica)
        Me.TabPageReplica.Controls.Add(Me.LabelHardwareServerModifica0)
        Me.TabPageReplica.Controls.Add(Me.LabelCallServerSospensione0)
        Me.TabPageReplica.Controls.Add(Me.LabelCallServerModifica0)
        Me.TabPageReplica.Controls.Add(Me.LabelStatusReplica)
        Me.TabPageReplica.Controls.Add(Me.ButtonImpostaCallServer)
        Me.TabPageReplica.Controls.Add(Me.LabelCallServer0)
        Me.TabPageReplica.Controls.Add(Me.ButtonCambiaStatusReplicaTuttiIServer)
        Me.TabPageReplica.Controls.Add(Me.ButtonCambiaStatusReplicaSoloQuestoServer)
        resources.ApplyResources(Me.TabPageReplica, "TabPageReplica")
        Me.TabPageReplica.Name = "TabPageReplica"
        '
        'TextBoxHardwareServerModifica
        '
        resources.ApplyResources(Me.TextBoxHardwareServerModifica, "TextBoxHardwareServerModifica")
        Me.TextBoxHardwareServerModifica.Name = "TextBoxHardwareServerModifica"
        Me.TextBoxHardwareServerModifica.ReadOnly = True
        '
        'TextBoxCallServerSospensione
        '
        resources.ApplyResources(Me.TextBoxCallServerSospensione, "TextBoxCallServerSospensione")
        Me.TextBoxCallServerSospensione.Name = "TextBoxCallServerSospensione"
        Me.TextBoxCallServerSospensione.ReadOnly = True
        '
        'TextBoxCallServerModifica
        '
        resources.ApplyResources(Me.TextBoxCallServerModifica, "TextBoxCallServerModifica")
        Me.TextBoxCallServerModifica.Name = "TextBoxCallServerModifica"
        Me.TextBoxCallServerModifica.ReadOnly = True
        '
        'TextBoxCallServer
        '
        resources.ApplyResources(Me.TextBoxCallServer, "TextBoxCallServer")
        Me.TextBoxCallServer.Name = "TextBoxCallServer"
        Me.TextBoxCallServer.ReadOnly = True
        '
        'ButtonImpostaHardwareServerModifica
        '
        resources.ApplyResources(Me.ButtonImpostaHardwareServerModifica, "ButtonImpostaHardwareServerModifica")
        Me.ButtonImpostaHardwareServerModifica.Name = "ButtonImpostaHardwareServerModifica"
        '
        'ButtonImpostaCallServerSospensione
        '
        resources.ApplyResources(Me.ButtonImpostaCallServerSospensione, "ButtonImpostaCallServerSospensione")
        Me.ButtonImpostaCallServerSospensione.Name = "ButtonImpostaCallServerSospensione"
        '
        'ButtonImpostaCallServerModifica
        '
        resources.ApplyResources(Me.ButtonImpostaCallServerModifica, "ButtonImpostaCallServerModifica")
        Me.ButtonImpostaCallServerModifica.Name = "ButtonImpostaCallServerModifica"
        '
        'LabelHardwareServerModifica0
        '
        Me.LabelHardwareServerModifica0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelHardwareServerModifica0, "LabelHardwareServerModifica0")
        Me.LabelHardwareServerModifica0.Name = "LabelHardwareServerModifica0"
        '
        'LabelCallServerSospensione0
        '
        Me.LabelCallServerSospensione0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCallServerSospensione0, "LabelCallServerSospensione0")
        Me.LabelCallServerSospensione0.Name = "LabelCallServerSospensione0"
        '
        'LabelCallServerModifica0
        '
        Me.LabelCallServerModifica0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCallServerModifica0, "LabelCallServerModifica0")
        Me.LabelCallServerModifica0.Name = "LabelCallServerModifica0"
        '
        'LabelStatusReplica
        '
        Me.LabelStatusReplica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelStatusReplica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelStatusReplica, "LabelStatusReplica")
        Me.LabelStatusReplica.Name = "LabelStatusReplica"
        '
        'ButtonImpostaCallServer
        '
        resources.ApplyResources(Me.ButtonImpostaCallServer, "ButtonImpostaCallServer")
        Me.ButtonImpostaCallServer.Name = "ButtonImpostaCallServer"
        '
        'LabelCallServer0
        '
        Me.LabelCallServer0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCallServer0, "LabelCallServer0")
        Me.LabelCallServer0.Name = "LabelCallServer0"
        '
        'ButtonCambiaStatusReplicaTuttiIServer
        '
        resources.ApplyResources(Me.ButtonCambiaStatusReplicaTuttiIServer, "ButtonCambiaStatusReplicaTuttiIServer")
        Me.ButtonCambiaStatusReplicaTuttiIServer.Name = "ButtonCambiaStatusReplicaTuttiIServer"
        '
        'ButtonCambiaStatusReplicaSoloQuestoServer
        '
        resources.ApplyResources(Me.ButtonCambiaStatusReplicaSoloQuestoServer, "ButtonCambiaStatusReplicaSoloQuestoServer")
        Me.ButtonCambiaStatusReplicaSoloQuestoServer.Name = "ButtonCambiaStatusReplicaSoloQuestoServer"
        '
        'FormProprietàOrganizzazione300
        '
        Me.AcceptButton = Me.ButtonChiudi
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonChiudi
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.TabControlOrganizzazione)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàOrganizzazione300"
        Me.ShowInTaskbar = False
        Me.TabControlOrganizzazione.ResumeLayout(False)
        Me.TabPageAsset.ResumeLayout(False)
        Me.TabPageChiamate.ResumeLayout(False)
        Me.TabPageChiamate.PerformLayout()
        Me.TabPageSospensione.ResumeLayout(False)
        Me.TabPageSospensione.PerformLayout()
        Me.TabPageBlocco.ResumeLayout(False)
        Me.TabPageBlocco.PerformLayout()
        Me.TabPageReplica.ResumeLayout(False)
        Me.TabPageReplica.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents TabControlOrganizzazione As System.Windows.Forms.TabControl
    Friend WithEvents TabPageAsset As System.Windows.Forms.TabPage
    Friend WithEvents LabelLoginOperatore As System.Windows.Forms.Label
    Friend WithEvents ButtonConfiguraLogHardware As System.Windows.Forms.Button
    Friend WithEvents ButtonConfigurazioneAvvisiAutomatici As System.Windows.Forms.Button
    Friend WithEvents LabelDataModifica As System.Windows.Forms.Label
    Friend WithEvents ButtonImpostaModuliStampaHardware As System.Windows.Forms.Button
    Friend WithEvents LabelLoginOperatore0 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxModuloStampaHardwareBloccato As System.Windows.Forms.CheckBox
    Friend WithEvents ImageComboModuliStampaHardware As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDataModifica0 As System.Windows.Forms.Label
    Friend WithEvents LabelModuloStampaHardware As System.Windows.Forms.Label
    Friend WithEvents TabPageChiamate As System.Windows.Forms.TabPage
    Friend WithEvents ButtonConfiguraLogChiamate As System.Windows.Forms.Button
    Friend WithEvents LabelUltimaChiamataAperta0 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxModificaAutomaticaAnnoRiferimento As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonImpostaModuliStampa As System.Windows.Forms.Button
    Friend WithEvents LabelAnnoRiferimento As System.Windows.Forms.Label
    Friend WithEvents CheckBoxModuloStampaChiamateBloccato As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxAnnoRiferimento As System.Windows.Forms.TextBox
    Friend WithEvents ButtonCambiaAnnoRiferimento As System.Windows.Forms.Button
    Friend WithEvents LabelModuloStampaChiamate As System.Windows.Forms.Label
    Friend WithEvents LabelAvvisoModificaAnnoRiferimento As System.Windows.Forms.Label
    Friend WithEvents LabelUltimaChiamataAperta As System.Windows.Forms.Label
    Friend WithEvents ImageComboModuliStampaChiamate As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TabPageSospensione As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxNoteSospensioneAmministrativa As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteSospensioneAmministrativa As System.Windows.Forms.Label
    Friend WithEvents LabelSospensioneAmministrativa As System.Windows.Forms.Label
    Friend WithEvents LabelDataSospensioneAmministrativa0 As System.Windows.Forms.Label
    Friend WithEvents ButtonImpostaSospensione As System.Windows.Forms.Button
    Friend WithEvents LabelDataSospensioneAmministrativa As System.Windows.Forms.Label
    Friend WithEvents TabPageBlocco As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxNoteBloccoAmministrativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteBloccoAmministrativo As System.Windows.Forms.Label
    Friend WithEvents LabelBloccoAmministrativo As System.Windows.Forms.Label
    Friend WithEvents LabelDataBloccoAmministrativo0 As System.Windows.Forms.Label
    Friend WithEvents ButtonImpostaBlocco As System.Windows.Forms.Button
    Friend WithEvents LabelDataBloccoAmministrativo As System.Windows.Forms.Label
    Friend WithEvents TabPageReplica As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxHardwareServerModifica As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCallServerSospensione As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCallServerModifica As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCallServer As System.Windows.Forms.TextBox
    Friend WithEvents ButtonImpostaHardwareServerModifica As System.Windows.Forms.Button
    Friend WithEvents ButtonImpostaCallServerSospensione As System.Windows.Forms.Button
    Friend WithEvents ButtonImpostaCallServerModifica As System.Windows.Forms.Button
    Friend WithEvents LabelHardwareServerModifica0 As System.Windows.Forms.Label
    Friend WithEvents LabelCallServerSospensione0 As System.Windows.Forms.Label
    Friend WithEvents LabelCallServerModifica0 As System.Windows.Forms.Label
    Friend WithEvents LabelStatusReplica As System.Windows.Forms.Label
    Friend WithEvents ButtonImpostaCallServer As System.Windows.Forms.Button
    Friend WithEvents LabelCallServer0 As System.Windows.Forms.Label
    Friend WithEvents ButtonCambiaStatusReplicaTuttiIServer As System.Windows.Forms.Button
    Friend WithEvents ButtonCambiaStatusReplicaSoloQuestoServer As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàOrganizzazione250
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàOrganizzazione250))
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.TabControlOrganizzazione = New System.Windows.Forms.TabControl()
        Me.TabPage0 = New System.Windows.Forms.TabPage()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TabPageSospensione = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LabelNoteSospensioneAmministrativa0 = New System.Windows.Forms.Label()
        Me.LabelDataSospensioneAmministrativa0 = New System.Windows.Forms.Label()
        Me.LabelNoteSospensioneAmministrativa = New System.Windows.Forms.Label()
        Me.LabelDataSospensioneAmministrativa = New System.Windows.Forms.Label()
        Me.ButtonImpostaSospensione = New System.Windows.Forms.Button()
        Me.LabelSospensioneAmministrativa = New System.Windows.Forms.Label()
        Me.TabPageBlocco = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelNoteBloccoAmministrativo0 = New System.Windows.Forms.Label()
        Me.LabelDataBloccoAmministrativo0 = New System.Windows.Forms.Label()
        Me.LabelNoteBloccoAmministrativo = New System.Windows.Forms.Label()
        Me.LabelDataBloccoAmministrativo = New System.Windows.Forms.Label()
        Me.ButtonImpostaBlocco = New System.Windows.Forms.Button()
        Me.LabelBloccoAmministrativo = New System.Windows.Forms.Label()
        Me.TabPageChiamate = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelUltimaChiamataAperta0 = New System.Windows.Forms.Label()
        Me.CheckBoxModificaAutomaticaAnnoRiferimento = New System.Windows.Forms.CheckBox()
        Me.ButtonImpostaModuliStampa = New System.Windows.Forms.Button()
        Me.CheckBoxModuloStampaChiamateBloccato = New System.Windows.Forms.CheckBox()
        Me.ImageComboModuliStampaChiamate = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelModuloStampaChiamate = New System.Windows.Forms.Label()
        Me.LabelUltimaChiamataAperta = New System.Windows.Forms.Label()
        Me.LabelAvvisoModificaAnnoRiferimento = New System.Windows.Forms.Label()
        Me.ButtonCambiaAnnoRiferimento = New System.Windows.Forms.Button()
        Me.TextBoxAnnoRiferimento = New System.Windows.Forms.TextBox()
        Me.LabelAnnoRiferimento = New System.Windows.Forms.Label()
        Me.TabPageReplica = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LabelStatusReplica = New System.Windows.Forms.Label()
        Me.LabelCallServer = New System.Windows.Forms.Label()
        Me.ButtonModificaCallServer = New System.Windows.Forms.Button()
        Me.LabelImpostaCallServer = New System.Windows.Forms.Label()
        Me.LabelCallServer0 = New System.Windows.Forms.Label()
        Me.ButtonCambiaStatusReplica2 = New System.Windows.Forms.Button()
        Me.ButtonCambiaStatusReplica1 = New System.Windows.Forms.Button()
        Me.LabelCambiaStatusReplica2 = New System.Windows.Forms.Label()
        Me.LabelCambiaStatusReplica1 = New System.Windows.Forms.Label()
        Me.TabPageUltimaModifica = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LabelLoginOperatore = New System.Windows.Forms.Label()
        Me.LabelDataModifica = New System.Windows.Forms.Label()
        Me.LabelOperatoreUltimaModifica0 = New System.Windows.Forms.Label()
        Me.LabelDataUltimaModifica0 = New System.Windows.Forms.Label()
        Me.TabControlOrganizzazione.SuspendLayout()
        Me.TabPage0.SuspendLayout()
        Me.TabPageSospensione.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPageBlocco.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPageChiamate.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPageReplica.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPageUltimaModifica.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonChiudi
        '
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.Name = "ButtonChiudi"
        '
        'TabControlOrganizzazione
        '
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPage0)
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageSospensione)
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageBlocco)
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageChiamate)
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageReplica)
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageUltimaModifica)
        resources.ApplyResources(Me.TabControlOrganizzazione, "TabControlOrganizzazione")
        Me.TabControlOrganizzazione.Name = "TabControlOrganizzazione"
        Me.TabControlOrganizzazione.SelectedIndex = 0
        '
        'TabPage0
        '
        Me.TabPage0.Controls.Add(Me.Label52)
        resources.ApplyResources(Me.TabPage0, "TabPage0")
        Me.TabPage0.Name = "TabPage0"
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'TabPageSospensione
        '
        Me.TabPageSospensione.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.TabPageSospensione, "TabPageSospensione")
        Me.TabPageSospensione.Name = "TabPageSospensione"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LabelNoteSospensioneAmministrativa0)
        Me.GroupBox3.Controls.Add(Me.LabelDataSospensioneAmministrativa0)
        Me.GroupBox3.Controls.Add(Me.LabelNoteSospensioneAmministrativa)
        Me.GroupBox3.Controls.Add(Me.LabelDataSospensioneAmministrativa)
        Me.GroupBox3.Controls.Add(Me.ButtonImpostaSospensione)
        Me.GroupBox3.Controls.Add(Me.LabelSospensioneAmministrativa)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'LabelNoteSospensioneAmministrativa0
        '
        Me.LabelNoteSospensioneAmministrativa0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteSospensioneAmministrativa0, "LabelNoteSospensioneAmministrativa0")
        Me.LabelNoteSospensioneAmministrativa0.Name = "LabelNoteSospensioneAmministrativa0"
        '
        'LabelDataSospensioneAmministrativa0
        '
        Me.LabelDataSospensioneAmministrativa0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataSospensioneAmministrativa0, "LabelDataSospensioneAmministrativa0")
        Me.LabelDataSospensioneAmministrativa0.Name = "LabelDataSospensioneAmministrativa0"
        '
        'LabelNoteSospensioneAmministrativa
        '
        Me.LabelNoteSospensioneAmministrativa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelNoteSospensioneAmministrativa, "LabelNoteSospensioneAmministrativa")
        Me.LabelNoteSospensioneAmministrativa.Name = "LabelNoteSospensioneAmministrativa"
        '
        'LabelDataSospensioneAmministrativa
        '
        Me.LabelDataSospensioneAmministrativa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataSospensioneAmministrativa, "LabelDataSospensioneAmministrativa")
        Me.LabelDataSospensioneAmministrativa.Name = "LabelDataSospensioneAmministrativa"
        '
        'ButtonImpostaSospensione
        '
        resources.ApplyResources(Me.ButtonImpostaSospensione, "ButtonImpostaSospensione")
        Me.ButtonImpostaSospensione.Name = "ButtonImpostaSospensione"
        '
        'LabelSospensioneAmministrativa
        '
        Me.LabelSospensioneAmministrativa.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelSospensioneAmministrativa, "LabelSospensioneAmministrativa")
        Me.LabelSospensioneAmministrativa.Name = "LabelSospensioneAmministrativa"
        '
        'TabPageBlocco
        '
        Me.TabPageBlocco.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.TabPageBlocco, "TabPageBlocco")
        Me.TabPageBlocco.Name = "TabPageBlocco"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LabelNoteBloccoAmministrativo0)
        Me.GroupBox2.Controls.Add(Me.LabelDataBloccoAmministrativo0)
        Me.GroupBox2.Controls.Add(Me.LabelNoteBloccoAmministrativo)
        Me.GroupBox2.Controls.Add(Me.LabelDataBloccoAmministrativo)
        Me.GroupBox2.Controls.Add(Me.ButtonImpostaBlocco)
        Me.GroupBox2.Controls.Add(Me.LabelBloccoAmministrativo)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'LabelNoteBloccoAmministrativo0
        '
        Me.LabelNoteBloccoAmministrativo0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNoteBloccoAmministrativo0, "LabelNoteBloccoAmministrativo0")
        Me.LabelNoteBloccoAmministrativo0.Name = "LabelNoteBloccoAmministrativo0"
        '
        'LabelDataBloccoAmministrativo0
        '
        Me.LabelDataBloccoAmministrativo0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataBloccoAmministrativo0, "LabelDataBloccoAmministrativo0")
        Me.LabelDataBloccoAmministrativo0.Name = "LabelDataBloccoAmministrativo0"
        '
        'LabelNoteBloccoAmministrativo
        '
        Me.LabelNoteBloccoAmministrativo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelNoteBloccoAmministrativo, "LabelNoteBloccoAmministrativo")
        Me.LabelNoteBloccoAmministrativo.Name = "LabelNoteBloccoAmministrativo"
        '
        'LabelDataBloccoAmministrativo
        '
        Me.LabelDataBloccoAmministrativo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataBloccoAmministrativo, "LabelDataBloccoAmministrativo")
        Me.LabelDataBloccoAmministrativo.Name = "LabelDataBloccoAmministrativo"
        '
        'ButtonImpostaBlocco
        '
        resources.ApplyResources(Me.ButtonImpostaBlocco, "ButtonImpostaBlocco")
        Me.ButtonImpostaBlocco.Name = "ButtonImpostaBlocco"
        '
        'LabelBloccoAmministrativo
        '
        Me.LabelBloccoAmministrativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelBloccoAmministrativo, "LabelBloccoAmministrativo")
        Me.LabelBloccoAmministrativo.Name = "LabelBloccoAmministrativo"
        '
        'TabPageChiamate
        '
        Me.TabPageChiamate.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.TabPageChiamate, "TabPageChiamate")
        Me.TabPageChiamate.Name = "TabPageChiamate"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelUltimaChiamataAperta0)
        Me.GroupBox1.Controls.Add(Me.CheckBoxModificaAutomaticaAnnoRiferimento)
        Me.GroupBox1.Controls.Add(Me.ButtonImpostaModuliStampa)
        Me.GroupBox1.Controls.Add(Me.CheckBoxModuloStampaChiamateBloccato)
        Me.GroupBox1.Controls.Add(Me.ImageComboModuliStampaChiamate)
        Me.GroupBox1.Controls.Add(Me.LabelModuloStampaChiamate)
        Me.GroupBox1.Controls.Add(Me.LabelUltimaChiamataAperta)
        Me.GroupBox1.Controls.Add(Me.LabelAvvisoModificaAnnoRiferimento)
        Me.GroupBox1.Controls.Add(Me.ButtonCambiaAnnoRiferimento)
        Me.GroupBox1.Controls.Add(Me.TextBoxAnnoRiferimento)
        Me.GroupBox1.Controls.Add(Me.LabelAnnoRiferimento)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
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
        'CheckBoxModuloStampaChiamateBloccato
        '
        Me.CheckBoxModuloStampaChiamateBloccato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.CheckBoxModuloStampaChiamateBloccato, "CheckBoxModuloStampaChiamateBloccato")
        Me.CheckBoxModuloStampaChiamateBloccato.Name = "CheckBoxModuloStampaChiamateBloccato"
        Me.CheckBoxModuloStampaChiamateBloccato.UseVisualStyleBackColor = False
        '
        'ImageComboModuliStampaChiamate
        '
        resources.ApplyResources(Me.ImageComboModuliStampaChiamate, "ImageComboModuliStampaChiamate")
        Me.ImageComboModuliStampaChiamate.Name = "ImageComboModuliStampaChiamate"
        Me.ImageComboModuliStampaChiamate.SelectedIndex = -1
        '
        'LabelModuloStampaChiamate
        '
        Me.LabelModuloStampaChiamate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelModuloStampaChiamate, "LabelModuloStampaChiamate")
        Me.LabelModuloStampaChiamate.Name = "LabelModuloStampaChiamate"
        '
        'LabelUltimaChiamataAperta
        '
        Me.LabelUltimaChiamataAperta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelUltimaChiamataAperta, "LabelUltimaChiamataAperta")
        Me.LabelUltimaChiamataAperta.ForeColor = System.Drawing.Color.Red
        Me.LabelUltimaChiamataAperta.Name = "LabelUltimaChiamataAperta"
        '
        'LabelAvvisoModificaAnnoRiferimento
        '
        Me.LabelAvvisoModificaAnnoRiferimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAvvisoModificaAnnoRiferimento.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelAvvisoModificaAnnoRiferimento, "LabelAvvisoModificaAnnoRiferimento")
        Me.LabelAvvisoModificaAnnoRiferimento.Name = "LabelAvvisoModificaAnnoRiferimento"
        '
        'ButtonCambiaAnnoRiferimento
        '
        resources.ApplyResources(Me.ButtonCambiaAnnoRiferimento, "ButtonCambiaAnnoRiferimento")
        Me.ButtonCambiaAnnoRiferimento.Name = "ButtonCambiaAnnoRiferimento"
        '
        'TextBoxAnnoRiferimento
        '
        resources.ApplyResources(Me.TextBoxAnnoRiferimento, "TextBoxAnnoRiferimento")
        Me.TextBoxAnnoRiferimento.Name = "TextBoxAnnoRiferimento"
        '
        'LabelAnnoRiferimento
        '
        Me.LabelAnnoRiferimento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelAnnoRiferimento, "LabelAnnoRiferimento")
        Me.LabelAnnoRiferimento.Name = "LabelAnnoRiferimento"
        '
        'TabPageReplica
        '
        Me.TabPageReplica.Controls.Add(Me.GroupBox4)
        resources.ApplyResources(Me.TabPageReplica, "TabPageReplica")
        Me.TabPageReplica.Name = "TabPageReplica"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LabelStatusReplica)
        Me.GroupBox4.Controls.Add(Me.LabelCallServer)
        Me.GroupBox4.Controls.Add(Me.ButtonModificaCallServer)
        Me.GroupBox4.Controls.Add(Me.LabelImpostaCallServer)
        Me.GroupBox4.Controls.Add(Me.LabelCallServer0)
        Me.GroupBox4.Controls.Add(Me.ButtonCambiaStatusReplica2)
        Me.GroupBox4.Controls.Add(Me.ButtonCambiaStatusReplica1)
        Me.GroupBox4.Controls.Add(Me.LabelCambiaStatusReplica2)
        Me.GroupBox4.Controls.Add(Me.LabelCambiaStatusReplica1)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'LabelStatusReplica
        '
        Me.LabelStatusReplica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelStatusReplica, "LabelStatusReplica")
        Me.LabelStatusReplica.Name = "LabelStatusReplica"
        '
        'LabelCallServer
        '
        Me.LabelCallServer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelCallServer, "LabelCallServer")
        Me.LabelCallServer.ForeColor = System.Drawing.Color.Red
        Me.LabelCallServer.Name = "LabelCallServer"
        '
        'ButtonModificaCallServer
        '
        resources.ApplyResources(Me.ButtonModificaCallServer, "ButtonModificaCallServer")
        Me.ButtonModificaCallServer.Name = "ButtonModificaCallServer"
        '
        'LabelImpostaCallServer
        '
        Me.LabelImpostaCallServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelImpostaCallServer, "LabelImpostaCallServer")
        Me.LabelImpostaCallServer.Name = "LabelImpostaCallServer"
        '
        'LabelCallServer0
        '
        Me.LabelCallServer0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCallServer0, "LabelCallServer0")
        Me.LabelCallServer0.Name = "LabelCallServer0"
        '
        'ButtonCambiaStatusReplica2
        '
        resources.ApplyResources(Me.ButtonCambiaStatusReplica2, "ButtonCambiaStatusReplica2")
        Me.ButtonCambiaStatusReplica2.Name = "ButtonCambiaStatusReplica2"
        '
        'ButtonCambiaStatusReplica1
        '
        resources.ApplyResources(Me.ButtonCambiaStatusReplica1, "ButtonCambiaStatusReplica1")
        Me.ButtonCambiaStatusReplica1.Name = "ButtonCambiaStatusReplica1"
        '
        'LabelCambiaStatusReplica2
        '
        Me.LabelCambiaStatusReplica2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCambiaStatusReplica2, "LabelCambiaStatusReplica2")
        Me.LabelCambiaStatusReplica2.Name = "LabelCambiaStatusReplica2"
        '
        'LabelCambiaStatusReplica1
        '
        Me.LabelCambiaStatusReplica1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelCambiaStatusReplica1, "LabelCambiaStatusReplica1")
        Me.LabelCambiaStatusReplica1.Name = "LabelCambiaStatusReplica1"
        '
        'TabPageUltimaModifica
        '
        Me.TabPageUltimaModifica.Controls.Add(Me.GroupBox5)
        resources.ApplyResources(Me.TabPageUltimaModifica, "TabPageUltimaModifica")
        Me.TabPageUltimaModifica.Name = "TabPageUltimaModifica"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LabelLoginOperatore)
        Me.GroupBox5.Controls.Add(Me.LabelDataModifica)
        Me.GroupBox5.Controls.Add(Me.LabelOperatoreUltimaModifica0)
        Me.GroupBox5.Controls.Add(Me.LabelDataUltimaModifica0)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'LabelLoginOperatore
        '
        Me.LabelLoginOperatore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelLoginOperatore, "LabelLoginOperatore")
        Me.LabelLoginOperatore.Name = "LabelLoginOperatore"
        '
        'LabelDataModifica
        '
        Me.LabelDataModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataModifica, "LabelDataModifica")
        Me.LabelDataModifica.Name = "LabelDataModifica"
        '
        'LabelOperatoreUltimaModifica0
        '
        Me.LabelOperatoreUltimaModifica0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelOperatoreUltimaModifica0, "LabelOperatoreUltimaModifica0")
        Me.LabelOperatoreUltimaModifica0.Name = "LabelOperatoreUltimaModifica0"
        '
        'LabelDataUltimaModifica0
        '
        Me.LabelDataUltimaModifica0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataUltimaModifica0, "LabelDataUltimaModifica0")
        Me.LabelDataUltimaModifica0.Name = "LabelDataUltimaModifica0"
        '
        'FormProprietàOrganizzazione250
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.TabControlOrganizzazione)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàOrganizzazione250"
        Me.ShowInTaskbar = False
        Me.TabControlOrganizzazione.ResumeLayout(False)
        Me.TabPage0.ResumeLayout(False)
        Me.TabPageSospensione.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabPageBlocco.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPageChiamate.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPageReplica.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TabPageUltimaModifica.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents TabControlOrganizzazione As System.Windows.Forms.TabControl
    Friend WithEvents TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TabPageSospensione As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelNoteSospensioneAmministrativa0 As System.Windows.Forms.Label
    Friend WithEvents LabelDataSospensioneAmministrativa0 As System.Windows.Forms.Label
    Friend WithEvents LabelNoteSospensioneAmministrativa As System.Windows.Forms.Label
    Friend WithEvents LabelDataSospensioneAmministrativa As System.Windows.Forms.Label
    Friend WithEvents ButtonImpostaSospensione As System.Windows.Forms.Button
    Friend WithEvents LabelSospensioneAmministrativa As System.Windows.Forms.Label
    Friend WithEvents TabPageBlocco As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelNoteBloccoAmministrativo0 As System.Windows.Forms.Label
    Friend WithEvents LabelDataBloccoAmministrativo0 As System.Windows.Forms.Label
    Friend WithEvents LabelNoteBloccoAmministrativo As System.Windows.Forms.Label
    Friend WithEvents LabelDataBloccoAmministrativo As System.Windows.Forms.Label
    Friend WithEvents ButtonImpostaBlocco As System.Windows.Forms.Button
    Friend WithEvents LabelBloccoAmministrativo As System.Windows.Forms.Label
    Friend WithEvents TabPageChiamate As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelUltimaChiamataAperta0 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxModificaAutomaticaAnnoRiferimento As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonImpostaModuliStampa As System.Windows.Forms.Button
    Friend WithEvents CheckBoxModuloStampaChiamateBloccato As System.Windows.Forms.CheckBox
    Friend WithEvents ImageComboModuliStampaChiamate As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelModuloStampaChiamate As System.Windows.Forms.Label
    Friend WithEvents LabelUltimaChiamataAperta As System.Windows.Forms.Label
    Friend WithEvents LabelAvvisoModificaAnnoRiferimento As System.Windows.Forms.Label
    Friend WithEvents ButtonCambiaAnnoRiferimento As System.Windows.Forms.Button
    Friend WithEvents TextBoxAnnoRiferimento As System.Windows.Forms.TextBox
    Friend WithEvents LabelAnnoRiferimento As System.Windows.Forms.Label
    Friend WithEvents TabPageReplica As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelStatusReplica As System.Windows.Forms.Label
    Friend WithEvents LabelCallServer As System.Windows.Forms.Label
    Friend WithEvents ButtonModificaCallServer As System.Windows.Forms.Button
    Friend WithEvents LabelImpostaCallServer As System.Windows.Forms.Label
    Friend WithEvents LabelCallServer0 As System.Windows.Forms.Label
    Friend WithEvents ButtonCambiaStatusReplica2 As System.Windows.Forms.Button
    Friend WithEvents ButtonCambiaStatusReplica1 As System.Windows.Forms.Button
    Friend WithEvents LabelCambiaStatusReplica2 As System.Windows.Forms.Label
    Friend WithEvents LabelCambiaStatusReplica1 As System.Windows.Forms.Label
    Friend WithEvents TabPageUltimaModifica As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelLoginOperatore As System.Windows.Forms.Label
    Friend WithEvents LabelDataModifica As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica0 As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica0 As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàOrganizzazione350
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàOrganizzazione350))
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.ButtonChiudi = New System.Windows.Forms.Button
        Me.TabControlOrganizzazione = New System.Windows.Forms.TabControl
        Me.TabPageAsset = New System.Windows.Forms.TabPage
        Me.ButtonConfiguraLogPostazioni = New System.Windows.Forms.Button
        Me.ButtonConfigurazioneAmministratoriLocali = New System.Windows.Forms.Button
        Me.LabelLoginOperatore = New System.Windows.Forms.Label
        Me.ButtonConfiguraLogHardware = New System.Windows.Forms.Button
        Me.LabelDataModifica = New System.Windows.Forms.Label
        Me.LabelLoginOperatore0 = New System.Windows.Forms.Label
        Me.LabelDataModifica0 = New System.Windows.Forms.Label
        Me.TabPageChiamate = New System.Windows.Forms.TabPage
        Me.ButtonConfiguraChiamateSenzaContratto = New System.Windows.Forms.Button
        Me.ButtonConfiguraLogChiamate = New System.Windows.Forms.Button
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
        Me.TabPageDocumenti = New System.Windows.Forms.TabPage
        Me.ButtonElimina = New System.Windows.Forms.Button
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAllega = New System.Windows.Forms.Button
        Me.ElencoDocumentiOrganizzazione = New LanleRix.Forms.ElencoDocumenti
        Me.TabPageReplica = New System.Windows.Forms.TabPage
        Me.TextBoxTicketServerLavorazione = New System.Windows.Forms.TextBox
        Me.LabelTicketServerLavorazione = New System.Windows.Forms.Label
        Me.ButtonImpostaTicketServerLavorazione = New System.Windows.Forms.Button
        Me.TextBoxHardwareServerModifica = New System.Windows.Forms.TextBox
        Me.TextBoxTicketServerSospensione = New System.Windows.Forms.TextBox
        Me.TextBoxTicketServerModifica = New System.Windows.Forms.TextBox
        Me.TextBoxTicketServer = New System.Windows.Forms.TextBox
        Me.ButtonImpostaHardwareServerModifica = New System.Windows.Forms.Button
        Me.ButtonImpostaTicketServerSospensione = New System.Windows.Forms.Button
        Me.ButtonImpostaTicketServerModifica = New System.Windows.Forms.Button
        Me.LabelHardwareServerModifica = New System.Windows.Forms.Label
        Me.LabelTicketServerSospensione = New System.Windows.Forms.Label
        Me.LabelTicketServerModifica = New System.Windows.Forms.Label
        Me.LabelStatusReplica = New System.Windows.Forms.Label
        Me.ButtonImpostaTicketServer = New System.Windows.Forms.Button
        Me.LabelTicketServer = New System.Windows.Forms.Label
        Me.ButtonCambiaStatusReplicaTuttiIServer = New System.Windows.Forms.Button
        Me.ButtonCambiaStatusReplicaSoloQuestoServer = New System.Windows.Forms.Button
        Me.TabControlOrganizzazione.SuspendLayout()
        Me.TabPageAsset.SuspendLayout()
        Me.TabPageChiamate.SuspendLayout()
        Me.TabPageSospensione.SuspendLayout()
        Me.TabPageBlocco.SuspendLayout()
        Me.TabPageDocumenti.SuspendLayout()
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
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageDocumenti)
        Me.TabControlOrganizzazione.Controls.Add(Me.TabPageReplica)
        resources.ApplyResources(Me.TabControlOrganizzazione, "TabControlOrganizzazione")
        Me.TabControlOrganizzazione.Name = "TabControlOrganizzazione"
        Me.TabControlOrganizzazione.SelectedIndex = 0
        '
        'TabPageAsset
        '
        Me.TabPageAsset.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageAsset.Controls.Add(Me.ButtonConfiguraLogPostazioni)
        Me.TabPageAsset.Controls.Add(Me.ButtonConfigurazioneAmministratoriLocali)
        Me.TabPageAsset.Controls.Add(Me.LabelLoginOperatore)
        Me.TabPageAsset.Controls.Add(Me.ButtonConfiguraLogHardware)
        Me.TabPageAsset.Controls.Add(Me.LabelDataModifica)
        Me.TabPageAsset.Controls.Add(Me.LabelLoginOperatore0)
        Me.TabPageAsset.Controls.Add(Me.LabelDataModifica0)
        resources.ApplyResources(Me.TabPageAsset, "TabPageAsset")
        Me.TabPageAsset.Name = "TabPageAsset"
        '
        'ButtonConfiguraLogPostazioni
        '
        resources.ApplyResources(Me.ButtonConfiguraLogPostazioni, "ButtonConfiguraLogPostazioni")
        Me.ButtonConfiguraLogPostazioni.Name = "ButtonConfiguraLogPostazioni"
        Me.ButtonConfiguraLogPostazioni.UseVisualStyleBackColor = True
        '
        'ButtonConfigurazioneAmministratoriLocali
        '
        resources.ApplyResources(Me.ButtonConfigurazioneAmministratoriLocali, "ButtonConfigurazioneAmministratoriLocali")
        Me.ButtonConfigurazioneAmministratoriLocali.Name = "ButtonConfigurazioneAmministratoriLocali"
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
        'LabelDataModifica
        '
        Me.LabelDataModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDataModifica, "LabelDataModifica")
        Me.LabelDataModifica.Name = "LabelDataModifica"
        '
        'LabelLoginOperatore0
        '
        Me.LabelLoginOperatore0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelLoginOperatore0, "LabelLoginOperatore0")
        Me.LabelLoginOperatore0.Name = "LabelLoginOperatore0"
        '
        'LabelDataModifica0
        '
        Me.LabelDataModifica0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDataModifica0, "LabelDataModifica0")
        Me.LabelDataModifica0.Name = "LabelDataModifica0"
        '
        'TabPageChiamate
        '
        Me.TabPageChiamate.Controls.Add(Me.ButtonConfiguraChiamateSenzaContratto)
        Me.TabPageChiamate.Controls.Add(Me.ButtonConfiguraLogChiamate)
        resources.ApplyResources(Me.TabPageChiamate, "TabPageChiamate")
        Me.TabPageChiamate.Name = "TabPageChiamate"
        '
        'ButtonConfiguraChiamateSenzaContratto
        '
        resources.ApplyResources(Me.ButtonConfiguraChiamateSenzaContratto, "ButtonConfiguraChiamateSenzaContratto")
        Me.ButtonConfiguraChiamateSenzaContratto.Name = "ButtonConfiguraChiamateSenzaContratto"
        Me.ButtonConfiguraChiamateSenzaContratto.UseVisualStyleBackColor = True
        '
        'ButtonConfiguraLogChiamate
        '
        resources.ApplyResources(Me.ButtonConfiguraLogChiamate, "ButtonConfiguraLogChiamate")
        Me.ButtonConfiguraLogChiamate.Name = "ButtonConfiguraLogChiamate"
        Me.ButtonConfiguraLogChiamate.UseVisualStyleBackColor = True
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
        'TabPageDocumenti
        '
        Me.TabPageDocumenti.Controls.Add(Me.ButtonElimina)
        Me.TabPageDocumenti.Controls.Add(Me.ButtonAllega)
        Me.TabPageDocumenti.Controls.Add(Me.ElencoDocumentiOrganizzazione)
        resources.ApplyResources(Me.TabPageDocumenti, "TabPageDocumenti")
        Me.TabPageDocumenti.Name = "TabPageDocumenti"
        Me.TabPageDocumenti.UseVisualStyleBackColor = True
        '
        'ButtonElimina
        '
        resources.ApplyResources(Me.ButtonElimina, "ButtonElimina")
        Me.ButtonElimina.ImageList = Me.ImageListBottoni
        Me.ButtonElimina.Name = "ButtonElimina"
        Me.ButtonElimina.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        Me.ImageListBottoni.Images.SetKeyName(1, "Allega")
        Me.ImageListBottoni.Images.SetKeyName(2, "Elimina")
        '
        'ButtonAllega
        '
        resources.ApplyResources(Me.ButtonAllega, "ButtonAllega")
        Me.ButtonAllega.ImageList = Me.ImageListBottoni
        Me.ButtonAllega.Name = "ButtonAllega"
        Me.ButtonAllega.UseVisualStyleBackColor = True
        '
        'ElencoDocumentiOrganizzazione
        '
        resources.ApplyResources(Me.ElencoDocumentiOrganizzazione, "ElencoDocumentiOrganizzazione")
        Me.ElencoDocumentiOrganizzazione.Name = "ElencoDocumentiOrganizzazione"
        '
        'TabPageReplica
        '
        Me.TabPageReplica.Controls.Add(Me.TextBoxTicketServerLavorazione)
        Me.TabPageReplica.Controls.Add(Me.LabelTicketServerLavorazione)
        Me.TabPageReplica.Controls.Add(Me.ButtonImpostaTicketServerLavorazione)
        Me.TabPageReplica.Controls.Add(Me.TextBoxHardwareServerModifica)
        Me.TabPageReplica.Controls.Add(Me.TextBoxTicketServerSospensione)
        Me.TabPageReplica.Controls.Add(Me.TextBoxTicketServerModifica)
        Me.TabPageReplica.Controls.Add(Me.TextBoxTicketServer)
        Me.TabPageReplica.Controls.Add(Me.ButtonImpostaHardwareServerModifica)
        Me.TabPageReplica.Controls.Add(Me.ButtonImpostaTicketServerSospensione)
        Me.TabPageReplica.Controls.Add(Me.ButtonImpostaTicketServerModifica)
        Me.TabPageReplica.Controls.Add(Me.LabelHardwareServerModifica)
        Me.TabPageReplica.Controls.Add(Me.LabelTicketServerSospensione)
        Me.TabPageReplica.Controls.Add(Me.LabelTicketServerModifica)
        Me.TabPageReplica.Controls.Add(Me.LabelStatusReplica)
        Me.TabPageReplica.Controls.Add(Me.ButtonImpostaTicketServer)
        Me.TabPageReplica.Controls.Add(Me.LabelTicketServer)
        Me.TabPageReplica.Controls.Add(Me.ButtonCambiaStatusReplicaTuttiIServer)
        Me.TabPageReplica.Controls.Add(Me.ButtonCambiaStatusReplicaSoloQuestoServer)
        resources.ApplyResources(Me.TabPageReplica, "TabPageReplica")
        Me.TabPageReplica.Name = "TabPageReplica"
        '
        'TextBoxTicketServerLavorazione
        '
        resources.ApplyResources(Me.TextBoxTicketServerLavorazione, "TextBoxTicketServerLavorazione")
        Me.TextBoxTicketServerLavorazione.Name = "TextBoxTicketServerLavorazione"
        Me.TextBoxTicketServerLavorazione.ReadOnly = True
        '
        'LabelTicketServerLavorazione
        '
        Me.LabelTicketServerLavorazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTicketServerLavorazione, "LabelTicketServerLavorazione")
        Me.LabelTicketServerLavorazione.Name = "LabelTicketServerLavorazione"
        '
        'ButtonImpostaTicketServerLavorazione
        '
        resources.ApplyResources(Me.ButtonImpostaTicketServerLavorazione, "ButtonImpostaTicketServerLavorazione")
        Me.ButtonImpostaTicketServerLavorazione.Name = "ButtonImpostaTicketServerLavorazione"
        '
        'TextBoxHardwareServerModifica
        '
        resources.ApplyResources(Me.TextBoxHardwareServerModifica, "TextBoxHardwareServerModifica")
        Me.TextBoxHardwareServerModifica.Name = "TextBoxHardwareServerModifica"
        Me.TextBoxHardwareServerModifica.ReadOnly = True
        '
        'TextBoxTicketServerSospensione
        '
        resources.ApplyResources(Me.TextBoxTicketServerSospensione, "TextBoxTicketServerSospensione")
        Me.TextBoxTicketServerSospensione.Name = "TextBoxTicketServerSospensione"
        Me.TextBoxTicketServerSospensione.ReadOnly = True
        '
        'TextBoxTicketServerModifica
        '
        resources.ApplyResources(Me.TextBoxTicketServerModifica, "TextBoxTicketServerModifica")
        Me.TextBoxTicketServerModifica.Name = "TextBoxTicketServerModifica"
        Me.TextBoxTicketServerModifica.ReadOnly = True
        '
        'TextBoxTicketServer
        '
        resources.ApplyResources(Me.TextBoxTicketServer, "TextBoxTicketServer")
        Me.TextBoxTicketServer.Name = "TextBoxTicketServer"
        Me.TextBoxTicketServer.ReadOnly = True
        '
        'ButtonImpostaHardwareServerModifica
        '
        resources.ApplyResources(Me.ButtonImpostaHardwareServerModifica, "ButtonImpostaHardwareServerModifica")
        Me.ButtonImpostaHardwareServerModifica.Name = "ButtonImpostaHardwareServerModifica"
        '
        'ButtonImpostaTicketServerSospensione
        '
        resources.ApplyResources(Me.ButtonImpostaTicketServerSospensione, "ButtonImpostaTicketServerSospensione")
        Me.ButtonImpostaTicketServerSospensione.Name = "ButtonImpostaTicketServerSospensione"
        '
        'ButtonImpostaTicketServerModifica
        '
        resources.ApplyResources(Me.ButtonImpostaTicketServerModifica, "ButtonImpostaTicketServerModifica")
        Me.ButtonImpostaTicketServerModifica.Name = "ButtonImpostaTicketServerModifica"
        '
        'LabelHardwareServerModifica
        '
        Me.LabelHardwareServerModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelHardwareServerModifica, "LabelHardwareServerModifica")
        Me.LabelHardwareServerModifica.Name = "LabelHardwareServerModifica"
        '
        'LabelTicketServerSospensione
        '
        Me.LabelTicketServerSospensione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTicketServerSospensione, "LabelTicketServerSospensione")
        Me.LabelTicketServerSospensione.Name = "LabelTicketServerSospensione"
        '
        'LabelTicketServerModifica
        '
        Me.LabelTicketServerModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTicketServerModifica, "LabelTicketServerModifica")
        Me.LabelTicketServerModifica.Name = "LabelTicketServerModifica"
        '
        'LabelStatusReplica
        '
        Me.LabelStatusReplica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelStatusReplica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelStatusReplica, "LabelStatusReplica")
        Me.LabelStatusReplica.Name = "LabelStatusReplica"
        '
        'ButtonImpostaTicketServer
        '
        resources.ApplyResources(Me.ButtonImpostaTicketServer, "ButtonImpostaTicketServer")
        Me.ButtonImpostaTicketServer.Name = "ButtonImpostaTicketServer"
        '
        'LabelTicketServer
        '
        Me.LabelTicketServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTicketServer, "LabelTicketServer")
        Me.LabelTicketServer.Name = "LabelTicketServer"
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
        'FormProprietàOrganizzazione350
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
        Me.Name = "FormProprietàOrganizzazione350"
        Me.ShowInTaskbar = False
        Me.TabControlOrganizzazione.ResumeLayout(False)
        Me.TabPageAsset.ResumeLayout(False)
        Me.TabPageChiamate.ResumeLayout(False)
        Me.TabPageSospensione.ResumeLayout(False)
        Me.TabPageSospensione.PerformLayout()
        Me.TabPageBlocco.ResumeLayout(False)
        Me.TabPageBlocco.PerformLayout()
        Me.TabPageDocumenti.ResumeLayout(False)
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
    Friend WithEvents LabelDataModifica As System.Windows.Forms.Label
    Friend WithEvents LabelLoginOperatore0 As System.Windows.Forms.Label
    Friend WithEvents LabelDataModifica0 As System.Windows.Forms.Label
    Friend WithEvents TabPageChiamate As System.Windows.Forms.TabPage
    Friend WithEvents ButtonConfiguraLogChiamate As System.Windows.Forms.Button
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
    Friend WithEvents TextBoxTicketServerSospensione As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxTicketServerModifica As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxTicketServer As System.Windows.Forms.TextBox
    Friend WithEvents ButtonImpostaHardwareServerModifica As System.Windows.Forms.Button
    Friend WithEvents ButtonImpostaTicketServerSospensione As System.Windows.Forms.Button
    Friend WithEvents ButtonImpostaTicketServerModifica As System.Windows.Forms.Button
    Friend WithEvents LabelHardwareServerModifica As System.Windows.Forms.Label
    Friend WithEvents LabelTicketServerSospensione As System.Windows.Forms.Label
    Friend WithEvents LabelTicketServerModifica As System.Windows.Forms.Label
    Friend WithEvents LabelStatusReplica As System.Windows.Forms.Label
    Friend WithEvents ButtonImpostaTicketServer As System.Windows.Forms.Button
    Friend WithEvents LabelTicketServer As System.Windows.Forms.Label
    Friend WithEvents ButtonCambiaStatusReplicaTuttiIServer As System.Windows.Forms.Button
    Friend WithEvents ButtonCambiaStatusReplicaSoloQuestoServer As System.Windows.Forms.Button
    Friend WithEvents ButtonConfigurazioneAmministratoriLocali As System.Windows.Forms.Button
    Friend WithEvents TextBoxTicketServerLavorazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelTicketServerLavorazione As System.Windows.Forms.Label
    Friend WithEvents ButtonImpostaTicketServerLavorazione As System.Windows.Forms.Button
    Friend WithEvents ButtonConfiguraLogPostazioni As System.Windows.Forms.Button
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ElencoDocumentiOrganizzazione As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonElimina As System.Windows.Forms.Button
    Friend WithEvents ButtonAllega As System.Windows.Forms.Button
    Friend WithEvents ButtonConfiguraChiamateSenzaContratto As System.Windows.Forms.Button
End Class

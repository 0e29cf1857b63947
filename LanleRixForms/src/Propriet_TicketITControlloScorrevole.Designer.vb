<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProprietàTicketITControlloScorrevole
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàTicketITControlloScorrevole))
        Me.PictureBoxTipoIconaServizioEnterprise = New System.Windows.Forms.PictureBox()
        Me.PictureBoxIconaVuota = New System.Windows.Forms.PictureBox()
        Me.PanelOggettoSelezionato = New System.Windows.Forms.Panel()
        Me.LabelTipoOggettoSelezionato = New System.Windows.Forms.Label()
        Me.PictureBoxIconaOggettoSelezionato = New System.Windows.Forms.PictureBox()
        Me.LabelDescrizioneOggettoSelezionato = New System.Windows.Forms.Label()
        Me.RadioButtonSceltaOggettoSpecifico = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaOggettoPredefinito = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaContrattoSpecificaUnContratto = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaContrattoNessunContratto = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto = New System.Windows.Forms.RadioButton()
        Me.TextBoxNoteOperazione = New System.Windows.Forms.TextBox()
        Me.TabControlTicketIT = New System.Windows.Forms.TabControl()
        Me.TabPagePuntiDiIngresso = New System.Windows.Forms.TabPage()
        Me.TabPageUsciteCondizionali = New System.Windows.Forms.TabPage()
        Me.TabPageTipoProblema = New System.Windows.Forms.TabPage()
        Me.TabPageOggetto = New System.Windows.Forms.TabPage()
        Me.TabPageContratto = New System.Windows.Forms.TabPage()
        Me.TabPageGruppoSupporto = New System.Windows.Forms.TabPage()
        Me.TabPageNoteOperazione = New System.Windows.Forms.TabPage()
        Me.ControlloListaOperazioniFrom = New LanleRix.Forms.ListaOperazioniFromControlloFisso()
        Me.ControlloAlberoOperazioniGoTo = New LanleRix.Forms.AlberoOperazioniGoTo()
        Me.ControlloTipoProblema = New LanleRix.Forms.ControlloCondizionatoEreditatoTipoProblema350()
        Me.ControlloContratto = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoEsterno350()
        Me.ControlloGruppoSupporto = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350()
        CType(Me.PictureBoxTipoIconaServizioEnterprise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxIconaVuota, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOggettoSelezionato.SuspendLayout()
        CType(Me.PictureBoxIconaOggettoSelezionato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlTicketIT.SuspendLayout()
        Me.TabPagePuntiDiIngresso.SuspendLayout()
        Me.TabPageUsciteCondizionali.SuspendLayout()
        Me.TabPageTipoProblema.SuspendLayout()
        Me.TabPageOggetto.SuspendLayout()
        Me.TabPageContratto.SuspendLayout()
        Me.TabPageGruppoSupporto.SuspendLayout()
        Me.TabPageNoteOperazione.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxTipoIconaServizioEnterprise
        '
        Me.PictureBoxTipoIconaServizioEnterprise.Image = CType(resources.GetObject("PictureBoxTipoIconaServizioEnterprise.Image"), System.Drawing.Image)
        Me.PictureBoxTipoIconaServizioEnterprise.Location = New System.Drawing.Point(415, 31)
        Me.PictureBoxTipoIconaServizioEnterprise.Name = "PictureBoxTipoIconaServizioEnterprise"
        Me.PictureBoxTipoIconaServizioEnterprise.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxTipoIconaServizioEnterprise.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxTipoIconaServizioEnterprise.TabIndex = 156
        Me.PictureBoxTipoIconaServizioEnterprise.TabStop = False
        Me.PictureBoxTipoIconaServizioEnterprise.Visible = False
        '
        'PictureBoxIconaVuota
        '
        Me.PictureBoxIconaVuota.Image = CType(resources.GetObject("PictureBoxIconaVuota.Image"), System.Drawing.Image)
        Me.PictureBoxIconaVuota.Location = New System.Drawing.Point(392, 32)
        Me.PictureBoxIconaVuota.Name = "PictureBoxIconaVuota"
        Me.PictureBoxIconaVuota.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconaVuota.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIconaVuota.TabIndex = 155
        Me.PictureBoxIconaVuota.TabStop = False
        Me.PictureBoxIconaVuota.Visible = False
        '
        'PanelOggettoSelezionato
        '
        Me.PanelOggettoSelezionato.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelOggettoSelezionato.BackColor = System.Drawing.Color.White
        Me.PanelOggettoSelezionato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelOggettoSelezionato.Controls.Add(Me.LabelTipoOggettoSelezionato)
        Me.PanelOggettoSelezionato.Controls.Add(Me.PictureBoxIconaOggettoSelezionato)
        Me.PanelOggettoSelezionato.Controls.Add(Me.LabelDescrizioneOggettoSelezionato)
        Me.PanelOggettoSelezionato.Location = New System.Drawing.Point(40, 72)
        Me.PanelOggettoSelezionato.Name = "PanelOggettoSelezionato"
        Me.PanelOggettoSelezionato.Size = New System.Drawing.Size(768, 41)
        Me.PanelOggettoSelezionato.TabIndex = 154
        Me.PanelOggettoSelezionato.Visible = False
        '
        'LabelTipoOggettoSelezionato
        '
        Me.LabelTipoOggettoSelezionato.BackColor = System.Drawing.Color.Transparent
        Me.LabelTipoOggettoSelezionato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTipoOggettoSelezionato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelTipoOggettoSelezionato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoOggettoSelezionato.Location = New System.Drawing.Point(8, 8)
        Me.LabelTipoOggettoSelezionato.Name = "LabelTipoOggettoSelezionato"
        Me.LabelTipoOggettoSelezionato.Size = New System.Drawing.Size(152, 24)
        Me.LabelTipoOggettoSelezionato.TabIndex = 144
        Me.LabelTipoOggettoSelezionato.Text = "Servizio Enterprise"
        Me.LabelTipoOggettoSelezionato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBoxIconaOggettoSelezionato
        '
        Me.PictureBoxIconaOggettoSelezionato.Image = CType(resources.GetObject("PictureBoxIconaOggettoSelezionato.Image"), System.Drawing.Image)
        Me.PictureBoxIconaOggettoSelezionato.Location = New System.Drawing.Point(168, 12)
        Me.PictureBoxIconaOggettoSelezionato.Name = "PictureBoxIconaOggettoSelezionato"
        Me.PictureBoxIconaOggettoSelezionato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconaOggettoSelezionato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIconaOggettoSelezionato.TabIndex = 143
        Me.PictureBoxIconaOggettoSelezionato.TabStop = False
        '
        'LabelDescrizioneOggettoSelezionato
        '
        Me.LabelDescrizioneOggettoSelezionato.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneOggettoSelezionato.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizioneOggettoSelezionato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneOggettoSelezionato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneOggettoSelezionato.Location = New System.Drawing.Point(192, 12)
        Me.LabelDescrizioneOggettoSelezionato.Name = "LabelDescrizioneOggettoSelezionato"
        Me.LabelDescrizioneOggettoSelezionato.Size = New System.Drawing.Size(566, 16)
        Me.LabelDescrizioneOggettoSelezionato.TabIndex = 142
        Me.LabelDescrizioneOggettoSelezionato.Text = "Descrizione Servizio Enterprise"
        Me.LabelDescrizioneOggettoSelezionato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RadioButtonSceltaOggettoSpecifico
        '
        Me.RadioButtonSceltaOggettoSpecifico.AutoSize = True
        Me.RadioButtonSceltaOggettoSpecifico.Enabled = False
        Me.RadioButtonSceltaOggettoSpecifico.Location = New System.Drawing.Point(16, 48)
        Me.RadioButtonSceltaOggettoSpecifico.Name = "RadioButtonSceltaOggettoSpecifico"
        Me.RadioButtonSceltaOggettoSpecifico.Size = New System.Drawing.Size(129, 17)
        Me.RadioButtonSceltaOggettoSpecifico.TabIndex = 153
        Me.RadioButtonSceltaOggettoSpecifico.Text = "Una oggetto specifico"
        Me.RadioButtonSceltaOggettoSpecifico.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaOggettoPredefinito
        '
        Me.RadioButtonSceltaOggettoPredefinito.AutoSize = True
        Me.RadioButtonSceltaOggettoPredefinito.Checked = True
        Me.RadioButtonSceltaOggettoPredefinito.Enabled = False
        Me.RadioButtonSceltaOggettoPredefinito.Location = New System.Drawing.Point(16, 16)
        Me.RadioButtonSceltaOggettoPredefinito.Name = "RadioButtonSceltaOggettoPredefinito"
        Me.RadioButtonSceltaOggettoPredefinito.Size = New System.Drawing.Size(261, 17)
        Me.RadioButtonSceltaOggettoPredefinito.TabIndex = 152
        Me.RadioButtonSceltaOggettoPredefinito.TabStop = True
        Me.RadioButtonSceltaOggettoPredefinito.Text = "Un oggetto fra quelli predefiniti del piano operativo"
        Me.RadioButtonSceltaOggettoPredefinito.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaContrattoSpecificaUnContratto
        '
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.AutoSize = True
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Enabled = False
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Location = New System.Drawing.Point(16, 80)
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Name = "RadioButtonSceltaContrattoSpecificaUnContratto"
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Size = New System.Drawing.Size(184, 17)
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.TabIndex = 152
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.Text = "Specifica un contratto di supporto"
        Me.RadioButtonSceltaContrattoSpecificaUnContratto.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto
        '
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.AutoSize = True
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Enabled = False
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Location = New System.Drawing.Point(16, 48)
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Name = "RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto"
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Size = New System.Drawing.Size(264, 17)
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.TabIndex = 151
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Text = "Usa il contratto di supporto predefinito per l'oggetto"
        Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaContrattoNessunContratto
        '
        Me.RadioButtonSceltaContrattoNessunContratto.AutoSize = True
        Me.RadioButtonSceltaContrattoNessunContratto.Checked = True
        Me.RadioButtonSceltaContrattoNessunContratto.Enabled = False
        Me.RadioButtonSceltaContrattoNessunContratto.Location = New System.Drawing.Point(16, 16)
        Me.RadioButtonSceltaContrattoNessunContratto.Name = "RadioButtonSceltaContrattoNessunContratto"
        Me.RadioButtonSceltaContrattoNessunContratto.Size = New System.Drawing.Size(161, 17)
        Me.RadioButtonSceltaContrattoNessunContratto.TabIndex = 150
        Me.RadioButtonSceltaContrattoNessunContratto.TabStop = True
        Me.RadioButtonSceltaContrattoNessunContratto.Text = "Nessun contratto di supporto"
        Me.RadioButtonSceltaContrattoNessunContratto.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto
        '
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.AutoSize = True
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Enabled = False
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Location = New System.Drawing.Point(16, 40)
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Name = "RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto"
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Size = New System.Drawing.Size(175, 17)
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.TabIndex = 152
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.TabStop = True
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Text = "Specifica un gruppo di supporto"
        Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.UseVisualStyleBackColor = True
        '
        'RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto
        '
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.AutoSize = True
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Enabled = False
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Location = New System.Drawing.Point(16, 16)
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Name = "RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto"
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Size = New System.Drawing.Size(255, 17)
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.TabIndex = 151
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.TabStop = True
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Text = "Usa il gruppo di supporto predefinito per l'oggetto"
        Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.UseVisualStyleBackColor = True
        '
        'TextBoxNoteOperazione
        '
        Me.TextBoxNoteOperazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteOperazione.Location = New System.Drawing.Point(8, 8)
        Me.TextBoxNoteOperazione.Multiline = True
        Me.TextBoxNoteOperazione.Name = "TextBoxNoteOperazione"
        Me.TextBoxNoteOperazione.ReadOnly = True
        Me.TextBoxNoteOperazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteOperazione.Size = New System.Drawing.Size(808, 328)
        Me.TextBoxNoteOperazione.TabIndex = 0
        '
        'TabControlTicketIT
        '
        Me.TabControlTicketIT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlTicketIT.Controls.Add(Me.TabPagePuntiDiIngresso)
        Me.TabControlTicketIT.Controls.Add(Me.TabPageUsciteCondizionali)
        Me.TabControlTicketIT.Controls.Add(Me.TabPageTipoProblema)
        Me.TabControlTicketIT.Controls.Add(Me.TabPageOggetto)
        Me.TabControlTicketIT.Controls.Add(Me.TabPageContratto)
        Me.TabControlTicketIT.Controls.Add(Me.TabPageGruppoSupporto)
        Me.TabControlTicketIT.Controls.Add(Me.TabPageNoteOperazione)
        Me.TabControlTicketIT.Location = New System.Drawing.Point(0, 0)
        Me.TabControlTicketIT.Name = "TabControlTicketIT"
        Me.TabControlTicketIT.SelectedIndex = 0
        Me.TabControlTicketIT.Size = New System.Drawing.Size(833, 368)
        Me.TabControlTicketIT.TabIndex = 115
        '
        'TabPagePuntiDiIngresso
        '
        Me.TabPagePuntiDiIngresso.Controls.Add(Me.ControlloListaOperazioniFrom)
        Me.TabPagePuntiDiIngresso.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePuntiDiIngresso.Name = "TabPagePuntiDiIngresso"
        Me.TabPagePuntiDiIngresso.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagePuntiDiIngresso.Size = New System.Drawing.Size(825, 342)
        Me.TabPagePuntiDiIngresso.TabIndex = 0
        Me.TabPagePuntiDiIngresso.Text = "Punti d'ingresso"
        Me.TabPagePuntiDiIngresso.UseVisualStyleBackColor = True
        '
        'TabPageUsciteCondizionali
        '
        Me.TabPageUsciteCondizionali.Controls.Add(Me.ControlloAlberoOperazioniGoTo)
        Me.TabPageUsciteCondizionali.Location = New System.Drawing.Point(4, 22)
        Me.TabPageUsciteCondizionali.Name = "TabPageUsciteCondizionali"
        Me.TabPageUsciteCondizionali.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageUsciteCondizionali.Size = New System.Drawing.Size(825, 342)
        Me.TabPageUsciteCondizionali.TabIndex = 1
        Me.TabPageUsciteCondizionali.Text = "Uscite condizionali"
        Me.TabPageUsciteCondizionali.UseVisualStyleBackColor = True
        '
        'TabPageTipoProblema
        '
        Me.TabPageTipoProblema.Controls.Add(Me.ControlloTipoProblema)
        Me.TabPageTipoProblema.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTipoProblema.Name = "TabPageTipoProblema"
        Me.TabPageTipoProblema.Size = New System.Drawing.Size(825, 342)
        Me.TabPageTipoProblema.TabIndex = 2
        Me.TabPageTipoProblema.Text = "Tipo problema"
        Me.TabPageTipoProblema.UseVisualStyleBackColor = True
        '
        'TabPageOggetto
        '
        Me.TabPageOggetto.Controls.Add(Me.PictureBoxTipoIconaServizioEnterprise)
        Me.TabPageOggetto.Controls.Add(Me.PictureBoxIconaVuota)
        Me.TabPageOggetto.Controls.Add(Me.RadioButtonSceltaOggettoPredefinito)
        Me.TabPageOggetto.Controls.Add(Me.PanelOggettoSelezionato)
        Me.TabPageOggetto.Controls.Add(Me.RadioButtonSceltaOggettoSpecifico)
        Me.TabPageOggetto.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOggetto.Name = "TabPageOggetto"
        Me.TabPageOggetto.Size = New System.Drawing.Size(825, 342)
        Me.TabPageOggetto.TabIndex = 3
        Me.TabPageOggetto.Text = "Oggetto"
        Me.TabPageOggetto.UseVisualStyleBackColor = True
        '
        'TabPageContratto
        '
        Me.TabPageContratto.Controls.Add(Me.ControlloContratto)
        Me.TabPageContratto.Controls.Add(Me.RadioButtonSceltaContrattoSpecificaUnContratto)
        Me.TabPageContratto.Controls.Add(Me.RadioButtonSceltaContrattoNessunContratto)
        Me.TabPageContratto.Controls.Add(Me.RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto)
        Me.TabPageContratto.Location = New System.Drawing.Point(4, 22)
        Me.TabPageContratto.Name = "TabPageContratto"
        Me.TabPageContratto.Size = New System.Drawing.Size(825, 342)
        Me.TabPageContratto.TabIndex = 4
        Me.TabPageContratto.Text = "Contratto"
        Me.TabPageContratto.UseVisualStyleBackColor = True
        '
        'TabPageGruppoSupporto
        '
        Me.TabPageGruppoSupporto.Controls.Add(Me.ControlloGruppoSupporto)
        Me.TabPageGruppoSupporto.Controls.Add(Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto)
        Me.TabPageGruppoSupporto.Controls.Add(Me.RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto)
        Me.TabPageGruppoSupporto.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGruppoSupporto.Name = "TabPageGruppoSupporto"
        Me.TabPageGruppoSupporto.Size = New System.Drawing.Size(825, 342)
        Me.TabPageGruppoSupporto.TabIndex = 5
        Me.TabPageGruppoSupporto.Text = "Gruppo supporto"
        Me.TabPageGruppoSupporto.UseVisualStyleBackColor = True
        '
        'TabPageNoteOperazione
        '
        Me.TabPageNoteOperazione.Controls.Add(Me.TextBoxNoteOperazione)
        Me.TabPageNoteOperazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNoteOperazione.Name = "TabPageNoteOperazione"
        Me.TabPageNoteOperazione.Size = New System.Drawing.Size(825, 342)
        Me.TabPageNoteOperazione.TabIndex = 6
        Me.TabPageNoteOperazione.Text = "Note"
        Me.TabPageNoteOperazione.UseVisualStyleBackColor = True
        '
        'ControlloListaOperazioniFrom
        '
        Me.ControlloListaOperazioniFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloListaOperazioniFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ControlloListaOperazioniFrom.Location = New System.Drawing.Point(8, 8)
        Me.ControlloListaOperazioniFrom.Name = "ControlloListaOperazioniFrom"
        Me.ControlloListaOperazioniFrom.Size = New System.Drawing.Size(809, 328)
        Me.ControlloListaOperazioniFrom.TabIndex = 0
        '
        'ControlloAlberoOperazioniGoTo
        '
        Me.ControlloAlberoOperazioniGoTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloAlberoOperazioniGoTo.Location = New System.Drawing.Point(8, 8)
        Me.ControlloAlberoOperazioniGoTo.Name = "ControlloAlberoOperazioniGoTo"
        Me.ControlloAlberoOperazioniGoTo.Size = New System.Drawing.Size(808, 328)
        Me.ControlloAlberoOperazioniGoTo.TabIndex = 151
        '
        'ControlloTipoProblema
        '
        Me.ControlloTipoProblema.Location = New System.Drawing.Point(8, 8)
        Me.ControlloTipoProblema.Name = "ControlloTipoProblema"
        Me.ControlloTipoProblema.Size = New System.Drawing.Size(808, 328)
        Me.ControlloTipoProblema.TabIndex = 106
        '
        'ControlloContratto
        '
        Me.ControlloContratto.Location = New System.Drawing.Point(40, 104)
        Me.ControlloContratto.Name = "ControlloContratto"
        Me.ControlloContratto.Size = New System.Drawing.Size(619, 216)
        Me.ControlloContratto.TabIndex = 153
        Me.ControlloContratto.Visible = False
        '
        'ControlloGruppoSupporto
        '
        Me.ControlloGruppoSupporto.Location = New System.Drawing.Point(40, 64)
        Me.ControlloGruppoSupporto.Name = "ControlloGruppoSupporto"
        Me.ControlloGruppoSupporto.Size = New System.Drawing.Size(640, 248)
        Me.ControlloGruppoSupporto.TabIndex = 153
        Me.ControlloGruppoSupporto.Visible = False
        '
        'ProprietàTicketITControlloScorrevole
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TabControlTicketIT)
        Me.Name = "ProprietàTicketITControlloScorrevole"
        Me.Size = New System.Drawing.Size(840, 378)
        CType(Me.PictureBoxTipoIconaServizioEnterprise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxIconaVuota, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOggettoSelezionato.ResumeLayout(False)
        Me.PanelOggettoSelezionato.PerformLayout()
        CType(Me.PictureBoxIconaOggettoSelezionato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlTicketIT.ResumeLayout(False)
        Me.TabPagePuntiDiIngresso.ResumeLayout(False)
        Me.TabPageUsciteCondizionali.ResumeLayout(False)
        Me.TabPageTipoProblema.ResumeLayout(False)
        Me.TabPageOggetto.ResumeLayout(False)
        Me.TabPageOggetto.PerformLayout()
        Me.TabPageContratto.ResumeLayout(False)
        Me.TabPageContratto.PerformLayout()
        Me.TabPageGruppoSupporto.ResumeLayout(False)
        Me.TabPageGruppoSupporto.PerformLayout()
        Me.TabPageNoteOperazione.ResumeLayout(False)
        Me.TabPageNoteOperazione.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOggettoSelezionato As System.Windows.Forms.Panel
    Friend WithEvents LabelTipoOggettoSelezionato As System.Windows.Forms.Label
    Friend WithEvents PictureBoxIconaOggettoSelezionato As System.Windows.Forms.PictureBox
    Friend WithEvents LabelDescrizioneOggettoSelezionato As System.Windows.Forms.Label
    Friend WithEvents RadioButtonSceltaOggettoSpecifico As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSceltaOggettoPredefinito As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSceltaContrattoSpecificaUnContratto As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSceltaContrattoNessunContratto As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto As System.Windows.Forms.RadioButton
    Friend WithEvents ControlloAlberoOperazioniGoTo As LanleRix.Forms.AlberoOperazioniGoTo
    Friend WithEvents PictureBoxTipoIconaServizioEnterprise As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxIconaVuota As System.Windows.Forms.PictureBox
    Friend WithEvents ControlloContratto As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoEsterno350
    Friend WithEvents ControlloGruppoSupporto As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350
    Friend WithEvents ControlloTipoProblema As LanleRix.Forms.ControlloCondizionatoEreditatoTipoProblema350
    Friend WithEvents ControlloListaOperazioniFrom As LanleRix.Forms.ListaOperazioniFromControlloFisso
    Friend WithEvents TextBoxNoteOperazione As System.Windows.Forms.TextBox
    Friend WithEvents TabControlTicketIT As System.Windows.Forms.TabControl
    Friend WithEvents TabPagePuntiDiIngresso As System.Windows.Forms.TabPage
    Friend WithEvents TabPageUsciteCondizionali As System.Windows.Forms.TabPage
    Friend WithEvents TabPageTipoProblema As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOggetto As System.Windows.Forms.TabPage
    Friend WithEvents TabPageContratto As System.Windows.Forms.TabPage
    Friend WithEvents TabPageGruppoSupporto As System.Windows.Forms.TabPage
    Friend WithEvents TabPageNoteOperazione As System.Windows.Forms.TabPage

End Class

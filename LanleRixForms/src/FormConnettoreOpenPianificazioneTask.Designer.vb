<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConnettoreOpenPianificazioneTask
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
        Me.LabelRipetiOgni = New System.Windows.Forms.Label()
        Me.CheckBoxSwMar = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito = New System.Windows.Forms.CheckBox()
        Me.LabelOraInizio = New System.Windows.Forms.Label()
        Me.CheckBoxSwLun = New System.Windows.Forms.CheckBox()
        Me.LabelDescrizioneTipoSchedulazione = New System.Windows.Forms.Label()
        Me.CheckBoxIsTaskScheduled = New System.Windows.Forms.CheckBox()
        Me.TabControlConfigurazioneTask = New System.Windows.Forms.TabControl()
        Me.TabPagePianificazione = New System.Windows.Forms.TabPage()
        Me.UpDownRipetiOgniMinuti = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxSwMer = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSwGio = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSwVen = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSwSab = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSwDom = New System.Windows.Forms.CheckBox()
        Me.RadioButtonGiorniSelezionati = New System.Windows.Forms.RadioButton()
        Me.RadioButtonTuttiIGiorni = New System.Windows.Forms.RadioButton()
        Me.ComboBoxOre = New System.Windows.Forms.ComboBox()
        Me.ComboBoxMinuti = New System.Windows.Forms.ComboBox()
        Me.LabelAvvisoMancataRipetizione = New System.Windows.Forms.Label()
        Me.TabPageTicket = New System.Windows.Forms.TabPage()
        Me.LabelDescrizioneCreazioneTicket = New System.Windows.Forms.Label()
        Me.TabControlConfigurazioneTicket = New System.Windows.Forms.TabControl()
        Me.TabPageTipoProblema = New System.Windows.Forms.TabPage()
        Me.LabelOggettoTicketNonSelezionabile = New System.Windows.Forms.Label()
        Me.LabelContattoTicketNonSelezionabile = New System.Windows.Forms.Label()
        Me.LabelDescrizioneSelezioneContatto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneSelezioneOggetto = New System.Windows.Forms.Label()
        Me.ImageComboBoxSelezioneTipoChiamata = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneTitoloEDescrizione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneSelezioneTipoProblema = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneProblema = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneSelezioneTipoChiamata = New System.Windows.Forms.Label()
        Me.TextBoxTitoloProblema = New System.Windows.Forms.TextBox()
        Me.ControlloSelezioneTipoProblema = New LanleRix.Forms.ControlloCondizionatoEreditatoTipoProblema350_Light()
        Me.ControlloSelezioneContattoTicket = New LanleRix.Forms.ControlloChiamataEreditatoContatto350()
        Me.ControlloSelezioneOggettoTicket = New LanleRix.Forms.ControlloChiamataEreditatoOggetto350()
        Me.TabPageSupportoInterno = New System.Windows.Forms.TabPage()
        Me.ControlloSelezioneGruppoSupporto = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350()
        Me.TabPageSupportoEsterno = New System.Windows.Forms.TabPage()
        Me.ControlloSelezioneFornitoreEContratto = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoEsterno350()
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti = New System.Windows.Forms.CheckBox()
        Me.LabelDescrizioneSelezioneOrganizzazione = New System.Windows.Forms.Label()
        Me.ImageComboBoxSelezioneOrganizzazione = New LanleRix.ImageControls.ImageComboBox()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.CheckBoxIsTaskEnabled = New System.Windows.Forms.CheckBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TabControlConfigurazioneTask.SuspendLayout
        Me.TabPagePianificazione.SuspendLayout
        CType(Me.UpDownRipetiOgniMinuti,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TabPageTicket.SuspendLayout
        Me.TabControlConfigurazioneTicket.SuspendLayout
        Me.TabPageTipoProblema.SuspendLayout
        Me.TabPageSupportoInterno.SuspendLayout
        Me.TabPageSupportoEsterno.SuspendLayout
        Me.SuspendLayout
        '
        'LabelRipetiOgni
        '
        Me.LabelRipetiOgni.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelRipetiOgni.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRipetiOgni.Location = New System.Drawing.Point(16, 112)
        Me.LabelRipetiOgni.Name = "LabelRipetiOgni"
        Me.LabelRipetiOgni.Size = New System.Drawing.Size(136, 16)
        Me.LabelRipetiOgni.TabIndex = 138
        Me.LabelRipetiOgni.Text = "Ripeti ogni (minuti)"
        Me.LabelRipetiOgni.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxSwMar
        '
        Me.CheckBoxSwMar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxSwMar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxSwMar.Location = New System.Drawing.Point(184, 168)
        Me.CheckBoxSwMar.Name = "CheckBoxSwMar"
        Me.CheckBoxSwMar.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxSwMar.TabIndex = 140
        Me.CheckBoxSwMar.Text = "Martedì"
        Me.CheckBoxSwMar.UseVisualStyleBackColor = false
        '
        'CheckBoxAssegnaAGruppoSupportoPredefinito
        '
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito.Name = "CheckBoxAssegnaAGruppoSupportoPredefinito"
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito.Size = New System.Drawing.Size(584, 24)
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito.TabIndex = 171
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito.Text = "Assegna al gruppo di supporto predefinito per il tipo di problema"
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxAssegnaAGruppoSupportoPredefinito.UseVisualStyleBackColor = false
        '
        'LabelOraInizio
        '
        Me.LabelOraInizio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelOraInizio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOraInizio.Location = New System.Drawing.Point(16, 80)
        Me.LabelOraInizio.Name = "LabelOraInizio"
        Me.LabelOraInizio.Size = New System.Drawing.Size(80, 16)
        Me.LabelOraInizio.TabIndex = 136
        Me.LabelOraInizio.Text = "Ora inizio"
        Me.LabelOraInizio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxSwLun
        '
        Me.CheckBoxSwLun.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxSwLun.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxSwLun.Location = New System.Drawing.Point(184, 144)
        Me.CheckBoxSwLun.Name = "CheckBoxSwLun"
        Me.CheckBoxSwLun.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxSwLun.TabIndex = 137
        Me.CheckBoxSwLun.Text = "Lunedì"
        Me.CheckBoxSwLun.UseVisualStyleBackColor = false
        '
        'LabelDescrizioneTipoSchedulazione
        '
        Me.LabelDescrizioneTipoSchedulazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoSchedulazione.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizioneTipoSchedulazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelDescrizioneTipoSchedulazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoSchedulazione.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneTipoSchedulazione.Name = "LabelDescrizioneTipoSchedulazione"
        Me.LabelDescrizioneTipoSchedulazione.Size = New System.Drawing.Size(608, 16)
        Me.LabelDescrizioneTipoSchedulazione.TabIndex = 167
        Me.LabelDescrizioneTipoSchedulazione.Text = "LabelDescrizioneTipoSchedulazione"
        '
        'CheckBoxIsTaskScheduled
        '
        Me.CheckBoxIsTaskScheduled.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxIsTaskScheduled.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxIsTaskScheduled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxIsTaskScheduled.Location = New System.Drawing.Point(16, 48)
        Me.CheckBoxIsTaskScheduled.Name = "CheckBoxIsTaskScheduled"
        Me.CheckBoxIsTaskScheduled.Size = New System.Drawing.Size(192, 16)
        Me.CheckBoxIsTaskScheduled.TabIndex = 168
        Me.CheckBoxIsTaskScheduled.Text = "Schedula attività"
        Me.CheckBoxIsTaskScheduled.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxIsTaskScheduled.UseVisualStyleBackColor = false
        '
        'TabControlConfigurazioneTask
        '
        Me.TabControlConfigurazioneTask.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TabControlConfigurazioneTask.Controls.Add(Me.TabPagePianificazione)
        Me.TabControlConfigurazioneTask.Controls.Add(Me.TabPageTicket)
        Me.TabControlConfigurazioneTask.Location = New System.Drawing.Point(7, 32)
        Me.TabControlConfigurazioneTask.Name = "TabControlConfigurazioneTask"
        Me.TabControlConfigurazioneTask.SelectedIndex = 0
        Me.TabControlConfigurazioneTask.Size = New System.Drawing.Size(631, 488)
        Me.TabControlConfigurazioneTask.TabIndex = 175
        '
        'TabPagePianificazione
        '
        Me.TabPagePianificazione.Controls.Add(Me.LabelDescrizioneTipoSchedulazione)
        Me.TabPagePianificazione.Controls.Add(Me.LabelOraInizio)
        Me.TabPagePianificazione.Controls.Add(Me.CheckBoxIsTaskScheduled)
        Me.TabPagePianificazione.Controls.Add(Me.CheckBoxSwLun)
        Me.TabPagePianificazione.Controls.Add(Me.LabelRipetiOgni)
        Me.TabPagePianificazione.Controls.Add(Me.UpDownRipetiOgniMinuti)
        Me.TabPagePianificazione.Controls.Add(Me.CheckBoxSwMar)
        Me.TabPagePianificazione.Controls.Add(Me.CheckBoxSwMer)
        Me.TabPagePianificazione.Controls.Add(Me.CheckBoxSwGio)
        Me.TabPagePianificazione.Controls.Add(Me.CheckBoxSwVen)
        Me.TabPagePianificazione.Controls.Add(Me.CheckBoxSwSab)
        Me.TabPagePianificazione.Controls.Add(Me.CheckBoxSwDom)
        Me.TabPagePianificazione.Controls.Add(Me.RadioButtonGiorniSelezionati)
        Me.TabPagePianificazione.Controls.Add(Me.RadioButtonTuttiIGiorni)
        Me.TabPagePianificazione.Controls.Add(Me.ComboBoxOre)
        Me.TabPagePianificazione.Controls.Add(Me.ComboBoxMinuti)
        Me.TabPagePianificazione.Controls.Add(Me.LabelAvvisoMancataRipetizione)
        Me.TabPagePianificazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePianificazione.Name = "TabPagePianificazione"
        Me.TabPagePianificazione.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagePianificazione.Size = New System.Drawing.Size(623, 462)
        Me.TabPagePianificazione.TabIndex = 0
        Me.TabPagePianificazione.Text = "Pianificazione"
        '
        'UpDownRipetiOgniMinuti
        '
        Me.UpDownRipetiOgniMinuti.Location = New System.Drawing.Point(160, 112)
        Me.UpDownRipetiOgniMinuti.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.UpDownRipetiOgniMinuti.Name = "UpDownRipetiOgniMinuti"
        Me.UpDownRipetiOgniMinuti.Size = New System.Drawing.Size(56, 20)
        Me.UpDownRipetiOgniMinuti.TabIndex = 139
        '
        'CheckBoxSwMer
        '
        Me.CheckBoxSwMer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxSwMer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxSwMer.Location = New System.Drawing.Point(184, 192)
        Me.CheckBoxSwMer.Name = "CheckBoxSwMer"
        Me.CheckBoxSwMer.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxSwMer.TabIndex = 141
        Me.CheckBoxSwMer.Text = "Mercoledì"
        Me.CheckBoxSwMer.UseVisualStyleBackColor = false
        '
        'CheckBoxSwGio
        '
        Me.CheckBoxSwGio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxSwGio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxSwGio.Location = New System.Drawing.Point(184, 216)
        Me.CheckBoxSwGio.Name = "CheckBoxSwGio"
        Me.CheckBoxSwGio.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxSwGio.TabIndex = 142
        Me.CheckBoxSwGio.Text = "Giovedì"
        Me.CheckBoxSwGio.UseVisualStyleBackColor = false
        '
        'CheckBoxSwVen
        '
        Me.CheckBoxSwVen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxSwVen.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxSwVen.Location = New System.Drawing.Point(184, 240)
        Me.CheckBoxSwVen.Name = "CheckBoxSwVen"
        Me.CheckBoxSwVen.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxSwVen.TabIndex = 143
        Me.CheckBoxSwVen.Text = "Venerdì"
        Me.CheckBoxSwVen.UseVisualStyleBackColor = false
        '
        'CheckBoxSwSab
        '
        Me.CheckBoxSwSab.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxSwSab.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxSwSab.Location = New System.Drawing.Point(184, 264)
        Me.CheckBoxSwSab.Name = "CheckBoxSwSab"
        Me.CheckBoxSwSab.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxSwSab.TabIndex = 144
        Me.CheckBoxSwSab.Text = "Sabato"
        Me.CheckBoxSwSab.UseVisualStyleBackColor = false
        '
        'CheckBoxSwDom
        '
        Me.CheckBoxSwDom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxSwDom.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxSwDom.Location = New System.Drawing.Point(184, 288)
        Me.CheckBoxSwDom.Name = "CheckBoxSwDom"
        Me.CheckBoxSwDom.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxSwDom.TabIndex = 145
        Me.CheckBoxSwDom.Text = "Domenica"
        Me.CheckBoxSwDom.UseVisualStyleBackColor = false
        '
        'RadioButtonGiorniSelezionati
        '
        Me.RadioButtonGiorniSelezionati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.RadioButtonGiorniSelezionati.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButtonGiorniSelezionati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonGiorniSelezionati.Location = New System.Drawing.Point(16, 168)
        Me.RadioButtonGiorniSelezionati.Name = "RadioButtonGiorniSelezionati"
        Me.RadioButtonGiorniSelezionati.Size = New System.Drawing.Size(152, 16)
        Me.RadioButtonGiorniSelezionati.TabIndex = 146
        Me.RadioButtonGiorniSelezionati.Text = "Giorni selezionati"
        Me.RadioButtonGiorniSelezionati.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButtonGiorniSelezionati.UseVisualStyleBackColor = false
        '
        'RadioButtonTuttiIGiorni
        '
        Me.RadioButtonTuttiIGiorni.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.RadioButtonTuttiIGiorni.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButtonTuttiIGiorni.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonTuttiIGiorni.Location = New System.Drawing.Point(16, 144)
        Me.RadioButtonTuttiIGiorni.Name = "RadioButtonTuttiIGiorni"
        Me.RadioButtonTuttiIGiorni.Size = New System.Drawing.Size(152, 16)
        Me.RadioButtonTuttiIGiorni.TabIndex = 147
        Me.RadioButtonTuttiIGiorni.Text = "Tutti i giorni"
        Me.RadioButtonTuttiIGiorni.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButtonTuttiIGiorni.UseVisualStyleBackColor = false
        '
        'ComboBoxOre
        '
        Me.ComboBoxOre.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOre.Location = New System.Drawing.Point(104, 80)
        Me.ComboBoxOre.Name = "ComboBoxOre"
        Me.ComboBoxOre.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxOre.TabIndex = 149
        '
        'ComboBoxMinuti
        '
        Me.ComboBoxMinuti.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMinuti.Location = New System.Drawing.Point(160, 80)
        Me.ComboBoxMinuti.Name = "ComboBoxMinuti"
        Me.ComboBoxMinuti.Size = New System.Drawing.Size(48, 21)
        Me.ComboBoxMinuti.TabIndex = 150
        '
        'LabelAvvisoMancataRipetizione
        '
        Me.LabelAvvisoMancataRipetizione.BackColor = System.Drawing.Color.White
        Me.LabelAvvisoMancataRipetizione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAvvisoMancataRipetizione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAvvisoMancataRipetizione.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelAvvisoMancataRipetizione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAvvisoMancataRipetizione.Location = New System.Drawing.Point(16, 192)
        Me.LabelAvvisoMancataRipetizione.Name = "LabelAvvisoMancataRipetizione"
        Me.LabelAvvisoMancataRipetizione.Size = New System.Drawing.Size(152, 112)
        Me.LabelAvvisoMancataRipetizione.TabIndex = 151
        Me.LabelAvvisoMancataRipetizione.Text = "L'aggiornamento non verrà ripetuto"
        Me.LabelAvvisoMancataRipetizione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelAvvisoMancataRipetizione.Visible = false
        '
        'TabPageTicket
        '
        Me.TabPageTicket.Controls.Add(Me.LabelDescrizioneCreazioneTicket)
        Me.TabPageTicket.Controls.Add(Me.TabControlConfigurazioneTicket)
        Me.TabPageTicket.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTicket.Name = "TabPageTicket"
        Me.TabPageTicket.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTicket.Size = New System.Drawing.Size(623, 462)
        Me.TabPageTicket.TabIndex = 1
        Me.TabPageTicket.Text = "Ticket"
        '
        'LabelDescrizioneCreazioneTicket
        '
        Me.LabelDescrizioneCreazioneTicket.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneCreazioneTicket.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizioneCreazioneTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneCreazioneTicket.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneCreazioneTicket.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneCreazioneTicket.Name = "LabelDescrizioneCreazioneTicket"
        Me.LabelDescrizioneCreazioneTicket.Size = New System.Drawing.Size(608, 16)
        Me.LabelDescrizioneCreazioneTicket.TabIndex = 173
        Me.LabelDescrizioneCreazioneTicket.Text = "LabelDescrizioneCreazioneTicket"
        '
        'TabControlConfigurazioneTicket
        '
        Me.TabControlConfigurazioneTicket.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TabControlConfigurazioneTicket.Controls.Add(Me.TabPageTipoProblema)
        Me.TabControlConfigurazioneTicket.Controls.Add(Me.TabPageSupportoInterno)
        Me.TabControlConfigurazioneTicket.Controls.Add(Me.TabPageSupportoEsterno)
        Me.TabControlConfigurazioneTicket.Location = New System.Drawing.Point(8, 32)
        Me.TabControlConfigurazioneTicket.Name = "TabControlConfigurazioneTicket"
        Me.TabControlConfigurazioneTicket.SelectedIndex = 0
        Me.TabControlConfigurazioneTicket.Size = New System.Drawing.Size(607, 424)
        Me.TabControlConfigurazioneTicket.TabIndex = 172
        '
        'TabPageTipoProblema
        '
        Me.TabPageTipoProblema.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageTipoProblema.Controls.Add(Me.LabelOggettoTicketNonSelezionabile)
        Me.TabPageTipoProblema.Controls.Add(Me.LabelContattoTicketNonSelezionabile)
        Me.TabPageTipoProblema.Controls.Add(Me.LabelDescrizioneSelezioneContatto)
        Me.TabPageTipoProblema.Controls.Add(Me.LabelDescrizioneSelezioneOggetto)
        Me.TabPageTipoProblema.Controls.Add(Me.ImageComboBoxSelezioneTipoChiamata)
        Me.TabPageTipoProblema.Controls.Add(Me.LabelDescrizioneTitoloEDescrizione)
        Me.TabPageTipoProblema.Controls.Add(Me.LabelDescrizioneSelezioneTipoProblema)
        Me.TabPageTipoProblema.Controls.Add(Me.TextBoxDescrizioneProblema)
        Me.TabPageTipoProblema.Controls.Add(Me.LabelDescrizioneSelezioneTipoChiamata)
        Me.TabPageTipoProblema.Controls.Add(Me.TextBoxTitoloProblema)
        Me.TabPageTipoProblema.Controls.Add(Me.ControlloSelezioneTipoProblema)
        Me.TabPageTipoProblema.Controls.Add(Me.ControlloSelezioneContattoTicket)
        Me.TabPageTipoProblema.Controls.Add(Me.ControlloSelezioneOggettoTicket)
        Me.TabPageTipoProblema.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTipoProblema.Name = "TabPageTipoProblema"
        Me.TabPageTipoProblema.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTipoProblema.Size = New System.Drawing.Size(599, 398)
        Me.TabPageTipoProblema.TabIndex = 1
        Me.TabPageTipoProblema.Text = "Tipo di problema"
        '
        'LabelOggettoTicketNonSelezionabile
        '
        Me.LabelOggettoTicketNonSelezionabile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LabelOggettoTicketNonSelezionabile.BackColor = System.Drawing.Color.White
        Me.LabelOggettoTicketNonSelezionabile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelOggettoTicketNonSelezionabile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelOggettoTicketNonSelezionabile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOggettoTicketNonSelezionabile.Location = New System.Drawing.Point(8, 256)
        Me.LabelOggettoTicketNonSelezionabile.Name = "LabelOggettoTicketNonSelezionabile"
        Me.LabelOggettoTicketNonSelezionabile.Size = New System.Drawing.Size(584, 48)
        Me.LabelOggettoTicketNonSelezionabile.TabIndex = 176
        Me.LabelOggettoTicketNonSelezionabile.Text = "L'oggetto del ticket verrà selezionato automaticamente"
        Me.LabelOggettoTicketNonSelezionabile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelOggettoTicketNonSelezionabile.Visible = false
        '
        'LabelContattoTicketNonSelezionabile
        '
        Me.LabelContattoTicketNonSelezionabile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LabelContattoTicketNonSelezionabile.BackColor = System.Drawing.Color.White
        Me.LabelContattoTicketNonSelezionabile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelContattoTicketNonSelezionabile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelContattoTicketNonSelezionabile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelContattoTicketNonSelezionabile.Location = New System.Drawing.Point(8, 336)
        Me.LabelContattoTicketNonSelezionabile.Name = "LabelContattoTicketNonSelezionabile"
        Me.LabelContattoTicketNonSelezionabile.Size = New System.Drawing.Size(584, 48)
        Me.LabelContattoTicketNonSelezionabile.TabIndex = 177
        Me.LabelContattoTicketNonSelezionabile.Text = "Il contatto del ticket verrà selezionato automaticamente"
        Me.LabelContattoTicketNonSelezionabile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelContattoTicketNonSelezionabile.Visible = false
        '
        'LabelDescrizioneSelezioneContatto
        '
        Me.LabelDescrizioneSelezioneContatto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneSelezioneContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneSelezioneContatto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelDescrizioneSelezioneContatto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSelezioneContatto.Location = New System.Drawing.Point(8, 320)
        Me.LabelDescrizioneSelezioneContatto.Name = "LabelDescrizioneSelezioneContatto"
        Me.LabelDescrizioneSelezioneContatto.Size = New System.Drawing.Size(583, 16)
        Me.LabelDescrizioneSelezioneContatto.TabIndex = 163
        Me.LabelDescrizioneSelezioneContatto.Text = "Contatto"
        Me.LabelDescrizioneSelezioneContatto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneSelezioneOggetto
        '
        Me.LabelDescrizioneSelezioneOggetto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneSelezioneOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneSelezioneOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelDescrizioneSelezioneOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSelezioneOggetto.Location = New System.Drawing.Point(8, 240)
        Me.LabelDescrizioneSelezioneOggetto.Name = "LabelDescrizioneSelezioneOggetto"
        Me.LabelDescrizioneSelezioneOggetto.Size = New System.Drawing.Size(583, 16)
        Me.LabelDescrizioneSelezioneOggetto.TabIndex = 162
        Me.LabelDescrizioneSelezioneOggetto.Text = "Oggetto"
        Me.LabelDescrizioneSelezioneOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboBoxSelezioneTipoChiamata
        '
        Me.ImageComboBoxSelezioneTipoChiamata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxSelezioneTipoChiamata.Enabled = false
        Me.ImageComboBoxSelezioneTipoChiamata.Location = New System.Drawing.Point(120, 8)
        Me.ImageComboBoxSelezioneTipoChiamata.Name = "ImageComboBoxSelezioneTipoChiamata"
        Me.ImageComboBoxSelezioneTipoChiamata.SelectedIndex = -1
        Me.ImageComboBoxSelezioneTipoChiamata.Size = New System.Drawing.Size(471, 24)
        Me.ImageComboBoxSelezioneTipoChiamata.TabIndex = 160
        '
        'LabelDescrizioneTitoloEDescrizione
        '
        Me.LabelDescrizioneTitoloEDescrizione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTitoloEDescrizione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneTitoloEDescrizione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelDescrizioneTitoloEDescrizione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTitoloEDescrizione.Location = New System.Drawing.Point(8, 136)
        Me.LabelDescrizioneTitoloEDescrizione.Name = "LabelDescrizioneTitoloEDescrizione"
        Me.LabelDescrizioneTitoloEDescrizione.Size = New System.Drawing.Size(583, 16)
        Me.LabelDescrizioneTitoloEDescrizione.TabIndex = 159
        Me.LabelDescrizioneTitoloEDescrizione.Text = "Titolo e descrizione"
        Me.LabelDescrizioneTitoloEDescrizione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneSelezioneTipoProblema
        '
        Me.LabelDescrizioneSelezioneTipoProblema.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneSelezioneTipoProblema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelDescrizioneSelezioneTipoProblema.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSelezioneTipoProblema.Location = New System.Drawing.Point(8, 40)
        Me.LabelDescrizioneSelezioneTipoProblema.Name = "LabelDescrizioneSelezioneTipoProblema"
        Me.LabelDescrizioneSelezioneTipoProblema.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneSelezioneTipoProblema.TabIndex = 158
        Me.LabelDescrizioneSelezioneTipoProblema.Text = "Tipo di problema"
        Me.LabelDescrizioneSelezioneTipoProblema.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxDescrizioneProblema
        '
        Me.TextBoxDescrizioneProblema.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextBoxDescrizioneProblema.Enabled = false
        Me.TextBoxDescrizioneProblema.Location = New System.Drawing.Point(8, 176)
        Me.TextBoxDescrizioneProblema.Multiline = true
        Me.TextBoxDescrizioneProblema.Name = "TextBoxDescrizioneProblema"
        Me.TextBoxDescrizioneProblema.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxDescrizioneProblema.Size = New System.Drawing.Size(583, 56)
        Me.TextBoxDescrizioneProblema.TabIndex = 156
        Me.TextBoxDescrizioneProblema.Text = "TextBoxDescrizioneProblema"
        '
        'LabelDescrizioneSelezioneTipoChiamata
        '
        Me.LabelDescrizioneSelezioneTipoChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneSelezioneTipoChiamata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelDescrizioneSelezioneTipoChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSelezioneTipoChiamata.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneSelezioneTipoChiamata.Name = "LabelDescrizioneSelezioneTipoChiamata"
        Me.LabelDescrizioneSelezioneTipoChiamata.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneSelezioneTipoChiamata.TabIndex = 161
        Me.LabelDescrizioneSelezioneTipoChiamata.Text = "Tipo di ticket"
        Me.LabelDescrizioneSelezioneTipoChiamata.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxTitoloProblema
        '
        Me.TextBoxTitoloProblema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextBoxTitoloProblema.Enabled = false
        Me.TextBoxTitoloProblema.Location = New System.Drawing.Point(8, 152)
        Me.TextBoxTitoloProblema.Name = "TextBoxTitoloProblema"
        Me.TextBoxTitoloProblema.Size = New System.Drawing.Size(583, 20)
        Me.TextBoxTitoloProblema.TabIndex = 155
        Me.TextBoxTitoloProblema.Text = "TextBoxTitoloProblema"
        '
        'ControlloSelezioneTipoProblema
        '
        Me.ControlloSelezioneTipoProblema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneTipoProblema.Location = New System.Drawing.Point(120, 40)
        Me.ControlloSelezioneTipoProblema.Name = "ControlloSelezioneTipoProblema"
        Me.ControlloSelezioneTipoProblema.Size = New System.Drawing.Size(471, 96)
        Me.ControlloSelezioneTipoProblema.TabIndex = 164
        Me.ControlloSelezioneTipoProblema.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'ControlloSelezioneContattoTicket
        '
        Me.ControlloSelezioneContattoTicket.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneContattoTicket.Location = New System.Drawing.Point(8, 336)
        Me.ControlloSelezioneContattoTicket.Name = "ControlloSelezioneContattoTicket"
        Me.ControlloSelezioneContattoTicket.Size = New System.Drawing.Size(583, 49)
        Me.ControlloSelezioneContattoTicket.SwControlloDaAggiornare = true
        Me.ControlloSelezioneContattoTicket.SwControlloVisibile = false
        Me.ControlloSelezioneContattoTicket.TabIndex = 166
        '
        'ControlloSelezioneOggettoTicket
        '
        Me.ControlloSelezioneOggettoTicket.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneOggettoTicket.Location = New System.Drawing.Point(8, 256)
        Me.ControlloSelezioneOggettoTicket.Name = "ControlloSelezioneOggettoTicket"
        Me.ControlloSelezioneOggettoTicket.Size = New System.Drawing.Size(583, 49)
        Me.ControlloSelezioneOggettoTicket.SwControlloDaAggiornare = true
        Me.ControlloSelezioneOggettoTicket.SwControlloVisibile = false
        Me.ControlloSelezioneOggettoTicket.TabIndex = 165
        '
        'TabPageSupportoInterno
        '
        Me.TabPageSupportoInterno.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageSupportoInterno.Controls.Add(Me.ControlloSelezioneGruppoSupporto)
        Me.TabPageSupportoInterno.Controls.Add(Me.CheckBoxAssegnaAGruppoSupportoPredefinito)
        Me.TabPageSupportoInterno.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSupportoInterno.Name = "TabPageSupportoInterno"
        Me.TabPageSupportoInterno.Size = New System.Drawing.Size(599, 398)
        Me.TabPageSupportoInterno.TabIndex = 3
        Me.TabPageSupportoInterno.Text = "Supporto interno"
        '
        'ControlloSelezioneGruppoSupporto
        '
        Me.ControlloSelezioneGruppoSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneGruppoSupporto.Location = New System.Drawing.Point(8, 48)
        Me.ControlloSelezioneGruppoSupporto.Name = "ControlloSelezioneGruppoSupporto"
        Me.ControlloSelezioneGruppoSupporto.Size = New System.Drawing.Size(583, 328)
        Me.ControlloSelezioneGruppoSupporto.TabIndex = 170
        Me.ControlloSelezioneGruppoSupporto.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'TabPageSupportoEsterno
        '
        Me.TabPageSupportoEsterno.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageSupportoEsterno.Controls.Add(Me.ControlloSelezioneFornitoreEContratto)
        Me.TabPageSupportoEsterno.Controls.Add(Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti)
        Me.TabPageSupportoEsterno.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSupportoEsterno.Name = "TabPageSupportoEsterno"
        Me.TabPageSupportoEsterno.Size = New System.Drawing.Size(599, 398)
        Me.TabPageSupportoEsterno.TabIndex = 4
        Me.TabPageSupportoEsterno.Text = "Supporto esterno"
        '
        'ControlloSelezioneFornitoreEContratto
        '
        Me.ControlloSelezioneFornitoreEContratto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneFornitoreEContratto.Location = New System.Drawing.Point(8, 40)
        Me.ControlloSelezioneFornitoreEContratto.Name = "ControlloSelezioneFornitoreEContratto"
        Me.ControlloSelezioneFornitoreEContratto.Size = New System.Drawing.Size(583, 336)
        Me.ControlloSelezioneFornitoreEContratto.TabIndex = 171
        Me.ControlloSelezioneFornitoreEContratto.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'CheckBoxAssegnaAFornitoreEContrattoPredefiniti
        '
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Name = "CheckBoxAssegnaAFornitoreEContrattoPredefiniti"
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Size = New System.Drawing.Size(584, 24)
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti.TabIndex = 172
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Text = "Assegna al fornitore e al contratto predefiniti per il tipo di problema"
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxAssegnaAFornitoreEContrattoPredefiniti.UseVisualStyleBackColor = false
        '
        'LabelDescrizioneSelezioneOrganizzazione
        '
        Me.LabelDescrizioneSelezioneOrganizzazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneSelezioneOrganizzazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelDescrizioneSelezioneOrganizzazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSelezioneOrganizzazione.Location = New System.Drawing.Point(256, 8)
        Me.LabelDescrizioneSelezioneOrganizzazione.Name = "LabelDescrizioneSelezioneOrganizzazione"
        Me.LabelDescrizioneSelezioneOrganizzazione.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneSelezioneOrganizzazione.TabIndex = 157
        Me.LabelDescrizioneSelezioneOrganizzazione.Text = "Organizzazione"
        Me.LabelDescrizioneSelezioneOrganizzazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageComboBoxSelezioneOrganizzazione
        '
        Me.ImageComboBoxSelezioneOrganizzazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxSelezioneOrganizzazione.Enabled = false
        Me.ImageComboBoxSelezioneOrganizzazione.Location = New System.Drawing.Point(368, 8)
        Me.ImageComboBoxSelezioneOrganizzazione.Name = "ImageComboBoxSelezioneOrganizzazione"
        Me.ImageComboBoxSelezioneOrganizzazione.SelectedIndex = -1
        Me.ImageComboBoxSelezioneOrganizzazione.Size = New System.Drawing.Size(264, 24)
        Me.ImageComboBoxSelezioneOrganizzazione.TabIndex = 154
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAnnulla.Location = New System.Drawing.Point(560, 527)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(72, 23)
        Me.ButtonAnnulla.TabIndex = 174
        Me.ButtonAnnulla.Text = "Annulla"
        '
        'CheckBoxIsTaskEnabled
        '
        Me.CheckBoxIsTaskEnabled.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.CheckBoxIsTaskEnabled.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxIsTaskEnabled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxIsTaskEnabled.Location = New System.Drawing.Point(7, 8)
        Me.CheckBoxIsTaskEnabled.Name = "CheckBoxIsTaskEnabled"
        Me.CheckBoxIsTaskEnabled.Size = New System.Drawing.Size(192, 16)
        Me.CheckBoxIsTaskEnabled.TabIndex = 172
        Me.CheckBoxIsTaskEnabled.Text = "Abilita attività"
        Me.CheckBoxIsTaskEnabled.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxIsTaskEnabled.UseVisualStyleBackColor = false
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonOK.Location = New System.Drawing.Point(480, 527)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(72, 23)
        Me.ButtonOK.TabIndex = 173
        Me.ButtonOK.Text = "OK"
        '
        'FormConnettoreOpenPianificazioneTask
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(644, 558)
        Me.Controls.Add(Me.TabControlConfigurazioneTask)
        Me.Controls.Add(Me.LabelDescrizioneSelezioneOrganizzazione)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.CheckBoxIsTaskEnabled)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ImageComboBoxSelezioneOrganizzazione)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FormConnettoreOpenPianificazioneTask"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormConnettoreOpenPianificazioneTask"
        Me.TabControlConfigurazioneTask.ResumeLayout(false)
        Me.TabPagePianificazione.ResumeLayout(false)
        CType(Me.UpDownRipetiOgniMinuti,System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPageTicket.ResumeLayout(false)
        Me.TabControlConfigurazioneTicket.ResumeLayout(false)
        Me.TabPageTipoProblema.ResumeLayout(false)
        Me.TabPageTipoProblema.PerformLayout
        Me.TabPageSupportoInterno.ResumeLayout(false)
        Me.TabPageSupportoEsterno.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents LabelRipetiOgni As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSwMar As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAssegnaAGruppoSupportoPredefinito As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOraInizio As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSwLun As System.Windows.Forms.CheckBox
    Friend WithEvents ControlloSelezioneTipoProblema As LanleRix.Forms.ControlloCondizionatoEreditatoTipoProblema350_Light
    Friend WithEvents LabelDescrizioneTipoSchedulazione As System.Windows.Forms.Label
    Friend WithEvents CheckBoxIsTaskScheduled As System.Windows.Forms.CheckBox
    Friend WithEvents ControlloSelezioneContattoTicket As LanleRix.Forms.ControlloChiamataEreditatoContatto350
    Friend WithEvents ControlloSelezioneOggettoTicket As LanleRix.Forms.ControlloChiamataEreditatoOggetto350
    Friend WithEvents ControlloSelezioneGruppoSupporto As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350
    Friend WithEvents TabControlConfigurazioneTask As System.Windows.Forms.TabControl
    Friend WithEvents TabPagePianificazione As System.Windows.Forms.TabPage
    Friend WithEvents UpDownRipetiOgniMinuti As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxSwMer As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSwGio As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSwVen As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSwSab As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSwDom As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonGiorniSelezionati As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTuttiIGiorni As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBoxOre As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxMinuti As System.Windows.Forms.ComboBox
    Friend WithEvents LabelAvvisoMancataRipetizione As System.Windows.Forms.Label
    Friend WithEvents TabPageTicket As System.Windows.Forms.TabPage
    Friend WithEvents TabControlConfigurazioneTicket As System.Windows.Forms.TabControl
    Friend WithEvents TabPageTipoProblema As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboBoxSelezioneTipoChiamata As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneSelezioneOrganizzazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTitoloEDescrizione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneSelezioneTipoProblema As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxSelezioneOrganizzazione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TextBoxDescrizioneProblema As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneSelezioneTipoChiamata As System.Windows.Forms.Label
    Friend WithEvents TextBoxTitoloProblema As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneSelezioneOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneSelezioneContatto As System.Windows.Forms.Label
    Friend WithEvents TabPageSupportoInterno As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSupportoEsterno As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxAssegnaAFornitoreEContrattoPredefiniti As System.Windows.Forms.CheckBox
    Friend WithEvents ControlloSelezioneFornitoreEContratto As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoEsterno350
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents CheckBoxIsTaskEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneCreazioneTicket As System.Windows.Forms.Label
    Friend WithEvents LabelOggettoTicketNonSelezionabile As System.Windows.Forms.Label
    Friend WithEvents LabelContattoTicketNonSelezionabile As System.Windows.Forms.Label
End Class

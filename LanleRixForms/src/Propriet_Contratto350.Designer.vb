<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProprietàContratto350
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàContratto350))
        Me.TabControlContratto = New System.Windows.Forms.TabControl()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.CheckBoxDisabilitato = New System.Windows.Forms.CheckBox()
        Me.GroupBoxAnnullamentoChiamate = New System.Windows.Forms.GroupBox()
        Me.NumericUpDownMinutiAnnullamentoChiamataUtente = New System.Windows.Forms.NumericUpDown()
        Me.LabelMinutiPerAnnullamentoChiamataUtente = New System.Windows.Forms.Label()
        Me.CheckBoxConsentiAnnullamentoChiamate = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownNumeroTicketMax = New System.Windows.Forms.NumericUpDown()
        Me.LabelDescrizioneContratto = New System.Windows.Forms.Label()
        Me.CalendarioPersonalizzatoDataScadenzaContratto = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.TextBoxDescrizioneContratto = New System.Windows.Forms.TextBox()
        Me.RadioButtonContrattoIndeterminato = New System.Windows.Forms.RadioButton()
        Me.RadioButtonContrattoAScadenza = New System.Windows.Forms.RadioButton()
        Me.RadioButtonContrattoPerTicket = New System.Windows.Forms.RadioButton()
        Me.LabelNumeroTicketUsati = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNumeroTicketUsati = New System.Windows.Forms.Label()
        Me.GroupBoxLavorazioneChiamate = New System.Windows.Forms.GroupBox()
        Me.NumericUpDownMinutiLavoratiValoreMassimo = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxConsentiLavorazioneChiamateMultipla = New System.Windows.Forms.CheckBox()
        Me.LabelMinutiLavoratiValoreMassimo = New System.Windows.Forms.Label()
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati = New System.Windows.Forms.CheckBox()
        Me.GroupBoxSospensioneChiamate = New System.Windows.Forms.GroupBox()
        Me.CheckBoxConsentiSospensioneChiamate = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownMinutiRiaperturaChiamataUtente = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxConsentiChiamateDipendenti = New System.Windows.Forms.CheckBox()
        Me.CheckBoxConsentiRiaperturaChiamate = New System.Windows.Forms.CheckBox()
        Me.LabelMinutiPerRiaperturaChiamataUtente = New System.Windows.Forms.Label()
        Me.GroupBoxValutazioneChiamate = New System.Windows.Forms.GroupBox()
        Me.CheckBoxConsentiValutazioneChiamate = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownMinutiValutazioneChiamataUtente = New System.Windows.Forms.NumericUpDown()
        Me.LabelMinutiPerValutazioneChiamataUtente = New System.Windows.Forms.Label()
        Me.TabPageDocumenti = New System.Windows.Forms.TabPage()
        Me.ButtonEliminaDocumentoDaContratto = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAggiungiDocumentoAContratto = New System.Windows.Forms.Button()
        Me.ElencoDocumentiContratto = New LanleRix.Forms.ElencoDocumenti()
        Me.TabPageNote = New System.Windows.Forms.TabPage()
        Me.LabelDescrizioneUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelDescrizioneCreazione = New System.Windows.Forms.Label()
        Me.LabelOperatoreCreazione = New System.Windows.Forms.Label()
        Me.LabelDataUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelOperatoreUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelDataCreazione = New System.Windows.Forms.Label()
        Me.TextBoxNoteContratto = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneNoteContratto = New System.Windows.Forms.Label()
        Me.TabControlContratto.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.GroupBoxAnnullamentoChiamate.SuspendLayout()
        CType(Me.NumericUpDownMinutiAnnullamentoChiamataUtente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownNumeroTicketMax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxLavorazioneChiamate.SuspendLayout()
        CType(Me.NumericUpDownMinutiLavoratiValoreMassimo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxSospensioneChiamate.SuspendLayout()
        CType(Me.NumericUpDownMinutiRiaperturaChiamataUtente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxValutazioneChiamate.SuspendLayout()
        CType(Me.NumericUpDownMinutiValutazioneChiamataUtente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageDocumenti.SuspendLayout()
        Me.TabPageNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlContratto
        '
        Me.TabControlContratto.Controls.Add(Me.TabPageGenerale)
        Me.TabControlContratto.Controls.Add(Me.TabPageDocumenti)
        Me.TabControlContratto.Controls.Add(Me.TabPageNote)
        Me.TabControlContratto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlContratto.Location = New System.Drawing.Point(0, 0)
        Me.TabControlContratto.Name = "TabControlContratto"
        Me.TabControlContratto.SelectedIndex = 0
        Me.TabControlContratto.Size = New System.Drawing.Size(600, 599)
        Me.TabControlContratto.TabIndex = 86
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGenerale.Controls.Add(Me.CheckBoxDisabilitato)
        Me.TabPageGenerale.Controls.Add(Me.GroupBoxAnnullamentoChiamate)
        Me.TabPageGenerale.Controls.Add(Me.NumericUpDownNumeroTicketMax)
        Me.TabPageGenerale.Controls.Add(Me.LabelDescrizioneContratto)
        Me.TabPageGenerale.Controls.Add(Me.CalendarioPersonalizzatoDataScadenzaContratto)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxDescrizioneContratto)
        Me.TabPageGenerale.Controls.Add(Me.RadioButtonContrattoIndeterminato)
        Me.TabPageGenerale.Controls.Add(Me.RadioButtonContrattoAScadenza)
        Me.TabPageGenerale.Controls.Add(Me.RadioButtonContrattoPerTicket)
        Me.TabPageGenerale.Controls.Add(Me.LabelNumeroTicketUsati)
        Me.TabPageGenerale.Controls.Add(Me.LabelDescrizioneNumeroTicketUsati)
        Me.TabPageGenerale.Controls.Add(Me.GroupBoxLavorazioneChiamate)
        Me.TabPageGenerale.Controls.Add(Me.GroupBoxSospensioneChiamate)
        Me.TabPageGenerale.Controls.Add(Me.GroupBoxValutazioneChiamate)
        Me.TabPageGenerale.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGenerale.Size = New System.Drawing.Size(592, 573)
        Me.TabPageGenerale.TabIndex = 0
        Me.TabPageGenerale.Text = "TabPageGenerale"
        '
        'CheckBoxDisabilitato
        '
        Me.CheckBoxDisabilitato.AutoSize = True
        Me.CheckBoxDisabilitato.Location = New System.Drawing.Point(16, 8)
        Me.CheckBoxDisabilitato.Name = "CheckBoxDisabilitato"
        Me.CheckBoxDisabilitato.Size = New System.Drawing.Size(137, 17)
        Me.CheckBoxDisabilitato.TabIndex = 87
        Me.CheckBoxDisabilitato.Text = "Il contratto è disabilitato"
        Me.CheckBoxDisabilitato.UseVisualStyleBackColor = True
        '
        'GroupBoxAnnullamentoChiamate
        '
        Me.GroupBoxAnnullamentoChiamate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxAnnullamentoChiamate.Controls.Add(Me.NumericUpDownMinutiAnnullamentoChiamataUtente)
        Me.GroupBoxAnnullamentoChiamate.Controls.Add(Me.LabelMinutiPerAnnullamentoChiamataUtente)
        Me.GroupBoxAnnullamentoChiamate.Controls.Add(Me.CheckBoxConsentiAnnullamentoChiamate)
        Me.GroupBoxAnnullamentoChiamate.Location = New System.Drawing.Point(8, 480)
        Me.GroupBoxAnnullamentoChiamate.Name = "GroupBoxAnnullamentoChiamate"
        Me.GroupBoxAnnullamentoChiamate.Size = New System.Drawing.Size(575, 80)
        Me.GroupBoxAnnullamentoChiamate.TabIndex = 114
        Me.GroupBoxAnnullamentoChiamate.TabStop = False
        Me.GroupBoxAnnullamentoChiamate.Text = "Annullamento"
        '
        'NumericUpDownMinutiAnnullamentoChiamataUtente
        '
        Me.NumericUpDownMinutiAnnullamentoChiamataUtente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownMinutiAnnullamentoChiamataUtente.Location = New System.Drawing.Point(480, 48)
        Me.NumericUpDownMinutiAnnullamentoChiamataUtente.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NumericUpDownMinutiAnnullamentoChiamataUtente.Name = "NumericUpDownMinutiAnnullamentoChiamataUtente"
        Me.NumericUpDownMinutiAnnullamentoChiamataUtente.Size = New System.Drawing.Size(88, 20)
        Me.NumericUpDownMinutiAnnullamentoChiamataUtente.TabIndex = 113
        '
        'LabelMinutiPerAnnullamentoChiamataUtente
        '
        Me.LabelMinutiPerAnnullamentoChiamataUtente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelMinutiPerAnnullamentoChiamataUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMinutiPerAnnullamentoChiamataUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelMinutiPerAnnullamentoChiamataUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiPerAnnullamentoChiamataUtente.Location = New System.Drawing.Point(8, 48)
        Me.LabelMinutiPerAnnullamentoChiamataUtente.Name = "LabelMinutiPerAnnullamentoChiamataUtente"
        Me.LabelMinutiPerAnnullamentoChiamataUtente.Size = New System.Drawing.Size(463, 16)
        Me.LabelMinutiPerAnnullamentoChiamataUtente.TabIndex = 112
        Me.LabelMinutiPerAnnullamentoChiamataUtente.Text = "Minuti concessi agli utenti per l'annullamento dei ticket"
        Me.LabelMinutiPerAnnullamentoChiamataUtente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxConsentiAnnullamentoChiamate
        '
        Me.CheckBoxConsentiAnnullamentoChiamate.AutoSize = True
        Me.CheckBoxConsentiAnnullamentoChiamate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxConsentiAnnullamentoChiamate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxConsentiAnnullamentoChiamate.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxConsentiAnnullamentoChiamate.Name = "CheckBoxConsentiAnnullamentoChiamate"
        Me.CheckBoxConsentiAnnullamentoChiamate.Size = New System.Drawing.Size(179, 17)
        Me.CheckBoxConsentiAnnullamentoChiamate.TabIndex = 95
        Me.CheckBoxConsentiAnnullamentoChiamate.Text = "Consenti annullamento chiamate"
        Me.CheckBoxConsentiAnnullamentoChiamate.UseVisualStyleBackColor = True
        '
        'NumericUpDownNumeroTicketMax
        '
        Me.NumericUpDownNumeroTicketMax.Location = New System.Drawing.Point(184, 112)
        Me.NumericUpDownNumeroTicketMax.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.NumericUpDownNumeroTicketMax.Name = "NumericUpDownNumeroTicketMax"
        Me.NumericUpDownNumeroTicketMax.Size = New System.Drawing.Size(88, 20)
        Me.NumericUpDownNumeroTicketMax.TabIndex = 98
        '
        'LabelDescrizioneContratto
        '
        Me.LabelDescrizioneContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneContratto.Location = New System.Drawing.Point(16, 32)
        Me.LabelDescrizioneContratto.Name = "LabelDescrizioneContratto"
        Me.LabelDescrizioneContratto.Size = New System.Drawing.Size(80, 16)
        Me.LabelDescrizioneContratto.TabIndex = 84
        Me.LabelDescrizioneContratto.Text = "Descrizione"
        Me.LabelDescrizioneContratto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CalendarioPersonalizzatoDataScadenzaContratto
        '
        Me.CalendarioPersonalizzatoDataScadenzaContratto.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Location = New System.Drawing.Point(184, 88)
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Name = "CalendarioPersonalizzatoDataScadenzaContratto"
        Me.CalendarioPersonalizzatoDataScadenzaContratto.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Size = New System.Drawing.Size(120, 24)
        Me.CalendarioPersonalizzatoDataScadenzaContratto.TabIndex = 87
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'TextBoxDescrizioneContratto
        '
        Me.TextBoxDescrizioneContratto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDescrizioneContratto.Location = New System.Drawing.Point(104, 32)
        Me.TextBoxDescrizioneContratto.MaxLength = 100
        Me.TextBoxDescrizioneContratto.Name = "TextBoxDescrizioneContratto"
        Me.TextBoxDescrizioneContratto.Size = New System.Drawing.Size(480, 20)
        Me.TextBoxDescrizioneContratto.TabIndex = 85
        Me.TextBoxDescrizioneContratto.Text = "TextBoxDescrizioneContratto"
        '
        'RadioButtonContrattoIndeterminato
        '
        Me.RadioButtonContrattoIndeterminato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonContrattoIndeterminato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.RadioButtonContrattoIndeterminato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonContrattoIndeterminato.Location = New System.Drawing.Point(16, 64)
        Me.RadioButtonContrattoIndeterminato.Name = "RadioButtonContrattoIndeterminato"
        Me.RadioButtonContrattoIndeterminato.Size = New System.Drawing.Size(160, 16)
        Me.RadioButtonContrattoIndeterminato.TabIndex = 39
        Me.RadioButtonContrattoIndeterminato.Text = "Senza scadenza"
        Me.RadioButtonContrattoIndeterminato.UseVisualStyleBackColor = False
        '
        'RadioButtonContrattoAScadenza
        '
        Me.RadioButtonContrattoAScadenza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonContrattoAScadenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.RadioButtonContrattoAScadenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonContrattoAScadenza.Location = New System.Drawing.Point(16, 88)
        Me.RadioButtonContrattoAScadenza.Name = "RadioButtonContrattoAScadenza"
        Me.RadioButtonContrattoAScadenza.Size = New System.Drawing.Size(160, 16)
        Me.RadioButtonContrattoAScadenza.TabIndex = 40
        Me.RadioButtonContrattoAScadenza.Text = "Con scadenza"
        Me.RadioButtonContrattoAScadenza.UseVisualStyleBackColor = False
        '
        'RadioButtonContrattoPerTicket
        '
        Me.RadioButtonContrattoPerTicket.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.RadioButtonContrattoPerTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.RadioButtonContrattoPerTicket.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButtonContrattoPerTicket.Location = New System.Drawing.Point(16, 112)
        Me.RadioButtonContrattoPerTicket.Name = "RadioButtonContrattoPerTicket"
        Me.RadioButtonContrattoPerTicket.Size = New System.Drawing.Size(160, 16)
        Me.RadioButtonContrattoPerTicket.TabIndex = 41
        Me.RadioButtonContrattoPerTicket.Text = "Per ticket"
        Me.RadioButtonContrattoPerTicket.UseVisualStyleBackColor = False
        '
        'LabelNumeroTicketUsati
        '
        Me.LabelNumeroTicketUsati.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNumeroTicketUsati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelNumeroTicketUsati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNumeroTicketUsati.Location = New System.Drawing.Point(376, 112)
        Me.LabelNumeroTicketUsati.Name = "LabelNumeroTicketUsati"
        Me.LabelNumeroTicketUsati.Size = New System.Drawing.Size(88, 16)
        Me.LabelNumeroTicketUsati.TabIndex = 38
        Me.LabelNumeroTicketUsati.Text = "LabelNumeroTicketUsati2"
        Me.LabelNumeroTicketUsati.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneNumeroTicketUsati
        '
        Me.LabelDescrizioneNumeroTicketUsati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNumeroTicketUsati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNumeroTicketUsati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNumeroTicketUsati.Location = New System.Drawing.Point(280, 112)
        Me.LabelDescrizioneNumeroTicketUsati.Name = "LabelDescrizioneNumeroTicketUsati"
        Me.LabelDescrizioneNumeroTicketUsati.Size = New System.Drawing.Size(92, 16)
        Me.LabelDescrizioneNumeroTicketUsati.TabIndex = 34
        Me.LabelDescrizioneNumeroTicketUsati.Text = "Ticket utilizzati"
        Me.LabelDescrizioneNumeroTicketUsati.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxLavorazioneChiamate
        '
        Me.GroupBoxLavorazioneChiamate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxLavorazioneChiamate.Controls.Add(Me.NumericUpDownMinutiLavoratiValoreMassimo)
        Me.GroupBoxLavorazioneChiamate.Controls.Add(Me.CheckBoxConsentiLavorazioneChiamateMultipla)
        Me.GroupBoxLavorazioneChiamate.Controls.Add(Me.LabelMinutiLavoratiValoreMassimo)
        Me.GroupBoxLavorazioneChiamate.Controls.Add(Me.CheckBoxConsentiInserimentoManualeMinutiLavorati)
        Me.GroupBoxLavorazioneChiamate.Location = New System.Drawing.Point(8, 280)
        Me.GroupBoxLavorazioneChiamate.Name = "GroupBoxLavorazioneChiamate"
        Me.GroupBoxLavorazioneChiamate.Size = New System.Drawing.Size(573, 104)
        Me.GroupBoxLavorazioneChiamate.TabIndex = 109
        Me.GroupBoxLavorazioneChiamate.TabStop = False
        Me.GroupBoxLavorazioneChiamate.Text = "Lavorazione ticket"
        '
        'NumericUpDownMinutiLavoratiValoreMassimo
        '
        Me.NumericUpDownMinutiLavoratiValoreMassimo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownMinutiLavoratiValoreMassimo.Location = New System.Drawing.Point(479, 72)
        Me.NumericUpDownMinutiLavoratiValoreMassimo.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NumericUpDownMinutiLavoratiValoreMassimo.Name = "NumericUpDownMinutiLavoratiValoreMassimo"
        Me.NumericUpDownMinutiLavoratiValoreMassimo.Size = New System.Drawing.Size(88, 20)
        Me.NumericUpDownMinutiLavoratiValoreMassimo.TabIndex = 108
        '
        'CheckBoxConsentiLavorazioneChiamateMultipla
        '
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.AutoSize = True
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.Name = "CheckBoxConsentiLavorazioneChiamateMultipla"
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.Size = New System.Drawing.Size(208, 17)
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.TabIndex = 97
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.Text = "Consenti lavorazione chiamate multipla"
        Me.CheckBoxConsentiLavorazioneChiamateMultipla.UseVisualStyleBackColor = True
        '
        'LabelMinutiLavoratiValoreMassimo
        '
        Me.LabelMinutiLavoratiValoreMassimo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelMinutiLavoratiValoreMassimo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMinutiLavoratiValoreMassimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelMinutiLavoratiValoreMassimo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiLavoratiValoreMassimo.Location = New System.Drawing.Point(8, 72)
        Me.LabelMinutiLavoratiValoreMassimo.Name = "LabelMinutiLavoratiValoreMassimo"
        Me.LabelMinutiLavoratiValoreMassimo.Size = New System.Drawing.Size(463, 16)
        Me.LabelMinutiLavoratiValoreMassimo.TabIndex = 107
        Me.LabelMinutiLavoratiValoreMassimo.Text = "Massima durata periodo di lavorazione manuale (minuti)"
        Me.LabelMinutiLavoratiValoreMassimo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxConsentiInserimentoManualeMinutiLavorati
        '
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.AutoSize = True
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.Location = New System.Drawing.Point(8, 48)
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.Name = "CheckBoxConsentiInserimentoManualeMinutiLavorati"
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.Size = New System.Drawing.Size(250, 17)
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.TabIndex = 100
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.Text = "Consenti inserimento manuale dei minuti lavorati"
        Me.CheckBoxConsentiInserimentoManualeMinutiLavorati.UseVisualStyleBackColor = True
        '
        'GroupBoxSospensioneChiamate
        '
        Me.GroupBoxSospensioneChiamate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxSospensioneChiamate.Controls.Add(Me.CheckBoxConsentiSospensioneChiamate)
        Me.GroupBoxSospensioneChiamate.Controls.Add(Me.NumericUpDownMinutiRiaperturaChiamataUtente)
        Me.GroupBoxSospensioneChiamate.Controls.Add(Me.CheckBoxConsentiChiamateDipendenti)
        Me.GroupBoxSospensioneChiamate.Controls.Add(Me.CheckBoxConsentiRiaperturaChiamate)
        Me.GroupBoxSospensioneChiamate.Controls.Add(Me.LabelMinutiPerRiaperturaChiamataUtente)
        Me.GroupBoxSospensioneChiamate.Location = New System.Drawing.Point(8, 144)
        Me.GroupBoxSospensioneChiamate.Name = "GroupBoxSospensioneChiamate"
        Me.GroupBoxSospensioneChiamate.Size = New System.Drawing.Size(573, 128)
        Me.GroupBoxSospensioneChiamate.TabIndex = 110
        Me.GroupBoxSospensioneChiamate.TabStop = False
        Me.GroupBoxSospensioneChiamate.Text = "Sospensione ticket"
        '
        'CheckBoxConsentiSospensioneChiamate
        '
        Me.CheckBoxConsentiSospensioneChiamate.AutoSize = True
        Me.CheckBoxConsentiSospensioneChiamate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxConsentiSospensioneChiamate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxConsentiSospensioneChiamate.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxConsentiSospensioneChiamate.Name = "CheckBoxConsentiSospensioneChiamate"
        Me.CheckBoxConsentiSospensioneChiamate.Size = New System.Drawing.Size(175, 17)
        Me.CheckBoxConsentiSospensioneChiamate.TabIndex = 101
        Me.CheckBoxConsentiSospensioneChiamate.Text = "Consenti sospensione chiamate"
        Me.CheckBoxConsentiSospensioneChiamate.UseVisualStyleBackColor = True
        '
        'NumericUpDownMinutiRiaperturaChiamataUtente
        '
        Me.NumericUpDownMinutiRiaperturaChiamataUtente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownMinutiRiaperturaChiamataUtente.Location = New System.Drawing.Point(479, 96)
        Me.NumericUpDownMinutiRiaperturaChiamataUtente.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NumericUpDownMinutiRiaperturaChiamataUtente.Name = "NumericUpDownMinutiRiaperturaChiamataUtente"
        Me.NumericUpDownMinutiRiaperturaChiamataUtente.Size = New System.Drawing.Size(88, 20)
        Me.NumericUpDownMinutiRiaperturaChiamataUtente.TabIndex = 106
        '
        'CheckBoxConsentiChiamateDipendenti
        '
        Me.CheckBoxConsentiChiamateDipendenti.AutoSize = True
        Me.CheckBoxConsentiChiamateDipendenti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxConsentiChiamateDipendenti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxConsentiChiamateDipendenti.Location = New System.Drawing.Point(24, 48)
        Me.CheckBoxConsentiChiamateDipendenti.Name = "CheckBoxConsentiChiamateDipendenti"
        Me.CheckBoxConsentiChiamateDipendenti.Size = New System.Drawing.Size(165, 17)
        Me.CheckBoxConsentiChiamateDipendenti.TabIndex = 76
        Me.CheckBoxConsentiChiamateDipendenti.Text = "Consenti chiamate dipendenti"
        Me.CheckBoxConsentiChiamateDipendenti.UseVisualStyleBackColor = True
        '
        'CheckBoxConsentiRiaperturaChiamate
        '
        Me.CheckBoxConsentiRiaperturaChiamate.AutoSize = True
        Me.CheckBoxConsentiRiaperturaChiamate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxConsentiRiaperturaChiamate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxConsentiRiaperturaChiamate.Location = New System.Drawing.Point(24, 72)
        Me.CheckBoxConsentiRiaperturaChiamate.Name = "CheckBoxConsentiRiaperturaChiamate"
        Me.CheckBoxConsentiRiaperturaChiamate.Size = New System.Drawing.Size(160, 17)
        Me.CheckBoxConsentiRiaperturaChiamate.TabIndex = 99
        Me.CheckBoxConsentiRiaperturaChiamate.Text = "Consenti riapertura chiamate"
        Me.CheckBoxConsentiRiaperturaChiamate.UseVisualStyleBackColor = True
        '
        'LabelMinutiPerRiaperturaChiamataUtente
        '
        Me.LabelMinutiPerRiaperturaChiamataUtente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelMinutiPerRiaperturaChiamataUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMinutiPerRiaperturaChiamataUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelMinutiPerRiaperturaChiamataUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiPerRiaperturaChiamataUtente.Location = New System.Drawing.Point(8, 96)
        Me.LabelMinutiPerRiaperturaChiamataUtente.Name = "LabelMinutiPerRiaperturaChiamataUtente"
        Me.LabelMinutiPerRiaperturaChiamataUtente.Size = New System.Drawing.Size(463, 16)
        Me.LabelMinutiPerRiaperturaChiamataUtente.TabIndex = 93
        Me.LabelMinutiPerRiaperturaChiamataUtente.Text = "Minuti concessi agli utenti per la riapertura dei ticket"
        Me.LabelMinutiPerRiaperturaChiamataUtente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxValutazioneChiamate
        '
        Me.GroupBoxValutazioneChiamate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxValutazioneChiamate.Controls.Add(Me.CheckBoxConsentiValutazioneChiamate)
        Me.GroupBoxValutazioneChiamate.Controls.Add(Me.NumericUpDownMinutiValutazioneChiamataUtente)
        Me.GroupBoxValutazioneChiamate.Controls.Add(Me.LabelMinutiPerValutazioneChiamataUtente)
        Me.GroupBoxValutazioneChiamate.Location = New System.Drawing.Point(8, 392)
        Me.GroupBoxValutazioneChiamate.Name = "GroupBoxValutazioneChiamate"
        Me.GroupBoxValutazioneChiamate.Size = New System.Drawing.Size(575, 80)
        Me.GroupBoxValutazioneChiamate.TabIndex = 113
        Me.GroupBoxValutazioneChiamate.TabStop = False
        Me.GroupBoxValutazioneChiamate.Text = "Valutazione"
        '
        'CheckBoxConsentiValutazioneChiamate
        '
        Me.CheckBoxConsentiValutazioneChiamate.AutoSize = True
        Me.CheckBoxConsentiValutazioneChiamate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CheckBoxConsentiValutazioneChiamate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxConsentiValutazioneChiamate.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxConsentiValutazioneChiamate.Name = "CheckBoxConsentiValutazioneChiamate"
        Me.CheckBoxConsentiValutazioneChiamate.Size = New System.Drawing.Size(170, 17)
        Me.CheckBoxConsentiValutazioneChiamate.TabIndex = 102
        Me.CheckBoxConsentiValutazioneChiamate.Text = "Consenti valutazione chiamate"
        Me.CheckBoxConsentiValutazioneChiamate.UseVisualStyleBackColor = True
        '
        'NumericUpDownMinutiValutazioneChiamataUtente
        '
        Me.NumericUpDownMinutiValutazioneChiamataUtente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownMinutiValutazioneChiamataUtente.Location = New System.Drawing.Point(479, 48)
        Me.NumericUpDownMinutiValutazioneChiamataUtente.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NumericUpDownMinutiValutazioneChiamataUtente.Name = "NumericUpDownMinutiValutazioneChiamataUtente"
        Me.NumericUpDownMinutiValutazioneChiamataUtente.Size = New System.Drawing.Size(88, 20)
        Me.NumericUpDownMinutiValutazioneChiamataUtente.TabIndex = 112
        '
        'LabelMinutiPerValutazioneChiamataUtente
        '
        Me.LabelMinutiPerValutazioneChiamataUtente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelMinutiPerValutazioneChiamataUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelMinutiPerValutazioneChiamataUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelMinutiPerValutazioneChiamataUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMinutiPerValutazioneChiamataUtente.Location = New System.Drawing.Point(8, 48)
        Me.LabelMinutiPerValutazioneChiamataUtente.Name = "LabelMinutiPerValutazioneChiamataUtente"
        Me.LabelMinutiPerValutazioneChiamataUtente.Size = New System.Drawing.Size(463, 16)
        Me.LabelMinutiPerValutazioneChiamataUtente.TabIndex = 111
        Me.LabelMinutiPerValutazioneChiamataUtente.Text = "Minuti concessi agli utenti per la valutazione dei ticket"
        Me.LabelMinutiPerValutazioneChiamataUtente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPageDocumenti
        '
        Me.TabPageDocumenti.Controls.Add(Me.ButtonEliminaDocumentoDaContratto)
        Me.TabPageDocumenti.Controls.Add(Me.ButtonAggiungiDocumentoAContratto)
        Me.TabPageDocumenti.Controls.Add(Me.ElencoDocumentiContratto)
        Me.TabPageDocumenti.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDocumenti.Name = "TabPageDocumenti"
        Me.TabPageDocumenti.Size = New System.Drawing.Size(592, 573)
        Me.TabPageDocumenti.TabIndex = 3
        Me.TabPageDocumenti.Text = "TabPageDocumenti"
        Me.TabPageDocumenti.UseVisualStyleBackColor = True
        '
        'ButtonEliminaDocumentoDaContratto
        '
        Me.ButtonEliminaDocumentoDaContratto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonEliminaDocumentoDaContratto.ImageKey = "Elimina"
        Me.ButtonEliminaDocumentoDaContratto.ImageList = Me.ImageListBottoni
        Me.ButtonEliminaDocumentoDaContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonEliminaDocumentoDaContratto.Location = New System.Drawing.Point(548, 48)
        Me.ButtonEliminaDocumentoDaContratto.Name = "ButtonEliminaDocumentoDaContratto"
        Me.ButtonEliminaDocumentoDaContratto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonEliminaDocumentoDaContratto.TabIndex = 80
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(1, "Aggiungi")
        Me.ImageListBottoni.Images.SetKeyName(2, "Allega.png")
        '
        'ButtonAggiungiDocumentoAContratto
        '
        Me.ButtonAggiungiDocumentoAContratto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiDocumentoAContratto.ImageKey = "Allega.png"
        Me.ButtonAggiungiDocumentoAContratto.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiDocumentoAContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiDocumentoAContratto.Location = New System.Drawing.Point(548, 8)
        Me.ButtonAggiungiDocumentoAContratto.Name = "ButtonAggiungiDocumentoAContratto"
        Me.ButtonAggiungiDocumentoAContratto.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiDocumentoAContratto.TabIndex = 79
        '
        'ElencoDocumentiContratto
        '
        Me.ElencoDocumentiContratto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ElencoDocumentiContratto.Location = New System.Drawing.Point(8, 8)
        Me.ElencoDocumentiContratto.Name = "ElencoDocumentiContratto"
        Me.ElencoDocumentiContratto.Size = New System.Drawing.Size(532, 543)
        Me.ElencoDocumentiContratto.TabIndex = 77
        '
        'TabPageNote
        '
        Me.TabPageNote.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageNote.Controls.Add(Me.LabelDescrizioneUltimaModifica)
        Me.TabPageNote.Controls.Add(Me.LabelDescrizioneCreazione)
        Me.TabPageNote.Controls.Add(Me.LabelOperatoreCreazione)
        Me.TabPageNote.Controls.Add(Me.LabelDataUltimaModifica)
        Me.TabPageNote.Controls.Add(Me.LabelOperatoreUltimaModifica)
        Me.TabPageNote.Controls.Add(Me.LabelDataCreazione)
        Me.TabPageNote.Controls.Add(Me.TextBoxNoteContratto)
        Me.TabPageNote.Controls.Add(Me.LabelDescrizioneNoteContratto)
        Me.TabPageNote.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNote.Name = "TabPageNote"
        Me.TabPageNote.Size = New System.Drawing.Size(592, 573)
        Me.TabPageNote.TabIndex = 2
        Me.TabPageNote.Text = "TabPageNote"
        '
        'LabelDescrizioneUltimaModifica
        '
        Me.LabelDescrizioneUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneUltimaModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneUltimaModifica.Location = New System.Drawing.Point(376, 495)
        Me.LabelDescrizioneUltimaModifica.Name = "LabelDescrizioneUltimaModifica"
        Me.LabelDescrizioneUltimaModifica.Size = New System.Drawing.Size(208, 16)
        Me.LabelDescrizioneUltimaModifica.TabIndex = 116
        Me.LabelDescrizioneUltimaModifica.Text = "Ultima modifica"
        '
        'LabelDescrizioneCreazione
        '
        Me.LabelDescrizioneCreazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneCreazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneCreazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneCreazione.Location = New System.Drawing.Point(176, 495)
        Me.LabelDescrizioneCreazione.Name = "LabelDescrizioneCreazione"
        Me.LabelDescrizioneCreazione.Size = New System.Drawing.Size(192, 16)
        Me.LabelDescrizioneCreazione.TabIndex = 117
        Me.LabelDescrizioneCreazione.Text = "Creazione"
        '
        'LabelOperatoreCreazione
        '
        Me.LabelOperatoreCreazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOperatoreCreazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelOperatoreCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreCreazione.Location = New System.Drawing.Point(176, 535)
        Me.LabelOperatoreCreazione.Name = "LabelOperatoreCreazione"
        Me.LabelOperatoreCreazione.Size = New System.Drawing.Size(192, 16)
        Me.LabelOperatoreCreazione.TabIndex = 121
        Me.LabelOperatoreCreazione.Text = "LabelOperatoreCreazione"
        '
        'LabelDataUltimaModifica
        '
        Me.LabelDataUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDataUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataUltimaModifica.Location = New System.Drawing.Point(376, 511)
        Me.LabelDataUltimaModifica.Name = "LabelDataUltimaModifica"
        Me.LabelDataUltimaModifica.Size = New System.Drawing.Size(208, 16)
        Me.LabelDataUltimaModifica.TabIndex = 120
        Me.LabelDataUltimaModifica.Text = "LabelDataUltimaModifica"
        '
        'LabelOperatoreUltimaModifica
        '
        Me.LabelOperatoreUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOperatoreUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelOperatoreUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreUltimaModifica.Location = New System.Drawing.Point(376, 535)
        Me.LabelOperatoreUltimaModifica.Name = "LabelOperatoreUltimaModifica"
        Me.LabelOperatoreUltimaModifica.Size = New System.Drawing.Size(208, 16)
        Me.LabelOperatoreUltimaModifica.TabIndex = 119
        Me.LabelOperatoreUltimaModifica.Text = "LabelOperatoreUltimaModifica"
        '
        'LabelDataCreazione
        '
        Me.LabelDataCreazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDataCreazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataCreazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataCreazione.Location = New System.Drawing.Point(176, 511)
        Me.LabelDataCreazione.Name = "LabelDataCreazione"
        Me.LabelDataCreazione.Size = New System.Drawing.Size(192, 16)
        Me.LabelDataCreazione.TabIndex = 118
        Me.LabelDataCreazione.Text = "LabelDataCreazione"
        '
        'TextBoxNoteContratto
        '
        Me.TextBoxNoteContratto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteContratto.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxNoteContratto.Multiline = True
        Me.TextBoxNoteContratto.Name = "TextBoxNoteContratto"
        Me.TextBoxNoteContratto.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteContratto.Size = New System.Drawing.Size(576, 463)
        Me.TextBoxNoteContratto.TabIndex = 58
        Me.TextBoxNoteContratto.Text = "TextBoxNoteContratto"
        '
        'LabelDescrizioneNoteContratto
        '
        Me.LabelDescrizioneNoteContratto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneNoteContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNoteContratto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNoteContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNoteContratto.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneNoteContratto.Name = "LabelDescrizioneNoteContratto"
        Me.LabelDescrizioneNoteContratto.Size = New System.Drawing.Size(576, 16)
        Me.LabelDescrizioneNoteContratto.TabIndex = 75
        Me.LabelDescrizioneNoteContratto.Text = "Note"
        Me.LabelDescrizioneNoteContratto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProprietàContratto350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlContratto)
        Me.Name = "ProprietàContratto350"
        Me.Size = New System.Drawing.Size(600, 599)
        Me.TabControlContratto.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageGenerale.PerformLayout()
        Me.GroupBoxAnnullamentoChiamate.ResumeLayout(False)
        Me.GroupBoxAnnullamentoChiamate.PerformLayout()
        CType(Me.NumericUpDownMinutiAnnullamentoChiamataUtente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownNumeroTicketMax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxLavorazioneChiamate.ResumeLayout(False)
        Me.GroupBoxLavorazioneChiamate.PerformLayout()
        CType(Me.NumericUpDownMinutiLavoratiValoreMassimo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxSospensioneChiamate.ResumeLayout(False)
        Me.GroupBoxSospensioneChiamate.PerformLayout()
        CType(Me.NumericUpDownMinutiRiaperturaChiamataUtente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxValutazioneChiamate.ResumeLayout(False)
        Me.GroupBoxValutazioneChiamate.PerformLayout()
        CType(Me.NumericUpDownMinutiValutazioneChiamataUtente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageDocumenti.ResumeLayout(False)
        Me.TabPageNote.ResumeLayout(False)
        Me.TabPageNote.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControlContratto As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Friend WithEvents CalendarioPersonalizzatoDataScadenzaContratto As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents RadioButtonContrattoIndeterminato As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxConsentiChiamateDipendenti As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonContrattoAScadenza As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonContrattoPerTicket As System.Windows.Forms.RadioButton
    Friend WithEvents LabelNumeroTicketUsati As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNumeroTicketUsati As System.Windows.Forms.Label
    Friend WithEvents TabPageNote As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxNoteContratto As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneNoteContratto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneContratto As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneContratto As System.Windows.Forms.TextBox
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents CheckBoxConsentiLavorazioneChiamateMultipla As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConsentiAnnullamentoChiamate As System.Windows.Forms.CheckBox
    Friend WithEvents LabelMinutiPerRiaperturaChiamataUtente As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownNumeroTicketMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxConsentiRiaperturaChiamate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConsentiInserimentoManualeMinutiLavorati As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConsentiSospensioneChiamate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConsentiValutazioneChiamate As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDownMinutiRiaperturaChiamataUtente As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownMinutiLavoratiValoreMassimo As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMinutiLavoratiValoreMassimo As System.Windows.Forms.Label
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ButtonEliminaDocumentoDaContratto As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiDocumentoAContratto As System.Windows.Forms.Button
    Friend WithEvents ElencoDocumentiContratto As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents LabelDescrizioneUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneCreazione As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreCreazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelDataCreazione As System.Windows.Forms.Label
    Friend WithEvents GroupBoxLavorazioneChiamate As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxSospensioneChiamate As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDownMinutiValutazioneChiamataUtente As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMinutiPerValutazioneChiamataUtente As System.Windows.Forms.Label
    Friend WithEvents GroupBoxValutazioneChiamate As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxAnnullamentoChiamate As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDownMinutiAnnullamentoChiamataUtente As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMinutiPerAnnullamentoChiamataUtente As System.Windows.Forms.Label
    Friend WithEvents CheckBoxDisabilitato As System.Windows.Forms.CheckBox

End Class

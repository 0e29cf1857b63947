Partial Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloTipoProblemaSupportoInterno350))
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione = New System.Windows.Forms.CheckBox()
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato = New System.Windows.Forms.PictureBox()
        Me.TabControlGruppiSupportoAutorizzati = New System.Windows.Forms.TabControl()
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione = New System.Windows.Forms.TabPage()
        Me.LabelGruppiSupportoAutorizzatiAssegnazione = New System.Windows.Forms.Label()
        Me.TreeViewGruppiSupportoAutorizzatiAssegnazione = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazione = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPageGruppiSupportoAutorizzatiChiusura = New System.Windows.Forms.TabPage()
        Me.LabelGruppiSupportoAutorizzatiChiusura = New System.Windows.Forms.Label()
        Me.TreeViewGruppiSupportoAutorizzatiChiusura = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusura = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPageGruppiSupportoAutorizzatiApprovazione = New System.Windows.Forms.TabPage()
        Me.TreeViewGruppiSupportoAutorizzatiApprovazione = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazione = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelGruppiSupportoAutorizzatiApprovazione = New System.Windows.Forms.Label()
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = New System.Windows.Forms.CheckBox()
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato = New System.Windows.Forms.PictureBox()
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione = New System.Windows.Forms.CheckBox()
        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita = New System.Windows.Forms.CheckBox()
        Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato = New System.Windows.Forms.PictureBox()
        Me.ControlloSelezioneGruppoSupportoPredefinito = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350_light()
        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata = New System.Windows.Forms.RadioButton()
        Me.GroupBoxAssegnazioneIniziale = New System.Windows.Forms.GroupBox()
        CType(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlGruppiSupportoAutorizzati.SuspendLayout()
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.SuspendLayout()
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazione.SuspendLayout()
        Me.TabPageGruppiSupportoAutorizzatiChiusura.SuspendLayout()
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusura.SuspendLayout()
        Me.TabPageGruppiSupportoAutorizzatiApprovazione.SuspendLayout()
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazione.SuspendLayout()
        CType(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAssegnazioneIniziale.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione
        '
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Location = New System.Drawing.Point(24, 32)
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Name = "CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione"
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Size = New System.Drawing.Size(610, 16)
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.TabIndex = 128
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.Text = "Autorizza il gruppo di supporto predefinito per l'oggetto all'assegnazione del ti" &
    "cket"
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.UseVisualStyleBackColor = False
        '
        'PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato
        '
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.Location = New System.Drawing.Point(8, 32)
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.Name = "PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato"
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.TabIndex = 127
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.TabStop = False
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato.Visible = False
        '
        'PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato
        '
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.Location = New System.Drawing.Point(24, 56)
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.Name = "PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato"
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.TabIndex = 126
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.TabStop = False
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato.Visible = False
        '
        'TabControlGruppiSupportoAutorizzati
        '
        Me.TabControlGruppiSupportoAutorizzati.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlGruppiSupportoAutorizzati.Controls.Add(Me.TabPageGruppiSupportoAutorizzatiAssegnazione)
        Me.TabControlGruppiSupportoAutorizzati.Controls.Add(Me.TabPageGruppiSupportoAutorizzatiChiusura)
        Me.TabControlGruppiSupportoAutorizzati.Controls.Add(Me.TabPageGruppiSupportoAutorizzatiApprovazione)
        Me.TabControlGruppiSupportoAutorizzati.Location = New System.Drawing.Point(8, 104)
        Me.TabControlGruppiSupportoAutorizzati.Name = "TabControlGruppiSupportoAutorizzati"
        Me.TabControlGruppiSupportoAutorizzati.SelectedIndex = 0
        Me.TabControlGruppiSupportoAutorizzati.Size = New System.Drawing.Size(634, 224)
        Me.TabControlGruppiSupportoAutorizzati.TabIndex = 124
        '
        'TabPageGruppiSupportoAutorizzatiAssegnazione
        '
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.Controls.Add(Me.LabelGruppiSupportoAutorizzatiAssegnazione)
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.Controls.Add(Me.TreeViewGruppiSupportoAutorizzatiAssegnazione)
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.Name = "TabPageGruppiSupportoAutorizzatiAssegnazione"
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.Size = New System.Drawing.Size(626, 198)
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.TabIndex = 0
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.Text = "Autorizzati all'assegnazione"
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.UseVisualStyleBackColor = True
        '
        'LabelGruppiSupportoAutorizzatiAssegnazione
        '
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.Location = New System.Drawing.Point(8, 8)
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.Name = "LabelGruppiSupportoAutorizzatiAssegnazione"
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.Size = New System.Drawing.Size(610, 16)
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.TabIndex = 99
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.Text = "Elenco gruppi supporto autorizzati all'assegnazione delle richieste di assistenza"
        Me.LabelGruppiSupportoAutorizzatiAssegnazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TreeViewGruppiSupportoAutorizzatiAssegnazione
        '
        Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.ContextMenuStrip = Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazione
        Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Location = New System.Drawing.Point(8, 24)
        Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Name = "TreeViewGruppiSupportoAutorizzatiAssegnazione"
        Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Size = New System.Drawing.Size(610, 163)
        Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.TabIndex = 107
        '
        'ContextMenuStripGruppiSupportoAutorizzatiAssegnazione
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazione.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi, Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi, Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna})
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazione.Name = "ContextMenuStripGruppiSupportoAutorizzati"
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazione.Size = New System.Drawing.Size(124, 70)
        '
        'ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Image = CType(resources.GetObject("ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Image"), System.Drawing.Image)
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Name = "ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi"
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Text = "Aggiungi"
        '
        'ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Image = CType(resources.GetObject("ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Image"), System.Drawing.Image)
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Name = "ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi"
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Text = "Rimuovi"
        '
        'ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna.Image = CType(resources.GetObject("ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna.Image"), System.Drawing.Image)
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna.Name = "ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna"
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna.Text = "Aggiorna"
        '
        'TabPageGruppiSupportoAutorizzatiChiusura
        '
        Me.TabPageGruppiSupportoAutorizzatiChiusura.Controls.Add(Me.LabelGruppiSupportoAutorizzatiChiusura)
        Me.TabPageGruppiSupportoAutorizzatiChiusura.Controls.Add(Me.TreeViewGruppiSupportoAutorizzatiChiusura)
        Me.TabPageGruppiSupportoAutorizzatiChiusura.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGruppiSupportoAutorizzatiChiusura.Name = "TabPageGruppiSupportoAutorizzatiChiusura"
        Me.TabPageGruppiSupportoAutorizzatiChiusura.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGruppiSupportoAutorizzatiChiusura.Size = New System.Drawing.Size(626, 198)
        Me.TabPageGruppiSupportoAutorizzatiChiusura.TabIndex = 1
        Me.TabPageGruppiSupportoAutorizzatiChiusura.Text = "Autorizzati alla chiusura"
        Me.TabPageGruppiSupportoAutorizzatiChiusura.UseVisualStyleBackColor = True
        '
        'LabelGruppiSupportoAutorizzatiChiusura
        '
        Me.LabelGruppiSupportoAutorizzatiChiusura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelGruppiSupportoAutorizzatiChiusura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelGruppiSupportoAutorizzatiChiusura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelGruppiSupportoAutorizzatiChiusura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGruppiSupportoAutorizzatiChiusura.Location = New System.Drawing.Point(8, 8)
        Me.LabelGruppiSupportoAutorizzatiChiusura.Name = "LabelGruppiSupportoAutorizzatiChiusura"
        Me.LabelGruppiSupportoAutorizzatiChiusura.Size = New System.Drawing.Size(608, 16)
        Me.LabelGruppiSupportoAutorizzatiChiusura.TabIndex = 109
        Me.LabelGruppiSupportoAutorizzatiChiusura.Text = "Elenco gruppi supporto autorizzati alla chiusura delle richieste di assistenza"
        Me.LabelGruppiSupportoAutorizzatiChiusura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TreeViewGruppiSupportoAutorizzatiChiusura
        '
        Me.TreeViewGruppiSupportoAutorizzatiChiusura.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewGruppiSupportoAutorizzatiChiusura.ContextMenuStrip = Me.ContextMenuStripGruppiSupportoAutorizzatiChiusura
        Me.TreeViewGruppiSupportoAutorizzatiChiusura.Location = New System.Drawing.Point(8, 24)
        Me.TreeViewGruppiSupportoAutorizzatiChiusura.Name = "TreeViewGruppiSupportoAutorizzatiChiusura"
        Me.TreeViewGruppiSupportoAutorizzatiChiusura.Size = New System.Drawing.Size(608, 163)
        Me.TreeViewGruppiSupportoAutorizzatiChiusura.TabIndex = 108
        '
        'ContextMenuStripGruppiSupportoAutorizzatiChiusura
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusura.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi, Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi, Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna})
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusura.Name = "ContextMenuStripGruppiSupportoAutorizzati"
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusura.Size = New System.Drawing.Size(124, 70)
        '
        'ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Image = CType(resources.GetObject("ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Image"), System.Drawing.Image)
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Name = "ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi"
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Text = "Aggiungi"
        '
        'ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Image = CType(resources.GetObject("ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Image"), System.Drawing.Image)
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Name = "ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi"
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Text = "Rimuovi"
        '
        'ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna.Image = CType(resources.GetObject("ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna.Image"), System.Drawing.Image)
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna.Name = "ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna"
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna.Text = "Aggiorna"
        '
        'TabPageGruppiSupportoAutorizzatiApprovazione
        '
        Me.TabPageGruppiSupportoAutorizzatiApprovazione.Controls.Add(Me.TreeViewGruppiSupportoAutorizzatiApprovazione)
        Me.TabPageGruppiSupportoAutorizzatiApprovazione.Controls.Add(Me.LabelGruppiSupportoAutorizzatiApprovazione)
        Me.TabPageGruppiSupportoAutorizzatiApprovazione.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGruppiSupportoAutorizzatiApprovazione.Name = "TabPageGruppiSupportoAutorizzatiApprovazione"
        Me.TabPageGruppiSupportoAutorizzatiApprovazione.Size = New System.Drawing.Size(626, 198)
        Me.TabPageGruppiSupportoAutorizzatiApprovazione.TabIndex = 2
        Me.TabPageGruppiSupportoAutorizzatiApprovazione.Text = "Autorizzati all'approvazione"
        Me.TabPageGruppiSupportoAutorizzatiApprovazione.UseVisualStyleBackColor = True
        '
        'TreeViewGruppiSupportoAutorizzatiApprovazione
        '
        Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewGruppiSupportoAutorizzatiApprovazione.ContextMenuStrip = Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazione
        Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Location = New System.Drawing.Point(8, 24)
        Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Name = "TreeViewGruppiSupportoAutorizzatiApprovazione"
        Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Size = New System.Drawing.Size(608, 163)
        Me.TreeViewGruppiSupportoAutorizzatiApprovazione.TabIndex = 111
        '
        'ContextMenuStripGruppiSupportoAutorizzatiApprovazione
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazione.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi, Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi, Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna})
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazione.Name = "ContextMenuStripGruppiSupportoAutorizzati"
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazione.Size = New System.Drawing.Size(124, 70)
        '
        'ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Image = CType(resources.GetObject("ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Image"), System.Drawing.Image)
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Name = "ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi"
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Text = "Aggiungi"
        '
        'ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Image = CType(resources.GetObject("ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Image"), System.Drawing.Image)
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Name = "ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi"
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Text = "Rimuovi"
        '
        'ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna
        '
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna.Image = CType(resources.GetObject("ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna.Image"), System.Drawing.Image)
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna.Name = "ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna"
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna.Text = "Aggiorna"
        '
        'LabelGruppiSupportoAutorizzatiApprovazione
        '
        Me.LabelGruppiSupportoAutorizzatiApprovazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelGruppiSupportoAutorizzatiApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelGruppiSupportoAutorizzatiApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelGruppiSupportoAutorizzatiApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGruppiSupportoAutorizzatiApprovazione.Location = New System.Drawing.Point(8, 8)
        Me.LabelGruppiSupportoAutorizzatiApprovazione.Name = "LabelGruppiSupportoAutorizzatiApprovazione"
        Me.LabelGruppiSupportoAutorizzatiApprovazione.Size = New System.Drawing.Size(608, 16)
        Me.LabelGruppiSupportoAutorizzatiApprovazione.TabIndex = 110
        Me.LabelGruppiSupportoAutorizzatiApprovazione.Text = "Elenco gruppi supporto autorizzati all'approvazione delle richieste di assistenza"
        Me.LabelGruppiSupportoAutorizzatiApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura
        '
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Location = New System.Drawing.Point(40, 56)
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Name = "CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura"
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Size = New System.Drawing.Size(594, 16)
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.TabIndex = 125
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.Text = "Autorizza il gruppo di supporto predefinito per l'oggetto alla chiusura del ticke" &
    "t"
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.UseVisualStyleBackColor = False
        '
        'PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato
        '
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.Location = New System.Drawing.Point(44, 78)
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.Name = "PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato"
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.TabIndex = 129
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.TabStop = False
        Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato.Visible = False
        '
        'CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione
        '
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Location = New System.Drawing.Point(60, 78)
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Name = "CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione"
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Size = New System.Drawing.Size(574, 16)
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.TabIndex = 130
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.Text = "Autorizza il gruppo di supporto predefinito per l'oggetto all'approvazione del ti" &
    "cket"
        Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.UseVisualStyleBackColor = False
        '
        'CheckBoxIlTicketRichiedeApprovazioneEsplicita
        '
        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Location = New System.Drawing.Point(24, 8)
        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Name = "CheckBoxIlTicketRichiedeApprovazioneEsplicita"
        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Size = New System.Drawing.Size(610, 16)
        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.TabIndex = 133
        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.Text = "Il ticket richiede l'approvazione"
        Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita.UseVisualStyleBackColor = False
        '
        'PictureBoxIlTicketRichiedeApprovazioneNonEreditato
        '
        Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato.Image = CType(resources.GetObject("PictureBoxIlTicketRichiedeApprovazioneNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato.Name = "PictureBoxIlTicketRichiedeApprovazioneNonEreditato"
        Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato.TabIndex = 132
        Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato.TabStop = False
        Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato.Visible = False
        '
        'ControlloSelezioneGruppoSupportoPredefinito
        '
        Me.ControlloSelezioneGruppoSupportoPredefinito.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneGruppoSupportoPredefinito.Location = New System.Drawing.Point(8, 72)
        Me.ControlloSelezioneGruppoSupportoPredefinito.Name = "ControlloSelezioneGruppoSupportoPredefinito"
        Me.ControlloSelezioneGruppoSupportoPredefinito.Size = New System.Drawing.Size(616, 88)
        Me.ControlloSelezioneGruppoSupportoPredefinito.TabIndex = 134
        Me.ControlloSelezioneGruppoSupportoPredefinito.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata
        '
        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.AutoSize = True
        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Location = New System.Drawing.Point(8, 48)
        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Name = "RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata"
        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Size = New System.Drawing.Size(289, 17)
        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.TabIndex = 142
        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.Text = "Usa il gruppo di supporto seguente all'apertura del ticket"
        Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.UseVisualStyleBackColor = True
        '
        'RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata
        '
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.AutoSize = True
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Checked = True
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Location = New System.Drawing.Point(8, 24)
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Name = "RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata"
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Size = New System.Drawing.Size(355, 17)
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.TabIndex = 141
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.TabStop = True
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.Text = "Usa il gruppo di supporto predefinito per l'oggetto all'apertura del ticket"
        Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.UseVisualStyleBackColor = True
        '
        'GroupBoxAssegnazioneIniziale
        '
        Me.GroupBoxAssegnazioneIniziale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxAssegnazioneIniziale.Controls.Add(Me.RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata)
        Me.GroupBoxAssegnazioneIniziale.Controls.Add(Me.ControlloSelezioneGruppoSupportoPredefinito)
        Me.GroupBoxAssegnazioneIniziale.Controls.Add(Me.RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata)
        Me.GroupBoxAssegnazioneIniziale.Location = New System.Drawing.Point(8, 336)
        Me.GroupBoxAssegnazioneIniziale.Name = "GroupBoxAssegnazioneIniziale"
        Me.GroupBoxAssegnazioneIniziale.Size = New System.Drawing.Size(632, 165)
        Me.GroupBoxAssegnazioneIniziale.TabIndex = 143
        Me.GroupBoxAssegnazioneIniziale.TabStop = False
        Me.GroupBoxAssegnazioneIniziale.Text = "Assegnazione iniziale del ticket"
        '
        'ControlloTipoProblemaSupportoInterno350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.GroupBoxAssegnazioneIniziale)
        Me.Controls.Add(Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita)
        Me.Controls.Add(Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato)
        Me.Controls.Add(Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione)
        Me.Controls.Add(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato)
        Me.Controls.Add(Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione)
        Me.Controls.Add(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato)
        Me.Controls.Add(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato)
        Me.Controls.Add(Me.TabControlGruppiSupportoAutorizzati)
        Me.Controls.Add(Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura)
        Me.Name = "ControlloTipoProblemaSupportoInterno350"
        Me.Size = New System.Drawing.Size(648, 512)
        Me.Controls.SetChildIndex(Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura, 0)
        Me.Controls.SetChildIndex(Me.TabControlGruppiSupportoAutorizzati, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato, 0)
        Me.Controls.SetChildIndex(Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato, 0)
        Me.Controls.SetChildIndex(Me.CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato, 0)
        Me.Controls.SetChildIndex(Me.CheckBoxIlTicketRichiedeApprovazioneEsplicita, 0)
        Me.Controls.SetChildIndex(Me.GroupBoxAssegnazioneIniziale, 0)
        CType(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlGruppiSupportoAutorizzati.ResumeLayout(False)
        Me.TabPageGruppiSupportoAutorizzatiAssegnazione.ResumeLayout(False)
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazione.ResumeLayout(False)
        Me.TabPageGruppiSupportoAutorizzatiChiusura.ResumeLayout(False)
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusura.ResumeLayout(False)
        Me.TabPageGruppiSupportoAutorizzatiApprovazione.ResumeLayout(False)
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazione.ResumeLayout(False)
        CType(Me.PictureBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxIlTicketRichiedeApprovazioneNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAssegnazioneIniziale.ResumeLayout(False)
        Me.GroupBoxAssegnazioneIniziale.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

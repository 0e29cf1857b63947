' Builds the layout of a user control that extends the generic problem-type control. It holds
' three checkboxes with hidden marker icons, a tree view whose context menu offers add, remove and
' refresh, and a group box with two radio buttons above a selection control. InitializeComponent
' moves each child to index 0 in turn, so the group box, moved last, ends frontmost.
Imports LanleRix.ModuliComuni.Metodi
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni.Gestione
Imports LanleRix.ModuliComuni.Strutture
Imports LanleRix.Strutture


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' Set to False explicitly, unlike the three flags below, which take the Boolean default.
    ''' </summary>
    Dim SwControlloInCaricamento As Boolean = False

    ''' <summary>
    ''' These have no initializer, so they start as False.
    ''' </summary>
    Dim SwUtilizzabileSenzaFornitoreEContrattoEreditato As Boolean

    Dim SwUtilizzabileConFornitoreEContrattoEreditato As Boolean

    Dim SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato As Boolean


    ''' <summary>
    ''' InitializeComponent must run before any control field is used, because every control field
    ''' is Nothing until then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container holds only the tree view's context menu, since it is the only
        ' part created with Me.components. Child controls are disposed by the base call.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whether or not disposing is True, so the base class cleans up on both paths.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloTipoProblemaSupportoEsterno350))
        Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxUtilizzabileConFornitoreNonEreditato = New System.Windows.Forms.PictureBox()
        Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato = New System.Windows.Forms.PictureBox()
        Me.CheckBoxUtilizzabileConFornitoreEContratto = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUtilizzabileSenzaFornitoreEContratto = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto = New System.Windows.Forms.CheckBox()
        Me.TreeViewFornitoriContrattiAutorizzati = New System.Windows.Forms.TreeView()
        Me.ContextMenuStripFornitoriContrattiAutorizzati = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStripFornitoriContrattiAggiungi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripFornitoriContrattiRimuovi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripFornitoriContrattiAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelFornitoriEContrattiAutorizzati = New System.Windows.Forms.Label()
        Me.ControlloSelezioneFornitoreEContrattoPredefiniti = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoEsterno350_light()
        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata = New System.Windows.Forms.RadioButton()
        Me.GroupBoxAssegnazioneIniziale = New System.Windows.Forms.GroupBox()
        CType(Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxUtilizzabileConFornitoreNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripFornitoriContrattiAutorizzati.SuspendLayout()
        Me.GroupBoxAssegnazioneIniziale.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato
        '
        Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.Image = CType(resources.GetObject("PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.Location = New System.Drawing.Point(24, 56)
        Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.Name = "PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato"
        Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.TabIndex = 137
        Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.TabStop = False
        Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato.Visible = False
        '
        'PictureBoxUtilizzabileConFornitoreNonEreditato
        '
        Me.PictureBoxUtilizzabileConFornitoreNonEreditato.Image = CType(resources.GetObject("PictureBoxUtilizzabileConFornitoreNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxUtilizzabileConFornitoreNonEreditato.Location = New System.Drawing.Point(8, 32)
        Me.PictureBoxUtilizzabileConFornitoreNonEreditato.Name = "PictureBoxUtilizzabileConFornitoreNonEreditato"
        Me.PictureBoxUtilizzabileConFornitoreNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxUtilizzabileConFornitoreNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxUtilizzabileConFornitoreNonEreditato.TabIndex = 136
        Me.PictureBoxUtilizzabileConFornitoreNonEreditato.TabStop = False
        Me.PictureBoxUtilizzabileConFornitoreNonEreditato.Visible = False
        '
        'PictureBoxUtilizzabileSenzaFornitoreNonEreditato
        '
        Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato.Image = CType(resources.GetObject("PictureBoxUtilizzabileSenzaFornitoreNonEreditato.Image"), System.Drawing.Image)
        Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato.Name = "PictureBoxUtilizzabileSenzaFornitoreNonEreditato"
        Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato.TabIndex = 135
        Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato.TabStop = False
        Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato.Visible = False
        '
        'CheckBoxUtilizzabileConFornitoreEContratto
        '
        Me.CheckBoxUtilizzabileConFornitoreEContratto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxUtilizzabileConFornitoreEContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxUtilizzabileConFornitoreEContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxUtilizzabileConFornitoreEContratto.Location = New System.Drawing.Point(24, 32)
        Me.CheckBoxUtilizzabileConFornitoreEContratto.Name = "CheckBoxUtilizzabileConFornitoreEContratto"
        Me.CheckBoxUtilizzabileConFornitoreEContratto.Size = New System.Drawing.Size(625, 16)
        Me.CheckBoxUtilizzabileConFornitoreEContratto.TabIndex = 134
        Me.CheckBoxUtilizzabileConFornitoreEContratto.Text = "Utilizzabile con fornitore e contratto"
        Me.CheckBoxUtilizzabileConFornitoreEContratto.UseVisualStyleBackColor = False
        '
        'CheckBoxUtilizzabileSenzaFornitoreEContratto
        '
        Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Location = New System.Drawing.Point(24, 8)
        Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Name = "CheckBoxUtilizzabileSenzaFornitoreEContratto"
        Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Size = New System.Drawing.Size(625, 16)
        Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.TabIndex = 133
        Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.Text = "Utilizzabile senza fornitore e contratto"
        Me.CheckBoxUtilizzabileSenzaFornitoreEContratto.UseVisualStyleBackColor = False
        '
        'CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto
        '
        Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Location = New System.Drawing.Point(40, 56)
        Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Name = "CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto"
        Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Size = New System.Drawing.Size(609, 16)
        Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.TabIndex = 132
        Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Text = "Autorizza fornitore e contratto predefiniti per l'oggetto"
        Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.UseVisualStyleBackColor = False
        '
        'TreeViewFornitoriContrattiAutorizzati
        '
        Me.TreeViewFornitoriContrattiAutorizzati.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewFornitoriContrattiAutorizzati.ContextMenuStrip = Me.ContextMenuStripFornitoriContrattiAutorizzati
        Me.TreeViewFornitoriContrattiAutorizzati.Location = New System.Drawing.Point(8, 96)
        Me.TreeViewFornitoriContrattiAutorizzati.Name = "TreeViewFornitoriContrattiAutorizzati"
        Me.TreeViewFornitoriContrattiAutorizzati.Size = New System.Drawing.Size(641, 208)
        Me.TreeViewFornitoriContrattiAutorizzati.TabIndex = 131
        '
        'ContextMenuStripFornitoriContrattiAutorizzati
        '
        Me.ContextMenuStripFornitoriContrattiAutorizzati.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenuStripFornitoriContrattiAggiungi, Me.ContextMenuStripFornitoriContrattiRimuovi, Me.ContextMenuStripFornitoriContrattiAggiorna})
        Me.ContextMenuStripFornitoriContrattiAutorizzati.Name = "ContextMenuStripGruppiSupportoAutorizzati"
        Me.ContextMenuStripFornitoriContrattiAutorizzati.Size = New System.Drawing.Size(124, 70)
        '
        'ContextMenuStripFornitoriContrattiAggiungi
        '
        Me.ContextMenuStripFornitoriContrattiAggiungi.Image = CType(resources.GetObject("ContextMenuStripFornitoriContrattiAggiungi.Image"), System.Drawing.Image)
        Me.ContextMenuStripFornitoriContrattiAggiungi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripFornitoriContrattiAggiungi.Name = "ContextMenuStripFornitoriContrattiAggiungi"
        Me.ContextMenuStripFornitoriContrattiAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripFornitoriContrattiAggiungi.Text = "Aggiungi"
        '
        'ContextMenuStripFornitoriContrattiRimuovi
        '
        Me.ContextMenuStripFornitoriContrattiRimuovi.Image = CType(resources.GetObject("ContextMenuStripFornitoriContrattiRimuovi.Image"), System.Drawing.Image)
        Me.ContextMenuStripFornitoriContrattiRimuovi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripFornitoriContrattiRimuovi.Name = "ContextMenuStripFornitoriContrattiRimuovi"
        Me.ContextMenuStripFornitoriContrattiRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripFornitoriContrattiRimuovi.Text = "Rimuovi"
        '
        'ContextMenuStripFornitoriContrattiAggiorna
        '
        Me.ContextMenuStripFornitoriContrattiAggiorna.Image = CType(resources.GetObject("ContextMenuStripFornitoriContrattiAggiorna.Image"), System.Drawing.Image)
        Me.ContextMenuStripFornitoriContrattiAggiorna.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ContextMenuStripFornitoriContrattiAggiorna.Name = "ContextMenuStripFornitoriContrattiAggiorna"
        Me.ContextMenuStripFornitoriContrattiAggiorna.Size = New System.Drawing.Size(123, 22)
        Me.ContextMenuStripFornitoriContrattiAggiorna.Text = "Aggiorna"
        '
        'LabelFornitoriEContrattiAutorizzati
        '
        Me.LabelFornitoriEContrattiAutorizzati.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFornitoriEContrattiAutorizzati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFornitoriEContrattiAutorizzati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelFornitoriEContrattiAutorizzati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFornitoriEContrattiAutorizzati.Location = New System.Drawing.Point(8, 80)
        Me.LabelFornitoriEContrattiAutorizzati.Name = "LabelFornitoriEContrattiAutorizzati"
        Me.LabelFornitoriEContrattiAutorizzati.Size = New System.Drawing.Size(641, 16)
        Me.LabelFornitoriEContrattiAutorizzati.TabIndex = 130
        Me.LabelFornitoriEContrattiAutorizzati.Text = "Elenco fornitori e contratti autorizzati"
        Me.LabelFornitoriEContrattiAutorizzati.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlloSelezioneFornitoreEContrattoPredefiniti
        '
        Me.ControlloSelezioneFornitoreEContrattoPredefiniti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneFornitoreEContrattoPredefiniti.Location = New System.Drawing.Point(8, 72)
        Me.ControlloSelezioneFornitoreEContrattoPredefiniti.Name = "ControlloSelezioneFornitoreEContrattoPredefiniti"
        Me.ControlloSelezioneFornitoreEContrattoPredefiniti.Size = New System.Drawing.Size(624, 120)
        Me.ControlloSelezioneFornitoreEContrattoPredefiniti.TabIndex = 138
        Me.ControlloSelezioneFornitoreEContrattoPredefiniti.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata
        '
        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.AutoSize = True
        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Checked = True
        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Location = New System.Drawing.Point(8, 24)
        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Name = "RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata"
        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Size = New System.Drawing.Size(408, 17)
        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.TabIndex = 139
        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.TabStop = True
        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Text = "Usa fornitore di supporto e contratto predefiniti sull'oggetto per l'apertura del t" & _
            "icket"
        Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.UseVisualStyleBackColor = True
        '
        'RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata
        '
        Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.AutoSize = True
        Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Location = New System.Drawing.Point(8, 48)
        Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Name = "RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata"
        Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Size = New System.Drawing.Size(337, 17)
        Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.TabIndex = 140
        Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.TabStop = True
        Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.Text = "Usa fornitore di supporto e contratto seguenti all'apertura del ticket"
        Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.UseVisualStyleBackColor = True
        '
        'GroupBoxAssegnazioneIniziale
        '
        Me.GroupBoxAssegnazioneIniziale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxAssegnazioneIniziale.Controls.Add(Me.RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata)
        Me.GroupBoxAssegnazioneIniziale.Controls.Add(Me.RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata)
        Me.GroupBoxAssegnazioneIniziale.Controls.Add(Me.ControlloSelezioneFornitoreEContrattoPredefiniti)
        Me.GroupBoxAssegnazioneIniziale.Location = New System.Drawing.Point(8, 312)
        Me.GroupBoxAssegnazioneIniziale.Name = "GroupBoxAssegnazioneIniziale"
        Me.GroupBoxAssegnazioneIniziale.Size = New System.Drawing.Size(640, 200)
        Me.GroupBoxAssegnazioneIniziale.TabIndex = 141
        Me.GroupBoxAssegnazioneIniziale.TabStop = False
        Me.GroupBoxAssegnazioneIniziale.Text = "Assegnazione iniziale del ticket"
        '
        'ControlloTipoProblemaSupportoEsterno350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.GroupBoxAssegnazioneIniziale)
        Me.Controls.Add(Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato)
        Me.Controls.Add(Me.PictureBoxUtilizzabileConFornitoreNonEreditato)
        Me.Controls.Add(Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato)
        Me.Controls.Add(Me.CheckBoxUtilizzabileConFornitoreEContratto)
        Me.Controls.Add(Me.CheckBoxUtilizzabileSenzaFornitoreEContratto)
        Me.Controls.Add(Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto)
        Me.Controls.Add(Me.TreeViewFornitoriContrattiAutorizzati)
        Me.Controls.Add(Me.LabelFornitoriEContrattiAutorizzati)
        Me.Name = "ControlloTipoProblemaSupportoEsterno350"
        Me.Size = New System.Drawing.Size(657, 525)
        Me.Controls.SetChildIndex(Me.LabelFornitoriEContrattiAutorizzati, 0)
        Me.Controls.SetChildIndex(Me.TreeViewFornitoriContrattiAutorizzati, 0)
        Me.Controls.SetChildIndex(Me.CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto, 0)
        Me.Controls.SetChildIndex(Me.CheckBoxUtilizzabileSenzaFornitoreEContratto, 0)
        Me.Controls.SetChildIndex(Me.CheckBoxUtilizzabileConFornitoreEContratto, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxUtilizzabileConFornitoreNonEreditato, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato, 0)
        Me.Controls.SetChildIndex(Me.GroupBoxAssegnazioneIniziale, 0)
        CType(Me.PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxUtilizzabileConFornitoreNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxUtilizzabileSenzaFornitoreNonEreditato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripFornitoriContrattiAutorizzati.ResumeLayout(False)
        Me.GroupBoxAssegnazioneIniziale.ResumeLayout(False)
        Me.GroupBoxAssegnazioneIniziale.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' These icons start hidden. Each sits beside the checkbox on the same row.
    ''' </summary>
    Friend WithEvents PictureBoxAutorizzaFornitorePredefinitoSuOggettoNonEreditato As PictureBox
    Friend WithEvents PictureBoxUtilizzabileConFornitoreNonEreditato As PictureBox
    Friend WithEvents PictureBoxUtilizzabileSenzaFornitoreNonEreditato As PictureBox
    Friend WithEvents CheckBoxUtilizzabileConFornitoreEContratto As CheckBox
    Friend WithEvents CheckBoxUtilizzabileSenzaFornitoreEContratto As CheckBox
    ''' <summary>
    ''' This checkbox starts at x=40, 16 pixels right of the two above, and its icon at x=24 lines
    ''' up with their checkboxes.
    ''' </summary>
    Friend WithEvents CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto As CheckBox
    Friend WithEvents LabelFornitoriEContrattiAutorizzati As Label
    ''' <summary>
    ''' The tree view's ContextMenuStrip property points here, so right-clicking the tree shows
    ''' Aggiungi, Rimuovi and Aggiorna in that order.
    ''' </summary>
    Friend WithEvents ContextMenuStripFornitoriContrattiAutorizzati As ContextMenuStrip
    Friend WithEvents ContextMenuStripFornitoriContrattiAggiungi As ToolStripMenuItem
    Friend WithEvents ContextMenuStripFornitoriContrattiRimuovi As ToolStripMenuItem
    Friend WithEvents ContextMenuStripFornitoriContrattiAggiorna As ToolStripMenuItem
    ''' <summary>
    ''' Set to TipoConfigurazione ENABLED and placed inside the group box at y=72, below both radio
    ''' buttons.
    ''' </summary>
    Friend WithEvents ControlloSelezioneFornitoreEContrattoPredefiniti As ControlloCondizionatoEreditatoSelezioneSupportoEsterno350_light
    ''' <summary>
    ''' Both radio buttons sit in GroupBoxAssegnazioneIniziale, so checking one unchecks the other.
    ''' The predefined-on-object choice starts checked.
    ''' </summary>
    Friend WithEvents RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Anchored bottom, left and right, while the tree view is anchored on all four sides. When the
    ''' control grows taller the tree stretches and this box stays at the bottom; at the designed
    ''' height of 525 it spans y=312 to 512.
    ''' </summary>
    Friend WithEvents GroupBoxAssegnazioneIniziale As System.Windows.Forms.GroupBox
End Class

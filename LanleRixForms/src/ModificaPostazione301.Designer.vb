<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModificaPostazione301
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModificaPostazione301))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControlPostazione = New System.Windows.Forms.TabControl()
        Me.TabPageGenerale = New System.Windows.Forms.TabPage()
        Me.ImageComboTipoPostazione = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelTipoPostazione = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoFax = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoFax = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoAbitazione2 = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoAbitazione2 = New System.Windows.Forms.Label()
        Me.TextBoxTelefono2 = New System.Windows.Forms.TextBox()
        Me.LabelTelefono2 = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoMobile = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoMobile = New System.Windows.Forms.Label()
        Me.TextBoxTelefonoAbitazione = New System.Windows.Forms.TextBox()
        Me.LabelTelefonoAbitazione = New System.Windows.Forms.Label()
        Me.ButtonInviaEMail = New System.Windows.Forms.Button()
        Me.TextBoxNotePostazione = New System.Windows.Forms.TextBox()
        Me.LabelNotePostazione = New System.Windows.Forms.Label()
        Me.TextBoxUtenteDominioAssociato = New System.Windows.Forms.TextBox()
        Me.LabelUtenteDominioAssociato = New System.Windows.Forms.Label()
        Me.TextBoxEMail = New System.Windows.Forms.TextBox()
        Me.LabelEMail = New System.Windows.Forms.Label()
        Me.TextBoxTelefono = New System.Windows.Forms.TextBox()
        Me.LabelTelefono = New System.Windows.Forms.Label()
        Me.TextBoxDescrizionePostazione = New System.Windows.Forms.TextBox()
        Me.LabelDescrizionePostazione = New System.Windows.Forms.Label()
        Me.TabPageAssistiti = New System.Windows.Forms.TabPage()
        Me.ButtonAggiornaTabellaAssistiti = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.GrigliaElencoAssistiti = New System.Windows.Forms.DataGridView()
        Me.LabelDescrizioneTabellaAssistiti = New System.Windows.Forms.Label()
        Me.ButtonRimuoviAssistito = New System.Windows.Forms.Button()
        Me.ButtonAggiungiAssistito = New System.Windows.Forms.Button()
        Me.TabPageAssistenti = New System.Windows.Forms.TabPage()
        Me.ButtonAggiornaTabellaAssistenti = New System.Windows.Forms.Button()
        Me.GrigliaElencoAssistenti = New System.Windows.Forms.DataGridView()
        Me.LabelDescrizioneTabellaAssistenti = New System.Windows.Forms.Label()
        Me.ButtonRimuoviAssistente = New System.Windows.Forms.Button()
        Me.ButtonAggiungiAssistente = New System.Windows.Forms.Button()
        Me.TabControlPostazione.SuspendLayout()
        Me.TabPageGenerale.SuspendLayout()
        Me.TabPageAssistiti.SuspendLayout()
        CType(Me.GrigliaElencoAssistiti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAssistenti.SuspendLayout()
        CType(Me.GrigliaElencoAssistenti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControlPostazione
        '
        Me.TabControlPostazione.Controls.Add(Me.TabPageGenerale)
        Me.TabControlPostazione.Controls.Add(Me.TabPageAssistiti)
        Me.TabControlPostazione.Controls.Add(Me.TabPageAssistenti)
        resources.ApplyResources(Me.TabControlPostazione, "TabControlPostazione")
        Me.TabControlPostazione.Name = "TabControlPostazione"
        Me.TabControlPostazione.SelectedIndex = 0
        '
        'TabPageGenerale
        '
        Me.TabPageGenerale.Controls.Add(Me.ImageComboTipoPostazione)
        Me.TabPageGenerale.Controls.Add(Me.LabelTipoPostazione)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefonoFax)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefonoFax)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefonoAbitazione2)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefonoAbitazione2)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefono2)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefono2)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefonoMobile)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefonoMobile)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefonoAbitazione)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefonoAbitazione)
        Me.TabPageGenerale.Controls.Add(Me.ButtonInviaEMail)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxNotePostazione)
        Me.TabPageGenerale.Controls.Add(Me.LabelNotePostazione)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxUtenteDominioAssociato)
        Me.TabPageGenerale.Controls.Add(Me.LabelUtenteDominioAssociato)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxEMail)
        Me.TabPageGenerale.Controls.Add(Me.LabelEMail)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxTelefono)
        Me.TabPageGenerale.Controls.Add(Me.LabelTelefono)
        Me.TabPageGenerale.Controls.Add(Me.TextBoxDescrizionePostazione)
        Me.TabPageGenerale.Controls.Add(Me.LabelDescrizionePostazione)
        resources.ApplyResources(Me.TabPageGenerale, "TabPageGenerale")
        Me.TabPageGenerale.Name = "TabPageGenerale"
        Me.TabPageGenerale.UseVisualStyleBackColor = True
        '
        'ImageComboTipoPostazione
        '
        resources.ApplyResources(Me.ImageComboTipoPostazione, "ImageComboTipoPostazione")
        Me.ImageComboTipoPostazione.Name = "ImageComboTipoPostazione"
        Me.ImageComboTipoPostazione.SelectedIndex = -1
        '
        'LabelTipoPostazione
        '
        Me.LabelTipoPostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTipoPostazione, "LabelTipoPostazione")
        Me.LabelTipoPostazione.Name = "LabelTipoPostazione"
        '
        'TextBoxTelefonoFax
        '
        resources.ApplyResources(Me.TextBoxTelefonoFax, "TextBoxTelefonoFax")
        Me.TextBoxTelefonoFax.Name = "TextBoxTelefonoFax"
        '
        'LabelTelefonoFax
        '
        Me.LabelTelefonoFax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoFax, "LabelTelefonoFax")
        Me.LabelTelefonoFax.Name = "LabelTelefonoFax"
        '
        'TextBoxTelefonoAbitazione2
        '
        resources.ApplyResources(Me.TextBoxTelefonoAbitazione2, "TextBoxTelefonoAbitazione2")
        Me.TextBoxTelefonoAbitazione2.Name = "TextBoxTelefonoAbitazione2"
        '
        'LabelTelefonoAbitazione2
        '
        Me.LabelTelefonoAbitazione2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoAbitazione2, "LabelTelefonoAbitazione2")
        Me.LabelTelefonoAbitazione2.Name = "LabelTelefonoAbitazione2"
        '
        'TextBoxTelefono2
        '
        resources.ApplyResources(Me.TextBoxTelefono2, "TextBoxTelefono2")
        Me.TextBoxTelefono2.Name = "TextBoxTelefono2"
        '
        'LabelTelefono2
        '
        Me.LabelTelefono2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefono2, "LabelTelefono2")
        Me.LabelTelefono2.Name = "LabelTelefono2"
        '
        'TextBoxTelefonoMobile
        '
        resources.ApplyResources(Me.TextBoxTelefonoMobile, "TextBoxTelefonoMobile")
        Me.TextBoxTelefonoMobile.Name = "TextBoxTelefonoMobile"
        '
        'LabelTelefonoMobile
        '
        Me.LabelTelefonoMobile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoMobile, "LabelTelefonoMobile")
        Me.LabelTelefonoMobile.Name = "LabelTelefonoMobile"
        '
        'TextBoxTelefonoAbitazione
        '
        resources.ApplyResources(Me.TextBoxTelefonoAbitazione, "TextBoxTelefonoAbitazione")
        Me.TextBoxTelefonoAbitazione.Name = "TextBoxTelefonoAbitazione"
        '
        'LabelTelefonoAbitazione
        '
        Me.LabelTelefonoAbitazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefonoAbitazione, "LabelTelefonoAbitazione")
        Me.LabelTelefonoAbitazione.Name = "LabelTelefonoAbitazione"
        '
        'ButtonInviaEMail
        '
        resources.ApplyResources(Me.ButtonInviaEMail, "ButtonInviaEMail")
        Me.ButtonInviaEMail.Name = "ButtonInviaEMail"
        '
        'TextBoxNotePostazione
        '
        resources.ApplyResources(Me.TextBoxNotePostazione, "TextBoxNotePostazione")
        Me.TextBoxNotePostazione.Name = "TextBoxNotePostazione"
        '
        'LabelNotePostazione
        '
        Me.LabelNotePostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNotePostazione, "LabelNotePostazione")
        Me.LabelNotePostazione.Name = "LabelNotePostazione"
        '
        'TextBoxUtenteDominioAssociato
        '
        resources.ApplyResources(Me.TextBoxUtenteDominioAssociato, "TextBoxUtenteDominioAssociato")
        Me.TextBoxUtenteDominioAssociato.Name = "TextBoxUtenteDominioAssociato"
        '
        'LabelUtenteDominioAssociato
        '
        Me.LabelUtenteDominioAssociato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelUtenteDominioAssociato, "LabelUtenteDominioAssociato")
        Me.LabelUtenteDominioAssociato.Name = "LabelUtenteDominioAssociato"
        '
        'TextBoxEMail
        '
        resources.ApplyResources(Me.TextBoxEMail, "TextBoxEMail")
        Me.TextBoxEMail.Name = "TextBoxEMail"
        '
        'LabelEMail
        '
        Me.LabelEMail.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelEMail, "LabelEMail")
        Me.LabelEMail.Name = "LabelEMail"
        '
        'TextBoxTelefono
        '
        resources.ApplyResources(Me.TextBoxTelefono, "TextBoxTelefono")
        Me.TextBoxTelefono.Name = "TextBoxTelefono"
        '
        'LabelTelefono
        '
        Me.LabelTelefono.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelTelefono, "LabelTelefono")
        Me.LabelTelefono.Name = "LabelTelefono"
        '
        'TextBoxDescrizionePostazione
        '
        resources.ApplyResources(Me.TextBoxDescrizionePostazione, "TextBoxDescrizionePostazione")
        Me.TextBoxDescrizionePostazione.Name = "TextBoxDescrizionePostazione"
        '
        'LabelDescrizionePostazione
        '
        Me.LabelDescrizionePostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizionePostazione, "LabelDescrizionePostazione")
        Me.LabelDescrizionePostazione.Name = "LabelDescrizionePostazione"
        '
        'TabPageAssistiti
        '
        Me.TabPageAssistiti.Controls.Add(Me.ButtonAggiornaTabellaAssistiti)
        Me.TabPageAssistiti.Controls.Add(Me.GrigliaElencoAssistiti)
        Me.TabPageAssistiti.Controls.Add(Me.LabelDescrizioneTabellaAssistiti)
        Me.TabPageAssistiti.Controls.Add(Me.ButtonRimuoviAssistito)
        Me.TabPageAssistiti.Controls.Add(Me.ButtonAggiungiAssistito)
        resources.ApplyResources(Me.TabPageAssistiti, "TabPageAssistiti")
        Me.TabPageAssistiti.Name = "TabPageAssistiti"
        Me.TabPageAssistiti.UseVisualStyleBackColor = True
        '
        'ButtonAggiornaTabellaAssistiti
        '
        resources.ApplyResources(Me.ButtonAggiornaTabellaAssistiti, "ButtonAggiornaTabellaAssistiti")
        Me.ButtonAggiornaTabellaAssistiti.ImageList = Me.ImageListBottoni
        Me.ButtonAggiornaTabellaAssistiti.Name = "ButtonAggiornaTabellaAssistiti"
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(1, "Aggiungi")
        Me.ImageListBottoni.Images.SetKeyName(2, "Allega")
        Me.ImageListBottoni.Images.SetKeyName(3, "Aggiorna")
        '
        'GrigliaElencoAssistiti
        '
        Me.GrigliaElencoAssistiti.AllowUserToAddRows = False
        Me.GrigliaElencoAssistiti.AllowUserToDeleteRows = False
        Me.GrigliaElencoAssistiti.AllowUserToOrderColumns = True
        Me.GrigliaElencoAssistiti.AllowUserToResizeRows = False
        Me.GrigliaElencoAssistiti.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaElencoAssistiti.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.GrigliaElencoAssistiti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaElencoAssistiti.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.GrigliaElencoAssistiti, "GrigliaElencoAssistiti")
        Me.GrigliaElencoAssistiti.MultiSelect = False
        Me.GrigliaElencoAssistiti.Name = "GrigliaElencoAssistiti"
        Me.GrigliaElencoAssistiti.RowHeadersVisible = False
        Me.GrigliaElencoAssistiti.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaElencoAssistiti.RowTemplate.Height = 17
        Me.GrigliaElencoAssistiti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'LabelDescrizioneTabellaAssistiti
        '
        Me.LabelDescrizioneTabellaAssistiti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneTabellaAssistiti, "LabelDescrizioneTabellaAssistiti")
        Me.LabelDescrizioneTabellaAssistiti.Name = "LabelDescrizioneTabellaAssistiti"
        '
        'ButtonRimuoviAssistito
        '
        resources.ApplyResources(Me.ButtonRimuoviAssistito, "ButtonRimuoviAssistito")
        Me.ButtonRimuoviAssistito.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviAssistito.Name = "ButtonRimuoviAssistito"
        '
        'ButtonAggiungiAssistito
        '
        resources.ApplyResources(Me.ButtonAggiungiAssistito, "ButtonAggiungiAssistito")
        Me.ButtonAggiungiAssistito.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiAssistito.Name = "ButtonAggiungiAssistito"
        '
        'TabPageAssistenti
        '
        Me.TabPageAssistenti.Controls.Add(Me.ButtonAggiornaTabellaAssistenti)
        Me.TabPageAssistenti.Controls.Add(Me.GrigliaElencoAssistenti)
        Me.TabPageAssistenti.Controls.Add(Me.LabelDescrizioneTabellaAssistenti)
        Me.TabPageAssistenti.Controls.Add(Me.ButtonRimuoviAssistente)
        Me.TabPageAssistenti.Controls.Add(Me.ButtonAggiungiAssistente)
        resources.ApplyResources(Me.TabPageAssistenti, "TabPageAssistenti")
        Me.TabPageAssistenti.Name = "TabPageAssistenti"
        Me.TabPageAssistenti.UseVisualStyleBackColor = True
        '
        'ButtonAggiornaTabellaAssistenti
        '
        resources.ApplyResources(Me.ButtonAggiornaTabellaAssistenti, "ButtonAggiornaTabellaAssistenti")
        Me.ButtonAggiornaTabellaAssistenti.ImageList = Me.ImageListBottoni
        Me.ButtonAggiornaTabellaAssistenti.Name = "ButtonAggiornaTabellaAssistenti"
        '
        'GrigliaElencoAssistenti
        '
        Me.GrigliaElencoAssistenti.AllowUserToAddRows = False
        Me.GrigliaElencoAssistenti.AllowUserToDeleteRows = False
        Me.GrigliaElencoAssistenti.AllowUserToOrderColumns = True
        Me.GrigliaElencoAssistenti.AllowUserToResizeRows = False
        Me.GrigliaElencoAssistenti.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrigliaElencoAssistenti.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.GrigliaElencoAssistenti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrigliaElencoAssistenti.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.GrigliaElencoAssistenti, "GrigliaElencoAssistenti")
        Me.GrigliaElencoAssistenti.MultiSelect = False
        Me.GrigliaElencoAssistenti.Name = "GrigliaElencoAssistenti"
        Me.GrigliaElencoAssistenti.RowHeadersVisible = False
        Me.GrigliaElencoAssistenti.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrigliaElencoAssistenti.RowTemplate.Height = 17
        Me.GrigliaElencoAssistenti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'LabelDescrizioneTabellaAssistenti
        '
        Me.LabelDescrizioneTabellaAssistenti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneTabellaAssistenti, "LabelDescrizioneTabellaAssistenti")
        Me.LabelDescrizioneTabellaAssistenti.Name = "LabelDescrizioneTabellaAssistenti"
        '
        'ButtonRimuoviAssistente
        '
        resources.ApplyResources(Me.ButtonRimuoviAssistente, "ButtonRimuoviAssistente")
        Me.ButtonRimuoviAssistente.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviAssistente.Name = "ButtonRimuoviAssistente"
        '
        'ButtonAggiungiAssistente
        '
        resources.ApplyResources(Me.ButtonAggiungiAssistente, "ButtonAggiungiAssistente")
        Me.ButtonAggiungiAssistente.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiAssistente.Name = "ButtonAggiungiAssistente"
        '
        'ModificaPostazione301
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControlPostazione)
        Me.Name = "ModificaPostazione301"
        Me.TabControlPostazione.ResumeLayout(False)
        Me.TabPageGenerale.ResumeLayout(False)
        Me.TabPageGenerale.PerformLayout()
        Me.TabPageAssistiti.ResumeLayout(False)
        CType(Me.GrigliaElencoAssistiti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAssistenti.ResumeLayout(False)
        CType(Me.GrigliaElencoAssistenti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControlPostazione As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Friend WithEvents TabPageAssistiti As System.Windows.Forms.TabPage
    Friend WithEvents ButtonInviaEMail As Button
    Friend WithEvents TextBoxNotePostazione As TextBox
    Friend WithEvents LabelNotePostazione As Label
    Friend WithEvents TextBoxUtenteDominioAssociato As TextBox
    Friend WithEvents LabelUtenteDominioAssociato As Label
    Friend WithEvents TextBoxEMail As TextBox
    Friend WithEvents LabelEMail As Label
    Friend WithEvents TextBoxTelefono As TextBox
    Friend WithEvents LabelTelefono As Label
    Friend WithEvents TextBoxDescrizionePostazione As TextBox
    Friend WithEvents LabelDescrizionePostazione As Label
    Friend WithEvents TabPageAssistenti As TabPage
    Friend WithEvents ButtonRimuoviAssistito As Button
    Friend WithEvents ButtonAggiungiAssistito As Button
    Friend WithEvents ButtonRimuoviAssistente As Button
    Friend WithEvents ButtonAggiungiAssistente As Button
    Friend WithEvents GrigliaElencoAssistiti As DataGridView
    Friend WithEvents GrigliaElencoAssistenti As DataGridView
    Friend WithEvents TextBoxTelefonoFax As TextBox
    Friend WithEvents LabelTelefonoFax As Label
    Friend WithEvents TextBoxTelefonoAbitazione2 As TextBox
    Friend WithEvents LabelTelefonoAbitazione2 As Label
    Friend WithEvents TextBoxTelefono2 As TextBox
    Friend WithEvents LabelTelefono2 As Label
    Friend WithEvents TextBoxTelefonoMobile As TextBox
    Friend WithEvents LabelTelefonoMobile As Label
    Friend WithEvents TextBoxTelefonoAbitazione As TextBox
    Friend WithEvents LabelTelefonoAbitazione As Label
    Friend WithEvents LabelDescrizioneTabellaAssistiti As Label
    Friend WithEvents LabelDescrizioneTabellaAssistenti As Label
    Friend WithEvents ImageComboTipoPostazione As ImageControls.ImageComboBox
    Friend WithEvents LabelTipoPostazione As Label
    Friend WithEvents ButtonAggiornaTabellaAssistiti As Button
    Friend WithEvents ImageListBottoni As ImageList
    Friend WithEvents ButtonAggiornaTabellaAssistenti As Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoCollegamentiTraChiamate350
    Inherits LanleRix.Forms._ControlloChiamataGenerico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoCollegamentiTraChiamate350))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutTabellaPrincipale = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonMostraMappa = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelElencoChiamatePrincipali = New System.Windows.Forms.Label()
        Me.LabelElencoChiamateDipendenti = New System.Windows.Forms.Label()
        Me.DataGridViewChiamateDipendenti = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStripChiamateDipendenti = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemChiamateDipendentiAggiungi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemChiamateDipendentiRimuovi = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridViewChiamatePrincipali = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStripChiamatePrincipali = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemChiamatePrincipaliAggiungi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemChiamatePrincipaliRimuovi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControlloTabellaBottoniChiamateDipendenti = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonRimuoviChiamataDipendente = New System.Windows.Forms.Button()
        Me.ButtonAggiungiChiamataDipendente = New System.Windows.Forms.Button()
        Me.ControlloTabellaBottoniChiamatePrincipali = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonRimuoviChiamataPrincipale = New System.Windows.Forms.Button()
        Me.ButtonAggiungiChiamataPrincipale = New System.Windows.Forms.Button()
        Me.TableLayoutTabellaPrincipale.SuspendLayout()
        CType(Me.DataGridViewChiamateDipendenti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripChiamateDipendenti.SuspendLayout()
        CType(Me.DataGridViewChiamatePrincipali, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripChiamatePrincipali.SuspendLayout()
        Me.ControlloTabellaBottoniChiamateDipendenti.SuspendLayout()
        Me.ControlloTabellaBottoniChiamatePrincipali.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutTabellaPrincipale
        '
        Me.TableLayoutTabellaPrincipale.AutoSize = True
        Me.TableLayoutTabellaPrincipale.ColumnCount = 3
        Me.TableLayoutTabellaPrincipale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 0.990099!))
        Me.TableLayoutTabellaPrincipale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 99.0099!))
        Me.TableLayoutTabellaPrincipale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutTabellaPrincipale.Controls.Add(Me.ButtonMostraMappa, 1, 4)
        Me.TableLayoutTabellaPrincipale.Controls.Add(Me.LabelElencoChiamatePrincipali, 1, 0)
        Me.TableLayoutTabellaPrincipale.Controls.Add(Me.LabelElencoChiamateDipendenti, 1, 2)
        Me.TableLayoutTabellaPrincipale.Controls.Add(Me.DataGridViewChiamateDipendenti, 1, 3)
        Me.TableLayoutTabellaPrincipale.Controls.Add(Me.DataGridViewChiamatePrincipali, 1, 1)
        Me.TableLayoutTabellaPrincipale.Controls.Add(Me.ControlloTabellaBottoniChiamateDipendenti, 2, 3)
        Me.TableLayoutTabellaPrincipale.Controls.Add(Me.ControlloTabellaBottoniChiamatePrincipali, 2, 1)
        Me.TableLayoutTabellaPrincipale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutTabellaPrincipale.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutTabellaPrincipale.Name = "TableLayoutTabellaPrincipale"
        Me.TableLayoutTabellaPrincipale.RowCount = 5
        Me.TableLayoutTabellaPrincipale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutTabellaPrincipale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutTabellaPrincipale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutTabellaPrincipale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutTabellaPrincipale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutTabellaPrincipale.Size = New System.Drawing.Size(593, 301)
        Me.TableLayoutTabellaPrincipale.TabIndex = 50
        '
        'ButtonMostraMappa
        '
        Me.ButtonMostraMappa.ImageKey = "MostraMappa"
        Me.ButtonMostraMappa.ImageList = Me.ImageListBottoni
        Me.ButtonMostraMappa.Location = New System.Drawing.Point(8, 263)
        Me.ButtonMostraMappa.Name = "ButtonMostraMappa"
        Me.ButtonMostraMappa.Size = New System.Drawing.Size(32, 32)
        Me.ButtonMostraMappa.TabIndex = 81
        Me.ButtonMostraMappa.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        Me.ImageListBottoni.Images.SetKeyName(1, "Aggiungi")
        Me.ImageListBottoni.Images.SetKeyName(2, "Rimuovi")
        Me.ImageListBottoni.Images.SetKeyName(3, "MostraMappa")
        '
        'LabelElencoChiamatePrincipali
        '
        Me.LabelElencoChiamatePrincipali.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelElencoChiamatePrincipali.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelElencoChiamatePrincipali.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelElencoChiamatePrincipali.Location = New System.Drawing.Point(8, 0)
        Me.LabelElencoChiamatePrincipali.Name = "LabelElencoChiamatePrincipali"
        Me.LabelElencoChiamatePrincipali.Size = New System.Drawing.Size(160, 16)
        Me.LabelElencoChiamatePrincipali.TabIndex = 76
        Me.LabelElencoChiamatePrincipali.Text = "Elenco chiamate principali"
        Me.LabelElencoChiamatePrincipali.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelElencoChiamateDipendenti
        '
        Me.LabelElencoChiamateDipendenti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelElencoChiamateDipendenti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelElencoChiamateDipendenti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelElencoChiamateDipendenti.Location = New System.Drawing.Point(8, 130)
        Me.LabelElencoChiamateDipendenti.Name = "LabelElencoChiamateDipendenti"
        Me.LabelElencoChiamateDipendenti.Size = New System.Drawing.Size(160, 16)
        Me.LabelElencoChiamateDipendenti.TabIndex = 76
        Me.LabelElencoChiamateDipendenti.Text = "Elenco chiamate dipendenti"
        Me.LabelElencoChiamateDipendenti.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'DataGridViewChiamateDipendenti
        '
        Me.DataGridViewChiamateDipendenti.AllowUserToAddRows = False
        Me.DataGridViewChiamateDipendenti.AllowUserToDeleteRows = False
        Me.DataGridViewChiamateDipendenti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewChiamateDipendenti.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewChiamateDipendenti.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewChiamateDipendenti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridViewChiamateDipendenti.ContextMenuStrip = Me.ContextMenuStripChiamateDipendenti
        Me.DataGridViewChiamateDipendenti.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridViewChiamateDipendenti.Location = New System.Drawing.Point(8, 153)
        Me.DataGridViewChiamateDipendenti.MultiSelect = False
        Me.DataGridViewChiamateDipendenti.Name = "DataGridViewChiamateDipendenti"
        Me.DataGridViewChiamateDipendenti.RowHeadersVisible = False
        Me.DataGridViewChiamateDipendenti.RowHeadersWidth = 4
        Me.DataGridViewChiamateDipendenti.RowTemplate.Height = 17
        Me.DataGridViewChiamateDipendenti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewChiamateDipendenti.Size = New System.Drawing.Size(537, 104)
        Me.DataGridViewChiamateDipendenti.TabIndex = 80
        '
        'ContextMenuStripChiamateDipendenti
        '
        Me.ContextMenuStripChiamateDipendenti.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemChiamateDipendentiAggiungi, Me.ToolStripMenuItemChiamateDipendentiRimuovi})
        Me.ContextMenuStripChiamateDipendenti.Name = "ContextMenuStripServiziAccessori"
        Me.ContextMenuStripChiamateDipendenti.Size = New System.Drawing.Size(124, 48)
        '
        'ToolStripMenuItemChiamateDipendentiAggiungi
        '
        Me.ToolStripMenuItemChiamateDipendentiAggiungi.Image = CType(resources.GetObject("ToolStripMenuItemChiamateDipendentiAggiungi.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemChiamateDipendentiAggiungi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ToolStripMenuItemChiamateDipendentiAggiungi.Name = "ToolStripMenuItemChiamateDipendentiAggiungi"
        Me.ToolStripMenuItemChiamateDipendentiAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItemChiamateDipendentiAggiungi.Text = "Aggiungi"
        '
        'ToolStripMenuItemChiamateDipendentiRimuovi
        '
        Me.ToolStripMenuItemChiamateDipendentiRimuovi.Image = CType(resources.GetObject("ToolStripMenuItemChiamateDipendentiRimuovi.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemChiamateDipendentiRimuovi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ToolStripMenuItemChiamateDipendentiRimuovi.Name = "ToolStripMenuItemChiamateDipendentiRimuovi"
        Me.ToolStripMenuItemChiamateDipendentiRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItemChiamateDipendentiRimuovi.Text = "Rimuovi"
        '
        'DataGridViewChiamatePrincipali
        '
        Me.DataGridViewChiamatePrincipali.AllowUserToAddRows = False
        Me.DataGridViewChiamatePrincipali.AllowUserToDeleteRows = False
        Me.DataGridViewChiamatePrincipali.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewChiamatePrincipali.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewChiamatePrincipali.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewChiamatePrincipali.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridViewChiamatePrincipali.ContextMenuStrip = Me.ContextMenuStripChiamatePrincipali
        Me.DataGridViewChiamatePrincipali.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridViewChiamatePrincipali.Location = New System.Drawing.Point(8, 23)
        Me.DataGridViewChiamatePrincipali.MultiSelect = False
        Me.DataGridViewChiamatePrincipali.Name = "DataGridViewChiamatePrincipali"
        Me.DataGridViewChiamatePrincipali.RowHeadersVisible = False
        Me.DataGridViewChiamatePrincipali.RowHeadersWidth = 4
        Me.DataGridViewChiamatePrincipali.RowTemplate.Height = 17
        Me.DataGridViewChiamatePrincipali.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewChiamatePrincipali.Size = New System.Drawing.Size(537, 104)
        Me.DataGridViewChiamatePrincipali.TabIndex = 79
        '
        'ContextMenuStripChiamatePrincipali
        '
        Me.ContextMenuStripChiamatePrincipali.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemChiamatePrincipaliAggiungi, Me.ToolStripMenuItemChiamatePrincipaliRimuovi})
        Me.ContextMenuStripChiamatePrincipali.Name = "ContextMenuStripServiziAccessori"
        Me.ContextMenuStripChiamatePrincipali.Size = New System.Drawing.Size(124, 48)
        '
        'ToolStripMenuItemChiamatePrincipaliAggiungi
        '
        Me.ToolStripMenuItemChiamatePrincipaliAggiungi.Image = CType(resources.GetObject("ToolStripMenuItemChiamatePrincipaliAggiungi.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemChiamatePrincipaliAggiungi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ToolStripMenuItemChiamatePrincipaliAggiungi.Name = "ToolStripMenuItemChiamatePrincipaliAggiungi"
        Me.ToolStripMenuItemChiamatePrincipaliAggiungi.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItemChiamatePrincipaliAggiungi.Text = "Aggiungi"
        '
        'ToolStripMenuItemChiamatePrincipaliRimuovi
        '
        Me.ToolStripMenuItemChiamatePrincipaliRimuovi.Image = CType(resources.GetObject("ToolStripMenuItemChiamatePrincipaliRimuovi.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemChiamatePrincipaliRimuovi.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ToolStripMenuItemChiamatePrincipaliRimuovi.Name = "ToolStripMenuItemChiamatePrincipaliRimuovi"
        Me.ToolStripMenuItemChiamatePrincipaliRimuovi.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItemChiamatePrincipaliRimuovi.Text = "Rimuovi"
        '
        'ControlloTabellaBottoniChiamateDipendenti
        '
        Me.ControlloTabellaBottoniChiamateDipendenti.AutoSize = True
        Me.ControlloTabellaBottoniChiamateDipendenti.ColumnCount = 1
        Me.ControlloTabellaBottoniChiamateDipendenti.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ControlloTabellaBottoniChiamateDipendenti.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ControlloTabellaBottoniChiamateDipendenti.Controls.Add(Me.ButtonRimuoviChiamataDipendente, 0, 1)
        Me.ControlloTabellaBottoniChiamateDipendenti.Controls.Add(Me.ButtonAggiungiChiamataDipendente, 0, 0)
        Me.ControlloTabellaBottoniChiamateDipendenti.Location = New System.Drawing.Point(551, 153)
        Me.ControlloTabellaBottoniChiamateDipendenti.Name = "ControlloTabellaBottoniChiamateDipendenti"
        Me.ControlloTabellaBottoniChiamateDipendenti.RowCount = 2
        Me.ControlloTabellaBottoniChiamateDipendenti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ControlloTabellaBottoniChiamateDipendenti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ControlloTabellaBottoniChiamateDipendenti.Size = New System.Drawing.Size(38, 76)
        Me.ControlloTabellaBottoniChiamateDipendenti.TabIndex = 54
        '
        'ButtonRimuoviChiamataDipendente
        '
        Me.ButtonRimuoviChiamataDipendente.ImageKey = "Rimuovi"
        Me.ButtonRimuoviChiamataDipendente.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviChiamataDipendente.Location = New System.Drawing.Point(3, 41)
        Me.ButtonRimuoviChiamataDipendente.Name = "ButtonRimuoviChiamataDipendente"
        Me.ButtonRimuoviChiamataDipendente.Size = New System.Drawing.Size(32, 32)
        Me.ButtonRimuoviChiamataDipendente.TabIndex = 52
        Me.ButtonRimuoviChiamataDipendente.UseVisualStyleBackColor = True
        '
        'ButtonAggiungiChiamataDipendente
        '
        Me.ButtonAggiungiChiamataDipendente.ImageKey = "Aggiungi"
        Me.ButtonAggiungiChiamataDipendente.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiChiamataDipendente.Location = New System.Drawing.Point(3, 3)
        Me.ButtonAggiungiChiamataDipendente.Name = "ButtonAggiungiChiamataDipendente"
        Me.ButtonAggiungiChiamataDipendente.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiChiamataDipendente.TabIndex = 51
        Me.ButtonAggiungiChiamataDipendente.UseVisualStyleBackColor = True
        '
        'ControlloTabellaBottoniChiamatePrincipali
        '
        Me.ControlloTabellaBottoniChiamatePrincipali.AutoSize = True
        Me.ControlloTabellaBottoniChiamatePrincipali.ColumnCount = 1
        Me.ControlloTabellaBottoniChiamatePrincipali.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ControlloTabellaBottoniChiamatePrincipali.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ControlloTabellaBottoniChiamatePrincipali.Controls.Add(Me.ButtonRimuoviChiamataPrincipale, 0, 1)
        Me.ControlloTabellaBottoniChiamatePrincipali.Controls.Add(Me.ButtonAggiungiChiamataPrincipale, 0, 0)
        Me.ControlloTabellaBottoniChiamatePrincipali.Location = New System.Drawing.Point(551, 23)
        Me.ControlloTabellaBottoniChiamatePrincipali.Name = "ControlloTabellaBottoniChiamatePrincipali"
        Me.ControlloTabellaBottoniChiamatePrincipali.RowCount = 2
        Me.ControlloTabellaBottoniChiamatePrincipali.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ControlloTabellaBottoniChiamatePrincipali.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ControlloTabellaBottoniChiamatePrincipali.Size = New System.Drawing.Size(38, 76)
        Me.ControlloTabellaBottoniChiamatePrincipali.TabIndex = 53
        '
        'ButtonRimuoviChiamataPrincipale
        '
        Me.ButtonRimuoviChiamataPrincipale.ImageKey = "Rimuovi"
        Me.ButtonRimuoviChiamataPrincipale.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviChiamataPrincipale.Location = New System.Drawing.Point(3, 41)
        Me.ButtonRimuoviChiamataPrincipale.Name = "ButtonRimuoviChiamataPrincipale"
        Me.ButtonRimuoviChiamataPrincipale.Size = New System.Drawing.Size(32, 32)
        Me.ButtonRimuoviChiamataPrincipale.TabIndex = 52
        Me.ButtonRimuoviChiamataPrincipale.UseVisualStyleBackColor = True
        '
        'ButtonAggiungiChiamataPrincipale
        '
        Me.ButtonAggiungiChiamataPrincipale.ImageKey = "Aggiungi"
        Me.ButtonAggiungiChiamataPrincipale.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiChiamataPrincipale.Location = New System.Drawing.Point(3, 3)
        Me.ButtonAggiungiChiamataPrincipale.Name = "ButtonAggiungiChiamataPrincipale"
        Me.ButtonAggiungiChiamataPrincipale.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiChiamataPrincipale.TabIndex = 51
        Me.ButtonAggiungiChiamataPrincipale.UseVisualStyleBackColor = True
        '
        'ControlloChiamataEreditatoCollegamentiTraChiamate350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutTabellaPrincipale)
        Me.Name = "ControlloChiamataEreditatoCollegamentiTraChiamate350"
        Me.Size = New System.Drawing.Size(593, 301)
        Me.Controls.SetChildIndex(Me.TableLayoutTabellaPrincipale, 0)
        Me.TableLayoutTabellaPrincipale.ResumeLayout(False)
        Me.TableLayoutTabellaPrincipale.PerformLayout()
        CType(Me.DataGridViewChiamateDipendenti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripChiamateDipendenti.ResumeLayout(False)
        CType(Me.DataGridViewChiamatePrincipali, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripChiamatePrincipali.ResumeLayout(False)
        Me.ControlloTabellaBottoniChiamateDipendenti.ResumeLayout(False)
        Me.ControlloTabellaBottoniChiamatePrincipali.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutTabellaPrincipale As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DataGridViewChiamateDipendenti As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewChiamatePrincipali As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonAggiungiChiamataPrincipale As System.Windows.Forms.Button
    Friend WithEvents ButtonRimuoviChiamataPrincipale As System.Windows.Forms.Button
    Friend WithEvents ControlloTabellaBottoniChiamatePrincipali As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ControlloTabellaBottoniChiamateDipendenti As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ButtonRimuoviChiamataDipendente As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiChiamataDipendente As System.Windows.Forms.Button
    Friend WithEvents LabelElencoChiamatePrincipali As System.Windows.Forms.Label
    Friend WithEvents LabelElencoChiamateDipendenti As System.Windows.Forms.Label
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStripChiamatePrincipali As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemChiamatePrincipaliAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemChiamatePrincipaliRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripChiamateDipendenti As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemChiamateDipendentiAggiungi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemChiamateDipendentiRimuovi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonMostraMappa As System.Windows.Forms.Button

End Class

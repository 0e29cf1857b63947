<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAlberoAmministratoriLocaliLegenda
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAlberoAmministratoriLocaliLegenda))
        Me.PanelLegenda = New System.Windows.Forms.Panel()
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente = New System.Windows.Forms.PictureBox()
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente = New System.Windows.Forms.Label()
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto = New System.Windows.Forms.Label()
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto = New System.Windows.Forms.PictureBox()
        Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente = New System.Windows.Forms.Label()
        Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente = New System.Windows.Forms.PictureBox()
        Me.PictureBoxAmministratoreRilevatoNonAutorizzato = New System.Windows.Forms.PictureBox()
        Me.LabelAmministratoreRilevatoNonAutorizzato = New System.Windows.Forms.Label()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto = New System.Windows.Forms.Label()
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto = New System.Windows.Forms.PictureBox()
        Me.LabelNonRilevati = New System.Windows.Forms.Label()
        Me.LabelRilevatiEAutorizzati = New System.Windows.Forms.Label()
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente = New System.Windows.Forms.Label()
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente = New System.Windows.Forms.PictureBox()
        Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto = New System.Windows.Forms.PictureBox()
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto = New System.Windows.Forms.Label()
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente = New System.Windows.Forms.PictureBox()
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente = New System.Windows.Forms.Label()
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente = New System.Windows.Forms.Label()
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente = New System.Windows.Forms.PictureBox()
        Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente = New System.Windows.Forms.Label()
        Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente = New System.Windows.Forms.PictureBox()
        Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente = New System.Windows.Forms.PictureBox()
        Me.LabelAmministratoreRilevatoAutorizzatoLocalmente = New System.Windows.Forms.Label()
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente = New System.Windows.Forms.Label()
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente = New System.Windows.Forms.PictureBox()
        Me.LabelRilevatiNonAutorizzati = New System.Windows.Forms.Label()
        Me.LabelRilevatiEAutorizzatiONonRilevati = New System.Windows.Forms.Label()
        Me.PanelLegenda.SuspendLayout()
        CType(Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAmministratoreRilevatoNonAutorizzato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelLegenda
        '
        Me.PanelLegenda.BackColor = System.Drawing.SystemColors.Window
        Me.PanelLegenda.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelLegenda.Controls.Add(Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente)
        Me.PanelLegenda.Controls.Add(Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente)
        Me.PanelLegenda.Controls.Add(Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto)
        Me.PanelLegenda.Controls.Add(Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto)
        Me.PanelLegenda.Controls.Add(Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente)
        Me.PanelLegenda.Controls.Add(Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente)
        Me.PanelLegenda.Controls.Add(Me.PictureBoxAmministratoreRilevatoNonAutorizzato)
        Me.PanelLegenda.Controls.Add(Me.LabelAmministratoreRilevatoNonAutorizzato)
        Me.PanelLegenda.Location = New System.Drawing.Point(6, 30)
        Me.PanelLegenda.Name = "PanelLegenda"
        Me.PanelLegenda.Size = New System.Drawing.Size(482, 106)
        Me.PanelLegenda.TabIndex = 14
        '
        'PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente
        '
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Image = CType(resources.GetObject("PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Name = "PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente"
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.TabIndex = 21
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.TabStop = False
        '
        'LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente
        '
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Location = New System.Drawing.Point(32, 8)
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Name = "LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente"
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.TabIndex = 20
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Text = "Rilevato e autorizzato globalmente ma non autorizzato localmente in modo esplicito"
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto
        '
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Location = New System.Drawing.Point(32, 56)
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Name = "LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto"
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.TabIndex = 17
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Text = "Rilevato con autorizzazione globale scaduta"
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto
        '
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Image = CType(resources.GetObject("PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Location = New System.Drawing.Point(8, 56)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Name = "PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto"
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.TabIndex = 16
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.TabStop = False
        '
        'LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente
        '
        Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.Location = New System.Drawing.Point(32, 32)
        Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.Name = "LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente"
        Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.TabIndex = 13
        Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.Text = "Rilevato ma non autorizzato localmente in modo esplicito"
        Me.LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente
        '
        Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente.Image = CType(resources.GetObject("PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente.Location = New System.Drawing.Point(8, 32)
        Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente.Name = "PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente"
        Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente.TabIndex = 12
        Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente.TabStop = False
        '
        'PictureBoxAmministratoreRilevatoNonAutorizzato
        '
        Me.PictureBoxAmministratoreRilevatoNonAutorizzato.Image = CType(resources.GetObject("PictureBoxAmministratoreRilevatoNonAutorizzato.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreRilevatoNonAutorizzato.Location = New System.Drawing.Point(8, 80)
        Me.PictureBoxAmministratoreRilevatoNonAutorizzato.Name = "PictureBoxAmministratoreRilevatoNonAutorizzato"
        Me.PictureBoxAmministratoreRilevatoNonAutorizzato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreRilevatoNonAutorizzato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreRilevatoNonAutorizzato.TabIndex = 3
        Me.PictureBoxAmministratoreRilevatoNonAutorizzato.TabStop = False
        '
        'LabelAmministratoreRilevatoNonAutorizzato
        '
        Me.LabelAmministratoreRilevatoNonAutorizzato.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreRilevatoNonAutorizzato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreRilevatoNonAutorizzato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreRilevatoNonAutorizzato.Location = New System.Drawing.Point(32, 80)
        Me.LabelAmministratoreRilevatoNonAutorizzato.Name = "LabelAmministratoreRilevatoNonAutorizzato"
        Me.LabelAmministratoreRilevatoNonAutorizzato.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreRilevatoNonAutorizzato.TabIndex = 8
        Me.LabelAmministratoreRilevatoNonAutorizzato.Text = "Rilevato ma non autorizzato"
        Me.LabelAmministratoreRilevatoNonAutorizzato.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Location = New System.Drawing.Point(408, 432)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonChiudi.TabIndex = 13
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto)
        Me.Panel1.Controls.Add(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto)
        Me.Panel1.Controls.Add(Me.LabelNonRilevati)
        Me.Panel1.Controls.Add(Me.LabelRilevatiEAutorizzati)
        Me.Panel1.Controls.Add(Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente)
        Me.Panel1.Controls.Add(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente)
        Me.Panel1.Controls.Add(Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto)
        Me.Panel1.Controls.Add(Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto)
        Me.Panel1.Controls.Add(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente)
        Me.Panel1.Controls.Add(Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente)
        Me.Panel1.Controls.Add(Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente)
        Me.Panel1.Controls.Add(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente)
        Me.Panel1.Controls.Add(Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente)
        Me.Panel1.Controls.Add(Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente)
        Me.Panel1.Controls.Add(Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente)
        Me.Panel1.Controls.Add(Me.LabelAmministratoreRilevatoAutorizzatoLocalmente)
        Me.Panel1.Controls.Add(Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente)
        Me.Panel1.Controls.Add(Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente)
        Me.Panel1.Location = New System.Drawing.Point(8, 168)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(482, 258)
        Me.Panel1.TabIndex = 15
        '
        'LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto
        '
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Location = New System.Drawing.Point(32, 184)
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Name = "LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto"
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.TabIndex = 29
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Text = "Non rilevato con autorizzazione globale scaduta"
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto
        '
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Image = CType(resources.GetObject("PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Location = New System.Drawing.Point(8, 184)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Name = "PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto"
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.TabIndex = 28
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.TabStop = False
        '
        'LabelNonRilevati
        '
        Me.LabelNonRilevati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNonRilevati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelNonRilevati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNonRilevati.Location = New System.Drawing.Point(8, 88)
        Me.LabelNonRilevati.Name = "LabelNonRilevati"
        Me.LabelNonRilevati.Size = New System.Drawing.Size(464, 16)
        Me.LabelNonRilevati.TabIndex = 27
        Me.LabelNonRilevati.Text = "Non rilevati"
        Me.LabelNonRilevati.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelRilevatiEAutorizzati
        '
        Me.LabelRilevatiEAutorizzati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelRilevatiEAutorizzati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelRilevatiEAutorizzati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRilevatiEAutorizzati.Location = New System.Drawing.Point(8, 8)
        Me.LabelRilevatiEAutorizzati.Name = "LabelRilevatiEAutorizzati"
        Me.LabelRilevatiEAutorizzati.Size = New System.Drawing.Size(464, 16)
        Me.LabelRilevatiEAutorizzati.TabIndex = 26
        Me.LabelRilevatiEAutorizzati.Text = "Rilevati e autorizzati"
        Me.LabelRilevatiEAutorizzati.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente
        '
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Location = New System.Drawing.Point(32, 112)
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Name = "LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente"
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.TabIndex = 25
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Text = "Non rilevato, autorizzato globalmente ma non autorizzato localmente in modo esplic" & _
            "ito"
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente
        '
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Image = CType(resources.GetObject("PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Location = New System.Drawing.Point(8, 112)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Name = "PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente"
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.TabIndex = 24
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.TabStop = False
        '
        'PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto
        '
        Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Image = CType(resources.GetObject("PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Image"), System.Drawing.Image)
        Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Location = New System.Drawing.Point(8, 232)
        Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Name = "PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto"
        Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.TabIndex = 23
        Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.TabStop = False
        '
        'LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto
        '
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Location = New System.Drawing.Point(32, 232)
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Name = "LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto"
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.TabIndex = 22
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Text = "Non rilevato con autorizzazione locale scaduta"
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente
        '
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente.Image = CType(resources.GetObject("PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente.Location = New System.Drawing.Point(8, 208)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente.Name = "PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente"
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente.TabIndex = 20
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente.TabStop = False
        '
        'LabelAmministratoreNonRilevatoAutorizzatoLocalmente
        '
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente.Location = New System.Drawing.Point(32, 208)
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente.Name = "LabelAmministratoreNonRilevatoAutorizzatoLocalmente"
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente.TabIndex = 21
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente.Text = "Non rilevato con autorizzazione locale"
        Me.LabelAmministratoreNonRilevatoAutorizzatoLocalmente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAmministratoreNonRilevatoAutorizzatoGlobalmente
        '
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.Location = New System.Drawing.Point(32, 160)
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.Name = "LabelAmministratoreNonRilevatoAutorizzatoGlobalmente"
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.TabIndex = 19
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.Text = "Non rilevato con autorizzazione globale"
        Me.LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente
        '
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente.Image = CType(resources.GetObject("PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente.Location = New System.Drawing.Point(8, 160)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente.Name = "PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente"
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente.TabIndex = 18
        Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente.TabStop = False
        '
        'LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente
        '
        Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Location = New System.Drawing.Point(32, 136)
        Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Name = "LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente"
        Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.TabIndex = 17
        Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Text = "Non rilevato ma non autorizzato localmente in modo esplicito"
        Me.LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente
        '
        Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Image = CType(resources.GetObject("PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Location = New System.Drawing.Point(8, 136)
        Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Name = "PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente"
        Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.TabIndex = 16
        Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.TabStop = False
        '
        'PictureBoxAmministratoreRilevatoAutorizzatoLocalmente
        '
        Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente.Image = CType(resources.GetObject("PictureBoxAmministratoreRilevatoAutorizzatoLocalmente.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente.Location = New System.Drawing.Point(8, 56)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente.Name = "PictureBoxAmministratoreRilevatoAutorizzatoLocalmente"
        Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente.TabIndex = 13
        Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente.TabStop = False
        '
        'LabelAmministratoreRilevatoAutorizzatoLocalmente
        '
        Me.LabelAmministratoreRilevatoAutorizzatoLocalmente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreRilevatoAutorizzatoLocalmente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreRilevatoAutorizzatoLocalmente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreRilevatoAutorizzatoLocalmente.Location = New System.Drawing.Point(32, 56)
        Me.LabelAmministratoreRilevatoAutorizzatoLocalmente.Name = "LabelAmministratoreRilevatoAutorizzatoLocalmente"
        Me.LabelAmministratoreRilevatoAutorizzatoLocalmente.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreRilevatoAutorizzatoLocalmente.TabIndex = 14
        Me.LabelAmministratoreRilevatoAutorizzatoLocalmente.Text = "Rilevato con autorizzazione locale"
        Me.LabelAmministratoreRilevatoAutorizzatoLocalmente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAmministratoreRilevatoAutorizzatoGlobalmente
        '
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente.Location = New System.Drawing.Point(32, 32)
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente.Name = "LabelAmministratoreRilevatoAutorizzatoGlobalmente"
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente.Size = New System.Drawing.Size(440, 16)
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente.TabIndex = 12
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente.Text = "Rilevato con autorizzazione globale"
        Me.LabelAmministratoreRilevatoAutorizzatoGlobalmente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente
        '
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente.Image = CType(resources.GetObject("PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente.Location = New System.Drawing.Point(8, 32)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente.Name = "PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente"
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente.TabIndex = 11
        Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente.TabStop = False
        '
        'LabelRilevatiNonAutorizzati
        '
        Me.LabelRilevatiNonAutorizzati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelRilevatiNonAutorizzati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelRilevatiNonAutorizzati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRilevatiNonAutorizzati.Location = New System.Drawing.Point(8, 8)
        Me.LabelRilevatiNonAutorizzati.Name = "LabelRilevatiNonAutorizzati"
        Me.LabelRilevatiNonAutorizzati.Size = New System.Drawing.Size(480, 16)
        Me.LabelRilevatiNonAutorizzati.TabIndex = 16
        Me.LabelRilevatiNonAutorizzati.Text = "Amministratori locali rilevati ma non autorizzati"
        Me.LabelRilevatiNonAutorizzati.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelRilevatiEAutorizzatiONonRilevati
        '
        Me.LabelRilevatiEAutorizzatiONonRilevati.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelRilevatiEAutorizzatiONonRilevati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelRilevatiEAutorizzatiONonRilevati.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRilevatiEAutorizzatiONonRilevati.Location = New System.Drawing.Point(8, 144)
        Me.LabelRilevatiEAutorizzatiONonRilevati.Name = "LabelRilevatiEAutorizzatiONonRilevati"
        Me.LabelRilevatiEAutorizzatiONonRilevati.Size = New System.Drawing.Size(482, 16)
        Me.LabelRilevatiEAutorizzatiONonRilevati.TabIndex = 17
        Me.LabelRilevatiEAutorizzatiONonRilevati.Text = "Amministratori locali rilevati e autorizzati o non rilevati"
        Me.LabelRilevatiEAutorizzatiONonRilevati.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormAlberoAmministratoriLocaliLegenda
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 463)
        Me.Controls.Add(Me.LabelRilevatiEAutorizzatiONonRilevati)
        Me.Controls.Add(Me.LabelRilevatiNonAutorizzati)
        Me.Controls.Add(Me.PanelLegenda)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAlberoAmministratoriLocaliLegenda"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAlberoAmministratoriLocaliLegenda"
        Me.PanelLegenda.ResumeLayout(False)
        Me.PanelLegenda.PerformLayout()
        CType(Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAmministratoreRilevatoNonAutorizzato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAmministratoreRilevatoAutorizzatoLocalmente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelLegenda As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente As System.Windows.Forms.PictureBox
    Friend WithEvents LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente As System.Windows.Forms.Label
    Friend WithEvents LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAmministratoreRilevatoAutorizzatoGlobalmenteScaduto As System.Windows.Forms.PictureBox
    Friend WithEvents LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAmministratoreRilevatoNonAutorizzatoEsplicitamente As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxAmministratoreRilevatoNonAutorizzato As System.Windows.Forms.PictureBox
    Friend WithEvents LabelAmministratoreRilevatoNonAutorizzato As System.Windows.Forms.Label
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelNonRilevati As System.Windows.Forms.Label
    Friend WithEvents LabelRilevatiEAutorizzati As System.Windows.Forms.Label
    Friend WithEvents LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxLabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto As System.Windows.Forms.PictureBox
    Friend WithEvents LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAmministratoreNonRilevatoAutorizzatoLocalmente As System.Windows.Forms.PictureBox
    Friend WithEvents LabelAmministratoreNonRilevatoAutorizzatoLocalmente As System.Windows.Forms.Label
    Friend WithEvents LabelAmministratoreNonRilevatoAutorizzatoGlobalmente As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmente As System.Windows.Forms.PictureBox
    Friend WithEvents LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAmministratoreNonRilevatoNonAutorizzatoEsplicitamente As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxAmministratoreRilevatoAutorizzatoLocalmente As System.Windows.Forms.PictureBox
    Friend WithEvents LabelAmministratoreRilevatoAutorizzatoLocalmente As System.Windows.Forms.Label
    Friend WithEvents LabelAmministratoreRilevatoAutorizzatoGlobalmente As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAmministratoreRilevatoAutorizzatoGlobalmente As System.Windows.Forms.PictureBox
    Friend WithEvents LabelRilevatiNonAutorizzati As System.Windows.Forms.Label
    Friend WithEvents LabelRilevatiEAutorizzatiONonRilevati As System.Windows.Forms.Label
    Friend WithEvents LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto As System.Windows.Forms.PictureBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoObiettiviChiamata350
    Inherits LanleRix.Forms._ControlloChiamataGenerico

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoObiettiviChiamata350))
        Me.PictureBoxScadenzaChiusura = New System.Windows.Forms.PictureBox()
        Me.PictureBoxScadenzaInizioLavorazione = New System.Windows.Forms.PictureBox()
        Me.PictureBoxScadenzaAssegnazione = New System.Windows.Forms.PictureBox()
        Me.LabelStatoObiettivoChiusura = New System.Windows.Forms.Label()
        Me.LabelDescrizioneObiettivi = New System.Windows.Forms.Label()
        Me.LabelStatoObiettivoPrimaLavorazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDateDiScadenza = New System.Windows.Forms.Label()
        Me.LabelDescrizionePrimaAssegnazione = New System.Windows.Forms.Label()
        Me.LabelDescrizionePrimaLavorazione = New System.Windows.Forms.Label()
        Me.LabelScadenzaPrimaLavorazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneChiusura = New System.Windows.Forms.Label()
        Me.LabelScadenzaPrimaAssegnazione = New System.Windows.Forms.Label()
        Me.LabelStatoObiettivoPrimaAssegnazione = New System.Windows.Forms.Label()
        Me.LabelScadenzaChiusura = New System.Windows.Forms.Label()
        Me.LabelDataPrimaAssegnazione = New System.Windows.Forms.Label()
        Me.LabelDataPrimaLavorazione = New System.Windows.Forms.Label()
        Me.LabelDataChiusura = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDate = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBoxWarning = New System.Windows.Forms.PictureBox()
        Me.PictureBoxRunning = New System.Windows.Forms.PictureBox()
        Me.PictureBoxPausa = New System.Windows.Forms.PictureBox()
        Me.PictureBoxOK = New System.Windows.Forms.PictureBox()
        Me.PictureBoxErrore = New System.Windows.Forms.PictureBox()
        Me.PictureBoxIndefinito = New System.Windows.Forms.PictureBox()
        Me.PictureBoxAnnullato = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxScadenzaChiusura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxScadenzaInizioLavorazione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxScadenzaAssegnazione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBoxWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxRunning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPausa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxErrore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxIndefinito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxAnnullato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxScadenzaChiusura
        '
        Me.PictureBoxScadenzaChiusura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxScadenzaChiusura.Image = CType(resources.GetObject("PictureBoxScadenzaChiusura.Image"), System.Drawing.Image)
        Me.PictureBoxScadenzaChiusura.Location = New System.Drawing.Point(499, 69)
        Me.PictureBoxScadenzaChiusura.Name = "PictureBoxScadenzaChiusura"
        Me.PictureBoxScadenzaChiusura.Size = New System.Drawing.Size(10, 16)
        Me.PictureBoxScadenzaChiusura.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxScadenzaChiusura.TabIndex = 79
        Me.PictureBoxScadenzaChiusura.TabStop = False
        '
        'PictureBoxScadenzaInizioLavorazione
        '
        Me.PictureBoxScadenzaInizioLavorazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxScadenzaInizioLavorazione.Image = CType(resources.GetObject("PictureBoxScadenzaInizioLavorazione.Image"), System.Drawing.Image)
        Me.PictureBoxScadenzaInizioLavorazione.Location = New System.Drawing.Point(499, 47)
        Me.PictureBoxScadenzaInizioLavorazione.Name = "PictureBoxScadenzaInizioLavorazione"
        Me.PictureBoxScadenzaInizioLavorazione.Size = New System.Drawing.Size(10, 16)
        Me.PictureBoxScadenzaInizioLavorazione.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxScadenzaInizioLavorazione.TabIndex = 78
        Me.PictureBoxScadenzaInizioLavorazione.TabStop = False
        '
        'PictureBoxScadenzaAssegnazione
        '
        Me.PictureBoxScadenzaAssegnazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxScadenzaAssegnazione.Image = CType(resources.GetObject("PictureBoxScadenzaAssegnazione.Image"), System.Drawing.Image)
        Me.PictureBoxScadenzaAssegnazione.Location = New System.Drawing.Point(499, 25)
        Me.PictureBoxScadenzaAssegnazione.Name = "PictureBoxScadenzaAssegnazione"
        Me.PictureBoxScadenzaAssegnazione.Size = New System.Drawing.Size(10, 16)
        Me.PictureBoxScadenzaAssegnazione.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxScadenzaAssegnazione.TabIndex = 77
        Me.PictureBoxScadenzaAssegnazione.TabStop = False
        '
        'LabelStatoObiettivoChiusura
        '
        Me.LabelStatoObiettivoChiusura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoObiettivoChiusura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelStatoObiettivoChiusura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoObiettivoChiusura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelStatoObiettivoChiusura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoObiettivoChiusura.Location = New System.Drawing.Point(366, 66)
        Me.LabelStatoObiettivoChiusura.Name = "LabelStatoObiettivoChiusura"
        Me.LabelStatoObiettivoChiusura.Size = New System.Drawing.Size(127, 22)
        Me.LabelStatoObiettivoChiusura.TabIndex = 79
        Me.LabelStatoObiettivoChiusura.Text = "LabelStatoObiettivoChiusura"
        Me.LabelStatoObiettivoChiusura.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneObiettivi
        '
        Me.LabelDescrizioneObiettivi.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanel1.SetColumnSpan(Me.LabelDescrizioneObiettivi, 2)
        Me.LabelDescrizioneObiettivi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneObiettivi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneObiettivi.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneObiettivi.Location = New System.Drawing.Point(366, 0)
        Me.LabelDescrizioneObiettivi.Name = "LabelDescrizioneObiettivi"
        Me.LabelDescrizioneObiettivi.Size = New System.Drawing.Size(143, 22)
        Me.LabelDescrizioneObiettivi.TabIndex = 77
        Me.LabelDescrizioneObiettivi.Text = "Obiettivi"
        Me.LabelDescrizioneObiettivi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelStatoObiettivoPrimaLavorazione
        '
        Me.LabelStatoObiettivoPrimaLavorazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoObiettivoPrimaLavorazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelStatoObiettivoPrimaLavorazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoObiettivoPrimaLavorazione.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelStatoObiettivoPrimaLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoObiettivoPrimaLavorazione.Location = New System.Drawing.Point(366, 44)
        Me.LabelStatoObiettivoPrimaLavorazione.Name = "LabelStatoObiettivoPrimaLavorazione"
        Me.LabelStatoObiettivoPrimaLavorazione.Size = New System.Drawing.Size(127, 22)
        Me.LabelStatoObiettivoPrimaLavorazione.TabIndex = 78
        Me.LabelStatoObiettivoPrimaLavorazione.Text = "LabelStatoObiettivoPrimaLavorazione"
        Me.LabelStatoObiettivoPrimaLavorazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneDateDiScadenza
        '
        Me.LabelDescrizioneDateDiScadenza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDateDiScadenza.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneDateDiScadenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneDateDiScadenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDateDiScadenza.Location = New System.Drawing.Point(233, 0)
        Me.LabelDescrizioneDateDiScadenza.Name = "LabelDescrizioneDateDiScadenza"
        Me.LabelDescrizioneDateDiScadenza.Size = New System.Drawing.Size(127, 22)
        Me.LabelDescrizioneDateDiScadenza.TabIndex = 67
        Me.LabelDescrizioneDateDiScadenza.Text = "Date di scadenza"
        Me.LabelDescrizioneDateDiScadenza.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizionePrimaAssegnazione
        '
        Me.LabelDescrizionePrimaAssegnazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePrimaAssegnazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizionePrimaAssegnazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizionePrimaAssegnazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePrimaAssegnazione.Location = New System.Drawing.Point(3, 22)
        Me.LabelDescrizionePrimaAssegnazione.Name = "LabelDescrizionePrimaAssegnazione"
        Me.LabelDescrizionePrimaAssegnazione.Size = New System.Drawing.Size(91, 22)
        Me.LabelDescrizionePrimaAssegnazione.TabIndex = 54
        Me.LabelDescrizionePrimaAssegnazione.Text = "Prima assegnazione"
        Me.LabelDescrizionePrimaAssegnazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDescrizionePrimaLavorazione
        '
        Me.LabelDescrizionePrimaLavorazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizionePrimaLavorazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizionePrimaLavorazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizionePrimaLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizionePrimaLavorazione.Location = New System.Drawing.Point(3, 44)
        Me.LabelDescrizionePrimaLavorazione.Name = "LabelDescrizionePrimaLavorazione"
        Me.LabelDescrizionePrimaLavorazione.Size = New System.Drawing.Size(91, 22)
        Me.LabelDescrizionePrimaLavorazione.TabIndex = 59
        Me.LabelDescrizionePrimaLavorazione.Text = "Prima lavorazione"
        Me.LabelDescrizionePrimaLavorazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelScadenzaPrimaLavorazione
        '
        Me.LabelScadenzaPrimaLavorazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelScadenzaPrimaLavorazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelScadenzaPrimaLavorazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelScadenzaPrimaLavorazione.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelScadenzaPrimaLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelScadenzaPrimaLavorazione.Location = New System.Drawing.Point(233, 44)
        Me.LabelScadenzaPrimaLavorazione.Name = "LabelScadenzaPrimaLavorazione"
        Me.LabelScadenzaPrimaLavorazione.Size = New System.Drawing.Size(127, 22)
        Me.LabelScadenzaPrimaLavorazione.TabIndex = 57
        Me.LabelScadenzaPrimaLavorazione.Text = "LabelScadenzaPrimaLavorazione"
        Me.LabelScadenzaPrimaLavorazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneChiusura
        '
        Me.LabelDescrizioneChiusura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneChiusura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneChiusura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneChiusura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneChiusura.Location = New System.Drawing.Point(3, 66)
        Me.LabelDescrizioneChiusura.Name = "LabelDescrizioneChiusura"
        Me.LabelDescrizioneChiusura.Size = New System.Drawing.Size(91, 22)
        Me.LabelDescrizioneChiusura.TabIndex = 55
        Me.LabelDescrizioneChiusura.Text = "Chiusura"
        Me.LabelDescrizioneChiusura.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelScadenzaPrimaAssegnazione
        '
        Me.LabelScadenzaPrimaAssegnazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelScadenzaPrimaAssegnazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelScadenzaPrimaAssegnazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelScadenzaPrimaAssegnazione.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelScadenzaPrimaAssegnazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelScadenzaPrimaAssegnazione.Location = New System.Drawing.Point(233, 22)
        Me.LabelScadenzaPrimaAssegnazione.Name = "LabelScadenzaPrimaAssegnazione"
        Me.LabelScadenzaPrimaAssegnazione.Size = New System.Drawing.Size(127, 22)
        Me.LabelScadenzaPrimaAssegnazione.TabIndex = 50
        Me.LabelScadenzaPrimaAssegnazione.Text = "LabelScadenzaPrimaAssegnazione"
        Me.LabelScadenzaPrimaAssegnazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelStatoObiettivoPrimaAssegnazione
        '
        Me.LabelStatoObiettivoPrimaAssegnazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoObiettivoPrimaAssegnazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelStatoObiettivoPrimaAssegnazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelStatoObiettivoPrimaAssegnazione.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelStatoObiettivoPrimaAssegnazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoObiettivoPrimaAssegnazione.Location = New System.Drawing.Point(366, 22)
        Me.LabelStatoObiettivoPrimaAssegnazione.Name = "LabelStatoObiettivoPrimaAssegnazione"
        Me.LabelStatoObiettivoPrimaAssegnazione.Size = New System.Drawing.Size(127, 22)
        Me.LabelStatoObiettivoPrimaAssegnazione.TabIndex = 77
        Me.LabelStatoObiettivoPrimaAssegnazione.Text = "LabelStatoObiettivoPrimaAssegnazione"
        Me.LabelStatoObiettivoPrimaAssegnazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelScadenzaChiusura
        '
        Me.LabelScadenzaChiusura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelScadenzaChiusura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelScadenzaChiusura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelScadenzaChiusura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelScadenzaChiusura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelScadenzaChiusura.Location = New System.Drawing.Point(233, 66)
        Me.LabelScadenzaChiusura.Name = "LabelScadenzaChiusura"
        Me.LabelScadenzaChiusura.Size = New System.Drawing.Size(127, 22)
        Me.LabelScadenzaChiusura.TabIndex = 51
        Me.LabelScadenzaChiusura.Text = "LabelScadenzaChiusura"
        Me.LabelScadenzaChiusura.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDataPrimaAssegnazione
        '
        Me.LabelDataPrimaAssegnazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataPrimaAssegnazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDataPrimaAssegnazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataPrimaAssegnazione.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDataPrimaAssegnazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataPrimaAssegnazione.Location = New System.Drawing.Point(100, 22)
        Me.LabelDataPrimaAssegnazione.Name = "LabelDataPrimaAssegnazione"
        Me.LabelDataPrimaAssegnazione.Size = New System.Drawing.Size(127, 22)
        Me.LabelDataPrimaAssegnazione.TabIndex = 63
        Me.LabelDataPrimaAssegnazione.Text = "LabelDataPrimaAssegnazione"
        Me.LabelDataPrimaAssegnazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDataPrimaLavorazione
        '
        Me.LabelDataPrimaLavorazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataPrimaLavorazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDataPrimaLavorazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataPrimaLavorazione.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDataPrimaLavorazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataPrimaLavorazione.Location = New System.Drawing.Point(100, 44)
        Me.LabelDataPrimaLavorazione.Name = "LabelDataPrimaLavorazione"
        Me.LabelDataPrimaLavorazione.Size = New System.Drawing.Size(127, 22)
        Me.LabelDataPrimaLavorazione.TabIndex = 64
        Me.LabelDataPrimaLavorazione.Text = "LabelDataPrimaLavorazione"
        Me.LabelDataPrimaLavorazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDataChiusura
        '
        Me.LabelDataChiusura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataChiusura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDataChiusura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataChiusura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDataChiusura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataChiusura.Location = New System.Drawing.Point(100, 66)
        Me.LabelDataChiusura.Name = "LabelDataChiusura"
        Me.LabelDataChiusura.Size = New System.Drawing.Size(127, 22)
        Me.LabelDataChiusura.TabIndex = 65
        Me.LabelDataChiusura.Text = "LabelDataChiusura"
        Me.LabelDataChiusura.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneDate
        '
        Me.LabelDescrizioneDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneDate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDate.Location = New System.Drawing.Point(100, 0)
        Me.LabelDescrizioneDate.Name = "LabelDescrizioneDate"
        Me.LabelDescrizioneDate.Size = New System.Drawing.Size(127, 22)
        Me.LabelDescrizioneDate.TabIndex = 68
        Me.LabelDescrizioneDate.Text = "Date"
        Me.LabelDescrizioneDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 19.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 3.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBoxScadenzaChiusura, 4, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBoxScadenzaAssegnazione, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBoxScadenzaInizioLavorazione, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneChiusura, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizionePrimaLavorazione, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizionePrimaAssegnazione, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDataChiusura, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelStatoObiettivoPrimaAssegnazione, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneObiettivi, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelStatoObiettivoPrimaLavorazione, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelStatoObiettivoChiusura, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDataPrimaLavorazione, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDataPrimaAssegnazione, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneDate, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelScadenzaChiusura, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelScadenzaPrimaLavorazione, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneDateDiScadenza, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelScadenzaPrimaAssegnazione, 2, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(512, 104)
        Me.TableLayoutPanel1.TabIndex = 79
        '
        'PictureBoxWarning
        '
        Me.PictureBoxWarning.Image = CType(resources.GetObject("PictureBoxWarning.Image"), System.Drawing.Image)
        Me.PictureBoxWarning.Location = New System.Drawing.Point(8, 120)
        Me.PictureBoxWarning.Name = "PictureBoxWarning"
        Me.PictureBoxWarning.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxWarning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxWarning.TabIndex = 80
        Me.PictureBoxWarning.TabStop = False
        Me.PictureBoxWarning.Visible = False
        '
        'PictureBoxRunning
        '
        Me.PictureBoxRunning.Image = CType(resources.GetObject("PictureBoxRunning.Image"), System.Drawing.Image)
        Me.PictureBoxRunning.Location = New System.Drawing.Point(32, 120)
        Me.PictureBoxRunning.Name = "PictureBoxRunning"
        Me.PictureBoxRunning.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxRunning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxRunning.TabIndex = 81
        Me.PictureBoxRunning.TabStop = False
        Me.PictureBoxRunning.Visible = False
        '
        'PictureBoxPausa
        '
        Me.PictureBoxPausa.Image = CType(resources.GetObject("PictureBoxPausa.Image"), System.Drawing.Image)
        Me.PictureBoxPausa.Location = New System.Drawing.Point(56, 120)
        Me.PictureBoxPausa.Name = "PictureBoxPausa"
        Me.PictureBoxPausa.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxPausa.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxPausa.TabIndex = 82
        Me.PictureBoxPausa.TabStop = False
        Me.PictureBoxPausa.Visible = False
        '
        'PictureBoxOK
        '
        Me.PictureBoxOK.Image = CType(resources.GetObject("PictureBoxOK.Image"), System.Drawing.Image)
        Me.PictureBoxOK.Location = New System.Drawing.Point(80, 120)
        Me.PictureBoxOK.Name = "PictureBoxOK"
        Me.PictureBoxOK.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxOK.TabIndex = 83
        Me.PictureBoxOK.TabStop = False
        Me.PictureBoxOK.Visible = False
        '
        'PictureBoxErrore
        '
        Me.PictureBoxErrore.Image = CType(resources.GetObject("PictureBoxErrore.Image"), System.Drawing.Image)
        Me.PictureBoxErrore.Location = New System.Drawing.Point(104, 120)
        Me.PictureBoxErrore.Name = "PictureBoxErrore"
        Me.PictureBoxErrore.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxErrore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxErrore.TabIndex = 84
        Me.PictureBoxErrore.TabStop = False
        Me.PictureBoxErrore.Visible = False
        '
        'PictureBoxIndefinito
        '
        Me.PictureBoxIndefinito.Image = CType(resources.GetObject("PictureBoxIndefinito.Image"), System.Drawing.Image)
        Me.PictureBoxIndefinito.Location = New System.Drawing.Point(152, 120)
        Me.PictureBoxIndefinito.Name = "PictureBoxIndefinito"
        Me.PictureBoxIndefinito.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxIndefinito.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxIndefinito.TabIndex = 86
        Me.PictureBoxIndefinito.TabStop = False
        Me.PictureBoxIndefinito.Visible = False
        '
        'PictureBoxAnnullato
        '
        Me.PictureBoxAnnullato.Image = CType(resources.GetObject("PictureBoxAnnullato.Image"), System.Drawing.Image)
        Me.PictureBoxAnnullato.Location = New System.Drawing.Point(128, 120)
        Me.PictureBoxAnnullato.Name = "PictureBoxAnnullato"
        Me.PictureBoxAnnullato.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxAnnullato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxAnnullato.TabIndex = 85
        Me.PictureBoxAnnullato.TabStop = False
        Me.PictureBoxAnnullato.Visible = False
        '
        'ControlloChiamataEreditatoObiettiviChiamata350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.PictureBoxIndefinito)
        Me.Controls.Add(Me.PictureBoxAnnullato)
        Me.Controls.Add(Me.PictureBoxErrore)
        Me.Controls.Add(Me.PictureBoxOK)
        Me.Controls.Add(Me.PictureBoxPausa)
        Me.Controls.Add(Me.PictureBoxRunning)
        Me.Controls.Add(Me.PictureBoxWarning)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloChiamataEreditatoObiettiviChiamata350"
        Me.Size = New System.Drawing.Size(512, 304)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxWarning, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxRunning, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxPausa, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxOK, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxErrore, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxAnnullato, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxIndefinito, 0)
        CType(Me.PictureBoxScadenzaChiusura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxScadenzaInizioLavorazione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxScadenzaAssegnazione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureBoxWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxRunning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPausa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxErrore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxIndefinito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxAnnullato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneDateDiScadenza As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDate As System.Windows.Forms.Label
    Friend WithEvents LabelDataChiusura As System.Windows.Forms.Label
    Friend WithEvents LabelDataPrimaLavorazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataPrimaAssegnazione As System.Windows.Forms.Label
    Friend WithEvents LabelScadenzaChiusura As System.Windows.Forms.Label
    Friend WithEvents LabelScadenzaPrimaLavorazione As System.Windows.Forms.Label
    Friend WithEvents LabelScadenzaPrimaAssegnazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneChiusura As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizionePrimaLavorazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizionePrimaAssegnazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneObiettivi As System.Windows.Forms.Label
    Friend WithEvents LabelStatoObiettivoPrimaAssegnazione As System.Windows.Forms.Label
    Friend WithEvents LabelStatoObiettivoPrimaLavorazione As System.Windows.Forms.Label
    Friend WithEvents LabelStatoObiettivoChiusura As System.Windows.Forms.Label
    Friend WithEvents PictureBoxScadenzaAssegnazione As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxScadenzaInizioLavorazione As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxScadenzaChiusura As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBoxWarning As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxRunning As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxPausa As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxOK As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxErrore As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxIndefinito As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxAnnullato As System.Windows.Forms.PictureBox

End Class

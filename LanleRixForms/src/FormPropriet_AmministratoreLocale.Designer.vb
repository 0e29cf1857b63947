<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProprietàAmministratoreLocale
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProprietàAmministratoreLocale))
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.LabelNomeDominio = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeDominio = New System.Windows.Forms.Label()
        Me.LabelNomeOggetto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNomeOggetto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipoRilevazione = New System.Windows.Forms.Label()
        Me.LabelRilevatoAutomaticamente = New System.Windows.Forms.Label()
        Me.LabelDataScadenzaApprovazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataScadenzaApprovazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNote = New System.Windows.Forms.Label()
        Me.TextBoxNote = New System.Windows.Forms.TextBox()
        Me.LabelOperatoreApprovazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOperatoreApprovazione = New System.Windows.Forms.Label()
        Me.LabelDataApprovazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataApprovazione = New System.Windows.Forms.Label()
        Me.LabelDataUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelOperatoreUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOperatoreUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelStatoApprovazioneLocale = New System.Windows.Forms.Label()
        Me.LabelDescrizioneStatoApprovazioneLocale = New System.Windows.Forms.Label()
        Me.LabelTipoOggetto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipoOggetto = New System.Windows.Forms.Label()
        Me.LabelAmbito = New System.Windows.Forms.Label()
        Me.LabelDescrizioneAmbito = New System.Windows.Forms.Label()
        Me.PictureBoxAmministratoreAutorizzato = New System.Windows.Forms.PictureBox()
        Me.LabelStatoApprovazioneComplessivo = New System.Windows.Forms.Label()
        Me.LabelDescrizioneStatoApprovazioneComplessivo = New System.Windows.Forms.Label()
        CType(Me.PictureBoxAmministratoreAutorizzato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Location = New System.Drawing.Point(488, 224)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(75, 23)
        Me.ButtonChiudi.TabIndex = 0
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'LabelNomeDominio
        '
        Me.LabelNomeDominio.BackColor = System.Drawing.SystemColors.Window
        Me.LabelNomeDominio.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNomeDominio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeDominio.Location = New System.Drawing.Point(280, 64)
        Me.LabelNomeDominio.Name = "LabelNomeDominio"
        Me.LabelNomeDominio.Size = New System.Drawing.Size(120, 16)
        Me.LabelNomeDominio.TabIndex = 51
        Me.LabelNomeDominio.Text = "LabelNomeDominio"
        '
        'LabelDescrizioneNomeDominio
        '
        Me.LabelDescrizioneNomeDominio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeDominio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNomeDominio.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNomeDominio.Location = New System.Drawing.Point(280, 48)
        Me.LabelDescrizioneNomeDominio.Name = "LabelDescrizioneNomeDominio"
        Me.LabelDescrizioneNomeDominio.Size = New System.Drawing.Size(120, 16)
        Me.LabelDescrizioneNomeDominio.TabIndex = 50
        Me.LabelDescrizioneNomeDominio.Text = "Dominio"
        Me.LabelDescrizioneNomeDominio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelNomeOggetto
        '
        Me.LabelNomeOggetto.BackColor = System.Drawing.SystemColors.Window
        Me.LabelNomeOggetto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNomeOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNomeOggetto.Location = New System.Drawing.Point(408, 64)
        Me.LabelNomeOggetto.Name = "LabelNomeOggetto"
        Me.LabelNomeOggetto.Size = New System.Drawing.Size(160, 16)
        Me.LabelNomeOggetto.TabIndex = 53
        Me.LabelNomeOggetto.Text = "LabelNomeOggetto"
        '
        'LabelDescrizioneNomeOggetto
        '
        Me.LabelDescrizioneNomeOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNomeOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNomeOggetto.Location = New System.Drawing.Point(408, 48)
        Me.LabelDescrizioneNomeOggetto.Name = "LabelDescrizioneNomeOggetto"
        Me.LabelDescrizioneNomeOggetto.Size = New System.Drawing.Size(160, 16)
        Me.LabelDescrizioneNomeOggetto.TabIndex = 52
        Me.LabelDescrizioneNomeOggetto.Text = "Nome oggetto"
        Me.LabelDescrizioneNomeOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneTipoRilevazione
        '
        Me.LabelDescrizioneTipoRilevazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoRilevazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoRilevazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoRilevazione.Location = New System.Drawing.Point(136, 48)
        Me.LabelDescrizioneTipoRilevazione.Name = "LabelDescrizioneTipoRilevazione"
        Me.LabelDescrizioneTipoRilevazione.Size = New System.Drawing.Size(136, 16)
        Me.LabelDescrizioneTipoRilevazione.TabIndex = 54
        Me.LabelDescrizioneTipoRilevazione.Text = "Rilevazione"
        Me.LabelDescrizioneTipoRilevazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelRilevatoAutomaticamente
        '
        Me.LabelRilevatoAutomaticamente.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelRilevatoAutomaticamente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelRilevatoAutomaticamente.Location = New System.Drawing.Point(136, 64)
        Me.LabelRilevatoAutomaticamente.Name = "LabelRilevatoAutomaticamente"
        Me.LabelRilevatoAutomaticamente.Size = New System.Drawing.Size(136, 16)
        Me.LabelRilevatoAutomaticamente.TabIndex = 55
        Me.LabelRilevatoAutomaticamente.Text = "LabelRilevatoAutomaticamente"
        '
        'LabelDataScadenzaApprovazione
        '
        Me.LabelDataScadenzaApprovazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataScadenzaApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataScadenzaApprovazione.Location = New System.Drawing.Point(408, 104)
        Me.LabelDataScadenzaApprovazione.Name = "LabelDataScadenzaApprovazione"
        Me.LabelDataScadenzaApprovazione.Size = New System.Drawing.Size(160, 16)
        Me.LabelDataScadenzaApprovazione.TabIndex = 57
        Me.LabelDataScadenzaApprovazione.Text = "LabelDataScadenzaApprovazione"
        '
        'LabelDescrizioneDataScadenzaApprovazione
        '
        Me.LabelDescrizioneDataScadenzaApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataScadenzaApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataScadenzaApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataScadenzaApprovazione.Location = New System.Drawing.Point(408, 88)
        Me.LabelDescrizioneDataScadenzaApprovazione.Name = "LabelDescrizioneDataScadenzaApprovazione"
        Me.LabelDescrizioneDataScadenzaApprovazione.Size = New System.Drawing.Size(160, 16)
        Me.LabelDescrizioneDataScadenzaApprovazione.TabIndex = 56
        Me.LabelDescrizioneDataScadenzaApprovazione.Text = "Scadenza approvazione"
        Me.LabelDescrizioneDataScadenzaApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneNote
        '
        Me.LabelDescrizioneNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNote.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNote.Location = New System.Drawing.Point(8, 128)
        Me.LabelDescrizioneNote.Name = "LabelDescrizioneNote"
        Me.LabelDescrizioneNote.Size = New System.Drawing.Size(160, 16)
        Me.LabelDescrizioneNote.TabIndex = 60
        Me.LabelDescrizioneNote.Text = "Note"
        Me.LabelDescrizioneNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxNote
        '
        Me.TextBoxNote.Location = New System.Drawing.Point(8, 144)
        Me.TextBoxNote.Multiline = True
        Me.TextBoxNote.Name = "TextBoxNote"
        Me.TextBoxNote.ReadOnly = True
        Me.TextBoxNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNote.Size = New System.Drawing.Size(560, 48)
        Me.TextBoxNote.TabIndex = 61
        Me.TextBoxNote.Text = "TextBoxNote"
        '
        'LabelOperatoreApprovazione
        '
        Me.LabelOperatoreApprovazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelOperatoreApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreApprovazione.Location = New System.Drawing.Point(8, 104)
        Me.LabelOperatoreApprovazione.Name = "LabelOperatoreApprovazione"
        Me.LabelOperatoreApprovazione.Size = New System.Drawing.Size(224, 16)
        Me.LabelOperatoreApprovazione.TabIndex = 63
        Me.LabelOperatoreApprovazione.Text = "LabelOperatoreApprovazione"
        '
        'LabelDescrizioneOperatoreApprovazione
        '
        Me.LabelDescrizioneOperatoreApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneOperatoreApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneOperatoreApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneOperatoreApprovazione.Location = New System.Drawing.Point(8, 88)
        Me.LabelDescrizioneOperatoreApprovazione.Name = "LabelDescrizioneOperatoreApprovazione"
        Me.LabelDescrizioneOperatoreApprovazione.Size = New System.Drawing.Size(224, 16)
        Me.LabelDescrizioneOperatoreApprovazione.TabIndex = 62
        Me.LabelDescrizioneOperatoreApprovazione.Text = "Operatore blocco approvazione"
        Me.LabelDescrizioneOperatoreApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDataApprovazione
        '
        Me.LabelDataApprovazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataApprovazione.Location = New System.Drawing.Point(240, 104)
        Me.LabelDataApprovazione.Name = "LabelDataApprovazione"
        Me.LabelDataApprovazione.Size = New System.Drawing.Size(160, 16)
        Me.LabelDataApprovazione.TabIndex = 65
        Me.LabelDataApprovazione.Text = "LabelDataApprovazione"
        '
        'LabelDescrizioneDataApprovazione
        '
        Me.LabelDescrizioneDataApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataApprovazione.Location = New System.Drawing.Point(240, 88)
        Me.LabelDescrizioneDataApprovazione.Name = "LabelDescrizioneDataApprovazione"
        Me.LabelDescrizioneDataApprovazione.Size = New System.Drawing.Size(160, 16)
        Me.LabelDescrizioneDataApprovazione.TabIndex = 64
        Me.LabelDescrizioneDataApprovazione.Text = "Data blocco approvazione"
        Me.LabelDescrizioneDataApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDataUltimaModifica
        '
        Me.LabelDataUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataUltimaModifica.Location = New System.Drawing.Point(240, 216)
        Me.LabelDataUltimaModifica.Name = "LabelDataUltimaModifica"
        Me.LabelDataUltimaModifica.Size = New System.Drawing.Size(152, 16)
        Me.LabelDataUltimaModifica.TabIndex = 69
        Me.LabelDataUltimaModifica.Text = "LabelDataUltimaModifica"
        '
        'LabelDescrizioneDataUltimaModifica
        '
        Me.LabelDescrizioneDataUltimaModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataUltimaModifica.Location = New System.Drawing.Point(240, 200)
        Me.LabelDescrizioneDataUltimaModifica.Name = "LabelDescrizioneDataUltimaModifica"
        Me.LabelDescrizioneDataUltimaModifica.Size = New System.Drawing.Size(152, 16)
        Me.LabelDescrizioneDataUltimaModifica.TabIndex = 68
        Me.LabelDescrizioneDataUltimaModifica.Text = "Data ultima modifica"
        Me.LabelDescrizioneDataUltimaModifica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOperatoreUltimaModifica
        '
        Me.LabelOperatoreUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelOperatoreUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreUltimaModifica.Location = New System.Drawing.Point(8, 216)
        Me.LabelOperatoreUltimaModifica.Name = "LabelOperatoreUltimaModifica"
        Me.LabelOperatoreUltimaModifica.Size = New System.Drawing.Size(224, 16)
        Me.LabelOperatoreUltimaModifica.TabIndex = 67
        Me.LabelOperatoreUltimaModifica.Text = "LabelOperatoreUltimaModifica"
        '
        'LabelDescrizioneOperatoreUltimaModifica
        '
        Me.LabelDescrizioneOperatoreUltimaModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneOperatoreUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneOperatoreUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneOperatoreUltimaModifica.Location = New System.Drawing.Point(8, 200)
        Me.LabelDescrizioneOperatoreUltimaModifica.Name = "LabelDescrizioneOperatoreUltimaModifica"
        Me.LabelDescrizioneOperatoreUltimaModifica.Size = New System.Drawing.Size(224, 16)
        Me.LabelDescrizioneOperatoreUltimaModifica.TabIndex = 66
        Me.LabelDescrizioneOperatoreUltimaModifica.Text = "Operatore ultima modifica"
        Me.LabelDescrizioneOperatoreUltimaModifica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelStatoApprovazioneLocale
        '
        Me.LabelStatoApprovazioneLocale.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoApprovazioneLocale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoApprovazioneLocale.Location = New System.Drawing.Point(136, 24)
        Me.LabelStatoApprovazioneLocale.Name = "LabelStatoApprovazioneLocale"
        Me.LabelStatoApprovazioneLocale.Size = New System.Drawing.Size(168, 16)
        Me.LabelStatoApprovazioneLocale.TabIndex = 71
        Me.LabelStatoApprovazioneLocale.Text = "LabelStatoApprovazioneLocale"
        '
        'LabelDescrizioneStatoApprovazioneLocale
        '
        Me.LabelDescrizioneStatoApprovazioneLocale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneStatoApprovazioneLocale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneStatoApprovazioneLocale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneStatoApprovazioneLocale.Location = New System.Drawing.Point(136, 8)
        Me.LabelDescrizioneStatoApprovazioneLocale.Name = "LabelDescrizioneStatoApprovazioneLocale"
        Me.LabelDescrizioneStatoApprovazioneLocale.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneStatoApprovazioneLocale.TabIndex = 70
        Me.LabelDescrizioneStatoApprovazioneLocale.Text = "Stato approvazione locale"
        Me.LabelDescrizioneStatoApprovazioneLocale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTipoOggetto
        '
        Me.LabelTipoOggetto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTipoOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoOggetto.Location = New System.Drawing.Point(8, 64)
        Me.LabelTipoOggetto.Name = "LabelTipoOggetto"
        Me.LabelTipoOggetto.Size = New System.Drawing.Size(120, 16)
        Me.LabelTipoOggetto.TabIndex = 73
        Me.LabelTipoOggetto.Text = "LabelTipoOggetto"
        '
        'LabelDescrizioneTipoOggetto
        '
        Me.LabelDescrizioneTipoOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTipoOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoOggetto.Location = New System.Drawing.Point(8, 48)
        Me.LabelDescrizioneTipoOggetto.Name = "LabelDescrizioneTipoOggetto"
        Me.LabelDescrizioneTipoOggetto.Size = New System.Drawing.Size(120, 16)
        Me.LabelDescrizioneTipoOggetto.TabIndex = 72
        Me.LabelDescrizioneTipoOggetto.Text = "Tipo oggetto"
        Me.LabelDescrizioneTipoOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAmbito
        '
        Me.LabelAmbito.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelAmbito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAmbito.Location = New System.Drawing.Point(24, 24)
        Me.LabelAmbito.Name = "LabelAmbito"
        Me.LabelAmbito.Size = New System.Drawing.Size(104, 16)
        Me.LabelAmbito.TabIndex = 77
        Me.LabelAmbito.Text = "LabelAmbito"
        '
        'LabelDescrizioneAmbito
        '
        Me.LabelDescrizioneAmbito.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneAmbito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneAmbito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneAmbito.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneAmbito.Name = "LabelDescrizioneAmbito"
        Me.LabelDescrizioneAmbito.Size = New System.Drawing.Size(120, 16)
        Me.LabelDescrizioneAmbito.TabIndex = 76
        Me.LabelDescrizioneAmbito.Text = "Ambito"
        Me.LabelDescrizioneAmbito.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBoxAmministratoreAutorizzato
        '
        Me.PictureBoxAmministratoreAutorizzato.Image = CType(resources.GetObject("PictureBoxAmministratoreAutorizzato.Image"), System.Drawing.Image)
        Me.PictureBoxAmministratoreAutorizzato.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxAmministratoreAutorizzato.Name = "PictureBoxAmministratoreAutorizzato"
        Me.PictureBoxAmministratoreAutorizzato.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxAmministratoreAutorizzato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxAmministratoreAutorizzato.TabIndex = 78
        Me.PictureBoxAmministratoreAutorizzato.TabStop = False
        '
        'LabelStatoApprovazioneComplessivo
        '
        Me.LabelStatoApprovazioneComplessivo.BackColor = System.Drawing.SystemColors.Window
        Me.LabelStatoApprovazioneComplessivo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelStatoApprovazioneComplessivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelStatoApprovazioneComplessivo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelStatoApprovazioneComplessivo.Location = New System.Drawing.Point(312, 24)
        Me.LabelStatoApprovazioneComplessivo.Name = "LabelStatoApprovazioneComplessivo"
        Me.LabelStatoApprovazioneComplessivo.Size = New System.Drawing.Size(168, 16)
        Me.LabelStatoApprovazioneComplessivo.TabIndex = 80
        Me.LabelStatoApprovazioneComplessivo.Text = "LabelStatoApprovazioneComplessivo"
        '
        'LabelDescrizioneStatoApprovazioneComplessivo
        '
        Me.LabelDescrizioneStatoApprovazioneComplessivo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneStatoApprovazioneComplessivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneStatoApprovazioneComplessivo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneStatoApprovazioneComplessivo.Location = New System.Drawing.Point(312, 8)
        Me.LabelDescrizioneStatoApprovazioneComplessivo.Name = "LabelDescrizioneStatoApprovazioneComplessivo"
        Me.LabelDescrizioneStatoApprovazioneComplessivo.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneStatoApprovazioneComplessivo.TabIndex = 79
        Me.LabelDescrizioneStatoApprovazioneComplessivo.Text = "Stato approvazione complessivo"
        Me.LabelDescrizioneStatoApprovazioneComplessivo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormProprietàAmministratoreLocale
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(576, 258)
        Me.Controls.Add(Me.LabelStatoApprovazioneComplessivo)
        Me.Controls.Add(Me.LabelDescrizioneStatoApprovazioneComplessivo)
        Me.Controls.Add(Me.PictureBoxAmministratoreAutorizzato)
        Me.Controls.Add(Me.LabelAmbito)
        Me.Controls.Add(Me.LabelDescrizioneAmbito)
        Me.Controls.Add(Me.LabelTipoOggetto)
        Me.Controls.Add(Me.LabelDescrizioneTipoOggetto)
        Me.Controls.Add(Me.LabelStatoApprovazioneLocale)
        Me.Controls.Add(Me.LabelDescrizioneStatoApprovazioneLocale)
        Me.Controls.Add(Me.LabelDataUltimaModifica)
        Me.Controls.Add(Me.LabelDescrizioneDataUltimaModifica)
        Me.Controls.Add(Me.LabelOperatoreUltimaModifica)
        Me.Controls.Add(Me.LabelDescrizioneOperatoreUltimaModifica)
        Me.Controls.Add(Me.LabelDataApprovazione)
        Me.Controls.Add(Me.LabelDescrizioneDataApprovazione)
        Me.Controls.Add(Me.LabelOperatoreApprovazione)
        Me.Controls.Add(Me.LabelDescrizioneOperatoreApprovazione)
        Me.Controls.Add(Me.TextBoxNote)
        Me.Controls.Add(Me.LabelDescrizioneNote)
        Me.Controls.Add(Me.LabelDataScadenzaApprovazione)
        Me.Controls.Add(Me.LabelDescrizioneDataScadenzaApprovazione)
        Me.Controls.Add(Me.LabelRilevatoAutomaticamente)
        Me.Controls.Add(Me.LabelDescrizioneTipoRilevazione)
        Me.Controls.Add(Me.LabelNomeOggetto)
        Me.Controls.Add(Me.LabelDescrizioneNomeOggetto)
        Me.Controls.Add(Me.LabelNomeDominio)
        Me.Controls.Add(Me.LabelDescrizioneNomeDominio)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProprietàAmministratoreLocale"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAlberoAmministratoriProprietàAmministratore"
        CType(Me.PictureBoxAmministratoreAutorizzato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents LabelNomeDominio As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNomeDominio As System.Windows.Forms.Label
    Friend WithEvents LabelNomeOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNomeOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTipoRilevazione As System.Windows.Forms.Label
    Friend WithEvents LabelRilevatoAutomaticamente As System.Windows.Forms.Label
    Friend WithEvents LabelDataScadenzaApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataScadenzaApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNote As System.Windows.Forms.Label
    Friend WithEvents TextBoxNote As System.Windows.Forms.TextBox
    Friend WithEvents LabelOperatoreApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOperatoreApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOperatoreUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelStatoApprovazioneLocale As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneStatoApprovazioneLocale As System.Windows.Forms.Label
    Friend WithEvents LabelTipoOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTipoOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelAmbito As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneAmbito As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAmministratoreAutorizzato As System.Windows.Forms.PictureBox
    Friend WithEvents LabelStatoApprovazioneComplessivo As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneStatoApprovazioneComplessivo As System.Windows.Forms.Label

End Class

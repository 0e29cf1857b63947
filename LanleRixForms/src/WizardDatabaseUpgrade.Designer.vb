<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardDatabaseUpgrade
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
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardDatabaseUpgrade))
      Me.Panel1Introduzione = New System.Windows.Forms.Panel()
      Me.LabelPanel1TitoloIntroduzione = New System.Windows.Forms.Label()
      Me.Panel2DatiVari = New System.Windows.Forms.Panel()
      Me.LabelPanel2TitoloDatiVari = New System.Windows.Forms.Label()
      Me.Panel3DatiVari = New System.Windows.Forms.Panel()
      Me.LabelPanel3TitoloDatiVari = New System.Windows.Forms.Label()
      Me.Panel4RiepilogoPrimaDiEsegui = New System.Windows.Forms.Panel()
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui = New System.Windows.Forms.Label()
      Me.Panel5EsecuzioneComando = New System.Windows.Forms.Panel()
      Me.LabelPanel5ProgressBar = New System.Windows.Forms.Label()
      Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
      Me.LabelPanel5TitoloEsecuzioneComando = New System.Windows.Forms.Label()
      Me.Panel6Conclusione = New System.Windows.Forms.Panel()
      Me.LabelPanel6TitoloConclusione = New System.Windows.Forms.Label()
      Me.LabelInizio = New System.Windows.Forms.Label()
      Me.LabelSplashSpiegazione = New System.Windows.Forms.Label()
      Me.LabelNomeServerRemoto = New System.Windows.Forms.Label()
      Me.TextBoxNomeServerRemoto = New System.Windows.Forms.TextBox()
      Me.LabelConnessione = New System.Windows.Forms.Label()
      Me.TextBoxUtenteCorrente = New System.Windows.Forms.TextBox()
      Me.LabelUtenteCorrente = New System.Windows.Forms.Label()
      Me.TextBoxNomeDataBase = New System.Windows.Forms.TextBox()
      Me.LabelNomeDataBase = New System.Windows.Forms.Label()
      Me.LabelTipoLicenza = New System.Windows.Forms.Label()
      Me.LabelVersioneLicenza = New System.Windows.Forms.Label()
      Me.LabelVersioneLicenza2 = New System.Windows.Forms.Label()
      Me.LabelTipoLicenza2 = New System.Windows.Forms.Label()
      Me.TextBoxOggetti = New System.Windows.Forms.TextBox()
      Me.TextBoxOggettiAggiornabili = New System.Windows.Forms.TextBox()
      Me.TextBoxStringaLicenza = New System.Windows.Forms.TextBox()
      Me.LabelNumeroOggetti = New System.Windows.Forms.Label()
      Me.LabelNumeroOggettiAggiornabili = New System.Windows.Forms.Label()
      Me.LabelStringaLicenza = New System.Windows.Forms.Label()
      Me.LabelAvvisoLicenzaIncompatibile = New System.Windows.Forms.Label()
      Me.LabelAvvisoLicenza = New System.Windows.Forms.Label()
      Me.LabelDatabaseLicenziato = New System.Windows.Forms.Label()
      Me.LabelAvvisoLicenzaNext = New System.Windows.Forms.Label()
      Me.LabelAvvioAggiornamentoAvvisoBackup = New System.Windows.Forms.Label()
      Me.LabelAvvioAggiornamento = New System.Windows.Forms.Label()
      Me.LabelAvvioAggiornamentoAvvisoImportante = New System.Windows.Forms.Label()
      Me.LabelAvvioAggiornamentoSpiegazione = New System.Windows.Forms.Label()
      Me.LabelAvvioAggiornamentoNotaFinale = New System.Windows.Forms.Label()
      Me.Panel1Introduzione.SuspendLayout()
      Me.Panel2DatiVari.SuspendLayout()
      Me.Panel3DatiVari.SuspendLayout()
      Me.Panel4RiepilogoPrimaDiEsegui.SuspendLayout()
      Me.Panel5EsecuzioneComando.SuspendLayout()
      Me.Panel6Conclusione.SuspendLayout()
      Me.SuspendLayout()
      '
      'Panel1Introduzione
      '
      Me.Panel1Introduzione.Controls.Add(Me.LabelInizio)
      Me.Panel1Introduzione.Controls.Add(Me.LabelSplashSpiegazione)
      Me.Panel1Introduzione.Controls.Add(Me.LabelPanel1TitoloIntroduzione)
      Me.Panel1Introduzione.Location = New System.Drawing.Point(8, 280)
      Me.Panel1Introduzione.Name = "Panel1Introduzione"
      Me.Panel1Introduzione.Size = New System.Drawing.Size(712, 304)
      Me.Panel1Introduzione.TabIndex = 6
      '
      'LabelPanel1TitoloIntroduzione
      '
      Me.LabelPanel1TitoloIntroduzione.BackColor = System.Drawing.Color.White
      Me.LabelPanel1TitoloIntroduzione.Dock = System.Windows.Forms.DockStyle.Top
      Me.LabelPanel1TitoloIntroduzione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.LabelPanel1TitoloIntroduzione.Location = New System.Drawing.Point(0, 0)
      Me.LabelPanel1TitoloIntroduzione.Name = "LabelPanel1TitoloIntroduzione"
      Me.LabelPanel1TitoloIntroduzione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
      Me.LabelPanel1TitoloIntroduzione.Size = New System.Drawing.Size(712, 48)
      Me.LabelPanel1TitoloIntroduzione.TabIndex = 126
      Me.LabelPanel1TitoloIntroduzione.Text = "Panel 1 introduzione"
      Me.LabelPanel1TitoloIntroduzione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Panel2DatiVari
      '
      Me.Panel2DatiVari.Controls.Add(Me.TextBoxUtenteCorrente)
      Me.Panel2DatiVari.Controls.Add(Me.LabelUtenteCorrente)
      Me.Panel2DatiVari.Controls.Add(Me.TextBoxNomeDataBase)
      Me.Panel2DatiVari.Controls.Add(Me.LabelNomeDataBase)
      Me.Panel2DatiVari.Controls.Add(Me.LabelConnessione)
      Me.Panel2DatiVari.Controls.Add(Me.LabelNomeServerRemoto)
      Me.Panel2DatiVari.Controls.Add(Me.TextBoxNomeServerRemoto)
      Me.Panel2DatiVari.Controls.Add(Me.LabelPanel2TitoloDatiVari)
      Me.Panel2DatiVari.Location = New System.Drawing.Point(48, 240)
      Me.Panel2DatiVari.Name = "Panel2DatiVari"
      Me.Panel2DatiVari.Size = New System.Drawing.Size(712, 304)
      Me.Panel2DatiVari.TabIndex = 8
      '
      'LabelPanel2TitoloDatiVari
      '
      Me.LabelPanel2TitoloDatiVari.BackColor = System.Drawing.Color.White
      Me.LabelPanel2TitoloDatiVari.Dock = System.Windows.Forms.DockStyle.Top
      Me.LabelPanel2TitoloDatiVari.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.LabelPanel2TitoloDatiVari.Location = New System.Drawing.Point(0, 0)
      Me.LabelPanel2TitoloDatiVari.Name = "LabelPanel2TitoloDatiVari"
      Me.LabelPanel2TitoloDatiVari.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
      Me.LabelPanel2TitoloDatiVari.Size = New System.Drawing.Size(712, 48)
      Me.LabelPanel2TitoloDatiVari.TabIndex = 126
      Me.LabelPanel2TitoloDatiVari.Text = "Panel 2 Dati vari"
      Me.LabelPanel2TitoloDatiVari.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Panel3DatiVari
      '
      Me.Panel3DatiVari.Controls.Add(Me.LabelTipoLicenza)
      Me.Panel3DatiVari.Controls.Add(Me.LabelVersioneLicenza)
      Me.Panel3DatiVari.Controls.Add(Me.LabelVersioneLicenza2)
      Me.Panel3DatiVari.Controls.Add(Me.LabelTipoLicenza2)
      Me.Panel3DatiVari.Controls.Add(Me.TextBoxOggetti)
      Me.Panel3DatiVari.Controls.Add(Me.TextBoxOggettiAggiornabili)
      Me.Panel3DatiVari.Controls.Add(Me.TextBoxStringaLicenza)
      Me.Panel3DatiVari.Controls.Add(Me.LabelNumeroOggetti)
      Me.Panel3DatiVari.Controls.Add(Me.LabelNumeroOggettiAggiornabili)
      Me.Panel3DatiVari.Controls.Add(Me.LabelStringaLicenza)
      Me.Panel3DatiVari.Controls.Add(Me.LabelAvvisoLicenzaIncompatibile)
      Me.Panel3DatiVari.Controls.Add(Me.LabelAvvisoLicenza)
      Me.Panel3DatiVari.Controls.Add(Me.LabelDatabaseLicenziato)
      Me.Panel3DatiVari.Controls.Add(Me.LabelAvvisoLicenzaNext)
      Me.Panel3DatiVari.Controls.Add(Me.LabelPanel3TitoloDatiVari)
      Me.Panel3DatiVari.Location = New System.Drawing.Point(96, 200)
      Me.Panel3DatiVari.Name = "Panel3DatiVari"
      Me.Panel3DatiVari.Size = New System.Drawing.Size(712, 304)
      Me.Panel3DatiVari.TabIndex = 10
      '
      'LabelPanel3TitoloDatiVari
      '
      Me.LabelPanel3TitoloDatiVari.BackColor = System.Drawing.Color.White
      Me.LabelPanel3TitoloDatiVari.Dock = System.Windows.Forms.DockStyle.Top
      Me.LabelPanel3TitoloDatiVari.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.LabelPanel3TitoloDatiVari.Location = New System.Drawing.Point(0, 0)
      Me.LabelPanel3TitoloDatiVari.Name = "LabelPanel3TitoloDatiVari"
      Me.LabelPanel3TitoloDatiVari.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
      Me.LabelPanel3TitoloDatiVari.Size = New System.Drawing.Size(712, 48)
      Me.LabelPanel3TitoloDatiVari.TabIndex = 126
      Me.LabelPanel3TitoloDatiVari.Text = "Panel 3 Dati vari"
      Me.LabelPanel3TitoloDatiVari.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Panel4RiepilogoPrimaDiEsegui
      '
      Me.Panel4RiepilogoPrimaDiEsegui.Controls.Add(Me.LabelAvvioAggiornamentoAvvisoBackup)
      Me.Panel4RiepilogoPrimaDiEsegui.Controls.Add(Me.LabelAvvioAggiornamento)
      Me.Panel4RiepilogoPrimaDiEsegui.Controls.Add(Me.LabelAvvioAggiornamentoAvvisoImportante)
      Me.Panel4RiepilogoPrimaDiEsegui.Controls.Add(Me.LabelAvvioAggiornamentoSpiegazione)
      Me.Panel4RiepilogoPrimaDiEsegui.Controls.Add(Me.LabelAvvioAggiornamentoNotaFinale)
      Me.Panel4RiepilogoPrimaDiEsegui.Controls.Add(Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui)
      Me.Panel4RiepilogoPrimaDiEsegui.Location = New System.Drawing.Point(144, 152)
      Me.Panel4RiepilogoPrimaDiEsegui.Name = "Panel4RiepilogoPrimaDiEsegui"
      Me.Panel4RiepilogoPrimaDiEsegui.Size = New System.Drawing.Size(712, 304)
      Me.Panel4RiepilogoPrimaDiEsegui.TabIndex = 11
      '
      'LabelPanel4TitoloRiepilogoPrimaDiEsegui
      '
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.BackColor = System.Drawing.Color.White
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Dock = System.Windows.Forms.DockStyle.Top
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Location = New System.Drawing.Point(0, 0)
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Name = "LabelPanel4TitoloRiepilogoPrimaDiEsegui"
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Size = New System.Drawing.Size(712, 48)
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.TabIndex = 126
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.Text = "Panel 4 Riepilogo prima di esegui"
      Me.LabelPanel4TitoloRiepilogoPrimaDiEsegui.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Panel5EsecuzioneComando
      '
      Me.Panel5EsecuzioneComando.Controls.Add(Me.LabelPanel5ProgressBar)
      Me.Panel5EsecuzioneComando.Controls.Add(Me.ProgressBar1)
      Me.Panel5EsecuzioneComando.Controls.Add(Me.LabelPanel5TitoloEsecuzioneComando)
      Me.Panel5EsecuzioneComando.Location = New System.Drawing.Point(192, 104)
      Me.Panel5EsecuzioneComando.Name = "Panel5EsecuzioneComando"
      Me.Panel5EsecuzioneComando.Size = New System.Drawing.Size(712, 304)
      Me.Panel5EsecuzioneComando.TabIndex = 12
      '
      'LabelPanel5ProgressBar
      '
      Me.LabelPanel5ProgressBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelPanel5ProgressBar.Location = New System.Drawing.Point(16, 133)
      Me.LabelPanel5ProgressBar.Name = "LabelPanel5ProgressBar"
      Me.LabelPanel5ProgressBar.Size = New System.Drawing.Size(208, 16)
      Me.LabelPanel5ProgressBar.TabIndex = 130
      Me.LabelPanel5ProgressBar.Text = "Caricamento in corso"
      '
      'ProgressBar1
      '
      Me.ProgressBar1.Location = New System.Drawing.Point(16, 149)
      Me.ProgressBar1.Name = "ProgressBar1"
      Me.ProgressBar1.Size = New System.Drawing.Size(680, 23)
      Me.ProgressBar1.TabIndex = 129
      '
      'LabelPanel5TitoloEsecuzioneComando
      '
      Me.LabelPanel5TitoloEsecuzioneComando.BackColor = System.Drawing.Color.White
      Me.LabelPanel5TitoloEsecuzioneComando.Dock = System.Windows.Forms.DockStyle.Top
      Me.LabelPanel5TitoloEsecuzioneComando.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.LabelPanel5TitoloEsecuzioneComando.Location = New System.Drawing.Point(0, 0)
      Me.LabelPanel5TitoloEsecuzioneComando.Name = "LabelPanel5TitoloEsecuzioneComando"
      Me.LabelPanel5TitoloEsecuzioneComando.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
      Me.LabelPanel5TitoloEsecuzioneComando.Size = New System.Drawing.Size(712, 48)
      Me.LabelPanel5TitoloEsecuzioneComando.TabIndex = 126
      Me.LabelPanel5TitoloEsecuzioneComando.Text = "Panel 5 Esecuzione comando"
      Me.LabelPanel5TitoloEsecuzioneComando.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Panel6Conclusione
      '
      Me.Panel6Conclusione.Controls.Add(Me.LabelPanel6TitoloConclusione)
      Me.Panel6Conclusione.Location = New System.Drawing.Point(240, 48)
      Me.Panel6Conclusione.Name = "Panel6Conclusione"
      Me.Panel6Conclusione.Size = New System.Drawing.Size(712, 304)
      Me.Panel6Conclusione.TabIndex = 13
      '
      'LabelPanel6TitoloConclusione
      '
      Me.LabelPanel6TitoloConclusione.BackColor = System.Drawing.Color.White
      Me.LabelPanel6TitoloConclusione.Dock = System.Windows.Forms.DockStyle.Top
      Me.LabelPanel6TitoloConclusione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.LabelPanel6TitoloConclusione.Location = New System.Drawing.Point(0, 0)
      Me.LabelPanel6TitoloConclusione.Name = "LabelPanel6TitoloConclusione"
      Me.LabelPanel6TitoloConclusione.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
      Me.LabelPanel6TitoloConclusione.Size = New System.Drawing.Size(712, 48)
      Me.LabelPanel6TitoloConclusione.TabIndex = 126
      Me.LabelPanel6TitoloConclusione.Text = "Panel conclusione"
      Me.LabelPanel6TitoloConclusione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'LabelInizio
      '
      Me.LabelInizio.BackColor = System.Drawing.Color.White
      Me.LabelInizio.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.LabelInizio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelInizio.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelInizio.Location = New System.Drawing.Point(8, 56)
      Me.LabelInizio.Name = "LabelInizio"
      Me.LabelInizio.Size = New System.Drawing.Size(232, 16)
      Me.LabelInizio.TabIndex = 128
      Me.LabelInizio.Text = "Inizio"
      Me.LabelInizio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'LabelSplashSpiegazione
      '
      Me.LabelSplashSpiegazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelSplashSpiegazione.Location = New System.Drawing.Point(8, 112)
      Me.LabelSplashSpiegazione.Name = "LabelSplashSpiegazione"
      Me.LabelSplashSpiegazione.Size = New System.Drawing.Size(696, 40)
      Me.LabelSplashSpiegazione.TabIndex = 127
      Me.LabelSplashSpiegazione.Text = "La procedura richiederà una connessione valida ad un server Microsoft SQL Server " & _
        "2005 (o versione superiore) e un database LanleRix da aggiornare. Premere avanti pe" & _
        "r proseguire."
      '
      'LabelNomeServerRemoto
      '
      Me.LabelNomeServerRemoto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelNomeServerRemoto.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelNomeServerRemoto.Location = New System.Drawing.Point(88, 96)
      Me.LabelNomeServerRemoto.Name = "LabelNomeServerRemoto"
      Me.LabelNomeServerRemoto.Size = New System.Drawing.Size(112, 16)
      Me.LabelNomeServerRemoto.TabIndex = 127
      Me.LabelNomeServerRemoto.Text = "Nome server\istanza"
      Me.LabelNomeServerRemoto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'TextBoxNomeServerRemoto
      '
      Me.TextBoxNomeServerRemoto.Location = New System.Drawing.Point(208, 96)
      Me.TextBoxNomeServerRemoto.Name = "TextBoxNomeServerRemoto"
      Me.TextBoxNomeServerRemoto.ReadOnly = True
      Me.TextBoxNomeServerRemoto.Size = New System.Drawing.Size(288, 20)
      Me.TextBoxNomeServerRemoto.TabIndex = 128
      Me.TextBoxNomeServerRemoto.Text = "TextBoxNomeServerRemoto"
      '
      'LabelConnessione
      '
      Me.LabelConnessione.BackColor = System.Drawing.Color.White
      Me.LabelConnessione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.LabelConnessione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelConnessione.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelConnessione.Location = New System.Drawing.Point(8, 56)
      Me.LabelConnessione.Name = "LabelConnessione"
      Me.LabelConnessione.Size = New System.Drawing.Size(232, 16)
      Me.LabelConnessione.TabIndex = 129
      Me.LabelConnessione.Text = "Connessione"
      Me.LabelConnessione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'TextBoxUtenteCorrente
      '
      Me.TextBoxUtenteCorrente.AcceptsReturn = True
      Me.TextBoxUtenteCorrente.Location = New System.Drawing.Point(206, 160)
      Me.TextBoxUtenteCorrente.Name = "TextBoxUtenteCorrente"
      Me.TextBoxUtenteCorrente.ReadOnly = True
      Me.TextBoxUtenteCorrente.Size = New System.Drawing.Size(240, 20)
      Me.TextBoxUtenteCorrente.TabIndex = 132
      Me.TextBoxUtenteCorrente.Text = "TextBoxUtenteCorrente"
      '
      'LabelUtenteCorrente
      '
      Me.LabelUtenteCorrente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelUtenteCorrente.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelUtenteCorrente.Location = New System.Drawing.Point(86, 160)
      Me.LabelUtenteCorrente.Name = "LabelUtenteCorrente"
      Me.LabelUtenteCorrente.Size = New System.Drawing.Size(112, 16)
      Me.LabelUtenteCorrente.TabIndex = 133
      Me.LabelUtenteCorrente.Text = "Utente corrente"
      Me.LabelUtenteCorrente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'TextBoxNomeDataBase
      '
      Me.TextBoxNomeDataBase.Location = New System.Drawing.Point(206, 128)
      Me.TextBoxNomeDataBase.Name = "TextBoxNomeDataBase"
      Me.TextBoxNomeDataBase.ReadOnly = True
      Me.TextBoxNomeDataBase.Size = New System.Drawing.Size(176, 20)
      Me.TextBoxNomeDataBase.TabIndex = 131
      Me.TextBoxNomeDataBase.Text = "TextBoxNomeDataBase"
      '
      'LabelNomeDataBase
      '
      Me.LabelNomeDataBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelNomeDataBase.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelNomeDataBase.Location = New System.Drawing.Point(16, 128)
      Me.LabelNomeDataBase.Name = "LabelNomeDataBase"
      Me.LabelNomeDataBase.Size = New System.Drawing.Size(184, 16)
      Me.LabelNomeDataBase.TabIndex = 130
      Me.LabelNomeDataBase.Text = "Nome del database da aggiornare"
      Me.LabelNomeDataBase.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'LabelTipoLicenza
      '
      Me.LabelTipoLicenza.BackColor = System.Drawing.Color.White
      Me.LabelTipoLicenza.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.LabelTipoLicenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelTipoLicenza.ForeColor = System.Drawing.Color.Red
      Me.LabelTipoLicenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelTipoLicenza.Location = New System.Drawing.Point(224, 144)
      Me.LabelTipoLicenza.Name = "LabelTipoLicenza"
      Me.LabelTipoLicenza.Size = New System.Drawing.Size(144, 16)
      Me.LabelTipoLicenza.TabIndex = 140
      Me.LabelTipoLicenza.Text = "LabelTipoLicenza"
      Me.LabelTipoLicenza.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'LabelVersioneLicenza
      '
      Me.LabelVersioneLicenza.BackColor = System.Drawing.Color.White
      Me.LabelVersioneLicenza.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.LabelVersioneLicenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelVersioneLicenza.ForeColor = System.Drawing.SystemColors.ControlText
      Me.LabelVersioneLicenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelVersioneLicenza.Location = New System.Drawing.Point(440, 144)
      Me.LabelVersioneLicenza.Name = "LabelVersioneLicenza"
      Me.LabelVersioneLicenza.Size = New System.Drawing.Size(112, 16)
      Me.LabelVersioneLicenza.TabIndex = 139
      Me.LabelVersioneLicenza.Text = "LabelVersioneLicenza"
      Me.LabelVersioneLicenza.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'LabelVersioneLicenza2
      '
      Me.LabelVersioneLicenza2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelVersioneLicenza2.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelVersioneLicenza2.Location = New System.Drawing.Point(376, 144)
      Me.LabelVersioneLicenza2.Name = "LabelVersioneLicenza2"
      Me.LabelVersioneLicenza2.Size = New System.Drawing.Size(64, 16)
      Me.LabelVersioneLicenza2.TabIndex = 138
      Me.LabelVersioneLicenza2.Text = "Versione"
      Me.LabelVersioneLicenza2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'LabelTipoLicenza2
      '
      Me.LabelTipoLicenza2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelTipoLicenza2.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelTipoLicenza2.Location = New System.Drawing.Point(112, 144)
      Me.LabelTipoLicenza2.Name = "LabelTipoLicenza2"
      Me.LabelTipoLicenza2.Size = New System.Drawing.Size(104, 16)
      Me.LabelTipoLicenza2.TabIndex = 137
      Me.LabelTipoLicenza2.Text = "Tipo licenza"
      Me.LabelTipoLicenza2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'TextBoxOggetti
      '
      Me.TextBoxOggetti.Location = New System.Drawing.Point(416, 208)
      Me.TextBoxOggetti.Name = "TextBoxOggetti"
      Me.TextBoxOggetti.ReadOnly = True
      Me.TextBoxOggetti.Size = New System.Drawing.Size(136, 20)
      Me.TextBoxOggetti.TabIndex = 136
      Me.TextBoxOggetti.Text = "TextBoxOggetti"
      Me.TextBoxOggetti.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'TextBoxOggettiAggiornabili
      '
      Me.TextBoxOggettiAggiornabili.Location = New System.Drawing.Point(416, 232)
      Me.TextBoxOggettiAggiornabili.Name = "TextBoxOggettiAggiornabili"
      Me.TextBoxOggettiAggiornabili.ReadOnly = True
      Me.TextBoxOggettiAggiornabili.Size = New System.Drawing.Size(136, 20)
      Me.TextBoxOggettiAggiornabili.TabIndex = 134
      Me.TextBoxOggettiAggiornabili.Text = "TextBoxOggettiAggiornabili"
      Me.TextBoxOggettiAggiornabili.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
      '
      'TextBoxStringaLicenza
      '
      Me.TextBoxStringaLicenza.Location = New System.Drawing.Point(224, 168)
      Me.TextBoxStringaLicenza.Multiline = True
      Me.TextBoxStringaLicenza.Name = "TextBoxStringaLicenza"
      Me.TextBoxStringaLicenza.ReadOnly = True
      Me.TextBoxStringaLicenza.Size = New System.Drawing.Size(328, 32)
      Me.TextBoxStringaLicenza.TabIndex = 132
      Me.TextBoxStringaLicenza.Text = "TextBoxStringaLicenza"
      '
      'LabelNumeroOggetti
      '
      Me.LabelNumeroOggetti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelNumeroOggetti.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelNumeroOggetti.Location = New System.Drawing.Point(64, 208)
      Me.LabelNumeroOggetti.Name = "LabelNumeroOggetti"
      Me.LabelNumeroOggetti.Size = New System.Drawing.Size(343, 16)
      Me.LabelNumeroOggetti.TabIndex = 135
      Me.LabelNumeroOggetti.Text = "Numero oggetti creabili nel database"
      Me.LabelNumeroOggetti.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'LabelNumeroOggettiAggiornabili
      '
      Me.LabelNumeroOggettiAggiornabili.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelNumeroOggettiAggiornabili.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelNumeroOggettiAggiornabili.Location = New System.Drawing.Point(64, 232)
      Me.LabelNumeroOggettiAggiornabili.Name = "LabelNumeroOggettiAggiornabili"
      Me.LabelNumeroOggettiAggiornabili.Size = New System.Drawing.Size(343, 16)
      Me.LabelNumeroOggettiAggiornabili.TabIndex = 133
      Me.LabelNumeroOggettiAggiornabili.Text = "Numero oggetti aggiornabili automaticamente"
      Me.LabelNumeroOggettiAggiornabili.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'LabelStringaLicenza
      '
      Me.LabelStringaLicenza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
      Me.LabelStringaLicenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelStringaLicenza.Location = New System.Drawing.Point(112, 168)
      Me.LabelStringaLicenza.Name = "LabelStringaLicenza"
      Me.LabelStringaLicenza.Size = New System.Drawing.Size(104, 16)
      Me.LabelStringaLicenza.TabIndex = 131
      Me.LabelStringaLicenza.Text = "Licenza"
      Me.LabelStringaLicenza.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'LabelAvvisoLicenzaIncompatibile
      '
      Me.LabelAvvisoLicenzaIncompatibile.BackColor = System.Drawing.Color.White
      Me.LabelAvvisoLicenzaIncompatibile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
      Me.LabelAvvisoLicenzaIncompatibile.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelAvvisoLicenzaIncompatibile.Location = New System.Drawing.Point(8, 88)
      Me.LabelAvvisoLicenzaIncompatibile.Name = "LabelAvvisoLicenzaIncompatibile"
      Me.LabelAvvisoLicenzaIncompatibile.Size = New System.Drawing.Size(696, 48)
      Me.LabelAvvisoLicenzaIncompatibile.TabIndex = 130
      Me.LabelAvvisoLicenzaIncompatibile.Text = resources.GetString("LabelAvvisoLicenzaIncompatibile.Text")
      Me.LabelAvvisoLicenzaIncompatibile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'LabelAvvisoLicenza
      '
      Me.LabelAvvisoLicenza.BackColor = System.Drawing.Color.White
      Me.LabelAvvisoLicenza.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.LabelAvvisoLicenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelAvvisoLicenza.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelAvvisoLicenza.Location = New System.Drawing.Point(8, 56)
      Me.LabelAvvisoLicenza.Name = "LabelAvvisoLicenza"
      Me.LabelAvvisoLicenza.Size = New System.Drawing.Size(200, 16)
      Me.LabelAvvisoLicenza.TabIndex = 127
      Me.LabelAvvisoLicenza.Text = "Avviso licenza"
      Me.LabelAvvisoLicenza.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'LabelDatabaseLicenziato
      '
      Me.LabelDatabaseLicenziato.BackColor = System.Drawing.Color.Red
      Me.LabelDatabaseLicenziato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelDatabaseLicenziato.ForeColor = System.Drawing.Color.White
      Me.LabelDatabaseLicenziato.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelDatabaseLicenziato.Location = New System.Drawing.Point(216, 56)
      Me.LabelDatabaseLicenziato.Name = "LabelDatabaseLicenziato"
      Me.LabelDatabaseLicenziato.Size = New System.Drawing.Size(488, 21)
      Me.LabelDatabaseLicenziato.TabIndex = 129
      Me.LabelDatabaseLicenziato.Text = "Il database specificato è licenziato!"
      Me.LabelDatabaseLicenziato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'LabelAvvisoLicenzaNext
      '
      Me.LabelAvvisoLicenzaNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelAvvisoLicenzaNext.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelAvvisoLicenzaNext.Location = New System.Drawing.Point(8, 264)
      Me.LabelAvvisoLicenzaNext.Name = "LabelAvvisoLicenzaNext"
      Me.LabelAvvisoLicenzaNext.Size = New System.Drawing.Size(696, 24)
      Me.LabelAvvisoLicenzaNext.TabIndex = 128
      Me.LabelAvvisoLicenzaNext.Text = "Premere Avanti per proseguire (al termine sarà necessario caricare una licenza ag" & _
        "giornata)."
      Me.LabelAvvisoLicenzaNext.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'LabelAvvioAggiornamentoAvvisoBackup
      '
      Me.LabelAvvioAggiornamentoAvvisoBackup.BackColor = System.Drawing.Color.White
      Me.LabelAvvioAggiornamentoAvvisoBackup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelAvvioAggiornamentoAvvisoBackup.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelAvvioAggiornamentoAvvisoBackup.Location = New System.Drawing.Point(8, 160)
      Me.LabelAvvioAggiornamentoAvvisoBackup.Name = "LabelAvvioAggiornamentoAvvisoBackup"
      Me.LabelAvvioAggiornamentoAvvisoBackup.Size = New System.Drawing.Size(696, 43)
      Me.LabelAvvioAggiornamentoAvvisoBackup.TabIndex = 131
      Me.LabelAvvioAggiornamentoAvvisoBackup.Text = "Al fine di effettuare l'aggiornamento in totale sicurezza è fondamentale che il da" & _
        "tabase selezionato sia stato preventivamente salvato su un supporto di backup."
      Me.LabelAvvioAggiornamentoAvvisoBackup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'LabelAvvioAggiornamento
      '
      Me.LabelAvvioAggiornamento.BackColor = System.Drawing.Color.White
      Me.LabelAvvioAggiornamento.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.LabelAvvioAggiornamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelAvvioAggiornamento.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelAvvioAggiornamento.Location = New System.Drawing.Point(8, 56)
      Me.LabelAvvioAggiornamento.Name = "LabelAvvioAggiornamento"
      Me.LabelAvvioAggiornamento.Size = New System.Drawing.Size(232, 16)
      Me.LabelAvvioAggiornamento.TabIndex = 127
      Me.LabelAvvioAggiornamento.Text = "Avvio aggiornamento"
      Me.LabelAvvioAggiornamento.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'LabelAvvioAggiornamentoAvvisoImportante
      '
      Me.LabelAvvioAggiornamentoAvvisoImportante.BackColor = System.Drawing.Color.Red
      Me.LabelAvvioAggiornamentoAvvisoImportante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelAvvioAggiornamentoAvvisoImportante.ForeColor = System.Drawing.Color.White
      Me.LabelAvvioAggiornamentoAvvisoImportante.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelAvvioAggiornamentoAvvisoImportante.Location = New System.Drawing.Point(8, 136)
      Me.LabelAvvioAggiornamentoAvvisoImportante.Name = "LabelAvvioAggiornamentoAvvisoImportante"
      Me.LabelAvvioAggiornamentoAvvisoImportante.Size = New System.Drawing.Size(696, 21)
      Me.LabelAvvioAggiornamentoAvvisoImportante.TabIndex = 130
      Me.LabelAvvioAggiornamentoAvvisoImportante.Text = "IMPORTANTE!"
      Me.LabelAvvioAggiornamentoAvvisoImportante.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'LabelAvvioAggiornamentoSpiegazione
      '
      Me.LabelAvvioAggiornamentoSpiegazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelAvvioAggiornamentoSpiegazione.Location = New System.Drawing.Point(8, 88)
      Me.LabelAvvioAggiornamentoSpiegazione.Name = "LabelAvvioAggiornamentoSpiegazione"
      Me.LabelAvvioAggiornamentoSpiegazione.Size = New System.Drawing.Size(472, 16)
      Me.LabelAvvioAggiornamentoSpiegazione.TabIndex = 128
      Me.LabelAvvioAggiornamentoSpiegazione.Text = "Tutti i dati per l'aggiornamento del database sono stati raccolti."
      '
      'LabelAvvioAggiornamentoNotaFinale
      '
      Me.LabelAvvioAggiornamentoNotaFinale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
      Me.LabelAvvioAggiornamentoNotaFinale.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelAvvioAggiornamentoNotaFinale.Location = New System.Drawing.Point(8, 264)
      Me.LabelAvvioAggiornamentoNotaFinale.Name = "LabelAvvioAggiornamentoNotaFinale"
      Me.LabelAvvioAggiornamentoNotaFinale.Size = New System.Drawing.Size(696, 24)
      Me.LabelAvvioAggiornamentoNotaFinale.TabIndex = 129
      Me.LabelAvvioAggiornamentoNotaFinale.Text = "Premere OK per completare l'aggiornamento."
      Me.LabelAvvioAggiornamentoNotaFinale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'WizardDatabaseUpgrade
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Controls.Add(Me.Panel5EsecuzioneComando)
      Me.Controls.Add(Me.Panel4RiepilogoPrimaDiEsegui)
      Me.Controls.Add(Me.Panel3DatiVari)
      Me.Controls.Add(Me.Panel2DatiVari)
      Me.Controls.Add(Me.Panel1Introduzione)
      Me.Controls.Add(Me.Panel6Conclusione)
      Me.Name = "WizardDatabaseUpgrade"
      Me.Size = New System.Drawing.Size(940, 594)
      Me.Panel1Introduzione.ResumeLayout(False)
      Me.Panel2DatiVari.ResumeLayout(False)
      Me.Panel2DatiVari.PerformLayout()
      Me.Panel3DatiVari.ResumeLayout(False)
      Me.Panel3DatiVari.PerformLayout()
      Me.Panel4RiepilogoPrimaDiEsegui.ResumeLayout(False)
      Me.Panel5EsecuzioneComando.ResumeLayout(False)
      Me.Panel6Conclusione.ResumeLayout(False)
      Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1Introduzione As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel1TitoloIntroduzione As System.Windows.Forms.Label
    Friend WithEvents Panel2DatiVari As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel2TitoloDatiVari As System.Windows.Forms.Label
    Friend WithEvents Panel3DatiVari As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel3TitoloDatiVari As System.Windows.Forms.Label
    Friend WithEvents Panel4RiepilogoPrimaDiEsegui As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel4TitoloRiepilogoPrimaDiEsegui As System.Windows.Forms.Label
    Friend WithEvents Panel5EsecuzioneComando As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel5ProgressBar As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelPanel5TitoloEsecuzioneComando As System.Windows.Forms.Label
    Friend WithEvents Panel6Conclusione As System.Windows.Forms.Panel
    Friend WithEvents LabelPanel6TitoloConclusione As System.Windows.Forms.Label
    Friend WithEvents LabelInizio As System.Windows.Forms.Label
    Friend WithEvents LabelSplashSpiegazione As System.Windows.Forms.Label
    Friend WithEvents LabelNomeServerRemoto As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeServerRemoto As System.Windows.Forms.TextBox
    Friend WithEvents LabelConnessione As System.Windows.Forms.Label
    Friend WithEvents TextBoxUtenteCorrente As System.Windows.Forms.TextBox
    Friend WithEvents LabelUtenteCorrente As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeDataBase As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeDataBase As System.Windows.Forms.Label
    Friend WithEvents LabelTipoLicenza As System.Windows.Forms.Label
    Friend WithEvents LabelVersioneLicenza As System.Windows.Forms.Label
    Friend WithEvents LabelVersioneLicenza2 As System.Windows.Forms.Label
    Friend WithEvents LabelTipoLicenza2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxOggetti As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOggettiAggiornabili As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxStringaLicenza As System.Windows.Forms.TextBox
    Friend WithEvents LabelNumeroOggetti As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroOggettiAggiornabili As System.Windows.Forms.Label
    Friend WithEvents LabelStringaLicenza As System.Windows.Forms.Label
    Friend WithEvents LabelAvvisoLicenzaIncompatibile As System.Windows.Forms.Label
    Friend WithEvents LabelAvvisoLicenza As System.Windows.Forms.Label
    Friend WithEvents LabelDatabaseLicenziato As System.Windows.Forms.Label
    Friend WithEvents LabelAvvisoLicenzaNext As System.Windows.Forms.Label
    Friend WithEvents LabelAvvioAggiornamentoAvvisoBackup As System.Windows.Forms.Label
    Friend WithEvents LabelAvvioAggiornamento As System.Windows.Forms.Label
    Friend WithEvents LabelAvvioAggiornamentoAvvisoImportante As System.Windows.Forms.Label
    Friend WithEvents LabelAvvioAggiornamentoSpiegazione As System.Windows.Forms.Label
    Friend WithEvents LabelAvvioAggiornamentoNotaFinale As System.Windows.Forms.Label

  End Class

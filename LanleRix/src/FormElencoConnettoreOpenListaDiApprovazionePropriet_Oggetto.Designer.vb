<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoConnettoreOpenListaDiApprovazioneProprietàOggetto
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
        Me.ButtonApprovaDisapprova = New System.Windows.Forms.Button
        Me.LabelDescrizioneGUIDOggetto = New System.Windows.Forms.Label
        Me.LabelDescrizioneDataOraPrimaRegistrazione = New System.Windows.Forms.Label
        Me.LabelDataOraPrimaRegistrazione = New System.Windows.Forms.Label
        Me.LabelDataOraUltimoContatto = New System.Windows.Forms.Label
        Me.LabelDescrizioneDataOraUltimoContatto = New System.Windows.Forms.Label
        Me.LabelNomeNetBIOS = New System.Windows.Forms.Label
        Me.LabelDescrizioneNomeNetBIOS = New System.Windows.Forms.Label
        Me.LabelDominioWorkgroup = New System.Windows.Forms.Label
        Me.LabelDescrizioneDominioWorkgroup = New System.Windows.Forms.Label
        Me.LabelSerialNumber = New System.Windows.Forms.Label
        Me.LabelDescrizioneSerialNumber = New System.Windows.Forms.Label
        Me.LabelUUID = New System.Windows.Forms.Label
        Me.LabelDescrizioneUUID = New System.Windows.Forms.Label
        Me.LabelMatricola = New System.Windows.Forms.Label
        Me.LabelDescrizioneMatricola = New System.Windows.Forms.Label
        Me.LabelMSISDN = New System.Windows.Forms.Label
        Me.LabelDescrizioneMSISDN = New System.Windows.Forms.Label
        Me.LabelIMEI = New System.Windows.Forms.Label
        Me.LabelDescrizioneIMEI = New System.Windows.Forms.Label
        Me.LabelDescrizioneNoteApprovazione = New System.Windows.Forms.Label
        Me.TextBoxNoteApprovazione = New System.Windows.Forms.TextBox
        Me.LabelOperatoreApprovazione = New System.Windows.Forms.Label
        Me.LabelDescrizioneOperatoreApprovazione = New System.Windows.Forms.Label
        Me.LabelDataOraApprovazione = New System.Windows.Forms.Label
        Me.LabelDescrizioneDataOraApprovazione = New System.Windows.Forms.Label
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.LabelGUIDOggetto = New System.Windows.Forms.Label
        Me.LabelStatoOggetto = New System.Windows.Forms.Label
        Me.LabelClientVersion = New System.Windows.Forms.Label
        Me.LabelDescrizioneClientVersion = New System.Windows.Forms.Label
        Me.LabelClientGUID = New System.Windows.Forms.Label
        Me.LabelDescrizioneClientGUID = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ButtonApprovaDisapprova
        '
        Me.ButtonApprovaDisapprova.Location = New System.Drawing.Point(376, 448)
        Me.ButtonApprovaDisapprova.Name = "ButtonApprovaDisapprova"
        Me.ButtonApprovaDisapprova.Size = New System.Drawing.Size(75, 23)
        Me.ButtonApprovaDisapprova.TabIndex = 0
        Me.ButtonApprovaDisapprova.Text = "Approva"
        Me.ButtonApprovaDisapprova.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneGUIDOggetto
        '
        Me.LabelDescrizioneGUIDOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneGUIDOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneGUIDOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneGUIDOggetto.Location = New System.Drawing.Point(8, 64)
        Me.LabelDescrizioneGUIDOggetto.Name = "LabelDescrizioneGUIDOggetto"
        Me.LabelDescrizioneGUIDOggetto.Size = New System.Drawing.Size(232, 16)
        Me.LabelDescrizioneGUIDOggetto.TabIndex = 16
        Me.LabelDescrizioneGUIDOggetto.Text = "GUID oggetto"
        Me.LabelDescrizioneGUIDOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneDataOraPrimaRegistrazione
        '
        Me.LabelDescrizioneDataOraPrimaRegistrazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataOraPrimaRegistrazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataOraPrimaRegistrazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataOraPrimaRegistrazione.Location = New System.Drawing.Point(184, 112)
        Me.LabelDescrizioneDataOraPrimaRegistrazione.Name = "LabelDescrizioneDataOraPrimaRegistrazione"
        Me.LabelDescrizioneDataOraPrimaRegistrazione.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneDataOraPrimaRegistrazione.TabIndex = 17
        Me.LabelDescrizioneDataOraPrimaRegistrazione.Text = "Data registrazione"
        Me.LabelDescrizioneDataOraPrimaRegistrazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDataOraPrimaRegistrazione
        '
        Me.LabelDataOraPrimaRegistrazione.BackColor = System.Drawing.Color.White
        Me.LabelDataOraPrimaRegistrazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDataOraPrimaRegistrazione.Location = New System.Drawing.Point(184, 128)
        Me.LabelDataOraPrimaRegistrazione.Name = "LabelDataOraPrimaRegistrazione"
        Me.LabelDataOraPrimaRegistrazione.Size = New System.Drawing.Size(168, 24)
        Me.LabelDataOraPrimaRegistrazione.TabIndex = 18
        Me.LabelDataOraPrimaRegistrazione.Text = "LabelDataOraPrimaRegistrazione"
        Me.LabelDataOraPrimaRegistrazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDataOraUltimoContatto
        '
        Me.LabelDataOraUltimoContatto.BackColor = System.Drawing.Color.White
        Me.LabelDataOraUltimoContatto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDataOraUltimoContatto.Location = New System.Drawing.Point(360, 128)
        Me.LabelDataOraUltimoContatto.Name = "LabelDataOraUltimoContatto"
        Me.LabelDataOraUltimoContatto.Size = New System.Drawing.Size(168, 24)
        Me.LabelDataOraUltimoContatto.TabIndex = 20
        Me.LabelDataOraUltimoContatto.Text = "LabelDataOraUltimoContatto"
        Me.LabelDataOraUltimoContatto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneDataOraUltimoContatto
        '
        Me.LabelDescrizioneDataOraUltimoContatto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataOraUltimoContatto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataOraUltimoContatto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataOraUltimoContatto.Location = New System.Drawing.Point(360, 112)
        Me.LabelDescrizioneDataOraUltimoContatto.Name = "LabelDescrizioneDataOraUltimoContatto"
        Me.LabelDescrizioneDataOraUltimoContatto.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneDataOraUltimoContatto.TabIndex = 19
        Me.LabelDescrizioneDataOraUltimoContatto.Text = "Data ultimo contatto"
        Me.LabelDescrizioneDataOraUltimoContatto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelNomeNetBIOS
        '
        Me.LabelNomeNetBIOS.BackColor = System.Drawing.Color.White
        Me.LabelNomeNetBIOS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelNomeNetBIOS.Location = New System.Drawing.Point(8, 224)
        Me.LabelNomeNetBIOS.Name = "LabelNomeNetBIOS"
        Me.LabelNomeNetBIOS.Size = New System.Drawing.Size(168, 24)
        Me.LabelNomeNetBIOS.TabIndex = 22
        Me.LabelNomeNetBIOS.Text = "LabelNomeNetBIOS"
        Me.LabelNomeNetBIOS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneNomeNetBIOS
        '
        Me.LabelDescrizioneNomeNetBIOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNomeNetBIOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNomeNetBIOS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNomeNetBIOS.Location = New System.Drawing.Point(8, 208)
        Me.LabelDescrizioneNomeNetBIOS.Name = "LabelDescrizioneNomeNetBIOS"
        Me.LabelDescrizioneNomeNetBIOS.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneNomeNetBIOS.TabIndex = 21
        Me.LabelDescrizioneNomeNetBIOS.Text = "Nome host"
        Me.LabelDescrizioneNomeNetBIOS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDominioWorkgroup
        '
        Me.LabelDominioWorkgroup.BackColor = System.Drawing.Color.White
        Me.LabelDominioWorkgroup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDominioWorkgroup.Location = New System.Drawing.Point(184, 224)
        Me.LabelDominioWorkgroup.Name = "LabelDominioWorkgroup"
        Me.LabelDominioWorkgroup.Size = New System.Drawing.Size(168, 24)
        Me.LabelDominioWorkgroup.TabIndex = 24
        Me.LabelDominioWorkgroup.Text = "LabelDominioWorkgroup"
        Me.LabelDominioWorkgroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneDominioWorkgroup
        '
        Me.LabelDescrizioneDominioWorkgroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDominioWorkgroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDominioWorkgroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDominioWorkgroup.Location = New System.Drawing.Point(184, 208)
        Me.LabelDescrizioneDominioWorkgroup.Name = "LabelDescrizioneDominioWorkgroup"
        Me.LabelDescrizioneDominioWorkgroup.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneDominioWorkgroup.TabIndex = 23
        Me.LabelDescrizioneDominioWorkgroup.Text = "Dominio o workgroup"
        Me.LabelDescrizioneDominioWorkgroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.BackColor = System.Drawing.Color.White
        Me.LabelSerialNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelSerialNumber.Location = New System.Drawing.Point(8, 272)
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        Me.LabelSerialNumber.Size = New System.Drawing.Size(168, 24)
        Me.LabelSerialNumber.TabIndex = 28
        Me.LabelSerialNumber.Text = "LabelSerialNumber"
        Me.LabelSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneSerialNumber
        '
        Me.LabelDescrizioneSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneSerialNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneSerialNumber.Location = New System.Drawing.Point(8, 256)
        Me.LabelDescrizioneSerialNumber.Name = "LabelDescrizioneSerialNumber"
        Me.LabelDescrizioneSerialNumber.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneSerialNumber.TabIndex = 27
        Me.LabelDescrizioneSerialNumber.Text = "Serial number"
        Me.LabelDescrizioneSerialNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelUUID
        '
        Me.LabelUUID.BackColor = System.Drawing.Color.White
        Me.LabelUUID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelUUID.Location = New System.Drawing.Point(184, 320)
        Me.LabelUUID.Name = "LabelUUID"
        Me.LabelUUID.Size = New System.Drawing.Size(232, 24)
        Me.LabelUUID.TabIndex = 26
        Me.LabelUUID.Text = "LabelUUID"
        Me.LabelUUID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneUUID
        '
        Me.LabelDescrizioneUUID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneUUID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneUUID.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneUUID.Location = New System.Drawing.Point(184, 304)
        Me.LabelDescrizioneUUID.Name = "LabelDescrizioneUUID"
        Me.LabelDescrizioneUUID.Size = New System.Drawing.Size(232, 16)
        Me.LabelDescrizioneUUID.TabIndex = 25
        Me.LabelDescrizioneUUID.Text = "UUID"
        Me.LabelDescrizioneUUID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMatricola
        '
        Me.LabelMatricola.BackColor = System.Drawing.Color.White
        Me.LabelMatricola.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelMatricola.Location = New System.Drawing.Point(184, 272)
        Me.LabelMatricola.Name = "LabelMatricola"
        Me.LabelMatricola.Size = New System.Drawing.Size(168, 24)
        Me.LabelMatricola.TabIndex = 30
        Me.LabelMatricola.Text = "LabelMatricola"
        Me.LabelMatricola.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneMatricola
        '
        Me.LabelDescrizioneMatricola.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMatricola.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMatricola.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMatricola.Location = New System.Drawing.Point(184, 256)
        Me.LabelDescrizioneMatricola.Name = "LabelDescrizioneMatricola"
        Me.LabelDescrizioneMatricola.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneMatricola.TabIndex = 29
        Me.LabelDescrizioneMatricola.Text = "Matricola"
        Me.LabelDescrizioneMatricola.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMSISDN
        '
        Me.LabelMSISDN.BackColor = System.Drawing.Color.White
        Me.LabelMSISDN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelMSISDN.Location = New System.Drawing.Point(8, 320)
        Me.LabelMSISDN.Name = "LabelMSISDN"
        Me.LabelMSISDN.Size = New System.Drawing.Size(168, 24)
        Me.LabelMSISDN.TabIndex = 34
        Me.LabelMSISDN.Text = "LabelMSISDN"
        Me.LabelMSISDN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneMSISDN
        '
        Me.LabelDescrizioneMSISDN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneMSISDN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneMSISDN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneMSISDN.Location = New System.Drawing.Point(8, 304)
        Me.LabelDescrizioneMSISDN.Name = "LabelDescrizioneMSISDN"
        Me.LabelDescrizioneMSISDN.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneMSISDN.TabIndex = 33
        Me.LabelDescrizioneMSISDN.Text = "MSISDN"
        Me.LabelDescrizioneMSISDN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelIMEI
        '
        Me.LabelIMEI.BackColor = System.Drawing.Color.White
        Me.LabelIMEI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelIMEI.Location = New System.Drawing.Point(360, 272)
        Me.LabelIMEI.Name = "LabelIMEI"
        Me.LabelIMEI.Size = New System.Drawing.Size(168, 24)
        Me.LabelIMEI.TabIndex = 32
        Me.LabelIMEI.Text = "LabelIMEI"
        Me.LabelIMEI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneIMEI
        '
        Me.LabelDescrizioneIMEI.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneIMEI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneIMEI.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneIMEI.Location = New System.Drawing.Point(360, 256)
        Me.LabelDescrizioneIMEI.Name = "LabelDescrizioneIMEI"
        Me.LabelDescrizioneIMEI.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneIMEI.TabIndex = 31
        Me.LabelDescrizioneIMEI.Text = "IMEI"
        Me.LabelDescrizioneIMEI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneNoteApprovazione
        '
        Me.LabelDescrizioneNoteApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNoteApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNoteApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNoteApprovazione.Location = New System.Drawing.Point(8, 352)
        Me.LabelDescrizioneNoteApprovazione.Name = "LabelDescrizioneNoteApprovazione"
        Me.LabelDescrizioneNoteApprovazione.Size = New System.Drawing.Size(520, 16)
        Me.LabelDescrizioneNoteApprovazione.TabIndex = 35
        Me.LabelDescrizioneNoteApprovazione.Text = "Note approvazione"
        Me.LabelDescrizioneNoteApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxNoteApprovazione
        '
        Me.TextBoxNoteApprovazione.Location = New System.Drawing.Point(8, 368)
        Me.TextBoxNoteApprovazione.Multiline = True
        Me.TextBoxNoteApprovazione.Name = "TextBoxNoteApprovazione"
        Me.TextBoxNoteApprovazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteApprovazione.Size = New System.Drawing.Size(520, 72)
        Me.TextBoxNoteApprovazione.TabIndex = 36
        Me.TextBoxNoteApprovazione.Text = "TextBoxNoteApprovazione"
        '
        'LabelOperatoreApprovazione
        '
        Me.LabelOperatoreApprovazione.BackColor = System.Drawing.Color.White
        Me.LabelOperatoreApprovazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelOperatoreApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOperatoreApprovazione.Location = New System.Drawing.Point(248, 80)
        Me.LabelOperatoreApprovazione.Name = "LabelOperatoreApprovazione"
        Me.LabelOperatoreApprovazione.Size = New System.Drawing.Size(280, 24)
        Me.LabelOperatoreApprovazione.TabIndex = 40
        Me.LabelOperatoreApprovazione.Text = "LabelOperatoreApprovazione"
        Me.LabelOperatoreApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneOperatoreApprovazione
        '
        Me.LabelDescrizioneOperatoreApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneOperatoreApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneOperatoreApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneOperatoreApprovazione.Location = New System.Drawing.Point(248, 64)
        Me.LabelDescrizioneOperatoreApprovazione.Name = "LabelDescrizioneOperatoreApprovazione"
        Me.LabelDescrizioneOperatoreApprovazione.Size = New System.Drawing.Size(280, 16)
        Me.LabelDescrizioneOperatoreApprovazione.TabIndex = 39
        Me.LabelDescrizioneOperatoreApprovazione.Text = "Operatore approvazione"
        Me.LabelDescrizioneOperatoreApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDataOraApprovazione
        '
        Me.LabelDataOraApprovazione.BackColor = System.Drawing.Color.White
        Me.LabelDataOraApprovazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDataOraApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDataOraApprovazione.Location = New System.Drawing.Point(8, 128)
        Me.LabelDataOraApprovazione.Name = "LabelDataOraApprovazione"
        Me.LabelDataOraApprovazione.Size = New System.Drawing.Size(168, 24)
        Me.LabelDataOraApprovazione.TabIndex = 38
        Me.LabelDataOraApprovazione.Text = "LabelDataOraApprovazione"
        Me.LabelDataOraApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneDataOraApprovazione
        '
        Me.LabelDescrizioneDataOraApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataOraApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataOraApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataOraApprovazione.Location = New System.Drawing.Point(8, 112)
        Me.LabelDescrizioneDataOraApprovazione.Name = "LabelDescrizioneDataOraApprovazione"
        Me.LabelDescrizioneDataOraApprovazione.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneDataOraApprovazione.TabIndex = 37
        Me.LabelDescrizioneDataOraApprovazione.Text = "Data approvazione"
        Me.LabelDescrizioneDataOraApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(456, 448)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 41
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'LabelGUIDOggetto
        '
        Me.LabelGUIDOggetto.BackColor = System.Drawing.Color.White
        Me.LabelGUIDOggetto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelGUIDOggetto.Location = New System.Drawing.Point(8, 80)
        Me.LabelGUIDOggetto.Name = "LabelGUIDOggetto"
        Me.LabelGUIDOggetto.Size = New System.Drawing.Size(232, 24)
        Me.LabelGUIDOggetto.TabIndex = 42
        Me.LabelGUIDOggetto.Text = "LabelGUIDOggetto"
        Me.LabelGUIDOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelStatoOggetto
        '
        Me.LabelStatoOggetto.BackColor = System.Drawing.Color.White
        Me.LabelStatoOggetto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelStatoOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelStatoOggetto.Location = New System.Drawing.Point(8, 16)
        Me.LabelStatoOggetto.Name = "LabelStatoOggetto"
        Me.LabelStatoOggetto.Size = New System.Drawing.Size(520, 32)
        Me.LabelStatoOggetto.TabIndex = 43
        Me.LabelStatoOggetto.Text = "LabelStatoOggetto"
        Me.LabelStatoOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelClientVersion
        '
        Me.LabelClientVersion.BackColor = System.Drawing.Color.White
        Me.LabelClientVersion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelClientVersion.Location = New System.Drawing.Point(248, 176)
        Me.LabelClientVersion.Name = "LabelClientVersion"
        Me.LabelClientVersion.Size = New System.Drawing.Size(168, 24)
        Me.LabelClientVersion.TabIndex = 47
        Me.LabelClientVersion.Text = "LabelClientVersion"
        Me.LabelClientVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneClientVersion
        '
        Me.LabelDescrizioneClientVersion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneClientVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneClientVersion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneClientVersion.Location = New System.Drawing.Point(248, 160)
        Me.LabelDescrizioneClientVersion.Name = "LabelDescrizioneClientVersion"
        Me.LabelDescrizioneClientVersion.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneClientVersion.TabIndex = 46
        Me.LabelDescrizioneClientVersion.Text = "Versione client"
        Me.LabelDescrizioneClientVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelClientGUID
        '
        Me.LabelClientGUID.BackColor = System.Drawing.Color.White
        Me.LabelClientGUID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelClientGUID.Location = New System.Drawing.Point(8, 176)
        Me.LabelClientGUID.Name = "LabelClientGUID"
        Me.LabelClientGUID.Size = New System.Drawing.Size(232, 24)
        Me.LabelClientGUID.TabIndex = 45
        Me.LabelClientGUID.Text = "LabelClientGUID"
        Me.LabelClientGUID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescrizioneClientGUID
        '
        Me.LabelDescrizioneClientGUID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneClientGUID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneClientGUID.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneClientGUID.Location = New System.Drawing.Point(8, 160)
        Me.LabelDescrizioneClientGUID.Name = "LabelDescrizioneClientGUID"
        Me.LabelDescrizioneClientGUID.Size = New System.Drawing.Size(232, 16)
        Me.LabelDescrizioneClientGUID.TabIndex = 44
        Me.LabelDescrizioneClientGUID.Text = "GUID client"
        Me.LabelDescrizioneClientGUID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormElencoConnettoreOpenListaDiApprovazioneProprietàOggetto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(536, 478)
        Me.Controls.Add(Me.LabelClientVersion)
        Me.Controls.Add(Me.LabelDescrizioneClientVersion)
        Me.Controls.Add(Me.LabelClientGUID)
        Me.Controls.Add(Me.LabelDescrizioneClientGUID)
        Me.Controls.Add(Me.LabelGUIDOggetto)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.LabelOperatoreApprovazione)
        Me.Controls.Add(Me.LabelDescrizioneOperatoreApprovazione)
        Me.Controls.Add(Me.LabelDataOraApprovazione)
        Me.Controls.Add(Me.LabelDescrizioneDataOraApprovazione)
        Me.Controls.Add(Me.TextBoxNoteApprovazione)
        Me.Controls.Add(Me.LabelDescrizioneNoteApprovazione)
        Me.Controls.Add(Me.LabelMSISDN)
        Me.Controls.Add(Me.LabelDescrizioneMSISDN)
        Me.Controls.Add(Me.LabelIMEI)
        Me.Controls.Add(Me.LabelDescrizioneIMEI)
        Me.Controls.Add(Me.LabelMatricola)
        Me.Controls.Add(Me.LabelDescrizioneMatricola)
        Me.Controls.Add(Me.LabelSerialNumber)
        Me.Controls.Add(Me.LabelDescrizioneSerialNumber)
        Me.Controls.Add(Me.LabelUUID)
        Me.Controls.Add(Me.LabelDescrizioneUUID)
        Me.Controls.Add(Me.LabelDominioWorkgroup)
        Me.Controls.Add(Me.LabelDescrizioneDominioWorkgroup)
        Me.Controls.Add(Me.LabelNomeNetBIOS)
        Me.Controls.Add(Me.LabelDescrizioneNomeNetBIOS)
        Me.Controls.Add(Me.LabelDataOraUltimoContatto)
        Me.Controls.Add(Me.LabelDescrizioneDataOraUltimoContatto)
        Me.Controls.Add(Me.LabelDataOraPrimaRegistrazione)
        Me.Controls.Add(Me.LabelDescrizioneDataOraPrimaRegistrazione)
        Me.Controls.Add(Me.LabelDescrizioneGUIDOggetto)
        Me.Controls.Add(Me.ButtonApprovaDisapprova)
        Me.Controls.Add(Me.LabelStatoOggetto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormElencoConnettoreOpenListaDiApprovazioneProprietàOggetto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormOggettoInListaDiApprovazione"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonApprovaDisapprova As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneGUIDOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataOraPrimaRegistrazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataOraPrimaRegistrazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataOraUltimoContatto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataOraUltimoContatto As System.Windows.Forms.Label
    Friend WithEvents LabelNomeNetBIOS As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNomeNetBIOS As System.Windows.Forms.Label
    Friend WithEvents LabelDominioWorkgroup As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDominioWorkgroup As System.Windows.Forms.Label
    Friend WithEvents LabelSerialNumber As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneSerialNumber As System.Windows.Forms.Label
    Friend WithEvents LabelUUID As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneUUID As System.Windows.Forms.Label
    Friend WithEvents LabelMatricola As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneMatricola As System.Windows.Forms.Label
    Friend WithEvents LabelMSISDN As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneMSISDN As System.Windows.Forms.Label
    Friend WithEvents LabelIMEI As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneIMEI As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNoteApprovazione As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteApprovazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelOperatoreApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOperatoreApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataOraApprovazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataOraApprovazione As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents LabelGUIDOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelStatoOggetto As System.Windows.Forms.Label
    Friend WithEvents LabelClientVersion As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneClientVersion As System.Windows.Forms.Label
    Friend WithEvents LabelClientGUID As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneClientGUID As System.Windows.Forms.Label

End Class

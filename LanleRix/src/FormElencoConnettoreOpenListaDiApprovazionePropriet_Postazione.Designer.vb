<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormElencoConnettoreOpenListaDiApprovazioneProprietàPostazione
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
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

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.ButtonApprovaDisapprova = New System.Windows.Forms.Button
    Me.LabelDescrizioneGUIDOggetto = New System.Windows.Forms.Label
    Me.LabelDescrizioneDataOraPrimaRegistrazione = New System.Windows.Forms.Label
    Me.LabelDataOraPrimaRegistrazione = New System.Windows.Forms.Label
    Me.LabelDataOraUltimoContatto = New System.Windows.Forms.Label
    Me.LabelDescrizioneDataOraUltimoContatto = New System.Windows.Forms.Label
    Me.LabelNomeUtente = New System.Windows.Forms.Label
    Me.LabelDescrizioneNomeUtente = New System.Windows.Forms.Label
    Me.LabelDominioWorkgroup = New System.Windows.Forms.Label
    Me.LabelDescrizioneDominioWorkgroup = New System.Windows.Forms.Label
    Me.LabelDescrizionePostazione = New System.Windows.Forms.Label
    Me.LabelDescrizioneDescrizionePostazione = New System.Windows.Forms.Label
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
    Me.ButtonApprovaDisapprova.Location = New System.Drawing.Point(376, 400)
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
    'LabelNomeUtente
    '
    Me.LabelNomeUtente.BackColor = System.Drawing.Color.White
    Me.LabelNomeUtente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.LabelNomeUtente.Location = New System.Drawing.Point(8, 272)
    Me.LabelNomeUtente.Name = "LabelNomeUtente"
    Me.LabelNomeUtente.Size = New System.Drawing.Size(208, 24)
    Me.LabelNomeUtente.TabIndex = 22
    Me.LabelNomeUtente.Text = "LabelNomeUtente"
    Me.LabelNomeUtente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'LabelDescrizioneNomeUtente
    '
    Me.LabelDescrizioneNomeUtente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.LabelDescrizioneNomeUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.LabelDescrizioneNomeUtente.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.LabelDescrizioneNomeUtente.Location = New System.Drawing.Point(8, 256)
    Me.LabelDescrizioneNomeUtente.Name = "LabelDescrizioneNomeUtente"
    Me.LabelDescrizioneNomeUtente.Size = New System.Drawing.Size(208, 16)
    Me.LabelDescrizioneNomeUtente.TabIndex = 21
    Me.LabelDescrizioneNomeUtente.Text = "Nome utente"
    Me.LabelDescrizioneNomeUtente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'LabelDominioWorkgroup
    '
    Me.LabelDominioWorkgroup.BackColor = System.Drawing.Color.White
    Me.LabelDominioWorkgroup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.LabelDominioWorkgroup.Location = New System.Drawing.Point(224, 272)
    Me.LabelDominioWorkgroup.Name = "LabelDominioWorkgroup"
    Me.LabelDominioWorkgroup.Size = New System.Drawing.Size(208, 24)
    Me.LabelDominioWorkgroup.TabIndex = 24
    Me.LabelDominioWorkgroup.Text = "LabelDominioWorkgroup"
    Me.LabelDominioWorkgroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'LabelDescrizioneDominioWorkgroup
    '
    Me.LabelDescrizioneDominioWorkgroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.LabelDescrizioneDominioWorkgroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.LabelDescrizioneDominioWorkgroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.LabelDescrizioneDominioWorkgroup.Location = New System.Drawing.Point(224, 256)
    Me.LabelDescrizioneDominioWorkgroup.Name = "LabelDescrizioneDominioWorkgroup"
    Me.LabelDescrizioneDominioWorkgroup.Size = New System.Drawing.Size(208, 16)
    Me.LabelDescrizioneDominioWorkgroup.TabIndex = 23
    Me.LabelDescrizioneDominioWorkgroup.Text = "Dominio o workgroup"
    Me.LabelDescrizioneDominioWorkgroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'LabelDescrizionePostazione
    '
    Me.LabelDescrizionePostazione.BackColor = System.Drawing.Color.White
    Me.LabelDescrizionePostazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.LabelDescrizionePostazione.Location = New System.Drawing.Point(8, 224)
    Me.LabelDescrizionePostazione.Name = "LabelDescrizionePostazione"
    Me.LabelDescrizionePostazione.Size = New System.Drawing.Size(520, 24)
    Me.LabelDescrizionePostazione.TabIndex = 28
    Me.LabelDescrizionePostazione.Text = "LabelDescrizionePostazione"
    Me.LabelDescrizionePostazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'LabelDescrizioneDescrizionePostazione
    '
    Me.LabelDescrizioneDescrizionePostazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.LabelDescrizioneDescrizionePostazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.LabelDescrizioneDescrizionePostazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.LabelDescrizioneDescrizionePostazione.Location = New System.Drawing.Point(8, 208)
    Me.LabelDescrizioneDescrizionePostazione.Name = "LabelDescrizioneDescrizionePostazione"
    Me.LabelDescrizioneDescrizionePostazione.Size = New System.Drawing.Size(520, 16)
    Me.LabelDescrizioneDescrizionePostazione.TabIndex = 27
    Me.LabelDescrizioneDescrizionePostazione.Text = "Descrizione postazione"
    Me.LabelDescrizioneDescrizionePostazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'LabelDescrizioneNoteApprovazione
    '
    Me.LabelDescrizioneNoteApprovazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.LabelDescrizioneNoteApprovazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.LabelDescrizioneNoteApprovazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.LabelDescrizioneNoteApprovazione.Location = New System.Drawing.Point(8, 304)
    Me.LabelDescrizioneNoteApprovazione.Name = "LabelDescrizioneNoteApprovazione"
    Me.LabelDescrizioneNoteApprovazione.Size = New System.Drawing.Size(520, 16)
    Me.LabelDescrizioneNoteApprovazione.TabIndex = 35
    Me.LabelDescrizioneNoteApprovazione.Text = "Note approvazione"
    Me.LabelDescrizioneNoteApprovazione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'TextBoxNoteApprovazione
    '
    Me.TextBoxNoteApprovazione.Location = New System.Drawing.Point(8, 320)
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
    Me.ButtonAnnulla.Location = New System.Drawing.Point(456, 400)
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
    'FormOggettoInListaDiApprovazione
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.ButtonAnnulla
    Me.ClientSize = New System.Drawing.Size(536, 431)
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
    Me.Controls.Add(Me.LabelDescrizionePostazione)
    Me.Controls.Add(Me.LabelDescrizioneDescrizionePostazione)
    Me.Controls.Add(Me.LabelDominioWorkgroup)
    Me.Controls.Add(Me.LabelDescrizioneDominioWorkgroup)
    Me.Controls.Add(Me.LabelNomeUtente)
    Me.Controls.Add(Me.LabelDescrizioneNomeUtente)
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
    Me.Name = "FormElencoConnettoreOpenListaDiApprovazioneProprietàPostazione"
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
  Friend WithEvents LabelNomeUtente As System.Windows.Forms.Label
  Friend WithEvents LabelDescrizioneNomeUtente As System.Windows.Forms.Label
  Friend WithEvents LabelDominioWorkgroup As System.Windows.Forms.Label
  Friend WithEvents LabelDescrizioneDominioWorkgroup As System.Windows.Forms.Label
  Friend WithEvents LabelDescrizionePostazione As System.Windows.Forms.Label
  Friend WithEvents LabelDescrizioneDescrizionePostazione As System.Windows.Forms.Label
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

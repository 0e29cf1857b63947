<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInserimentoPeriodoLavorazioneManuale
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
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.LabelDescrizioneDurataDelPeriodo = New System.Windows.Forms.Label()
        Me.LabelDataInizioLavorazione = New System.Windows.Forms.Label()
        Me.LabelDataFineLavorazione = New System.Windows.Forms.Label()
        Me.LabelAggiungiADataFinale = New System.Windows.Forms.Label()
        Me.ButtonAggiungiUnMinutoADataFinale = New System.Windows.Forms.Button()
        Me.ButtonAggiungiUnOraADataFinale = New System.Windows.Forms.Button()
        Me.ButtonAggiungiUnGiornoADataFinale = New System.Windows.Forms.Button()
        Me.ButtonSottraiUnGiornoDaDataFinale = New System.Windows.Forms.Button()
        Me.ButtonSottraiUnOraDaDataFinale = New System.Windows.Forms.Button()
        Me.ButtonSottraiUnMinutoDaDataFinale = New System.Windows.Forms.Button()
        Me.LabelSottraiDaDataFinale = New System.Windows.Forms.Label()
        Me.CalendarioPersonalizzatoDataOraFine = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.CalendarioPersonalizzatoDataOraInizio = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.ButtonAggiungiUnOraADataIniziale = New System.Windows.Forms.Button()
        Me.ButtonAggiungiUnMinutoADataIniziale = New System.Windows.Forms.Button()
        Me.ButtonAggiungiUnGiornoADataIniziale = New System.Windows.Forms.Button()
        Me.ButtonSottraiUnGiornoDaDataIniziale = New System.Windows.Forms.Button()
        Me.ButtonSottraiUnMinutoDaDataIniziale = New System.Windows.Forms.Button()
        Me.ButtonSottraiUnOraDaDataIniziale = New System.Windows.Forms.Button()
        Me.LabelSottraiDaDataIniziale = New System.Windows.Forms.Label()
        Me.LabelAggiungiADataIniziale = New System.Windows.Forms.Label()
        Me.LabelAvviso = New System.Windows.Forms.Label()
        Me.LabelDurataDelPeriodo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(240, 336)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(80, 31)
        Me.ButtonOK.TabIndex = 2
        Me.ButtonOK.Text = "Inserisci"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(328, 336)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(80, 31)
        Me.ButtonAnnulla.TabIndex = 3
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneDurataDelPeriodo
        '
        Me.LabelDescrizioneDurataDelPeriodo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDurataDelPeriodo.Location = New System.Drawing.Point(8, 264)
        Me.LabelDescrizioneDurataDelPeriodo.Name = "LabelDescrizioneDurataDelPeriodo"
        Me.LabelDescrizioneDurataDelPeriodo.Size = New System.Drawing.Size(176, 32)
        Me.LabelDescrizioneDurataDelPeriodo.TabIndex = 158
        Me.LabelDescrizioneDurataDelPeriodo.Text = "Durata del periodo di lavorazione"
        Me.LabelDescrizioneDurataDelPeriodo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelDataInizioLavorazione
        '
        Me.LabelDataInizioLavorazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDataInizioLavorazione.Location = New System.Drawing.Point(8, 80)
        Me.LabelDataInizioLavorazione.Name = "LabelDataInizioLavorazione"
        Me.LabelDataInizioLavorazione.Size = New System.Drawing.Size(176, 16)
        Me.LabelDataInizioLavorazione.TabIndex = 160
        Me.LabelDataInizioLavorazione.Text = "Data di inizio della lavorazione"
        Me.LabelDataInizioLavorazione.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelDataFineLavorazione
        '
        Me.LabelDataFineLavorazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDataFineLavorazione.Location = New System.Drawing.Point(8, 168)
        Me.LabelDataFineLavorazione.Name = "LabelDataFineLavorazione"
        Me.LabelDataFineLavorazione.Size = New System.Drawing.Size(176, 16)
        Me.LabelDataFineLavorazione.TabIndex = 161
        Me.LabelDataFineLavorazione.Text = "Data di fine della lavorazione"
        Me.LabelDataFineLavorazione.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelAggiungiADataFinale
        '
        Me.LabelAggiungiADataFinale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAggiungiADataFinale.Location = New System.Drawing.Point(8, 200)
        Me.LabelAggiungiADataFinale.Name = "LabelAggiungiADataFinale"
        Me.LabelAggiungiADataFinale.Size = New System.Drawing.Size(176, 16)
        Me.LabelAggiungiADataFinale.TabIndex = 162
        Me.LabelAggiungiADataFinale.Text = "Aggiungi"
        Me.LabelAggiungiADataFinale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ButtonAggiungiUnMinutoADataFinale
        '
        Me.ButtonAggiungiUnMinutoADataFinale.Location = New System.Drawing.Point(192, 200)
        Me.ButtonAggiungiUnMinutoADataFinale.Name = "ButtonAggiungiUnMinutoADataFinale"
        Me.ButtonAggiungiUnMinutoADataFinale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonAggiungiUnMinutoADataFinale.TabIndex = 163
        Me.ButtonAggiungiUnMinutoADataFinale.Text = "Minuto"
        Me.ButtonAggiungiUnMinutoADataFinale.UseVisualStyleBackColor = True
        '
        'ButtonAggiungiUnOraADataFinale
        '
        Me.ButtonAggiungiUnOraADataFinale.Location = New System.Drawing.Point(264, 200)
        Me.ButtonAggiungiUnOraADataFinale.Name = "ButtonAggiungiUnOraADataFinale"
        Me.ButtonAggiungiUnOraADataFinale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonAggiungiUnOraADataFinale.TabIndex = 164
        Me.ButtonAggiungiUnOraADataFinale.Text = "Ora"
        Me.ButtonAggiungiUnOraADataFinale.UseVisualStyleBackColor = True
        '
        'ButtonAggiungiUnGiornoADataFinale
        '
        Me.ButtonAggiungiUnGiornoADataFinale.Location = New System.Drawing.Point(336, 200)
        Me.ButtonAggiungiUnGiornoADataFinale.Name = "ButtonAggiungiUnGiornoADataFinale"
        Me.ButtonAggiungiUnGiornoADataFinale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonAggiungiUnGiornoADataFinale.TabIndex = 165
        Me.ButtonAggiungiUnGiornoADataFinale.Text = "Giorno"
        Me.ButtonAggiungiUnGiornoADataFinale.UseVisualStyleBackColor = True
        '
        'ButtonSottraiUnGiornoDaDataFinale
        '
        Me.ButtonSottraiUnGiornoDaDataFinale.Location = New System.Drawing.Point(336, 224)
        Me.ButtonSottraiUnGiornoDaDataFinale.Name = "ButtonSottraiUnGiornoDaDataFinale"
        Me.ButtonSottraiUnGiornoDaDataFinale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonSottraiUnGiornoDaDataFinale.TabIndex = 169
        Me.ButtonSottraiUnGiornoDaDataFinale.Text = "Giorno"
        Me.ButtonSottraiUnGiornoDaDataFinale.UseVisualStyleBackColor = True
        '
        'ButtonSottraiUnOraDaDataFinale
        '
        Me.ButtonSottraiUnOraDaDataFinale.Location = New System.Drawing.Point(264, 224)
        Me.ButtonSottraiUnOraDaDataFinale.Name = "ButtonSottraiUnOraDaDataFinale"
        Me.ButtonSottraiUnOraDaDataFinale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonSottraiUnOraDaDataFinale.TabIndex = 168
        Me.ButtonSottraiUnOraDaDataFinale.Text = "Ora"
        Me.ButtonSottraiUnOraDaDataFinale.UseVisualStyleBackColor = True
        '
        'ButtonSottraiUnMinutoDaDataFinale
        '
        Me.ButtonSottraiUnMinutoDaDataFinale.Location = New System.Drawing.Point(192, 224)
        Me.ButtonSottraiUnMinutoDaDataFinale.Name = "ButtonSottraiUnMinutoDaDataFinale"
        Me.ButtonSottraiUnMinutoDaDataFinale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonSottraiUnMinutoDaDataFinale.TabIndex = 167
        Me.ButtonSottraiUnMinutoDaDataFinale.Text = "Minuto"
        Me.ButtonSottraiUnMinutoDaDataFinale.UseVisualStyleBackColor = True
        '
        'LabelSottraiDaDataFinale
        '
        Me.LabelSottraiDaDataFinale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSottraiDaDataFinale.Location = New System.Drawing.Point(8, 224)
        Me.LabelSottraiDaDataFinale.Name = "LabelSottraiDaDataFinale"
        Me.LabelSottraiDaDataFinale.Size = New System.Drawing.Size(176, 16)
        Me.LabelSottraiDaDataFinale.TabIndex = 166
        Me.LabelSottraiDaDataFinale.Text = "Sottrai"
        Me.LabelSottraiDaDataFinale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CalendarioPersonalizzatoDataOraFine
        '
        Me.CalendarioPersonalizzatoDataOraFine.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoDataOraFine.Format = System.Windows.Forms.DateTimePickerFormat.Long
        Me.CalendarioPersonalizzatoDataOraFine.Location = New System.Drawing.Point(192, 168)
        Me.CalendarioPersonalizzatoDataOraFine.Name = "CalendarioPersonalizzatoDataOraFine"
        Me.CalendarioPersonalizzatoDataOraFine.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataOraFine.Size = New System.Drawing.Size(216, 24)
        Me.CalendarioPersonalizzatoDataOraFine.TabIndex = 4
        Me.CalendarioPersonalizzatoDataOraFine.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'CalendarioPersonalizzatoDataOraInizio
        '
        Me.CalendarioPersonalizzatoDataOraInizio.CustomFormat = Nothing
        Me.CalendarioPersonalizzatoDataOraInizio.Format = System.Windows.Forms.DateTimePickerFormat.Long
        Me.CalendarioPersonalizzatoDataOraInizio.Location = New System.Drawing.Point(192, 80)
        Me.CalendarioPersonalizzatoDataOraInizio.Name = "CalendarioPersonalizzatoDataOraInizio"
        Me.CalendarioPersonalizzatoDataOraInizio.ShowCheckBox = True
        Me.CalendarioPersonalizzatoDataOraInizio.Size = New System.Drawing.Size(216, 24)
        Me.CalendarioPersonalizzatoDataOraInizio.TabIndex = 0
        Me.CalendarioPersonalizzatoDataOraInizio.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'ButtonAggiungiUnOraADataIniziale
        '
        Me.ButtonAggiungiUnOraADataIniziale.Location = New System.Drawing.Point(264, 112)
        Me.ButtonAggiungiUnOraADataIniziale.Name = "ButtonAggiungiUnOraADataIniziale"
        Me.ButtonAggiungiUnOraADataIniziale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonAggiungiUnOraADataIniziale.TabIndex = 170
        Me.ButtonAggiungiUnOraADataIniziale.Text = "Ora"
        Me.ButtonAggiungiUnOraADataIniziale.UseVisualStyleBackColor = True
        '
        'ButtonAggiungiUnMinutoADataIniziale
        '
        Me.ButtonAggiungiUnMinutoADataIniziale.Location = New System.Drawing.Point(192, 112)
        Me.ButtonAggiungiUnMinutoADataIniziale.Name = "ButtonAggiungiUnMinutoADataIniziale"
        Me.ButtonAggiungiUnMinutoADataIniziale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonAggiungiUnMinutoADataIniziale.TabIndex = 171
        Me.ButtonAggiungiUnMinutoADataIniziale.Text = "Minuto"
        Me.ButtonAggiungiUnMinutoADataIniziale.UseVisualStyleBackColor = True
        '
        'ButtonAggiungiUnGiornoADataIniziale
        '
        Me.ButtonAggiungiUnGiornoADataIniziale.Location = New System.Drawing.Point(336, 112)
        Me.ButtonAggiungiUnGiornoADataIniziale.Name = "ButtonAggiungiUnGiornoADataIniziale"
        Me.ButtonAggiungiUnGiornoADataIniziale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonAggiungiUnGiornoADataIniziale.TabIndex = 172
        Me.ButtonAggiungiUnGiornoADataIniziale.Text = "Giorno"
        Me.ButtonAggiungiUnGiornoADataIniziale.UseVisualStyleBackColor = True
        '
        'ButtonSottraiUnGiornoDaDataIniziale
        '
        Me.ButtonSottraiUnGiornoDaDataIniziale.Location = New System.Drawing.Point(336, 136)
        Me.ButtonSottraiUnGiornoDaDataIniziale.Name = "ButtonSottraiUnGiornoDaDataIniziale"
        Me.ButtonSottraiUnGiornoDaDataIniziale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonSottraiUnGiornoDaDataIniziale.TabIndex = 175
        Me.ButtonSottraiUnGiornoDaDataIniziale.Text = "Giorno"
        Me.ButtonSottraiUnGiornoDaDataIniziale.UseVisualStyleBackColor = True
        '
        'ButtonSottraiUnMinutoDaDataIniziale
        '
        Me.ButtonSottraiUnMinutoDaDataIniziale.Location = New System.Drawing.Point(192, 136)
        Me.ButtonSottraiUnMinutoDaDataIniziale.Name = "ButtonSottraiUnMinutoDaDataIniziale"
        Me.ButtonSottraiUnMinutoDaDataIniziale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonSottraiUnMinutoDaDataIniziale.TabIndex = 174
        Me.ButtonSottraiUnMinutoDaDataIniziale.Text = "Minuto"
        Me.ButtonSottraiUnMinutoDaDataIniziale.UseVisualStyleBackColor = True
        '
        'ButtonSottraiUnOraDaDataIniziale
        '
        Me.ButtonSottraiUnOraDaDataIniziale.Location = New System.Drawing.Point(264, 136)
        Me.ButtonSottraiUnOraDaDataIniziale.Name = "ButtonSottraiUnOraDaDataIniziale"
        Me.ButtonSottraiUnOraDaDataIniziale.Size = New System.Drawing.Size(72, 24)
        Me.ButtonSottraiUnOraDaDataIniziale.TabIndex = 173
        Me.ButtonSottraiUnOraDaDataIniziale.Text = "Ora"
        Me.ButtonSottraiUnOraDaDataIniziale.UseVisualStyleBackColor = True
        '
        'LabelSottraiDaDataIniziale
        '
        Me.LabelSottraiDaDataIniziale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSottraiDaDataIniziale.Location = New System.Drawing.Point(8, 136)
        Me.LabelSottraiDaDataIniziale.Name = "LabelSottraiDaDataIniziale"
        Me.LabelSottraiDaDataIniziale.Size = New System.Drawing.Size(176, 16)
        Me.LabelSottraiDaDataIniziale.TabIndex = 177
        Me.LabelSottraiDaDataIniziale.Text = "Sottrai"
        Me.LabelSottraiDaDataIniziale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelAggiungiADataIniziale
        '
        Me.LabelAggiungiADataIniziale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAggiungiADataIniziale.Location = New System.Drawing.Point(8, 112)
        Me.LabelAggiungiADataIniziale.Name = "LabelAggiungiADataIniziale"
        Me.LabelAggiungiADataIniziale.Size = New System.Drawing.Size(176, 16)
        Me.LabelAggiungiADataIniziale.TabIndex = 176
        Me.LabelAggiungiADataIniziale.Text = "Aggiungi"
        Me.LabelAggiungiADataIniziale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelAvviso
        '
        Me.LabelAvviso.BackColor = System.Drawing.Color.White
        Me.LabelAvviso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAvviso.Location = New System.Drawing.Point(8, 8)
        Me.LabelAvviso.Name = "LabelAvviso"
        Me.LabelAvviso.Size = New System.Drawing.Size(400, 56)
        Me.LabelAvviso.TabIndex = 179
        Me.LabelAvviso.Text = "Inserire i periodi di lavorazione uno alla volta partendo dal più vecchio. Non è " &
    "possibile inserire periodi di lavorazione precedenti all'ultimo periodo inserito" &
    "."
        Me.LabelAvviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDurataDelPeriodo
        '
        Me.LabelDurataDelPeriodo.BackColor = System.Drawing.Color.White
        Me.LabelDurataDelPeriodo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDurataDelPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDurataDelPeriodo.Location = New System.Drawing.Point(192, 264)
        Me.LabelDurataDelPeriodo.Name = "LabelDurataDelPeriodo"
        Me.LabelDurataDelPeriodo.Size = New System.Drawing.Size(216, 56)
        Me.LabelDurataDelPeriodo.TabIndex = 180
        Me.LabelDurataDelPeriodo.Text = "LabelDurataDelPeriodo"
        Me.LabelDurataDelPeriodo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormInserimentoPeriodoLavorazioneManuale
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(417, 373)
        Me.Controls.Add(Me.LabelDurataDelPeriodo)
        Me.Controls.Add(Me.LabelAvviso)
        Me.Controls.Add(Me.LabelSottraiDaDataIniziale)
        Me.Controls.Add(Me.LabelAggiungiADataIniziale)
        Me.Controls.Add(Me.ButtonSottraiUnGiornoDaDataIniziale)
        Me.Controls.Add(Me.ButtonSottraiUnMinutoDaDataIniziale)
        Me.Controls.Add(Me.ButtonSottraiUnOraDaDataIniziale)
        Me.Controls.Add(Me.ButtonAggiungiUnGiornoADataIniziale)
        Me.Controls.Add(Me.ButtonAggiungiUnMinutoADataIniziale)
        Me.Controls.Add(Me.ButtonAggiungiUnOraADataIniziale)
        Me.Controls.Add(Me.ButtonSottraiUnGiornoDaDataFinale)
        Me.Controls.Add(Me.ButtonSottraiUnOraDaDataFinale)
        Me.Controls.Add(Me.ButtonSottraiUnMinutoDaDataFinale)
        Me.Controls.Add(Me.LabelSottraiDaDataFinale)
        Me.Controls.Add(Me.ButtonAggiungiUnGiornoADataFinale)
        Me.Controls.Add(Me.ButtonAggiungiUnOraADataFinale)
        Me.Controls.Add(Me.ButtonAggiungiUnMinutoADataFinale)
        Me.Controls.Add(Me.LabelAggiungiADataFinale)
        Me.Controls.Add(Me.LabelDataFineLavorazione)
        Me.Controls.Add(Me.LabelDataInizioLavorazione)
        Me.Controls.Add(Me.LabelDescrizioneDurataDelPeriodo)
        Me.Controls.Add(Me.CalendarioPersonalizzatoDataOraFine)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.CalendarioPersonalizzatoDataOraInizio)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormInserimentoPeriodoLavorazioneManuale"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormInserimentoPeriodoLavorazioneManuale"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CalendarioPersonalizzatoDataOraInizio As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents CalendarioPersonalizzatoDataOraFine As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents LabelDescrizioneDurataDelPeriodo As System.Windows.Forms.Label
    Friend WithEvents LabelDataInizioLavorazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataFineLavorazione As System.Windows.Forms.Label
    Friend WithEvents LabelAggiungiADataFinale As System.Windows.Forms.Label
    Friend WithEvents ButtonAggiungiUnMinutoADataFinale As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiUnOraADataFinale As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiUnGiornoADataFinale As System.Windows.Forms.Button
    Friend WithEvents ButtonSottraiUnGiornoDaDataFinale As System.Windows.Forms.Button
    Friend WithEvents ButtonSottraiUnOraDaDataFinale As System.Windows.Forms.Button
    Friend WithEvents ButtonSottraiUnMinutoDaDataFinale As System.Windows.Forms.Button
    Friend WithEvents LabelSottraiDaDataFinale As System.Windows.Forms.Label
    Friend WithEvents ButtonAggiungiUnOraADataIniziale As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiUnMinutoADataIniziale As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiUnGiornoADataIniziale As System.Windows.Forms.Button
    Friend WithEvents ButtonSottraiUnGiornoDaDataIniziale As System.Windows.Forms.Button
    Friend WithEvents ButtonSottraiUnMinutoDaDataIniziale As System.Windows.Forms.Button
    Friend WithEvents ButtonSottraiUnOraDaDataIniziale As System.Windows.Forms.Button
    Friend WithEvents LabelSottraiDaDataIniziale As System.Windows.Forms.Label
    Friend WithEvents LabelAggiungiADataIniziale As System.Windows.Forms.Label
    Friend WithEvents LabelAvviso As System.Windows.Forms.Label
    Friend WithEvents LabelDurataDelPeriodo As System.Windows.Forms.Label
End Class

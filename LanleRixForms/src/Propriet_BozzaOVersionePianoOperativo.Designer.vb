<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProprietàBozzaOVersionePianoOperativo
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

    'NOTA: la procedura che segue è richiesta per Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla all'interno dell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProprietàBozzaOVersionePianoOperativo))
        Me.TextBoxNoteBozzaOVersionePianoOperativo = New System.Windows.Forms.TextBox()
        Me.LabelNoteBozzaOVersionePianoOperativo = New System.Windows.Forms.Label()
        Me.LabelDescrizioneBozzaOVersionePianoOperativo = New System.Windows.Forms.Label()
        Me.TextBoxDescrizioneBozzaOVersionePianoOperativo = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelOperatoreUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelDataUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelTipoOggettiGruppoOggetti = New System.Windows.Forms.Label()
        Me.TabControlBozzaPianoOperativo = New System.Windows.Forms.TabControl()
        Me.TabPageOperazioni = New System.Windows.Forms.TabPage()
        Me.ControlloListaOperazioni = New LanleRix.Forms.ListaOperazioniControlloFisso()
        Me.ListaControlliControlloFisso1 = New LanleRix.Forms.ListaControlliControlloFisso()
        Me.TabPageNote = New System.Windows.Forms.TabPage()
        Me.ImageComboTipoOggettiGruppoOggetti = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonMostraMappa = New System.Windows.Forms.Button()
        Me.ControlloVersione = New LanleRix.ImageControls.VersionEditor()
        Me.LabelDescrizioneVersione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneBozza = New System.Windows.Forms.Label()
        Me.TabControlBozzaPianoOperativo.SuspendLayout()
        Me.TabPageOperazioni.SuspendLayout()
        Me.TabPageNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxNoteBozzaOVersionePianoOperativo
        '
        Me.TextBoxNoteBozzaOVersionePianoOperativo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteBozzaOVersionePianoOperativo.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxNoteBozzaOVersionePianoOperativo.Multiline = True
        Me.TextBoxNoteBozzaOVersionePianoOperativo.Name = "TextBoxNoteBozzaOVersionePianoOperativo"
        Me.TextBoxNoteBozzaOVersionePianoOperativo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteBozzaOVersionePianoOperativo.Size = New System.Drawing.Size(663, 257)
        Me.TextBoxNoteBozzaOVersionePianoOperativo.TabIndex = 98
        Me.TextBoxNoteBozzaOVersionePianoOperativo.Text = "TextBoxNoteBozzaOVersionePianoOperativo"
        '
        'LabelNoteBozzaOVersionePianoOperativo
        '
        Me.LabelNoteBozzaOVersionePianoOperativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelNoteBozzaOVersionePianoOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelNoteBozzaOVersionePianoOperativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelNoteBozzaOVersionePianoOperativo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNoteBozzaOVersionePianoOperativo.Location = New System.Drawing.Point(8, 8)
        Me.LabelNoteBozzaOVersionePianoOperativo.Name = "LabelNoteBozzaOVersionePianoOperativo"
        Me.LabelNoteBozzaOVersionePianoOperativo.Size = New System.Drawing.Size(663, 16)
        Me.LabelNoteBozzaOVersionePianoOperativo.TabIndex = 101
        Me.LabelNoteBozzaOVersionePianoOperativo.Text = "Note descrittive della bozza o versione"
        Me.LabelNoteBozzaOVersionePianoOperativo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneBozzaOVersionePianoOperativo
        '
        Me.LabelDescrizioneBozzaOVersionePianoOperativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneBozzaOVersionePianoOperativo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneBozzaOVersionePianoOperativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneBozzaOVersionePianoOperativo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneBozzaOVersionePianoOperativo.Location = New System.Drawing.Point(200, 8)
        Me.LabelDescrizioneBozzaOVersionePianoOperativo.Name = "LabelDescrizioneBozzaOVersionePianoOperativo"
        Me.LabelDescrizioneBozzaOVersionePianoOperativo.Size = New System.Drawing.Size(496, 16)
        Me.LabelDescrizioneBozzaOVersionePianoOperativo.TabIndex = 96
        Me.LabelDescrizioneBozzaOVersionePianoOperativo.Text = "Descrizione della bozza o versione"
        Me.LabelDescrizioneBozzaOVersionePianoOperativo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxDescrizioneBozzaOVersionePianoOperativo
        '
        Me.TextBoxDescrizioneBozzaOVersionePianoOperativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDescrizioneBozzaOVersionePianoOperativo.Location = New System.Drawing.Point(200, 24)
        Me.TextBoxDescrizioneBozzaOVersionePianoOperativo.Name = "TextBoxDescrizioneBozzaOVersionePianoOperativo"
        Me.TextBoxDescrizioneBozzaOVersionePianoOperativo.Size = New System.Drawing.Size(496, 20)
        Me.TextBoxDescrizioneBozzaOVersionePianoOperativo.TabIndex = 97
        Me.TextBoxDescrizioneBozzaOVersionePianoOperativo.Text = "TextBoxDescrizioneBozzaOVersionePianoOperativo"
        '
        'LabelDescrizioneUltimaModifica
        '
        Me.LabelDescrizioneUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneUltimaModifica.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneUltimaModifica.Location = New System.Drawing.Point(263, 296)
        Me.LabelDescrizioneUltimaModifica.Name = "LabelDescrizioneUltimaModifica"
        Me.LabelDescrizioneUltimaModifica.Size = New System.Drawing.Size(168, 16)
        Me.LabelDescrizioneUltimaModifica.TabIndex = 105
        Me.LabelDescrizioneUltimaModifica.Text = "Ultima modifica"
        Me.LabelDescrizioneUltimaModifica.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelOperatoreUltimaModifica
        '
        Me.LabelOperatoreUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelOperatoreUltimaModifica.BackColor = System.Drawing.Color.White
        Me.LabelOperatoreUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelOperatoreUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelOperatoreUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOperatoreUltimaModifica.Location = New System.Drawing.Point(439, 320)
        Me.LabelOperatoreUltimaModifica.Name = "LabelOperatoreUltimaModifica"
        Me.LabelOperatoreUltimaModifica.Size = New System.Drawing.Size(232, 16)
        Me.LabelOperatoreUltimaModifica.TabIndex = 106
        Me.LabelOperatoreUltimaModifica.Text = "LabelOperatoreUltimaModifica"
        Me.LabelOperatoreUltimaModifica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDataUltimaModifica
        '
        Me.LabelDataUltimaModifica.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDataUltimaModifica.BackColor = System.Drawing.Color.White
        Me.LabelDataUltimaModifica.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDataUltimaModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataUltimaModifica.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataUltimaModifica.Location = New System.Drawing.Point(439, 296)
        Me.LabelDataUltimaModifica.Name = "LabelDataUltimaModifica"
        Me.LabelDataUltimaModifica.Size = New System.Drawing.Size(232, 16)
        Me.LabelDataUltimaModifica.TabIndex = 107
        Me.LabelDataUltimaModifica.Text = "LabelDataUltimaModifica"
        Me.LabelDataUltimaModifica.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTipoOggettiGruppoOggetti
        '
        Me.LabelTipoOggettiGruppoOggetti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTipoOggettiGruppoOggetti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTipoOggettiGruppoOggetti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTipoOggettiGruppoOggetti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTipoOggettiGruppoOggetti.Location = New System.Drawing.Point(8, 56)
        Me.LabelTipoOggettiGruppoOggetti.Name = "LabelTipoOggettiGruppoOggetti"
        Me.LabelTipoOggettiGruppoOggetti.Size = New System.Drawing.Size(408, 16)
        Me.LabelTipoOggettiGruppoOggetti.TabIndex = 123
        Me.LabelTipoOggettiGruppoOggetti.Text = "Tipo degli oggetti contenuti nella bozza"
        Me.LabelTipoOggettiGruppoOggetti.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControlBozzaPianoOperativo
        '
        Me.TabControlBozzaPianoOperativo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlBozzaPianoOperativo.Controls.Add(Me.TabPageOperazioni)
        Me.TabControlBozzaPianoOperativo.Controls.Add(Me.TabPageNote)
        Me.TabControlBozzaPianoOperativo.Location = New System.Drawing.Point(8, 88)
        Me.TabControlBozzaPianoOperativo.Name = "TabControlBozzaPianoOperativo"
        Me.TabControlBozzaPianoOperativo.SelectedIndex = 0
        Me.TabControlBozzaPianoOperativo.Size = New System.Drawing.Size(689, 373)
        Me.TabControlBozzaPianoOperativo.TabIndex = 125
        '
        'TabPageOperazioni
        '
        Me.TabPageOperazioni.Controls.Add(Me.ControlloListaOperazioni)
        Me.TabPageOperazioni.Controls.Add(Me.ListaControlliControlloFisso1)
        Me.TabPageOperazioni.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOperazioni.Name = "TabPageOperazioni"
        Me.TabPageOperazioni.Size = New System.Drawing.Size(681, 347)
        Me.TabPageOperazioni.TabIndex = 2
        Me.TabPageOperazioni.Text = "Operazioni"
        Me.TabPageOperazioni.UseVisualStyleBackColor = True
        '
        'ControlloListaOperazioni
        '
        Me.ControlloListaOperazioni.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloListaOperazioni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ControlloListaOperazioni.Location = New System.Drawing.Point(8, 8)
        Me.ControlloListaOperazioni.Name = "ControlloListaOperazioni"
        Me.ControlloListaOperazioni.Size = New System.Drawing.Size(642, 332)
        Me.ControlloListaOperazioni.TabIndex = 4
        '
        'ListaControlliControlloFisso1
        '
        Me.ListaControlliControlloFisso1.Location = New System.Drawing.Point(8, 120)
        Me.ListaControlliControlloFisso1.Name = "ListaControlliControlloFisso1"
        Me.ListaControlliControlloFisso1.Size = New System.Drawing.Size(444, 150)
        Me.ListaControlliControlloFisso1.TabIndex = 1
        '
        'TabPageNote
        '
        Me.TabPageNote.Controls.Add(Me.LabelDescrizioneUltimaModifica)
        Me.TabPageNote.Controls.Add(Me.LabelOperatoreUltimaModifica)
        Me.TabPageNote.Controls.Add(Me.LabelDataUltimaModifica)
        Me.TabPageNote.Controls.Add(Me.LabelNoteBozzaOVersionePianoOperativo)
        Me.TabPageNote.Controls.Add(Me.TextBoxNoteBozzaOVersionePianoOperativo)
        Me.TabPageNote.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNote.Name = "TabPageNote"
        Me.TabPageNote.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageNote.Size = New System.Drawing.Size(681, 347)
        Me.TabPageNote.TabIndex = 0
        Me.TabPageNote.Text = "Note"
        Me.TabPageNote.UseVisualStyleBackColor = True
        '
        'ImageComboTipoOggettiGruppoOggetti
        '
        Me.ImageComboTipoOggettiGruppoOggetti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboTipoOggettiGruppoOggetti.Location = New System.Drawing.Point(424, 56)
        Me.ImageComboTipoOggettiGruppoOggetti.Name = "ImageComboTipoOggettiGruppoOggetti"
        Me.ImageComboTipoOggettiGruppoOggetti.SelectedIndex = -1
        Me.ImageComboTipoOggettiGruppoOggetti.Size = New System.Drawing.Size(232, 24)
        Me.ImageComboTipoOggettiGruppoOggetti.TabIndex = 124
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "PianoOperativo_MAPPA")
        Me.ImageListBottoni.Images.SetKeyName(1, "PianoOperativo_SALVA")
        Me.ImageListBottoni.Images.SetKeyName(2, "PianoOperativo_SALVA_CON_NOME")
        '
        'ButtonMostraMappa
        '
        Me.ButtonMostraMappa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMostraMappa.ImageKey = "PianoOperativo_MAPPA"
        Me.ButtonMostraMappa.ImageList = Me.ImageListBottoni
        Me.ButtonMostraMappa.Location = New System.Drawing.Point(664, 56)
        Me.ButtonMostraMappa.Name = "ButtonMostraMappa"
        Me.ButtonMostraMappa.Size = New System.Drawing.Size(32, 32)
        Me.ButtonMostraMappa.TabIndex = 126
        Me.ButtonMostraMappa.UseVisualStyleBackColor = True
        '
        'ControlloVersione
        '
        Me.ControlloVersione.Location = New System.Drawing.Point(8, 24)
        Me.ControlloVersione.Name = "ControlloVersione"
        Me.ControlloVersione.Size = New System.Drawing.Size(187, 20)
        Me.ControlloVersione.TabIndex = 129
        '
        'LabelDescrizioneVersione
        '
        Me.LabelDescrizioneVersione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneVersione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneVersione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneVersione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneVersione.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneVersione.Name = "LabelDescrizioneVersione"
        Me.LabelDescrizioneVersione.Size = New System.Drawing.Size(184, 16)
        Me.LabelDescrizioneVersione.TabIndex = 130
        Me.LabelDescrizioneVersione.Text = "Versione"
        Me.LabelDescrizioneVersione.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescrizioneBozza
        '
        Me.LabelDescrizioneBozza.BackColor = System.Drawing.SystemColors.Window
        Me.LabelDescrizioneBozza.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDescrizioneBozza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDescrizioneBozza.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneBozza.Name = "LabelDescrizioneBozza"
        Me.LabelDescrizioneBozza.Size = New System.Drawing.Size(184, 40)
        Me.LabelDescrizioneBozza.TabIndex = 131
        Me.LabelDescrizioneBozza.Text = "BOZZA"
        Me.LabelDescrizioneBozza.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelDescrizioneBozza.Visible = False
        '
        'ProprietàBozzaOVersionePianoOperativo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelDescrizioneVersione)
        Me.Controls.Add(Me.ControlloVersione)
        Me.Controls.Add(Me.ButtonMostraMappa)
        Me.Controls.Add(Me.TabControlBozzaPianoOperativo)
        Me.Controls.Add(Me.ImageComboTipoOggettiGruppoOggetti)
        Me.Controls.Add(Me.LabelDescrizioneBozzaOVersionePianoOperativo)
        Me.Controls.Add(Me.TextBoxDescrizioneBozzaOVersionePianoOperativo)
        Me.Controls.Add(Me.LabelTipoOggettiGruppoOggetti)
        Me.Controls.Add(Me.LabelDescrizioneBozza)
        Me.Name = "ProprietàBozzaOVersionePianoOperativo"
        Me.Size = New System.Drawing.Size(703, 474)
        Me.TabControlBozzaPianoOperativo.ResumeLayout(False)
        Me.TabPageOperazioni.ResumeLayout(False)
        Me.TabPageNote.ResumeLayout(False)
        Me.TabPageNote.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelNoteBozzaOVersionePianoOperativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteBozzaOVersionePianoOperativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneBozzaOVersionePianoOperativo As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneBozzaOVersionePianoOperativo As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelTipoOggettiGruppoOggetti As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipoOggettiGruppoOggetti As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents TabControlBozzaPianoOperativo As System.Windows.Forms.TabControl
    Friend WithEvents TabPageNote As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOperazioni As System.Windows.Forms.TabPage
    Friend WithEvents ListaControlliControlloFisso1 As LanleRix.Forms.ListaControlliControlloFisso
    Friend WithEvents ControlloListaOperazioni As LanleRix.Forms.ListaOperazioniControlloFisso
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonMostraMappa As System.Windows.Forms.Button
    Friend WithEvents ControlloVersione As LanleRix.ImageControls.VersionEditor
    Friend WithEvents LabelDescrizioneVersione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneBozza As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListaOperazioniControlloContenutoTicketIT
    Inherits ListaOperazioniControlloContenuto_virtual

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ListaOperazioniControlloContenutoTicketIT))
        Me.ButtonAggiungiOperazioneGoTo = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonModificaOperazioneCorrente = New System.Windows.Forms.Button()
        Me.ControlloFissoProprietàTicketIT = New LanleRix.Forms.ProprietàTicketITControlloFisso()
        Me.LabelTitoloOperazioneFrom = New System.Windows.Forms.Label()
        Me.ButtonEliminaOperazione = New System.Windows.Forms.Button()
        Me.ButtonSpostaSu = New System.Windows.Forms.Button()
        Me.ButtonSpostaGiù = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonAggiungiOperazioneGoTo
        '
        Me.ButtonAggiungiOperazioneGoTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiOperazioneGoTo.ImageKey = "AzioneSuccessiva_AGGIUNGI"
        Me.ButtonAggiungiOperazioneGoTo.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiOperazioneGoTo.Location = New System.Drawing.Point(680, 8)
        Me.ButtonAggiungiOperazioneGoTo.Name = "ButtonAggiungiOperazioneGoTo"
        Me.ButtonAggiungiOperazioneGoTo.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiOperazioneGoTo.TabIndex = 110
        Me.ButtonAggiungiOperazioneGoTo.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "AzioneSuccessiva_AGGIUNGI")
        Me.ImageListBottoni.Images.SetKeyName(1, "AzioneCorrente_PROPRIETA")
        Me.ImageListBottoni.Images.SetKeyName(2, "AzioneCorrente_ELIMINA")
        Me.ImageListBottoni.Images.SetKeyName(3, "AzioneCorrente_SPOSTA_SU")
        Me.ImageListBottoni.Images.SetKeyName(4, "AzioneCorrente_SPOSTA_GIU")
        '
        'ButtonModificaOperazioneCorrente
        '
        Me.ButtonModificaOperazioneCorrente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonModificaOperazioneCorrente.ImageKey = "AzioneCorrente_PROPRIETA"
        Me.ButtonModificaOperazioneCorrente.ImageList = Me.ImageListBottoni
        Me.ButtonModificaOperazioneCorrente.Location = New System.Drawing.Point(648, 8)
        Me.ButtonModificaOperazioneCorrente.Name = "ButtonModificaOperazioneCorrente"
        Me.ButtonModificaOperazioneCorrente.Size = New System.Drawing.Size(32, 32)
        Me.ButtonModificaOperazioneCorrente.TabIndex = 147
        Me.ButtonModificaOperazioneCorrente.UseVisualStyleBackColor = True
        '
        'ControlloFissoProprietàTicketIT
        '
        Me.ControlloFissoProprietàTicketIT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloFissoProprietàTicketIT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ControlloFissoProprietàTicketIT.Location = New System.Drawing.Point(8, 48)
        Me.ControlloFissoProprietàTicketIT.Name = "ControlloFissoProprietàTicketIT"
        Me.ControlloFissoProprietàTicketIT.Size = New System.Drawing.Size(768, 368)
        Me.ControlloFissoProprietàTicketIT.TabIndex = 150
        '
        'LabelTitoloOperazioneFrom
        '
        Me.LabelTitoloOperazioneFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTitoloOperazioneFrom.BackColor = System.Drawing.Color.White
        Me.LabelTitoloOperazioneFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTitoloOperazioneFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitoloOperazioneFrom.Location = New System.Drawing.Point(72, 8)
        Me.LabelTitoloOperazioneFrom.Name = "LabelTitoloOperazioneFrom"
        Me.LabelTitoloOperazioneFrom.Size = New System.Drawing.Size(536, 32)
        Me.LabelTitoloOperazioneFrom.TabIndex = 151
        Me.LabelTitoloOperazioneFrom.Text = "LabelTitoloOperazioneFrom"
        Me.LabelTitoloOperazioneFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonEliminaOperazione
        '
        Me.ButtonEliminaOperazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonEliminaOperazione.ImageKey = "AzioneCorrente_ELIMINA"
        Me.ButtonEliminaOperazione.ImageList = Me.ImageListBottoni
        Me.ButtonEliminaOperazione.Location = New System.Drawing.Point(616, 8)
        Me.ButtonEliminaOperazione.Name = "ButtonEliminaOperazione"
        Me.ButtonEliminaOperazione.Size = New System.Drawing.Size(32, 32)
        Me.ButtonEliminaOperazione.TabIndex = 152
        Me.ButtonEliminaOperazione.UseVisualStyleBackColor = True
        '
        'ButtonSpostaSu
        '
        Me.ButtonSpostaSu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSpostaSu.ImageKey = "AzioneCorrente_SPOSTA_SU"
        Me.ButtonSpostaSu.ImageList = Me.ImageListBottoni
        Me.ButtonSpostaSu.Location = New System.Drawing.Point(712, 8)
        Me.ButtonSpostaSu.Name = "ButtonSpostaSu"
        Me.ButtonSpostaSu.Size = New System.Drawing.Size(32, 32)
        Me.ButtonSpostaSu.TabIndex = 153
        Me.ButtonSpostaSu.UseVisualStyleBackColor = True
        '
        'ButtonSpostaGiù
        '
        Me.ButtonSpostaGiù.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSpostaGiù.ImageKey = "AzioneCorrente_SPOSTA_GIU"
        Me.ButtonSpostaGiù.ImageList = Me.ImageListBottoni
        Me.ButtonSpostaGiù.Location = New System.Drawing.Point(744, 8)
        Me.ButtonSpostaGiù.Name = "ButtonSpostaGiù"
        Me.ButtonSpostaGiù.Size = New System.Drawing.Size(32, 32)
        Me.ButtonSpostaGiù.TabIndex = 154
        Me.ButtonSpostaGiù.UseVisualStyleBackColor = True
        '
        'ListaOperazioniControlloContenutoTicketIT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ButtonSpostaGiù)
        Me.Controls.Add(Me.ButtonSpostaSu)
        Me.Controls.Add(Me.ButtonEliminaOperazione)
        Me.Controls.Add(Me.LabelTitoloOperazioneFrom)
        Me.Controls.Add(Me.ControlloFissoProprietàTicketIT)
        Me.Controls.Add(Me.ButtonModificaOperazioneCorrente)
        Me.Controls.Add(Me.ButtonAggiungiOperazioneGoTo)
        Me.Name = "ListaOperazioniControlloContenutoTicketIT"
        Me.Size = New System.Drawing.Size(788, 425)
        Me.Controls.SetChildIndex(Me.ButtonAggiungiOperazioneGoTo, 0)
        Me.Controls.SetChildIndex(Me.ButtonModificaOperazioneCorrente, 0)
        Me.Controls.SetChildIndex(Me.ControlloFissoProprietàTicketIT, 0)
        Me.Controls.SetChildIndex(Me.LabelTitoloOperazioneFrom, 0)
        Me.Controls.SetChildIndex(Me.ButtonEliminaOperazione, 0)
        Me.Controls.SetChildIndex(Me.ButtonSpostaSu, 0)
        Me.Controls.SetChildIndex(Me.ButtonSpostaGiù, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonAggiungiOperazioneGoTo As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonModificaOperazioneCorrente As System.Windows.Forms.Button
    Friend WithEvents ControlloFissoProprietàTicketIT As LanleRix.Forms.ProprietàTicketITControlloFisso
    Friend WithEvents LabelTitoloOperazioneFrom As System.Windows.Forms.Label
    Friend WithEvents ButtonEliminaOperazione As System.Windows.Forms.Button
    Friend WithEvents ButtonSpostaSu As System.Windows.Forms.Button
    Friend WithEvents ButtonSpostaGiù As System.Windows.Forms.Button

End Class

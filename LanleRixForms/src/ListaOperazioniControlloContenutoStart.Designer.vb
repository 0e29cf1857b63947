<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListaOperazioniControlloContenutoStart
    Inherits LanleRix.Forms.ListaOperazioniControlloContenuto_virtual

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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ListaOperazioniControlloContenutoStart))
        Me.ButtonAggiungiOperazioneGoTo = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelDescrizioneTipoOperazione = New System.Windows.Forms.Label()
        Me.ControlloAlberoOperazioniGoTo = New LanleRix.Forms.AlberoOperazioniGoTo()
        Me.SuspendLayout()
        '
        'ButtonAggiungiOperazioneGoTo
        '
        Me.ButtonAggiungiOperazioneGoTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiOperazioneGoTo.ImageKey = "AzioneSuccessiva_AGGIUNGI.png"
        Me.ButtonAggiungiOperazioneGoTo.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiOperazioneGoTo.Location = New System.Drawing.Point(552, 8)
        Me.ButtonAggiungiOperazioneGoTo.Name = "ButtonAggiungiOperazioneGoTo"
        Me.ButtonAggiungiOperazioneGoTo.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiOperazioneGoTo.TabIndex = 109
        Me.ButtonAggiungiOperazioneGoTo.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "AzioneSuccessiva_AGGIUNGI.png")
        Me.ImageListBottoni.Images.SetKeyName(1, "PianoOperativo_MAPPA.png")
        '
        'LabelDescrizioneTipoOperazione
        '
        Me.LabelDescrizioneTipoOperazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneTipoOperazione.BackColor = System.Drawing.Color.Red
        Me.LabelDescrizioneTipoOperazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDescrizioneTipoOperazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDescrizioneTipoOperazione.ForeColor = System.Drawing.Color.White
        Me.LabelDescrizioneTipoOperazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoOperazione.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneTipoOperazione.Name = "LabelDescrizioneTipoOperazione"
        Me.LabelDescrizioneTipoOperazione.Size = New System.Drawing.Size(536, 32)
        Me.LabelDescrizioneTipoOperazione.TabIndex = 111
        Me.LabelDescrizioneTipoOperazione.Text = "AVVIO"
        Me.LabelDescrizioneTipoOperazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ControlloAlberoOperazioniGoTo
        '
        Me.ControlloAlberoOperazioniGoTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloAlberoOperazioniGoTo.Location = New System.Drawing.Point(8, 48)
        Me.ControlloAlberoOperazioniGoTo.Name = "ControlloAlberoOperazioniGoTo"
        Me.ControlloAlberoOperazioniGoTo.Size = New System.Drawing.Size(576, 88)
        Me.ControlloAlberoOperazioniGoTo.TabIndex = 151
        '
        'ListaOperazioniControlloContenutoStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ControlloAlberoOperazioniGoTo)
        Me.Controls.Add(Me.LabelDescrizioneTipoOperazione)
        Me.Controls.Add(Me.ButtonAggiungiOperazioneGoTo)
        Me.Name = "ListaOperazioniControlloContenutoStart"
        Me.Size = New System.Drawing.Size(596, 146)
        Me.Controls.SetChildIndex(Me.ButtonAggiungiOperazioneGoTo, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneTipoOperazione, 0)
        Me.Controls.SetChildIndex(Me.ControlloAlberoOperazioniGoTo, 0)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonAggiungiOperazioneGoTo As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents LabelDescrizioneTipoOperazione As System.Windows.Forms.Label
    Friend WithEvents ControlloAlberoOperazioniGoTo As AlberoOperazioniGoTo
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoTipoProblema350
    Inherits _ControlloChiamataGenerico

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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificare la procedura con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneNoteProblema = New System.Windows.Forms.Label()
        Me.TextBoxNoteProblema = New System.Windows.Forms.TextBox()
        Me.TextBoxTitoloProblema = New System.Windows.Forms.TextBox()
        Me.LabelDescrizioneTitoloProblema = New System.Windows.Forms.Label()
        Me.ControlloSelezioneTipoProblema = New LanleRix.Forms.ControlloCondizionatoEreditatoTipoProblema350_Light()
        Me.LabelDescrizioneTipoProblema = New System.Windows.Forms.Label()
        Me.LabelLoginOperatoreApertura = New System.Windows.Forms.Label()
        Me.LabelDataApertura = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataApertura = New System.Windows.Forms.Label()
        Me.ControlloOggettoChiamata = New LanleRix.Forms.ControlloChiamataEreditatoOggetto350()
        Me.LabelDescrizioneOggetto = New System.Windows.Forms.Label()
        Me.SuspendLayout
        '
        'LabelDescrizioneNoteProblema
        '
        Me.LabelDescrizioneNoteProblema.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneNoteProblema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNoteProblema.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNoteProblema.Location = New System.Drawing.Point(8, 224)
        Me.LabelDescrizioneNoteProblema.Name = "LabelDescrizioneNoteProblema"
        Me.LabelDescrizioneNoteProblema.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneNoteProblema.TabIndex = 154
        Me.LabelDescrizioneNoteProblema.Text = "Note"
        Me.LabelDescrizioneNoteProblema.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxNoteProblema
        '
        Me.TextBoxNoteProblema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right,System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteProblema.Location = New System.Drawing.Point(120, 224)
        Me.TextBoxNoteProblema.Multiline = true
        Me.TextBoxNoteProblema.Name = "TextBoxNoteProblema"
        Me.TextBoxNoteProblema.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteProblema.Size = New System.Drawing.Size(696, 160)
        Me.TextBoxNoteProblema.TabIndex = 155
        Me.TextBoxNoteProblema.Text = "TextBoxNoteProblema"
        '
        'TextBoxTitoloProblema
        '
        Me.TextBoxTitoloProblema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextBoxTitoloProblema.Location = New System.Drawing.Point(120, 200)
        Me.TextBoxTitoloProblema.Name = "TextBoxTitoloProblema"
        Me.TextBoxTitoloProblema.Size = New System.Drawing.Size(696, 20)
        Me.TextBoxTitoloProblema.TabIndex = 156
        Me.TextBoxTitoloProblema.Text = "TextBoxTitoloProblema"
        '
        'LabelDescrizioneTitoloProblema
        '
        Me.LabelDescrizioneTitoloProblema.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneTitoloProblema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTitoloProblema.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTitoloProblema.Location = New System.Drawing.Point(8, 200)
        Me.LabelDescrizioneTitoloProblema.Name = "LabelDescrizioneTitoloProblema"
        Me.LabelDescrizioneTitoloProblema.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneTitoloProblema.TabIndex = 157
        Me.LabelDescrizioneTitoloProblema.Text = "Titolo"
        Me.LabelDescrizioneTitoloProblema.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ControlloSelezioneTipoProblema
        '
        Me.ControlloSelezioneTipoProblema.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ControlloSelezioneTipoProblema.Location = New System.Drawing.Point(120, 48)
        Me.ControlloSelezioneTipoProblema.Name = "ControlloSelezioneTipoProblema"
        Me.ControlloSelezioneTipoProblema.Size = New System.Drawing.Size(696, 96)
        Me.ControlloSelezioneTipoProblema.TabIndex = 158
        Me.ControlloSelezioneTipoProblema.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        '
        'LabelDescrizioneTipoProblema
        '
        Me.LabelDescrizioneTipoProblema.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneTipoProblema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoProblema.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoProblema.Location = New System.Drawing.Point(8, 48)
        Me.LabelDescrizioneTipoProblema.Name = "LabelDescrizioneTipoProblema"
        Me.LabelDescrizioneTipoProblema.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneTipoProblema.TabIndex = 147
        Me.LabelDescrizioneTipoProblema.Text = "Tipo di problema"
        Me.LabelDescrizioneTipoProblema.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelLoginOperatoreApertura
        '
        Me.LabelLoginOperatoreApertura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLoginOperatoreApertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelLoginOperatoreApertura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLoginOperatoreApertura.Location = New System.Drawing.Point(344, 16)
        Me.LabelLoginOperatoreApertura.Name = "LabelLoginOperatoreApertura"
        Me.LabelLoginOperatoreApertura.Size = New System.Drawing.Size(216, 16)
        Me.LabelLoginOperatoreApertura.TabIndex = 163
        Me.LabelLoginOperatoreApertura.Text = "LabelLoginOperatoreApertura"
        '
        'LabelDataApertura
        '
        Me.LabelDataApertura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataApertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataApertura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataApertura.Location = New System.Drawing.Point(120, 16)
        Me.LabelDataApertura.Name = "LabelDataApertura"
        Me.LabelDataApertura.Size = New System.Drawing.Size(216, 16)
        Me.LabelDataApertura.TabIndex = 162
        Me.LabelDataApertura.Text = "LabelDataApertura"
        '
        'LabelDescrizioneDataApertura
        '
        Me.LabelDescrizioneDataApertura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneDataApertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataApertura.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataApertura.Location = New System.Drawing.Point(8, 16)
        Me.LabelDescrizioneDataApertura.Name = "LabelDescrizioneDataApertura"
        Me.LabelDescrizioneDataApertura.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneDataApertura.TabIndex = 164
        Me.LabelDescrizioneDataApertura.Text = "Data apertura"
        Me.LabelDescrizioneDataApertura.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ControlloOggettoChiamata
        '
        Me.ControlloOggettoChiamata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ControlloOggettoChiamata.Location = New System.Drawing.Point(112, 144)
        Me.ControlloOggettoChiamata.Name = "ControlloOggettoChiamata"
        Me.ControlloOggettoChiamata.Size = New System.Drawing.Size(712, 40)
        Me.ControlloOggettoChiamata.SwControlloDaAggiornare = true
        Me.ControlloOggettoChiamata.SwControlloVisibile = false
        Me.ControlloOggettoChiamata.TabIndex = 165
        '
        'LabelDescrizioneOggetto
        '
        Me.LabelDescrizioneOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.LabelDescrizioneOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneOggetto.Location = New System.Drawing.Point(8, 152)
        Me.LabelDescrizioneOggetto.Name = "LabelDescrizioneOggetto"
        Me.LabelDescrizioneOggetto.Size = New System.Drawing.Size(104, 16)
        Me.LabelDescrizioneOggetto.TabIndex = 166
        Me.LabelDescrizioneOggetto.Text = "Oggetto"
        Me.LabelDescrizioneOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ControlloChiamataEreditatoTipoProblema350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.Controls.Add(Me.LabelDescrizioneOggetto)
        Me.Controls.Add(Me.LabelLoginOperatoreApertura)
        Me.Controls.Add(Me.LabelDataApertura)
        Me.Controls.Add(Me.LabelDescrizioneDataApertura)
        Me.Controls.Add(Me.TextBoxTitoloProblema)
        Me.Controls.Add(Me.TextBoxNoteProblema)
        Me.Controls.Add(Me.LabelDescrizioneNoteProblema)
        Me.Controls.Add(Me.LabelDescrizioneTipoProblema)
        Me.Controls.Add(Me.ControlloOggettoChiamata)
        Me.Controls.Add(Me.ControlloSelezioneTipoProblema)
        Me.Controls.Add(Me.LabelDescrizioneTitoloProblema)
        Me.Name = "ControlloChiamataEreditatoTipoProblema350"
        Me.Size = New System.Drawing.Size(824, 394)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneTitoloProblema, 0)
        Me.Controls.SetChildIndex(Me.ControlloSelezioneTipoProblema, 0)
        Me.Controls.SetChildIndex(Me.ControlloOggettoChiamata, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneTipoProblema, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneNoteProblema, 0)
        Me.Controls.SetChildIndex(Me.TextBoxNoteProblema, 0)
        Me.Controls.SetChildIndex(Me.TextBoxTitoloProblema, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneDataApertura, 0)
        Me.Controls.SetChildIndex(Me.LabelDataApertura, 0)
        Me.Controls.SetChildIndex(Me.LabelLoginOperatoreApertura, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneOggetto, 0)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Friend WithEvents LabelDescrizioneNoteProblema As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteProblema As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxTitoloProblema As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneTitoloProblema As System.Windows.Forms.Label
    Friend WithEvents ControlloSelezioneTipoProblema As ControlloCondizionatoEreditatoTipoProblema350_Light
    Friend WithEvents LabelDescrizioneTipoProblema As System.Windows.Forms.Label
    Friend WithEvents LabelLoginOperatoreApertura As System.Windows.Forms.Label
    Friend WithEvents LabelDataApertura As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataApertura As System.Windows.Forms.Label
    Friend WithEvents ControlloOggettoChiamata As ControlloChiamataEreditatoOggetto350
    Friend WithEvents LabelDescrizioneOggetto As System.Windows.Forms.Label
End Class

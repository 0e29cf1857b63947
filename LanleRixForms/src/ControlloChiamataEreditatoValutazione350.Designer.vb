<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoValutazione350
    Inherits _ControlloChiamataGenerico

    'Control esegue il Dispose del Form per pulire la lista dei componenti.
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
        Me.ControlloValutazioneChiamata = New LanleRix.ImageControls.ControlloValutazione()
        Me.LabelDataValutazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDataValutazione = New System.Windows.Forms.Label()
        Me.LabelLoginOperatoreValutazione = New System.Windows.Forms.Label()
        Me.TextBoxNoteValutazione = New System.Windows.Forms.TextBox()
        Me.LabelAvvisoMancanzaDiValutazione = New System.Windows.Forms.Label()
        Me.LabelValutazione = New System.Windows.Forms.Label()
        Me.ButtonValuta = New System.Windows.Forms.Button()
        Me.LabelDescrizioneNoteValutazione = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ControlloValutazioneChiamata
        '
        Me.ControlloValutazioneChiamata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloValutazioneChiamata.Enabled = False
        Me.ControlloValutazioneChiamata.Location = New System.Drawing.Point(144, 8)
        Me.ControlloValutazioneChiamata.Name = "ControlloValutazioneChiamata"
        Me.ControlloValutazioneChiamata.Size = New System.Drawing.Size(464, 56)
        Me.ControlloValutazioneChiamata.TabIndex = 51
        '
        'LabelDataValutazione
        '
        Me.LabelDataValutazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelDataValutazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDataValutazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDataValutazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDataValutazione.Location = New System.Drawing.Point(144, 386)
        Me.LabelDataValutazione.Name = "LabelDataValutazione"
        Me.LabelDataValutazione.Size = New System.Drawing.Size(216, 16)
        Me.LabelDataValutazione.TabIndex = 55
        Me.LabelDataValutazione.Text = "LabelDataValutazione"
        '
        'LabelDescrizioneDataValutazione
        '
        Me.LabelDescrizioneDataValutazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneDataValutazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneDataValutazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneDataValutazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneDataValutazione.Location = New System.Drawing.Point(8, 386)
        Me.LabelDescrizioneDataValutazione.Name = "LabelDescrizioneDataValutazione"
        Me.LabelDescrizioneDataValutazione.Size = New System.Drawing.Size(129, 16)
        Me.LabelDescrizioneDataValutazione.TabIndex = 56
        Me.LabelDescrizioneDataValutazione.Text = "Data valutazione"
        Me.LabelDescrizioneDataValutazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelLoginOperatoreValutazione
        '
        Me.LabelLoginOperatoreValutazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelLoginOperatoreValutazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLoginOperatoreValutazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelLoginOperatoreValutazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLoginOperatoreValutazione.Location = New System.Drawing.Point(368, 386)
        Me.LabelLoginOperatoreValutazione.Name = "LabelLoginOperatoreValutazione"
        Me.LabelLoginOperatoreValutazione.Size = New System.Drawing.Size(216, 16)
        Me.LabelLoginOperatoreValutazione.TabIndex = 57
        Me.LabelLoginOperatoreValutazione.Text = "LabelLoginOperatoreValutazione"
        '
        'TextBoxNoteValutazione
        '
        Me.TextBoxNoteValutazione.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoteValutazione.Location = New System.Drawing.Point(144, 72)
        Me.TextBoxNoteValutazione.Multiline = True
        Me.TextBoxNoteValutazione.Name = "TextBoxNoteValutazione"
        Me.TextBoxNoteValutazione.ReadOnly = True
        Me.TextBoxNoteValutazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxNoteValutazione.Size = New System.Drawing.Size(568, 306)
        Me.TextBoxNoteValutazione.TabIndex = 168
        Me.TextBoxNoteValutazione.Text = "TextBoxNoteValutazione"
        '
        'LabelAvvisoMancanzaDiValutazione
        '
        Me.LabelAvvisoMancanzaDiValutazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAvvisoMancanzaDiValutazione.BackColor = System.Drawing.Color.White
        Me.LabelAvvisoMancanzaDiValutazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAvvisoMancanzaDiValutazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelAvvisoMancanzaDiValutazione.ForeColor = System.Drawing.Color.Red
        Me.LabelAvvisoMancanzaDiValutazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAvvisoMancanzaDiValutazione.Location = New System.Drawing.Point(136, 96)
        Me.LabelAvvisoMancanzaDiValutazione.Name = "LabelAvvisoMancanzaDiValutazione"
        Me.LabelAvvisoMancanzaDiValutazione.Size = New System.Drawing.Size(456, 48)
        Me.LabelAvvisoMancanzaDiValutazione.TabIndex = 169
        Me.LabelAvvisoMancanzaDiValutazione.Text = "Il ticket non è stato ancora valutato"
        Me.LabelAvvisoMancanzaDiValutazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelAvvisoMancanzaDiValutazione.Visible = False
        '
        'LabelValutazione
        '
        Me.LabelValutazione.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelValutazione.BackColor = System.Drawing.Color.White
        Me.LabelValutazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelValutazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelValutazione.Location = New System.Drawing.Point(616, 8)
        Me.LabelValutazione.Name = "LabelValutazione"
        Me.LabelValutazione.Size = New System.Drawing.Size(96, 56)
        Me.LabelValutazione.TabIndex = 170
        Me.LabelValutazione.Text = "0/10"
        Me.LabelValutazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonValuta
        '
        Me.ButtonValuta.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonValuta.Location = New System.Drawing.Point(288, 152)
        Me.ButtonValuta.Name = "ButtonValuta"
        Me.ButtonValuta.Size = New System.Drawing.Size(154, 32)
        Me.ButtonValuta.TabIndex = 170
        Me.ButtonValuta.Text = "Valuta"
        Me.ButtonValuta.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneNoteValutazione
        '
        Me.LabelDescrizioneNoteValutazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneNoteValutazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneNoteValutazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneNoteValutazione.Location = New System.Drawing.Point(8, 112)
        Me.LabelDescrizioneNoteValutazione.Name = "LabelDescrizioneNoteValutazione"
        Me.LabelDescrizioneNoteValutazione.Size = New System.Drawing.Size(129, 16)
        Me.LabelDescrizioneNoteValutazione.TabIndex = 171
        Me.LabelDescrizioneNoteValutazione.Text = "Note valutazione"
        Me.LabelDescrizioneNoteValutazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ControlloChiamataEreditatoValutazione350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ButtonValuta)
        Me.Controls.Add(Me.LabelAvvisoMancanzaDiValutazione)
        Me.Controls.Add(Me.LabelDescrizioneNoteValutazione)
        Me.Controls.Add(Me.LabelLoginOperatoreValutazione)
        Me.Controls.Add(Me.LabelValutazione)
        Me.Controls.Add(Me.TextBoxNoteValutazione)
        Me.Controls.Add(Me.ControlloValutazioneChiamata)
        Me.Controls.Add(Me.LabelDataValutazione)
        Me.Controls.Add(Me.LabelDescrizioneDataValutazione)
        Me.Name = "ControlloChiamataEreditatoValutazione350"
        Me.Size = New System.Drawing.Size(722, 414)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneDataValutazione, 0)
        Me.Controls.SetChildIndex(Me.LabelDataValutazione, 0)
        Me.Controls.SetChildIndex(Me.ControlloValutazioneChiamata, 0)
        Me.Controls.SetChildIndex(Me.TextBoxNoteValutazione, 0)
        Me.Controls.SetChildIndex(Me.LabelValutazione, 0)
        Me.Controls.SetChildIndex(Me.LabelLoginOperatoreValutazione, 0)
        Me.Controls.SetChildIndex(Me.LabelDescrizioneNoteValutazione, 0)
        Me.Controls.SetChildIndex(Me.LabelAvvisoMancanzaDiValutazione, 0)
        Me.Controls.SetChildIndex(Me.ButtonValuta, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ControlloValutazioneChiamata As LanleRix.ImageControls.ControlloValutazione
    Friend WithEvents LabelDataValutazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneDataValutazione As System.Windows.Forms.Label
    Friend WithEvents LabelLoginOperatoreValutazione As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteValutazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelAvvisoMancanzaDiValutazione As System.Windows.Forms.Label
    Friend WithEvents LabelValutazione As System.Windows.Forms.Label
    Friend WithEvents ButtonValuta As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneNoteValutazione As System.Windows.Forms.Label

End Class

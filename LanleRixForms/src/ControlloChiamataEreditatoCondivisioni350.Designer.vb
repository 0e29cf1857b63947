<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoCondivisioni350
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoCondivisioni350))
        Me.ButtonRimuoviCondivisioneDaChiamata = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAggiungiCondivisioneAChiamata = New System.Windows.Forms.Button()
        Me.LabelAutorizzazioniChiamata = New System.Windows.Forms.Label()
        Me.ButtonProprietàCondivisione = New System.Windows.Forms.Button()
        Me.ElencoCondivisioniChiamata = New LanleRix.Forms.ElencoCondivisioni350()
        Me.SuspendLayout()
        '
        'ButtonRimuoviCondivisioneDaChiamata
        '
        Me.ButtonRimuoviCondivisioneDaChiamata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRimuoviCondivisioneDaChiamata.ImageKey = "ICONA_MENU_UTENTE_RIMUOVI.png"
        Me.ButtonRimuoviCondivisioneDaChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonRimuoviCondivisioneDaChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRimuoviCondivisioneDaChiamata.Location = New System.Drawing.Point(728, 64)
        Me.ButtonRimuoviCondivisioneDaChiamata.Name = "ButtonRimuoviCondivisioneDaChiamata"
        Me.ButtonRimuoviCondivisioneDaChiamata.Size = New System.Drawing.Size(32, 32)
        Me.ButtonRimuoviCondivisioneDaChiamata.TabIndex = 64
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "ICONA_MENU_PROPRIETA.png")
        Me.ImageListBottoni.Images.SetKeyName(1, "ICONA_MENU_UTENTE_RIMUOVI.png")
        Me.ImageListBottoni.Images.SetKeyName(2, "ICONA_MENU_UTENTE_AGGIUNGI.png")
        '
        'ButtonAggiungiCondivisioneAChiamata
        '
        Me.ButtonAggiungiCondivisioneAChiamata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiCondivisioneAChiamata.ImageKey = "ICONA_MENU_UTENTE_AGGIUNGI.png"
        Me.ButtonAggiungiCondivisioneAChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiCondivisioneAChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiCondivisioneAChiamata.Location = New System.Drawing.Point(728, 24)
        Me.ButtonAggiungiCondivisioneAChiamata.Name = "ButtonAggiungiCondivisioneAChiamata"
        Me.ButtonAggiungiCondivisioneAChiamata.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiCondivisioneAChiamata.TabIndex = 63
        '
        'LabelAutorizzazioniChiamata
        '
        Me.LabelAutorizzazioniChiamata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAutorizzazioniChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelAutorizzazioniChiamata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelAutorizzazioniChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAutorizzazioniChiamata.Location = New System.Drawing.Point(8, 8)
        Me.LabelAutorizzazioniChiamata.Name = "LabelAutorizzazioniChiamata"
        Me.LabelAutorizzazioniChiamata.Size = New System.Drawing.Size(713, 16)
        Me.LabelAutorizzazioniChiamata.TabIndex = 61
        Me.LabelAutorizzazioniChiamata.Text = "LabelCondivisioniChiamata"
        Me.LabelAutorizzazioniChiamata.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonProprietàCondivisione
        '
        Me.ButtonProprietàCondivisione.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonProprietàCondivisione.ImageKey = "ICONA_MENU_PROPRIETA.png"
        Me.ButtonProprietàCondivisione.ImageList = Me.ImageListBottoni
        Me.ButtonProprietàCondivisione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonProprietàCondivisione.Location = New System.Drawing.Point(728, 104)
        Me.ButtonProprietàCondivisione.Name = "ButtonProprietàCondivisione"
        Me.ButtonProprietàCondivisione.Size = New System.Drawing.Size(32, 32)
        Me.ButtonProprietàCondivisione.TabIndex = 65
        '
        'ElencoCondivisioniChiamata
        '
        Me.ElencoCondivisioniChiamata.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ElencoCondivisioniChiamata.Location = New System.Drawing.Point(8, 24)
        Me.ElencoCondivisioniChiamata.Name = "ElencoCondivisioniChiamata"
        Me.ElencoCondivisioniChiamata.Size = New System.Drawing.Size(712, 344)
        Me.ElencoCondivisioniChiamata.TabIndex = 66
        '
        'ControlloChiamataEreditatoCondivisioni350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ButtonProprietàCondivisione)
        Me.Controls.Add(Me.ButtonRimuoviCondivisioneDaChiamata)
        Me.Controls.Add(Me.ButtonAggiungiCondivisioneAChiamata)
        Me.Controls.Add(Me.LabelAutorizzazioniChiamata)
        Me.Controls.Add(Me.ElencoCondivisioniChiamata)
        Me.Name = "ControlloChiamataEreditatoCondivisioni350"
        Me.Size = New System.Drawing.Size(769, 378)
        Me.Controls.SetChildIndex(Me.ElencoCondivisioniChiamata, 0)
        Me.Controls.SetChildIndex(Me.LabelAutorizzazioniChiamata, 0)
        Me.Controls.SetChildIndex(Me.ButtonAggiungiCondivisioneAChiamata, 0)
        Me.Controls.SetChildIndex(Me.ButtonRimuoviCondivisioneDaChiamata, 0)
        Me.Controls.SetChildIndex(Me.ButtonProprietàCondivisione, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonRimuoviCondivisioneDaChiamata As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiCondivisioneAChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelAutorizzazioniChiamata As System.Windows.Forms.Label
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonProprietàCondivisione As System.Windows.Forms.Button
    Friend WithEvents ElencoCondivisioniChiamata As LanleRix.Forms.ElencoCondivisioni350
End Class

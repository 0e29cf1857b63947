<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoDocumenti350
    Inherits LanleRix.Forms._ControlloChiamataGenerico

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloChiamataEreditatoDocumenti350))
        Me.ButtonEliminaDocumentoDaChiamata = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAggiungiDocumentoAChiamata = New System.Windows.Forms.Button()
        Me.LabelDocumentiChiamata = New System.Windows.Forms.Label()
        Me.ElencoDocumentiChiamata = New LanleRix.Forms.ElencoDocumenti()
        Me.ButtonProprietàDocumentoSelezionato = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonEliminaDocumentoDaChiamata
        '
        Me.ButtonEliminaDocumentoDaChiamata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonEliminaDocumentoDaChiamata.ImageKey = "Elimina"
        Me.ButtonEliminaDocumentoDaChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonEliminaDocumentoDaChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonEliminaDocumentoDaChiamata.Location = New System.Drawing.Point(729, 104)
        Me.ButtonEliminaDocumentoDaChiamata.Name = "ButtonEliminaDocumentoDaChiamata"
        Me.ButtonEliminaDocumentoDaChiamata.Size = New System.Drawing.Size(32, 32)
        Me.ButtonEliminaDocumentoDaChiamata.TabIndex = 64
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Proprietà")
        Me.ImageListBottoni.Images.SetKeyName(1, "Elimina")
        Me.ImageListBottoni.Images.SetKeyName(2, "Allega")
        '
        'ButtonAggiungiDocumentoAChiamata
        '
        Me.ButtonAggiungiDocumentoAChiamata.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiDocumentoAChiamata.ImageKey = "Allega"
        Me.ButtonAggiungiDocumentoAChiamata.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiDocumentoAChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiDocumentoAChiamata.Location = New System.Drawing.Point(729, 24)
        Me.ButtonAggiungiDocumentoAChiamata.Name = "ButtonAggiungiDocumentoAChiamata"
        Me.ButtonAggiungiDocumentoAChiamata.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiDocumentoAChiamata.TabIndex = 63
        '
        'LabelDocumentiChiamata
        '
        Me.LabelDocumentiChiamata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDocumentiChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDocumentiChiamata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDocumentiChiamata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDocumentiChiamata.Location = New System.Drawing.Point(8, 8)
        Me.LabelDocumentiChiamata.Name = "LabelDocumentiChiamata"
        Me.LabelDocumentiChiamata.Size = New System.Drawing.Size(713, 16)
        Me.LabelDocumentiChiamata.TabIndex = 61
        Me.LabelDocumentiChiamata.Text = "LabelDocumentiChiamata"
        Me.LabelDocumentiChiamata.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ElencoDocumentiChiamata
        '
        Me.ElencoDocumentiChiamata.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ElencoDocumentiChiamata.Location = New System.Drawing.Point(8, 24)
        Me.ElencoDocumentiChiamata.Name = "ElencoDocumentiChiamata"
        Me.ElencoDocumentiChiamata.Size = New System.Drawing.Size(713, 346)
        Me.ElencoDocumentiChiamata.TabIndex = 62
        '
        'ButtonProprietàDocumentoSelezionato
        '
        Me.ButtonProprietàDocumentoSelezionato.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonProprietàDocumentoSelezionato.ImageKey = "Proprietà"
        Me.ButtonProprietàDocumentoSelezionato.ImageList = Me.ImageListBottoni
        Me.ButtonProprietàDocumentoSelezionato.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonProprietàDocumentoSelezionato.Location = New System.Drawing.Point(729, 64)
        Me.ButtonProprietàDocumentoSelezionato.Name = "ButtonProprietàDocumentoSelezionato"
        Me.ButtonProprietàDocumentoSelezionato.Size = New System.Drawing.Size(32, 32)
        Me.ButtonProprietàDocumentoSelezionato.TabIndex = 65
        '
        'ControlloChiamataEreditatoDocumenti350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ButtonProprietàDocumentoSelezionato)
        Me.Controls.Add(Me.ButtonEliminaDocumentoDaChiamata)
        Me.Controls.Add(Me.ButtonAggiungiDocumentoAChiamata)
        Me.Controls.Add(Me.LabelDocumentiChiamata)
        Me.Controls.Add(Me.ElencoDocumentiChiamata)
        Me.Name = "ControlloChiamataEreditatoDocumenti350"
        Me.Size = New System.Drawing.Size(769, 378)
        Me.Controls.SetChildIndex(Me.ElencoDocumentiChiamata, 0)
        Me.Controls.SetChildIndex(Me.LabelDocumentiChiamata, 0)
        Me.Controls.SetChildIndex(Me.ButtonAggiungiDocumentoAChiamata, 0)
        Me.Controls.SetChildIndex(Me.ButtonEliminaDocumentoDaChiamata, 0)
        Me.Controls.SetChildIndex(Me.ButtonProprietàDocumentoSelezionato, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonEliminaDocumentoDaChiamata As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiDocumentoAChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelDocumentiChiamata As System.Windows.Forms.Label
    Friend WithEvents ElencoDocumentiChiamata As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents ButtonProprietàDocumentoSelezionato As System.Windows.Forms.Button

End Class

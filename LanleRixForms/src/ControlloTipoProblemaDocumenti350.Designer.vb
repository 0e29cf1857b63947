<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloTipoProblemaDocumenti350
    Inherits _ControlloTipoProblemaGenerico350

    'Control esegue il override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloTipoProblemaDocumenti350))
        Me.LabelElencoDocumenti = New System.Windows.Forms.Label()
        Me.ButtonEliminaDocumentoDaTipoProblema = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonAggiungiDocumentoATipoProblema = New System.Windows.Forms.Button()
        Me.ElencoDocumentiTipoProblema = New LanleRix.Forms.ElencoDocumenti()
        Me.SuspendLayout()
        '
        'LabelElencoDocumenti
        '
        Me.LabelElencoDocumenti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelElencoDocumenti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelElencoDocumenti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelElencoDocumenti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelElencoDocumenti.Location = New System.Drawing.Point(8, 8)
        Me.LabelElencoDocumenti.Name = "LabelElencoDocumenti"
        Me.LabelElencoDocumenti.Size = New System.Drawing.Size(592, 16)
        Me.LabelElencoDocumenti.TabIndex = 104
        Me.LabelElencoDocumenti.Text = "Elenco documenti"
        Me.LabelElencoDocumenti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonEliminaDocumentoDaTipoProblema
        '
        Me.ButtonEliminaDocumentoDaTipoProblema.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonEliminaDocumentoDaTipoProblema.ImageKey = "Elimina"
        Me.ButtonEliminaDocumentoDaTipoProblema.ImageList = Me.ImageListBottoni
        Me.ButtonEliminaDocumentoDaTipoProblema.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonEliminaDocumentoDaTipoProblema.Location = New System.Drawing.Point(608, 64)
        Me.ButtonEliminaDocumentoDaTipoProblema.Name = "ButtonEliminaDocumentoDaTipoProblema"
        Me.ButtonEliminaDocumentoDaTipoProblema.Size = New System.Drawing.Size(32, 32)
        Me.ButtonEliminaDocumentoDaTipoProblema.TabIndex = 103
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Trova")
        Me.ImageListBottoni.Images.SetKeyName(1, "Allega")
        Me.ImageListBottoni.Images.SetKeyName(2, "Elimina")
        '
        'ButtonAggiungiDocumentoATipoProblema
        '
        Me.ButtonAggiungiDocumentoATipoProblema.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiDocumentoATipoProblema.ImageKey = "Allega"
        Me.ButtonAggiungiDocumentoATipoProblema.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiDocumentoATipoProblema.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiDocumentoATipoProblema.Location = New System.Drawing.Point(608, 24)
        Me.ButtonAggiungiDocumentoATipoProblema.Name = "ButtonAggiungiDocumentoATipoProblema"
        Me.ButtonAggiungiDocumentoATipoProblema.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiDocumentoATipoProblema.TabIndex = 102
        '
        'ElencoDocumentiTipoProblema
        '
        Me.ElencoDocumentiTipoProblema.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ElencoDocumentiTipoProblema.Location = New System.Drawing.Point(8, 24)
        Me.ElencoDocumentiTipoProblema.Name = "ElencoDocumentiTipoProblema"
        Me.ElencoDocumentiTipoProblema.Size = New System.Drawing.Size(592, 480)
        Me.ElencoDocumentiTipoProblema.TabIndex = 101
        '
        'ControlloTipoProblemaDocumenti350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.LabelElencoDocumenti)
        Me.Controls.Add(Me.ButtonEliminaDocumentoDaTipoProblema)
        Me.Controls.Add(Me.ButtonAggiungiDocumentoATipoProblema)
        Me.Controls.Add(Me.ElencoDocumentiTipoProblema)
        Me.Name = "ControlloTipoProblemaDocumenti350"
        Me.Size = New System.Drawing.Size(646, 513)
        Me.Controls.SetChildIndex(Me.ElencoDocumentiTipoProblema, 0)
        Me.Controls.SetChildIndex(Me.ButtonAggiungiDocumentoATipoProblema, 0)
        Me.Controls.SetChildIndex(Me.ButtonEliminaDocumentoDaTipoProblema, 0)
        Me.Controls.SetChildIndex(Me.LabelElencoDocumenti, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelElencoDocumenti As System.Windows.Forms.Label
    Friend WithEvents ButtonEliminaDocumentoDaTipoProblema As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiDocumentoATipoProblema As System.Windows.Forms.Button
    Friend WithEvents ElencoDocumentiTipoProblema As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
End Class

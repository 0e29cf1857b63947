<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloPostazioneEreditatoDocumenti350
    Inherits _ControlloOggettoGenerico350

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlloPostazioneEreditatoDocumenti350))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelDescrizioneTabellaDocumenti = New System.Windows.Forms.Label()
        Me.ButtonEliminaDocumento = New System.Windows.Forms.Button()
        Me.ButtonAggiungiDocumento = New System.Windows.Forms.Button()
        Me.ElencoDocumenti = New LanleRix.Forms.ElencoDocumenti()
        Me.TableLayoutPanelListaDocumenti = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelBottoni = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelDocumenti = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelListaDocumenti.SuspendLayout()
        Me.TableLayoutPanelBottoni.SuspendLayout()
        Me.TableLayoutPanelDocumenti.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "Allega")
        Me.ImageListBottoni.Images.SetKeyName(1, "Elimina")
        '
        'LabelDescrizioneTabellaDocumenti
        '
        Me.LabelDescrizioneTabellaDocumenti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTabellaDocumenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTabellaDocumenti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTabellaDocumenti.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneTabellaDocumenti.Name = "LabelDescrizioneTabellaDocumenti"
        Me.LabelDescrizioneTabellaDocumenti.Size = New System.Drawing.Size(688, 16)
        Me.LabelDescrizioneTabellaDocumenti.TabIndex = 86
        Me.LabelDescrizioneTabellaDocumenti.Text = "LabelDescrizioneTabellaDocumenti"
        '
        'ButtonEliminaDocumento
        '
        Me.ButtonEliminaDocumento.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonEliminaDocumento.ImageKey = "Elimina"
        Me.ButtonEliminaDocumento.ImageList = Me.ImageListBottoni
        Me.ButtonEliminaDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonEliminaDocumento.Location = New System.Drawing.Point(3, 53)
        Me.ButtonEliminaDocumento.Name = "ButtonEliminaDocumento"
        Me.ButtonEliminaDocumento.Size = New System.Drawing.Size(32, 32)
        Me.ButtonEliminaDocumento.TabIndex = 85
        '
        'ButtonAggiungiDocumento
        '
        Me.ButtonAggiungiDocumento.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiDocumento.ImageKey = "Allega"
        Me.ButtonAggiungiDocumento.ImageList = Me.ImageListBottoni
        Me.ButtonAggiungiDocumento.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAggiungiDocumento.Location = New System.Drawing.Point(3, 3)
        Me.ButtonAggiungiDocumento.Name = "ButtonAggiungiDocumento"
        Me.ButtonAggiungiDocumento.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiDocumento.TabIndex = 84
        '
        'ElencoDocumenti
        '
        Me.ElencoDocumenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElencoDocumenti.Location = New System.Drawing.Point(3, 19)
        Me.ElencoDocumenti.Name = "ElencoDocumenti"
        Me.ElencoDocumenti.Size = New System.Drawing.Size(688, 466)
        Me.ElencoDocumenti.TabIndex = 83
        '
        'TableLayoutPanelListaDocumenti
        '
        Me.TableLayoutPanelListaDocumenti.ColumnCount = 1
        Me.TableLayoutPanelListaDocumenti.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelListaDocumenti.Controls.Add(Me.LabelDescrizioneTabellaDocumenti, 0, 0)
        Me.TableLayoutPanelListaDocumenti.Controls.Add(Me.ElencoDocumenti, 0, 1)
        Me.TableLayoutPanelListaDocumenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelListaDocumenti.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanelListaDocumenti.Name = "TableLayoutPanelListaDocumenti"
        Me.TableLayoutPanelListaDocumenti.RowCount = 2
        Me.TableLayoutPanelDocumenti.SetRowSpan(Me.TableLayoutPanelListaDocumenti, 2)
        Me.TableLayoutPanelListaDocumenti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanelListaDocumenti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelListaDocumenti.Size = New System.Drawing.Size(694, 488)
        Me.TableLayoutPanelListaDocumenti.TabIndex = 87
        '
        'TableLayoutPanelBottoni
        '
        Me.TableLayoutPanelBottoni.ColumnCount = 1
        Me.TableLayoutPanelBottoni.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelBottoni.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelBottoni.Controls.Add(Me.ButtonAggiungiDocumento, 0, 0)
        Me.TableLayoutPanelBottoni.Controls.Add(Me.ButtonEliminaDocumento, 0, 1)
        Me.TableLayoutPanelBottoni.Location = New System.Drawing.Point(703, 23)
        Me.TableLayoutPanelBottoni.Name = "TableLayoutPanelBottoni"
        Me.TableLayoutPanelBottoni.RowCount = 2
        Me.TableLayoutPanelBottoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelBottoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelBottoni.Size = New System.Drawing.Size(38, 100)
        Me.TableLayoutPanelBottoni.TabIndex = 88
        '
        'TableLayoutPanelDocumenti
        '
        Me.TableLayoutPanelDocumenti.ColumnCount = 2
        Me.TableLayoutPanelDocumenti.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelDocumenti.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TableLayoutPanelDocumenti.Controls.Add(Me.TableLayoutPanelBottoni, 1, 1)
        Me.TableLayoutPanelDocumenti.Controls.Add(Me.TableLayoutPanelListaDocumenti, 0, 0)
        Me.TableLayoutPanelDocumenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelDocumenti.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelDocumenti.Name = "TableLayoutPanelDocumenti"
        Me.TableLayoutPanelDocumenti.RowCount = 2
        Me.TableLayoutPanelDocumenti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDocumenti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelDocumenti.Size = New System.Drawing.Size(744, 494)
        Me.TableLayoutPanelDocumenti.TabIndex = 89
        '
        'ControlloPostazioneEreditatoDocumenti350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanelDocumenti)
        Me.Name = "ControlloPostazioneEreditatoDocumenti350"
        Me.Size = New System.Drawing.Size(744, 494)
        Me.Controls.SetChildIndex(Me.TableLayoutPanelDocumenti, 0)
        Me.TableLayoutPanelListaDocumenti.ResumeLayout(False)
        Me.TableLayoutPanelBottoni.ResumeLayout(False)
        Me.TableLayoutPanelDocumenti.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents LabelDescrizioneTabellaDocumenti As System.Windows.Forms.Label
    Friend WithEvents ButtonEliminaDocumento As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiDocumento As System.Windows.Forms.Button
    Friend WithEvents ElencoDocumenti As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents TableLayoutPanelListaDocumenti As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelBottoni As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelDocumenti As System.Windows.Forms.TableLayoutPanel
End Class

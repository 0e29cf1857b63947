<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione))
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelDescrizioneTipoOggettoDaSelezionare = New System.Windows.Forms.Label
        Me.ButtonSelezionaTipoOggetto1 = New System.Windows.Forms.Button
        Me.ButtonSelezionaTipoOggetto2 = New System.Windows.Forms.Button
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonSelezionaTipoOggetto3 = New System.Windows.Forms.Button
        Me.ButtonSelezionaTipoOggetto4 = New System.Windows.Forms.Button
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ImageListBottoni.Images.SetKeyName(0, "SERVIZIO_ENTERPRISE")
        Me.ImageListBottoni.Images.SetKeyName(1, "POSTAZIONE")
        Me.ImageListBottoni.Images.SetKeyName(2, "OGGETTO_HARDWARE")
        Me.ImageListBottoni.Images.SetKeyName(3, "TICKET_SUPPORTO")
        Me.ImageListBottoni.Images.SetKeyName(4, "CONTRATTO")
        '
        'LabelDescrizioneTipoOggettoDaSelezionare
        '
        Me.LabelDescrizioneTipoOggettoDaSelezionare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanel1.SetColumnSpan(Me.LabelDescrizioneTipoOggettoDaSelezionare, 3)
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoOggettoDaSelezionare.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Name = "LabelDescrizioneTipoOggettoDaSelezionare"
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Size = New System.Drawing.Size(274, 20)
        Me.LabelDescrizioneTipoOggettoDaSelezionare.TabIndex = 90
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Text = "Tipo di oggetto da selezionare"
        Me.LabelDescrizioneTipoOggettoDaSelezionare.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonSelezionaTipoOggetto1
        '
        Me.ButtonSelezionaTipoOggetto1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelezionaTipoOggetto1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaTipoOggetto1.ImageKey = "(none)"
        Me.ButtonSelezionaTipoOggetto1.ImageList = Me.ImageListBottoni
        Me.ButtonSelezionaTipoOggetto1.Location = New System.Drawing.Point(6, 31)
        Me.ButtonSelezionaTipoOggetto1.Name = "ButtonSelezionaTipoOggetto1"
        Me.ButtonSelezionaTipoOggetto1.Size = New System.Drawing.Size(128, 19)
        Me.ButtonSelezionaTipoOggetto1.TabIndex = 89
        Me.ButtonSelezionaTipoOggetto1.Text = "Descrizione tipo"
        Me.ButtonSelezionaTipoOggetto1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaTipoOggetto1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaTipoOggetto1.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaTipoOggetto2
        '
        Me.ButtonSelezionaTipoOggetto2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaTipoOggetto2.ImageKey = "(none)"
        Me.ButtonSelezionaTipoOggetto2.ImageList = Me.ImageListBottoni
        Me.ButtonSelezionaTipoOggetto2.Location = New System.Drawing.Point(145, 31)
        Me.ButtonSelezionaTipoOggetto2.Name = "ButtonSelezionaTipoOggetto2"
        Me.ButtonSelezionaTipoOggetto2.Size = New System.Drawing.Size(128, 19)
        Me.ButtonSelezionaTipoOggetto2.TabIndex = 88
        Me.ButtonSelezionaTipoOggetto2.Text = "Descrizione tipo"
        Me.ButtonSelezionaTipoOggetto2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaTipoOggetto2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaTipoOggetto2.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAnnulla.ImageKey = "(none)"
        Me.ButtonAnnulla.Location = New System.Drawing.Point(145, 97)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(128, 21)
        Me.ButtonAnnulla.TabIndex = 91
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaTipoOggetto3
        '
        Me.ButtonSelezionaTipoOggetto3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelezionaTipoOggetto3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaTipoOggetto3.ImageKey = "(none)"
        Me.ButtonSelezionaTipoOggetto3.ImageList = Me.ImageListBottoni
        Me.ButtonSelezionaTipoOggetto3.Location = New System.Drawing.Point(6, 64)
        Me.ButtonSelezionaTipoOggetto3.Name = "ButtonSelezionaTipoOggetto3"
        Me.ButtonSelezionaTipoOggetto3.Size = New System.Drawing.Size(128, 19)
        Me.ButtonSelezionaTipoOggetto3.TabIndex = 92
        Me.ButtonSelezionaTipoOggetto3.Text = "Descrizione tipo"
        Me.ButtonSelezionaTipoOggetto3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaTipoOggetto3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaTipoOggetto3.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaTipoOggetto4
        '
        Me.ButtonSelezionaTipoOggetto4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaTipoOggetto4.ImageKey = "(none)"
        Me.ButtonSelezionaTipoOggetto4.ImageList = Me.ImageListBottoni
        Me.ButtonSelezionaTipoOggetto4.Location = New System.Drawing.Point(145, 64)
        Me.ButtonSelezionaTipoOggetto4.Name = "ButtonSelezionaTipoOggetto4"
        Me.ButtonSelezionaTipoOggetto4.Size = New System.Drawing.Size(128, 19)
        Me.ButtonSelezionaTipoOggetto4.TabIndex = 93
        Me.ButtonSelezionaTipoOggetto4.Text = "Descrizione tipo"
        Me.ButtonSelezionaTipoOggetto4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaTipoOggetto4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaTipoOggetto4.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoOggettoDaSelezionare, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonSelezionaTipoOggetto4, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonSelezionaTipoOggetto1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonAnnulla, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonSelezionaTipoOggetto2, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonSelezionaTipoOggetto3, 0, 4)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(-1, 20)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(280, 121)
        Me.TableLayoutPanel1.TabIndex = 94
        '
        'FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(279, 160)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormEnumeraSceltaFraQuattroTipiDiOggetto"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents LabelDescrizioneTipoOggettoDaSelezionare As System.Windows.Forms.Label
    Friend WithEvents ButtonSelezionaTipoOggetto1 As System.Windows.Forms.Button
    Friend WithEvents ButtonSelezionaTipoOggetto2 As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonSelezionaTipoOggetto3 As System.Windows.Forms.Button
    Friend WithEvents ButtonSelezionaTipoOggetto4 As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class

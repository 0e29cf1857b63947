<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormSceltaFraFornitoreAcquistoEFornitoreSupporto
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSceltaFraFornitoreAcquistoEFornitoreSupporto))
        Me.LabelDescrizioneTipoFornitoreDaSelezionare = New System.Windows.Forms.Label()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonSelezionaFornitoreAcquisto = New System.Windows.Forms.Button()
        Me.ImageListBottoni = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonSelezionaFornitoreSupporto = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescrizioneTipoFornitoreDaSelezionare
        '
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TableLayoutPanel1.SetColumnSpan(Me.LabelDescrizioneTipoFornitoreDaSelezionare, 3)
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.Name = "LabelDescrizioneTipoFornitoreDaSelezionare"
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.Size = New System.Drawing.Size(289, 20)
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.TabIndex = 90
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.Text = "Tipo di fornitore da selezionare"
        Me.LabelDescrizioneTipoFornitoreDaSelezionare.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAnnulla.ImageKey = "(none)"
        Me.ButtonAnnulla.Location = New System.Drawing.Point(152, 85)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(136, 32)
        Me.ButtonAnnulla.TabIndex = 91
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaFornitoreAcquisto
        '
        Me.ButtonSelezionaFornitoreAcquisto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelezionaFornitoreAcquisto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaFornitoreAcquisto.ImageKey = "ICONA_MENU_FORNITORE"
        Me.ButtonSelezionaFornitoreAcquisto.ImageList = Me.ImageListBottoni
        Me.ButtonSelezionaFornitoreAcquisto.Location = New System.Drawing.Point(5, 31)
        Me.ButtonSelezionaFornitoreAcquisto.Name = "ButtonSelezionaFornitoreAcquisto"
        Me.ButtonSelezionaFornitoreAcquisto.Size = New System.Drawing.Size(136, 32)
        Me.ButtonSelezionaFornitoreAcquisto.TabIndex = 92
        Me.ButtonSelezionaFornitoreAcquisto.Text = "Fornitore acquisto"
        Me.ButtonSelezionaFornitoreAcquisto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaFornitoreAcquisto.UseVisualStyleBackColor = True
        '
        'ImageListBottoni
        '
        Me.ImageListBottoni.ImageStream = CType(resources.GetObject("ImageListBottoni.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoni.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBottoni.Images.SetKeyName(0, "ICONA_MENU_FORNITORE")
        '
        'ButtonSelezionaFornitoreSupporto
        '
        Me.ButtonSelezionaFornitoreSupporto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSelezionaFornitoreSupporto.ImageKey = "ICONA_MENU_FORNITORE"
        Me.ButtonSelezionaFornitoreSupporto.ImageList = Me.ImageListBottoni
        Me.ButtonSelezionaFornitoreSupporto.Location = New System.Drawing.Point(152, 31)
        Me.ButtonSelezionaFornitoreSupporto.Name = "ButtonSelezionaFornitoreSupporto"
        Me.ButtonSelezionaFornitoreSupporto.Size = New System.Drawing.Size(136, 32)
        Me.ButtonSelezionaFornitoreSupporto.TabIndex = 93
        Me.ButtonSelezionaFornitoreSupporto.Text = "Fornitore supporto"
        Me.ButtonSelezionaFornitoreSupporto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSelezionaFornitoreSupporto.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonAnnulla, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonSelezionaFornitoreSupporto, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDescrizioneTipoFornitoreDaSelezionare, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonSelezionaFornitoreAcquisto, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(295, 128)
        Me.TableLayoutPanel1.TabIndex = 94
        '
        'FormSceltaFraFornitoreAcquistoEFornitoreSupporto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(295, 128)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSceltaFraFornitoreAcquistoEFornitoreSupporto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormEnumeraSceltaFraTreTipiDiOggetto"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelDescrizioneTipoFornitoreDaSelezionare As Label
    Friend WithEvents ButtonAnnulla As Button
    Friend WithEvents ButtonSelezionaFornitoreAcquisto As Button
    Friend WithEvents ButtonSelezionaFornitoreSupporto As Button
    Friend WithEvents ImageListBottoni As ImageList
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class

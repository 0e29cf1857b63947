<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloServizioEnterpriseEreditatoDocumentiPubblici350
    Inherits LanleRix.Forms._ControlloOggettoGenerico350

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
        Me.LabelDescrizioneTabellaDocumenti = New System.Windows.Forms.Label()
        Me.ElencoDocumenti = New LanleRix.Forms.ElencoDocumenti()
        Me.ButtonEliminaDocumento = New System.Windows.Forms.Button()
        Me.ButtonAggiornaListaDocumenti = New System.Windows.Forms.Button()
        Me.ButtonAggiungiDocumento = New System.Windows.Forms.Button()
        Me.TableLayoutPanelListaDocumenti = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelBottoni = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelDocumenti = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelListaDocumenti.SuspendLayout()
        Me.TableLayoutPanelBottoni.SuspendLayout()
        Me.TableLayoutPanelDocumenti.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescrizioneTabellaDocumenti
        '
        Me.LabelDescrizioneTabellaDocumenti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneTabellaDocumenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneTabellaDocumenti.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneTabellaDocumenti.Location = New System.Drawing.Point(3, 0)
        Me.LabelDescrizioneTabellaDocumenti.Name = "LabelDescrizioneTabellaDocumenti"
        Me.LabelDescrizioneTabellaDocumenti.Size = New System.Drawing.Size(599, 16)
        Me.LabelDescrizioneTabellaDocumenti.TabIndex = 86
        Me.LabelDescrizioneTabellaDocumenti.Text = "LabelDescrizioneTabellaDocumenti"
        '
        'ElencoDocumenti
        '
        Me.ElencoDocumenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElencoDocumenti.Location = New System.Drawing.Point(3, 19)
        Me.ElencoDocumenti.Name = "ElencoDocumenti"
        Me.ElencoDocumenti.Size = New System.Drawing.Size(599, 390)
        Me.ElencoDocumenti.TabIndex = 83
        '
        'ButtonEliminaDocumento
        '
        Me.ButtonEliminaDocumento.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonEliminaDocumento.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_ELIMINA
        Me.ButtonEliminaDocumento.Location = New System.Drawing.Point(3, 87)
        Me.ButtonEliminaDocumento.Name = "ButtonEliminaDocumento"
        Me.ButtonEliminaDocumento.Size = New System.Drawing.Size(32, 32)
        Me.ButtonEliminaDocumento.TabIndex = 92
        Me.ButtonEliminaDocumento.UseVisualStyleBackColor = True
        '
        'ButtonAggiornaListaDocumenti
        '
        Me.ButtonAggiornaListaDocumenti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiornaListaDocumenti.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_AGGIORNA
        Me.ButtonAggiornaListaDocumenti.Location = New System.Drawing.Point(3, 45)
        Me.ButtonAggiornaListaDocumenti.Name = "ButtonAggiornaListaDocumenti"
        Me.ButtonAggiornaListaDocumenti.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiornaListaDocumenti.TabIndex = 91
        Me.ButtonAggiornaListaDocumenti.UseVisualStyleBackColor = True
        '
        'ButtonAggiungiDocumento
        '
        Me.ButtonAggiungiDocumento.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAggiungiDocumento.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_ALLEGA
        Me.ButtonAggiungiDocumento.Location = New System.Drawing.Point(3, 3)
        Me.ButtonAggiungiDocumento.Name = "ButtonAggiungiDocumento"
        Me.ButtonAggiungiDocumento.Size = New System.Drawing.Size(32, 32)
        Me.ButtonAggiungiDocumento.TabIndex = 90
        Me.ButtonAggiungiDocumento.UseVisualStyleBackColor = True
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
        Me.TableLayoutPanelListaDocumenti.Size = New System.Drawing.Size(605, 412)
        Me.TableLayoutPanelListaDocumenti.TabIndex = 93
        '
        'TableLayoutPanelBottoni
        '
        Me.TableLayoutPanelBottoni.ColumnCount = 1
        Me.TableLayoutPanelBottoni.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBottoni.Controls.Add(Me.ButtonAggiungiDocumento, 0, 0)
        Me.TableLayoutPanelBottoni.Controls.Add(Me.ButtonAggiornaListaDocumenti, 0, 1)
        Me.TableLayoutPanelBottoni.Controls.Add(Me.ButtonEliminaDocumento, 0, 2)
        Me.TableLayoutPanelBottoni.Location = New System.Drawing.Point(614, 23)
        Me.TableLayoutPanelBottoni.Name = "TableLayoutPanelBottoni"
        Me.TableLayoutPanelBottoni.RowCount = 3
        Me.TableLayoutPanelBottoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanelBottoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanelBottoni.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.TableLayoutPanelBottoni.Size = New System.Drawing.Size(38, 128)
        Me.TableLayoutPanelBottoni.TabIndex = 94
        '
        'TableLayoutPanelDocumenti
        '
        Me.TableLayoutPanelDocumenti.ColumnCount = 2
        Me.TableLayoutPanelDocumenti.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelDocumenti.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TableLayoutPanelDocumenti.Controls.Add(Me.TableLayoutPanelListaDocumenti, 0, 0)
        Me.TableLayoutPanelDocumenti.Controls.Add(Me.TableLayoutPanelBottoni, 1, 1)
        Me.TableLayoutPanelDocumenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelDocumenti.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelDocumenti.Name = "TableLayoutPanelDocumenti"
        Me.TableLayoutPanelDocumenti.RowCount = 2
        Me.TableLayoutPanelDocumenti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDocumenti.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelDocumenti.Size = New System.Drawing.Size(655, 418)
        Me.TableLayoutPanelDocumenti.TabIndex = 95
        '
        'ControlloServizioEnterpriseEreditatoDocumentiPubblici350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanelDocumenti)
        Me.Name = "ControlloServizioEnterpriseEreditatoDocumentiPubblici350"
        Me.Size = New System.Drawing.Size(655, 418)
        Me.Controls.SetChildIndex(Me.TableLayoutPanelDocumenti, 0)
        Me.TableLayoutPanelListaDocumenti.ResumeLayout(False)
        Me.TableLayoutPanelBottoni.ResumeLayout(False)
        Me.TableLayoutPanelDocumenti.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelDescrizioneTabellaDocumenti As System.Windows.Forms.Label
    Friend WithEvents ElencoDocumenti As LanleRix.Forms.ElencoDocumenti
    Friend WithEvents ButtonEliminaDocumento As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiornaListaDocumenti As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiDocumento As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanelListaDocumenti As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelBottoni As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelDocumenti As System.Windows.Forms.TableLayoutPanel

End Class

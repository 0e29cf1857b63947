<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloChiamataEreditatoSupportoEsterno350
    Inherits _ControlloChiamataGenerico

    'Control esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Controls
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione controlli.
    'Si può modificare usando Progettazione controlli. 
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneScadenzaAttività = New System.Windows.Forms.Label()
        Me.ControlloCalendarioDataScadenzaAttività = New LanleRix.ImageControls.CalendarioPersonalizzato()
        Me.RadioButtonNonUsareUnFornitoreDiSupporto = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUsaUnFornitoreDiSupporto = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanelSceltaFornitore = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelDescrizioneCodiceChiamataEsterna = New System.Windows.Forms.Label()
        Me.TextBoxCodiceChiamataEsterna = New System.Windows.Forms.TextBox()
        Me.ControlloSelezioneSupportoEsterno = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoEsterno350()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelSceltaFornitore.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescrizioneScadenzaAttività
        '
        Me.LabelDescrizioneScadenzaAttività.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneScadenzaAttività.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneScadenzaAttività.Location = New System.Drawing.Point(275, 0)
        Me.LabelDescrizioneScadenzaAttività.Name = "LabelDescrizioneScadenzaAttività"
        Me.LabelDescrizioneScadenzaAttività.Size = New System.Drawing.Size(175, 24)
        Me.LabelDescrizioneScadenzaAttività.TabIndex = 154
        Me.LabelDescrizioneScadenzaAttività.Text = "Scadenza attività"
        Me.LabelDescrizioneScadenzaAttività.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ControlloCalendarioDataScadenzaAttività
        '
        Me.ControlloCalendarioDataScadenzaAttività.CustomFormat = Nothing
        Me.ControlloCalendarioDataScadenzaAttività.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.ControlloCalendarioDataScadenzaAttività.Location = New System.Drawing.Point(456, 3)
        Me.ControlloCalendarioDataScadenzaAttività.Name = "ControlloCalendarioDataScadenzaAttività"
        Me.ControlloCalendarioDataScadenzaAttività.ShowCheckBox = True
        Me.ControlloCalendarioDataScadenzaAttività.Size = New System.Drawing.Size(178, 18)
        Me.ControlloCalendarioDataScadenzaAttività.TabIndex = 151
        Me.ControlloCalendarioDataScadenzaAttività.Valore = New Date(1800, 1, 1, 0, 0, 0, 0)
        '
        'RadioButtonNonUsareUnFornitoreDiSupporto
        '
        Me.RadioButtonNonUsareUnFornitoreDiSupporto.AutoSize = True
        Me.RadioButtonNonUsareUnFornitoreDiSupporto.Location = New System.Drawing.Point(3, 3)
        Me.RadioButtonNonUsareUnFornitoreDiSupporto.Name = "RadioButtonNonUsareUnFornitoreDiSupporto"
        Me.RadioButtonNonUsareUnFornitoreDiSupporto.Size = New System.Drawing.Size(185, 17)
        Me.RadioButtonNonUsareUnFornitoreDiSupporto.TabIndex = 155
        Me.RadioButtonNonUsareUnFornitoreDiSupporto.TabStop = True
        Me.RadioButtonNonUsareUnFornitoreDiSupporto.Text = "Non usare un fornitore di supporto"
        Me.RadioButtonNonUsareUnFornitoreDiSupporto.UseVisualStyleBackColor = True
        '
        'RadioButtonUsaUnFornitoreDiSupporto
        '
        Me.RadioButtonUsaUnFornitoreDiSupporto.AutoSize = True
        Me.RadioButtonUsaUnFornitoreDiSupporto.Location = New System.Drawing.Point(3, 31)
        Me.RadioButtonUsaUnFornitoreDiSupporto.Name = "RadioButtonUsaUnFornitoreDiSupporto"
        Me.RadioButtonUsaUnFornitoreDiSupporto.Size = New System.Drawing.Size(155, 17)
        Me.RadioButtonUsaUnFornitoreDiSupporto.TabIndex = 156
        Me.RadioButtonUsaUnFornitoreDiSupporto.TabStop = True
        Me.RadioButtonUsaUnFornitoreDiSupporto.Text = "Usa un fornitore di supporto"
        Me.RadioButtonUsaUnFornitoreDiSupporto.UseVisualStyleBackColor = True
        '
        'TableLayoutPanelSceltaFornitore
        '
        Me.TableLayoutPanelSceltaFornitore.ColumnCount = 3
        Me.TableLayoutPanelSceltaFornitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanelSceltaFornitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelSceltaFornitore.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelSceltaFornitore.Controls.Add(Me.RadioButtonNonUsareUnFornitoreDiSupporto, 0, 0)
        Me.TableLayoutPanelSceltaFornitore.Controls.Add(Me.LabelDescrizioneScadenzaAttività, 1, 0)
        Me.TableLayoutPanelSceltaFornitore.Controls.Add(Me.ControlloCalendarioDataScadenzaAttività, 2, 0)
        Me.TableLayoutPanelSceltaFornitore.Controls.Add(Me.LabelDescrizioneCodiceChiamataEsterna, 1, 2)
        Me.TableLayoutPanelSceltaFornitore.Controls.Add(Me.TextBoxCodiceChiamataEsterna, 2, 2)
        Me.TableLayoutPanelSceltaFornitore.Controls.Add(Me.RadioButtonUsaUnFornitoreDiSupporto, 0, 2)
        Me.TableLayoutPanelSceltaFornitore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelSceltaFornitore.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanelSceltaFornitore.Name = "TableLayoutPanelSceltaFornitore"
        Me.TableLayoutPanelSceltaFornitore.RowCount = 3
        Me.TableLayoutPanelSceltaFornitore.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanelSceltaFornitore.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanelSceltaFornitore.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanelSceltaFornitore.Size = New System.Drawing.Size(909, 54)
        Me.TableLayoutPanelSceltaFornitore.TabIndex = 160
        '
        'LabelDescrizioneCodiceChiamataEsterna
        '
        Me.LabelDescrizioneCodiceChiamataEsterna.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneCodiceChiamataEsterna.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizioneCodiceChiamataEsterna.Location = New System.Drawing.Point(275, 28)
        Me.LabelDescrizioneCodiceChiamataEsterna.Name = "LabelDescrizioneCodiceChiamataEsterna"
        Me.LabelDescrizioneCodiceChiamataEsterna.Size = New System.Drawing.Size(175, 26)
        Me.LabelDescrizioneCodiceChiamataEsterna.TabIndex = 164
        Me.LabelDescrizioneCodiceChiamataEsterna.Text = "Codice ticket esterno"
        Me.LabelDescrizioneCodiceChiamataEsterna.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxCodiceChiamataEsterna
        '
        Me.TextBoxCodiceChiamataEsterna.Location = New System.Drawing.Point(456, 31)
        Me.TextBoxCodiceChiamataEsterna.Name = "TextBoxCodiceChiamataEsterna"
        Me.TextBoxCodiceChiamataEsterna.Size = New System.Drawing.Size(178, 20)
        Me.TextBoxCodiceChiamataEsterna.TabIndex = 163
        Me.TextBoxCodiceChiamataEsterna.Text = "TextBoxCodiceChiamataEsterna"
        '
        'ControlloSelezioneSupportoEsterno
        '
        Me.ControlloSelezioneSupportoEsterno.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloSelezioneSupportoEsterno.Location = New System.Drawing.Point(3, 63)
        Me.ControlloSelezioneSupportoEsterno.Name = "ControlloSelezioneSupportoEsterno"
        Me.ControlloSelezioneSupportoEsterno.Size = New System.Drawing.Size(909, 432)
        Me.ControlloSelezioneSupportoEsterno.TabIndex = 161
        Me.ControlloSelezioneSupportoEsterno.TipoConfigurazione = TipoConfigurazioneControllo.ENABLED
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanelSceltaFornitore, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ControlloSelezioneSupportoEsterno, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(915, 498)
        Me.TableLayoutPanel1.TabIndex = 162
        '
        'ControlloChiamataEreditatoSupportoEsterno350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlloChiamataEreditatoSupportoEsterno350"
        Me.Size = New System.Drawing.Size(915, 498)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanelSceltaFornitore.ResumeLayout(False)
        Me.TableLayoutPanelSceltaFornitore.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelDescrizioneScadenzaAttività As Label
    Friend WithEvents ControlloCalendarioDataScadenzaAttività As ImageControls.CalendarioPersonalizzato
    Friend WithEvents RadioButtonNonUsareUnFornitoreDiSupporto As RadioButton
    Friend WithEvents RadioButtonUsaUnFornitoreDiSupporto As RadioButton
    Friend WithEvents TableLayoutPanelSceltaFornitore As TableLayoutPanel
    Friend WithEvents ControlloSelezioneSupportoEsterno As ControlloCondizionatoEreditatoSelezioneSupportoEsterno350
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TextBoxCodiceChiamataEsterna As TextBox
    Friend WithEvents LabelDescrizioneCodiceChiamataEsterna As Label
End Class

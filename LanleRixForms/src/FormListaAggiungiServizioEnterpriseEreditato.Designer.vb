<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormListaAggiungiServizioEnterpriseEreditato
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
        Me.ImageComboBoxElementi = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneElementoDaApprovare = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.LabelDescrizioneGruppoDiServizi = New System.Windows.Forms.Label()
        Me.ImageComboBoxGruppiDiServizi = New LanleRix.ImageControls.ImageComboBox()
        Me.RadioButtonSelezionaTuttiGliElementi = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSelezionaElementoSpecifico = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'ImageComboBoxElementi
        '
        Me.ImageComboBoxElementi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxElementi.Enabled = False
        Me.ImageComboBoxElementi.Location = New System.Drawing.Point(32, 136)
        Me.ImageComboBoxElementi.Name = "ImageComboBoxElementi"
        Me.ImageComboBoxElementi.SelectedIndex = -1
        Me.ImageComboBoxElementi.Size = New System.Drawing.Size(520, 24)
        Me.ImageComboBoxElementi.TabIndex = 0
        '
        'LabelDescrizioneElementoDaApprovare
        '
        Me.LabelDescrizioneElementoDaApprovare.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneElementoDaApprovare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneElementoDaApprovare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneElementoDaApprovare.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneElementoDaApprovare.Location = New System.Drawing.Point(32, 120)
        Me.LabelDescrizioneElementoDaApprovare.Name = "LabelDescrizioneElementoDaApprovare"
        Me.LabelDescrizioneElementoDaApprovare.Size = New System.Drawing.Size(520, 16)
        Me.LabelDescrizioneElementoDaApprovare.TabIndex = 103
        Me.LabelDescrizioneElementoDaApprovare.Text = "Servizio Enterprise"
        Me.LabelDescrizioneElementoDaApprovare.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(398, 174)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 104
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Location = New System.Drawing.Point(478, 174)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnnulla.TabIndex = 105
        Me.ButtonAnnulla.Text = "Annulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'LabelDescrizioneGruppoDiServizi
        '
        Me.LabelDescrizioneGruppoDiServizi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDescrizioneGruppoDiServizi.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneGruppoDiServizi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneGruppoDiServizi.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneGruppoDiServizi.Location = New System.Drawing.Point(32, 72)
        Me.LabelDescrizioneGruppoDiServizi.Name = "LabelDescrizioneGruppoDiServizi"
        Me.LabelDescrizioneGruppoDiServizi.Size = New System.Drawing.Size(520, 16)
        Me.LabelDescrizioneGruppoDiServizi.TabIndex = 107
        Me.LabelDescrizioneGruppoDiServizi.Text = "Gruppo di servizi"
        Me.LabelDescrizioneGruppoDiServizi.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageComboBoxGruppiDiServizi
        '
        Me.ImageComboBoxGruppiDiServizi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxGruppiDiServizi.Enabled = False
        Me.ImageComboBoxGruppiDiServizi.Location = New System.Drawing.Point(32, 88)
        Me.ImageComboBoxGruppiDiServizi.Name = "ImageComboBoxGruppiDiServizi"
        Me.ImageComboBoxGruppiDiServizi.SelectedIndex = -1
        Me.ImageComboBoxGruppiDiServizi.Size = New System.Drawing.Size(520, 24)
        Me.ImageComboBoxGruppiDiServizi.TabIndex = 106
        '
        'RadioButtonSelezionaTuttiGliElementi
        '
        Me.RadioButtonSelezionaTuttiGliElementi.AutoSize = True
        Me.RadioButtonSelezionaTuttiGliElementi.Checked = True
        Me.RadioButtonSelezionaTuttiGliElementi.Location = New System.Drawing.Point(8, 8)
        Me.RadioButtonSelezionaTuttiGliElementi.Name = "RadioButtonSelezionaTuttiGliElementi"
        Me.RadioButtonSelezionaTuttiGliElementi.Size = New System.Drawing.Size(293, 17)
        Me.RadioButtonSelezionaTuttiGliElementi.TabIndex = 108
        Me.RadioButtonSelezionaTuttiGliElementi.TabStop = True
        Me.RadioButtonSelezionaTuttiGliElementi.Text = "Aggiungi tutti gli elementi autorizzati per l'oggetto genitore"
        Me.RadioButtonSelezionaTuttiGliElementi.UseVisualStyleBackColor = True
        '
        'RadioButtonSelezionaElementoSpecifico
        '
        Me.RadioButtonSelezionaElementoSpecifico.AutoSize = True
        Me.RadioButtonSelezionaElementoSpecifico.Location = New System.Drawing.Point(8, 40)
        Me.RadioButtonSelezionaElementoSpecifico.Name = "RadioButtonSelezionaElementoSpecifico"
        Me.RadioButtonSelezionaElementoSpecifico.Size = New System.Drawing.Size(172, 17)
        Me.RadioButtonSelezionaElementoSpecifico.TabIndex = 109
        Me.RadioButtonSelezionaElementoSpecifico.Text = "Aggiungi un elemento specifico"
        Me.RadioButtonSelezionaElementoSpecifico.UseVisualStyleBackColor = True
        '
        'FormListaAggiungiServizioEnterpriseEreditato
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(562, 207)
        Me.Controls.Add(Me.RadioButtonSelezionaElementoSpecifico)
        Me.Controls.Add(Me.RadioButtonSelezionaTuttiGliElementi)
        Me.Controls.Add(Me.LabelDescrizioneGruppoDiServizi)
        Me.Controls.Add(Me.ImageComboBoxGruppiDiServizi)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelDescrizioneElementoDaApprovare)
        Me.Controls.Add(Me.ImageComboBoxElementi)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 400)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 128)
        Me.Name = "FormListaAggiungiServizioEnterpriseEreditato"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiServizioEnterpriseAutorizzato"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageComboBoxElementi As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneElementoDaApprovare As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents LabelDescrizioneGruppoDiServizi As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxGruppiDiServizi As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents RadioButtonSelezionaTuttiGliElementi As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSelezionaElementoSpecifico As System.Windows.Forms.RadioButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ControlloCondizionatoEreditatoSelezioneSupportoEsterno350_light
    Inherits LanleRix.Forms.ControlloCondizionatoBase

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ImageComboBoxFornitoriSupporto = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboBoxTipiCopertura = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboBoxTipiPriorità = New LanleRix.ImageControls.ImageComboBox
        Me.ImageComboBoxContratti = New LanleRix.ImageControls.ImageComboBox
        Me.SuspendLayout()
        '
        'ImageComboBoxFornitoriSupporto
        '
        Me.ImageComboBoxFornitoriSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxFornitoriSupporto.Location = New System.Drawing.Point(0, 0)
        Me.ImageComboBoxFornitoriSupporto.Name = "ImageComboBoxFornitoriSupporto"
        Me.ImageComboBoxFornitoriSupporto.SelectedIndex = -1
        Me.ImageComboBoxFornitoriSupporto.Size = New System.Drawing.Size(482, 24)
        Me.ImageComboBoxFornitoriSupporto.TabIndex = 82
        '
        'ImageComboBoxTipiCopertura
        '
        Me.ImageComboBoxTipiCopertura.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiCopertura.Location = New System.Drawing.Point(0, 96)
        Me.ImageComboBoxTipiCopertura.Name = "ImageComboBoxTipiCopertura"
        Me.ImageComboBoxTipiCopertura.SelectedIndex = -1
        Me.ImageComboBoxTipiCopertura.Size = New System.Drawing.Size(482, 24)
        Me.ImageComboBoxTipiCopertura.TabIndex = 81
        '
        'ImageComboBoxTipiPriorità
        '
        Me.ImageComboBoxTipiPriorità.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiPriorità.Location = New System.Drawing.Point(0, 64)
        Me.ImageComboBoxTipiPriorità.Name = "ImageComboBoxTipiPriorità"
        Me.ImageComboBoxTipiPriorità.SelectedIndex = -1
        Me.ImageComboBoxTipiPriorità.Size = New System.Drawing.Size(482, 24)
        Me.ImageComboBoxTipiPriorità.TabIndex = 80
        '
        'ImageComboBoxContratti
        '
        Me.ImageComboBoxContratti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxContratti.Location = New System.Drawing.Point(0, 32)
        Me.ImageComboBoxContratti.Name = "ImageComboBoxContratti"
        Me.ImageComboBoxContratti.SelectedIndex = -1
        Me.ImageComboBoxContratti.Size = New System.Drawing.Size(482, 24)
        Me.ImageComboBoxContratti.TabIndex = 79
        '
        'ControlloCondizionatoEreditatoSupportoEsterno350_light
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ImageComboBoxFornitoriSupporto)
        Me.Controls.Add(Me.ImageComboBoxTipiCopertura)
        Me.Controls.Add(Me.ImageComboBoxTipiPriorità)
        Me.Controls.Add(Me.ImageComboBoxContratti)
        Me.Name = "ControlloCondizionatoEreditatoSupportoEsterno350_light"
        Me.Size = New System.Drawing.Size(486, 124)
        Me.Controls.SetChildIndex(Me.ImageComboBoxContratti, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiPriorità, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiCopertura, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxFornitoriSupporto, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageComboBoxFornitoriSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiCopertura As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiPriorità As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxContratti As LanleRix.ImageControls.ImageComboBox

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloCondizionatoEreditatoSelezioneSupportoInternoEOperatore350_light
    Inherits ControlloCondizionatoBase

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
        Me.ImageComboBoxGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxTipiGruppoSupporto1 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxTipiGruppoSupporto2 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxOperatori = New LanleRix.ImageControls.ImageComboBox()
        Me.SuspendLayout()
        '
        'ImageComboBoxGruppiSupporto
        '
        Me.ImageComboBoxGruppiSupporto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxGruppiSupporto.Location = New System.Drawing.Point(0, 64)
        Me.ImageComboBoxGruppiSupporto.Name = "ImageComboBoxGruppiSupporto"
        Me.ImageComboBoxGruppiSupporto.SelectedIndex = -1
        Me.ImageComboBoxGruppiSupporto.Size = New System.Drawing.Size(482, 24)
        Me.ImageComboBoxGruppiSupporto.TabIndex = 146
        '
        'ImageComboBoxTipiGruppoSupporto1
        '
        Me.ImageComboBoxTipiGruppoSupporto1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiGruppoSupporto1.Location = New System.Drawing.Point(0, 0)
        Me.ImageComboBoxTipiGruppoSupporto1.Name = "ImageComboBoxTipiGruppoSupporto1"
        Me.ImageComboBoxTipiGruppoSupporto1.SelectedIndex = -1
        Me.ImageComboBoxTipiGruppoSupporto1.Size = New System.Drawing.Size(482, 24)
        Me.ImageComboBoxTipiGruppoSupporto1.TabIndex = 150
        '
        'ImageComboBoxTipiGruppoSupporto2
        '
        Me.ImageComboBoxTipiGruppoSupporto2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiGruppoSupporto2.Location = New System.Drawing.Point(0, 32)
        Me.ImageComboBoxTipiGruppoSupporto2.Name = "ImageComboBoxTipiGruppoSupporto2"
        Me.ImageComboBoxTipiGruppoSupporto2.SelectedIndex = -1
        Me.ImageComboBoxTipiGruppoSupporto2.Size = New System.Drawing.Size(482, 24)
        Me.ImageComboBoxTipiGruppoSupporto2.TabIndex = 149
        '
        'ImageComboBoxOperatori
        '
        Me.ImageComboBoxOperatori.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxOperatori.Location = New System.Drawing.Point(0, 96)
        Me.ImageComboBoxOperatori.Name = "ImageComboBoxOperatori"
        Me.ImageComboBoxOperatori.SelectedIndex = -1
        Me.ImageComboBoxOperatori.Size = New System.Drawing.Size(482, 24)
        Me.ImageComboBoxOperatori.TabIndex = 151
        '
        'ControlloCondizionatoEreditatoSelezioneSupportoInternoEOperatore350_light
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ImageComboBoxOperatori)
        Me.Controls.Add(Me.ImageComboBoxGruppiSupporto)
        Me.Controls.Add(Me.ImageComboBoxTipiGruppoSupporto1)
        Me.Controls.Add(Me.ImageComboBoxTipiGruppoSupporto2)
        Me.Name = "ControlloCondizionatoEreditatoSelezioneSupportoInternoEOperatore350_light"
        Me.Size = New System.Drawing.Size(486, 124)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiGruppoSupporto2, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiGruppoSupporto1, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxGruppiSupporto, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxOperatori, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageComboBoxGruppiSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiGruppoSupporto1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiGruppoSupporto2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxOperatori As LanleRix.ImageControls.ImageComboBox

End Class

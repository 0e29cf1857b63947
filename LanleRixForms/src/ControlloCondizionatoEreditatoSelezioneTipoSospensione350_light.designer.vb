<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloCondizionatoEreditatoSelezioneTipoSospensione350_light
    Inherits LanleRix.Forms.ControlloCondizionatoBase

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
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ImageComboBoxTipiSospensione = New LanleRix.ImageControls.ImageComboBox()
        Me.SuspendLayout()
        '
        'ImageComboBoxTipiSospensione
        '
        Me.ImageComboBoxTipiSospensione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiSospensione.Location = New System.Drawing.Point(0, 0)
        Me.ImageComboBoxTipiSospensione.Name = "ImageComboBoxTipiSospensione"
        Me.ImageComboBoxTipiSospensione.SelectedIndex = -1
        Me.ImageComboBoxTipiSospensione.Size = New System.Drawing.Size(482, 22)
        Me.ImageComboBoxTipiSospensione.TabIndex = 150
        '
        'ControlloCondizionatoEreditatoSelezioneTipoSospensione350_light
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ImageComboBoxTipiSospensione)
        Me.Name = "ControlloCondizionatoEreditatoSelezioneTipoSospensione350_light"
        Me.Size = New System.Drawing.Size(486, 25)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiSospensione, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageComboBoxTipiSospensione As LanleRix.ImageControls.ImageComboBox

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ControlloCondizionatoEreditatoSelezioneTipoSoluzione350_light
    Inherits ControlloCondizionatoBase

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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ImageComboBoxTipiSoluzione3 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxTipiSoluzione1 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxTipiSoluzione2 = New LanleRix.ImageControls.ImageComboBox()
        Me.SuspendLayout()
        '
        'ImageComboBoxTipiSoluzione3
        '
        Me.ImageComboBoxTipiSoluzione3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiSoluzione3.Location = New System.Drawing.Point(0, 64)
        Me.ImageComboBoxTipiSoluzione3.Name = "ImageComboBoxTipiSoluzione3"
        Me.ImageComboBoxTipiSoluzione3.SelectedIndex = -1
        Me.ImageComboBoxTipiSoluzione3.Size = New System.Drawing.Size(482, 22)
        Me.ImageComboBoxTipiSoluzione3.TabIndex = 146
        '
        'ImageComboBoxTipiSoluzione1
        '
        Me.ImageComboBoxTipiSoluzione1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiSoluzione1.Location = New System.Drawing.Point(0, 0)
        Me.ImageComboBoxTipiSoluzione1.Name = "ImageComboBoxTipiSoluzione1"
        Me.ImageComboBoxTipiSoluzione1.SelectedIndex = -1
        Me.ImageComboBoxTipiSoluzione1.Size = New System.Drawing.Size(482, 22)
        Me.ImageComboBoxTipiSoluzione1.TabIndex = 150
        '
        'ImageComboBoxTipiSoluzione2
        '
        Me.ImageComboBoxTipiSoluzione2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiSoluzione2.Location = New System.Drawing.Point(0, 32)
        Me.ImageComboBoxTipiSoluzione2.Name = "ImageComboBoxTipiSoluzione2"
        Me.ImageComboBoxTipiSoluzione2.SelectedIndex = -1
        Me.ImageComboBoxTipiSoluzione2.Size = New System.Drawing.Size(482, 22)
        Me.ImageComboBoxTipiSoluzione2.TabIndex = 149
        '
        'ControlloCondizionatoEreditatoChiusura350_light
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ImageComboBoxTipiSoluzione3)
        Me.Controls.Add(Me.ImageComboBoxTipiSoluzione1)
        Me.Controls.Add(Me.ImageComboBoxTipiSoluzione2)
        Me.Name = "ControlloCondizionatoEreditatoChiusura350_light"
        Me.Size = New System.Drawing.Size(486, 99)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiSoluzione2, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiSoluzione1, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiSoluzione3, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageComboBoxTipiSoluzione3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiSoluzione1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiSoluzione2 As LanleRix.ImageControls.ImageComboBox

End Class

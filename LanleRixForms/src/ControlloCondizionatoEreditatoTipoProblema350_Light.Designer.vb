<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloCondizionatoEreditatoTipoProblema350_Light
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
    'Può essere modificata mediante Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ImageComboBoxTipiProblema3 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxTipiProblema1 = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboBoxTipiProblema2 = New LanleRix.ImageControls.ImageComboBox()
        Me.SuspendLayout()
        '
        'ImageComboBoxTipiProblema3
        '
        Me.ImageComboBoxTipiProblema3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiProblema3.Location = New System.Drawing.Point(0, 64)
        Me.ImageComboBoxTipiProblema3.Name = "ImageComboBoxTipiProblema3"
        Me.ImageComboBoxTipiProblema3.SelectedIndex = -1
        Me.ImageComboBoxTipiProblema3.Size = New System.Drawing.Size(758, 22)
        Me.ImageComboBoxTipiProblema3.TabIndex = 146
        '
        'ImageComboBoxTipiProblema1
        '
        Me.ImageComboBoxTipiProblema1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiProblema1.Location = New System.Drawing.Point(0, 0)
        Me.ImageComboBoxTipiProblema1.Name = "ImageComboBoxTipiProblema1"
        Me.ImageComboBoxTipiProblema1.SelectedIndex = -1
        Me.ImageComboBoxTipiProblema1.Size = New System.Drawing.Size(758, 22)
        Me.ImageComboBoxTipiProblema1.TabIndex = 150
        '
        'ImageComboBoxTipiProblema2
        '
        Me.ImageComboBoxTipiProblema2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboBoxTipiProblema2.Location = New System.Drawing.Point(0, 32)
        Me.ImageComboBoxTipiProblema2.Name = "ImageComboBoxTipiProblema2"
        Me.ImageComboBoxTipiProblema2.SelectedIndex = -1
        Me.ImageComboBoxTipiProblema2.Size = New System.Drawing.Size(758, 22)
        Me.ImageComboBoxTipiProblema2.TabIndex = 149
        '
        'ControlloCondizionatoEreditatoTipoProblema350_Light
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ImageComboBoxTipiProblema3)
        Me.Controls.Add(Me.ImageComboBoxTipiProblema1)
        Me.Controls.Add(Me.ImageComboBoxTipiProblema2)
        Me.Name = "ControlloCondizionatoEreditatoTipoProblema350_Light"
        Me.Size = New System.Drawing.Size(760, 96)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiProblema2, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiProblema1, 0)
        Me.Controls.SetChildIndex(Me.ImageComboBoxTipiProblema3, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageComboBoxTipiProblema3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiProblema1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxTipiProblema2 As LanleRix.ImageControls.ImageComboBox
End Class

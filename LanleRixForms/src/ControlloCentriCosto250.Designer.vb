<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloCentriCosto250
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelDescrizioneCentroCosto = New System.Windows.Forms.Label()
        Me.ImageComboCentriSubSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.LabelDescrizioneCentroSubSubCosto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneCentroSubCosto = New System.Windows.Forms.Label()
        Me.ImageComboCentriCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboCentriSubCosto = New LanleRix.ImageControls.ImageComboBox()
        Me.SuspendLayout()
        '
        'LabelDescrizioneCentroCosto
        '
        Me.LabelDescrizioneCentroCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneCentroCosto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneCentroCosto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneCentroCosto.Location = New System.Drawing.Point(8, 8)
        Me.LabelDescrizioneCentroCosto.Name = "LabelDescrizioneCentroCosto"
        Me.LabelDescrizioneCentroCosto.Size = New System.Drawing.Size(203, 16)
        Me.LabelDescrizioneCentroCosto.TabIndex = 138
        Me.LabelDescrizioneCentroCosto.Text = "Centro di costo di primo livello"
        Me.LabelDescrizioneCentroCosto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboCentriSubSubCosto
        '
        Me.ImageComboCentriSubSubCosto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboCentriSubSubCosto.Location = New System.Drawing.Point(216, 72)
        Me.ImageComboCentriSubSubCosto.Name = "ImageComboCentriSubSubCosto"
        Me.ImageComboCentriSubSubCosto.SelectedIndex = -1
        Me.ImageComboCentriSubSubCosto.Size = New System.Drawing.Size(345, 24)
        Me.ImageComboCentriSubSubCosto.TabIndex = 137
        '
        'LabelDescrizioneCentroSubSubCosto
        '
        Me.LabelDescrizioneCentroSubSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneCentroSubSubCosto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneCentroSubSubCosto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneCentroSubSubCosto.Location = New System.Drawing.Point(8, 72)
        Me.LabelDescrizioneCentroSubSubCosto.Name = "LabelDescrizioneCentroSubSubCosto"
        Me.LabelDescrizioneCentroSubSubCosto.Size = New System.Drawing.Size(203, 16)
        Me.LabelDescrizioneCentroSubSubCosto.TabIndex = 136
        Me.LabelDescrizioneCentroSubSubCosto.Text = "Centro di costo di terzo livello"
        Me.LabelDescrizioneCentroSubSubCosto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelDescrizioneCentroSubCosto
        '
        Me.LabelDescrizioneCentroSubCosto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDescrizioneCentroSubCosto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelDescrizioneCentroSubCosto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDescrizioneCentroSubCosto.Location = New System.Drawing.Point(8, 40)
        Me.LabelDescrizioneCentroSubCosto.Name = "LabelDescrizioneCentroSubCosto"
        Me.LabelDescrizioneCentroSubCosto.Size = New System.Drawing.Size(203, 16)
        Me.LabelDescrizioneCentroSubCosto.TabIndex = 139
        Me.LabelDescrizioneCentroSubCosto.Text = "Centro di costo di secondo livello"
        Me.LabelDescrizioneCentroSubCosto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageComboCentriCosto
        '
        Me.ImageComboCentriCosto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboCentriCosto.Location = New System.Drawing.Point(216, 8)
        Me.ImageComboCentriCosto.Name = "ImageComboCentriCosto"
        Me.ImageComboCentriCosto.SelectedIndex = -1
        Me.ImageComboCentriCosto.Size = New System.Drawing.Size(345, 24)
        Me.ImageComboCentriCosto.TabIndex = 141
        '
        'ImageComboCentriSubCosto
        '
        Me.ImageComboCentriSubCosto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageComboCentriSubCosto.Location = New System.Drawing.Point(216, 40)
        Me.ImageComboCentriSubCosto.Name = "ImageComboCentriSubCosto"
        Me.ImageComboCentriSubCosto.SelectedIndex = -1
        Me.ImageComboCentriSubCosto.Size = New System.Drawing.Size(345, 24)
        Me.ImageComboCentriSubCosto.TabIndex = 140
        '
        'ControlloCentriCosto250
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelDescrizioneCentroCosto)
        Me.Controls.Add(Me.ImageComboCentriSubSubCosto)
        Me.Controls.Add(Me.LabelDescrizioneCentroSubSubCosto)
        Me.Controls.Add(Me.LabelDescrizioneCentroSubCosto)
        Me.Controls.Add(Me.ImageComboCentriCosto)
        Me.Controls.Add(Me.ImageComboCentriSubCosto)
        Me.Name = "ControlloCentriCosto250"
        Me.Size = New System.Drawing.Size(570, 104)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelDescrizioneCentroCosto As System.Windows.Forms.Label
    Friend WithEvents ImageComboCentriSubSubCosto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelDescrizioneCentroSubSubCosto As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneCentroSubCosto As System.Windows.Forms.Label
    Friend WithEvents ImageComboCentriCosto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboCentriSubCosto As LanleRix.ImageControls.ImageComboBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImageListBox
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Public WithEvents OggettoListBox As System.Windows.Forms.ListBox

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OggettoListBox = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'OggettoListBox
        '
        Me.OggettoListBox.Location = New System.Drawing.Point(8, 8)
        Me.OggettoListBox.Name = "OggettoListBox"
        Me.OggettoListBox.Size = New System.Drawing.Size(128, 121)
        Me.OggettoListBox.TabIndex = 0
        '
        'ImageListBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.OggettoListBox)
        Me.Name = "ImageListBox"
        Me.ResumeLayout(False)

    End Sub

End Class

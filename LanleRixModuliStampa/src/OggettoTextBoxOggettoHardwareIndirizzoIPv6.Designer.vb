<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OggettoTextBoxOggettoHardwareIndirizzoIPv6
    Inherits OggettoTextBox

    ' UserControl overrides dispose to clean up the component list.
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modifica in Progettazione Windows Form.  
    'Non modificarla senza l'utilizzo dell'utilità.
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OggettoTextBoxIndirizzoIP
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxIndirizzoIP"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class

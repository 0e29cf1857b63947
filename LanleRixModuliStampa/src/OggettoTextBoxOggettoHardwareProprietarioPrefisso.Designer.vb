Partial Class OggettoTextBoxOggettoHardwareProprietarioPrefisso
    Inherits OggettoTextBox

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OggettoTextBoxOggettoHardwareProprietarioPrefisso
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = NOME_CONTROLLO
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Public Class OggettoTextBoxTicketDescrizioneTipoGruppoSupporto1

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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        SuspendLayout()
        ' 
        ' OggettoTextBoxTicketTipoGruppoSupporto1
        ' 
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Name = "OggettoTextBoxTicketTipoGruppoSupporto1"
        Size = New Size(100, 150)
        ResumeLayout(False)
    End Sub

End Class

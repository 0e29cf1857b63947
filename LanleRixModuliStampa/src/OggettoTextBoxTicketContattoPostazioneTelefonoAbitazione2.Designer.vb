<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OggettoTextBoxTicketContattoPostazioneTelefonoAbitazione2

  Inherits LanleRix.ModuliStampa.OggettoTextBox

#Region "Codice generato da Progettazione componenti"

  'Control esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Richiesto da Progettazione componenti
  Private components As System.ComponentModel.IContainer

  'NOTA: la procedura che segue è richiesta da Progettazione componenti
  'Può essere modificata in Progettazione componenti.
  'Non modificarla nell'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.SuspendLayout()
    '
    'OggettoTextBoxContattoPostazioneTelefonoAbitazione2
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Name = "OggettoTextBoxContattoPostazioneTelefonoAbitazione2"
    Me.Size = New System.Drawing.Size(100, 150)
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class

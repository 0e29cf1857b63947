<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTrasferimentiSfogliaStruttura
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTrasferimentiSfogliaStruttura))
    Me.OggettoSfogliaStruttura = New LanleRix.Forms.SfogliaStruttura
    Me.SuspendLayout()
    '
    'OggettoSfogliaStruttura
    '
    resources.ApplyResources(Me.OggettoSfogliaStruttura, "OggettoSfogliaStruttura")
    Me.OggettoSfogliaStruttura.Name = "OggettoSfogliaStruttura"
    '
    'FormTrasferimentiSfogliaStruttura
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.OggettoSfogliaStruttura)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormTrasferimentiSfogliaStruttura"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.ResumeLayout(False)

End Sub
    Friend WithEvents OggettoSfogliaStruttura As LanleRix.Forms.SfogliaStruttura
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAssegnazioneChiamata350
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAssegnazioneChiamata350))
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonAssegna = New System.Windows.Forms.Button()
        Me.ControlloAssegnazione = New LanleRix.Forms.AssegnaChiamata350()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonAssegna
        '
        resources.ApplyResources(Me.ButtonAssegna, "ButtonAssegna")
        Me.ButtonAssegna.Name = "ButtonAssegna"
        '
        'ControlloAssegnazione
        '
        resources.ApplyResources(Me.ControlloAssegnazione, "ControlloAssegnazione")
        Me.ControlloAssegnazione.Name = "ControlloAssegnazione"
        '
        'FormAssegnazioneChiamata350
        '
        Me.AcceptButton = Me.ButtonAssegna
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ControlloAssegnazione)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonAssegna)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssegnazioneChiamata350"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ControlloAssegnazione As LanleRix.Forms.AssegnaChiamata350
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonAssegna As System.Windows.Forms.Button
End Class

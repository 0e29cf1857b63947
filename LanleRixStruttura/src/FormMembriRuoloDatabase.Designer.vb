<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormMembriRuoloDataBase
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMembriRuoloDataBase))
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.ControlloAppartenenzaARuolo = New LanleRix.Forms.AppartenenzaARuolo()
        Me.SuspendLayout()
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonChiudi
        '
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonChiudi.Name = "ButtonChiudi"
        '
        'ControlloAppartenenzaARuolo
        '
        resources.ApplyResources(Me.ControlloAppartenenzaARuolo, "ControlloAppartenenzaARuolo")
        Me.ControlloAppartenenzaARuolo.Name = "ControlloAppartenenzaARuolo"
        '
        'FormMembriRuoloDataBase
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonChiudi
        Me.Controls.Add(Me.ControlloAppartenenzaARuolo)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMembriRuoloDataBase"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents ControlloAppartenenzaARuolo As LanleRix.Forms.AppartenenzaARuolo

End Class

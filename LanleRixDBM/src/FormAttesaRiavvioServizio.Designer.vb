<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAttesaRiavvioServizio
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAttesaRiavvioServizio))
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ProgressBarAttesaAvvio = New System.Windows.Forms.ProgressBar()
        Me.TimerAttesa = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ProgressBarAttesaAvvio
        '
        resources.ApplyResources(Me.ProgressBarAttesaAvvio, "ProgressBarAttesaAvvio")
        Me.ProgressBarAttesaAvvio.Name = "ProgressBarAttesaAvvio"
        '
        'FormAttesaRiavvioServizio
        '
        Me.AcceptButton = Me.ButtonAnnulla
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ProgressBarAttesaAvvio)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAttesaRiavvioServizio"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ProgressBarAttesaAvvio As System.Windows.Forms.ProgressBar
    Friend WithEvents TimerAttesa As System.Windows.Forms.Timer
End Class

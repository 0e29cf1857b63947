<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormUpdateDownload
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUpdateDownload))
        Me.ProgressBarScaricamento = New System.Windows.Forms.ProgressBar()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.TimerAttesaIniziale = New System.Windows.Forms.Timer(Me.components)
        Me.LabelFaseAggiornamento = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ProgressBarScaricamento
        '
        resources.ApplyResources(Me.ProgressBarScaricamento, "ProgressBarScaricamento")
        Me.ProgressBarScaricamento.Name = "ProgressBarScaricamento"
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'TimerAttesaIniziale
        '
        '
        'LabelFaseAggiornamento
        '
        resources.ApplyResources(Me.LabelFaseAggiornamento, "LabelFaseAggiornamento")
        Me.LabelFaseAggiornamento.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFaseAggiornamento.Name = "LabelFaseAggiornamento"
        '
        'FormUpdateDownload
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelFaseAggiornamento)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ProgressBarScaricamento)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormUpdateDownload"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ProgressBarScaricamento As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents TimerAttesaIniziale As System.Windows.Forms.Timer
    Friend WithEvents LabelFaseAggiornamento As System.Windows.Forms.Label
End Class

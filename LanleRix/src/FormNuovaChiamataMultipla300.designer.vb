<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNuovaChiamataMultipla300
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
    'Può essere modificata utilizzando Progettazione Windows Form.   
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormNuovaChiamataMultipla300))
        Me.OggettoApriChiamataMultipla = New LanleRix.Forms.ApriChiamataMultipla250
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.ButtonAnnulla = New System.Windows.Forms.Button
        Me.ButtonApriChiamate = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'OggettoApriChiamataMultipla
        '
        resources.ApplyResources(Me.OggettoApriChiamataMultipla, "OggettoApriChiamataMultipla")
        Me.OggettoApriChiamataMultipla.Name = "OggettoApriChiamataMultipla"
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonApriChiamate
        '
        resources.ApplyResources(Me.ButtonApriChiamate, "ButtonApriChiamate")
        Me.ButtonApriChiamate.Name = "ButtonApriChiamate"
        '
        'FormNuovaChiamataMultipla30
        '
        Me.AcceptButton = Me.ButtonApriChiamate
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.OggettoApriChiamataMultipla)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonApriChiamate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormNuovaChiamataMultipla30"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OggettoApriChiamataMultipla As LanleRix.Forms.ApriChiamataMultipla250
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonApriChiamate As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlloOggettoHardwareEreditatoControlloRemoto350
    Inherits _ControlloOggettoGenerico350

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ControlloBottoniControlloRemoto = New LanleRix.Forms.ControlloControlloRemoto()
        Me.SuspendLayout()
        '
        'ControlloBottoniControlloRemoto
        '
        Me.ControlloBottoniControlloRemoto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlloBottoniControlloRemoto.ListaIP = Nothing
        Me.ControlloBottoniControlloRemoto.Location = New System.Drawing.Point(0, 0)
        Me.ControlloBottoniControlloRemoto.Name = "ControlloBottoniControlloRemoto"
        Me.ControlloBottoniControlloRemoto.NomeNetBIOS = ""
        Me.ControlloBottoniControlloRemoto.Size = New System.Drawing.Size(663, 367)
        Me.ControlloBottoniControlloRemoto.TabIndex = 50
        '
        'ControlloOggettoHardwareEreditatoControlloRemoto350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.ControlloBottoniControlloRemoto)
        Me.Name = "ControlloOggettoHardwareEreditatoControlloRemoto350"
        Me.Size = New System.Drawing.Size(663, 367)
        Me.Controls.SetChildIndex(Me.ControlloBottoniControlloRemoto, 0)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ControlloBottoniControlloRemoto As LanleRix.Forms.ControlloControlloRemoto

End Class

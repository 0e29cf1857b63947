<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormListaAggiungiElementoAutorizzatoTuttiGliElementi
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
        Me.OggettoSfogliaStruttura = New LanleRix.Forms.SfogliaStruttura()
        Me.SuspendLayout()
        '
        'OggettoSfogliaStruttura
        '
        Me.OggettoSfogliaStruttura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OggettoSfogliaStruttura.Location = New System.Drawing.Point(0, 0)
        Me.OggettoSfogliaStruttura.Margin = New System.Windows.Forms.Padding(4)
        Me.OggettoSfogliaStruttura.Name = "OggettoSfogliaStruttura"
        Me.OggettoSfogliaStruttura.Size = New System.Drawing.Size(384, 362)
        Me.OggettoSfogliaStruttura.TabIndex = 0
        '
        'FormListaAggiungiElementoAutorizzatoTuttiGliElementi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 362)
        Me.Controls.Add(Me.OggettoSfogliaStruttura)
        Me.MinimumSize = New System.Drawing.Size(400, 400)
        Me.Name = "FormListaAggiungiElementoAutorizzatoTuttiGliElementi"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormAggiungiOggettoAutorizzato"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OggettoSfogliaStruttura As LanleRix.Forms.SfogliaStruttura
End Class

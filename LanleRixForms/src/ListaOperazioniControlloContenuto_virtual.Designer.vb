<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListaOperazioniControlloContenuto_virtual
   Inherits System.Windows.Forms.UserControl

   'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
      Me.LabelCodiceOperazione = New System.Windows.Forms.Label()
      Me.SuspendLayout()
      '
      'LabelCodiceOperazione
      '
      Me.LabelCodiceOperazione.BackColor = System.Drawing.Color.White
      Me.LabelCodiceOperazione.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.LabelCodiceOperazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
      Me.LabelCodiceOperazione.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.LabelCodiceOperazione.Location = New System.Drawing.Point(8, 8)
      Me.LabelCodiceOperazione.Name = "LabelCodiceOperazione"
      Me.LabelCodiceOperazione.Size = New System.Drawing.Size(60, 32)
      Me.LabelCodiceOperazione.TabIndex = 104
      Me.LabelCodiceOperazione.Text = "1"
      Me.LabelCodiceOperazione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'ListaOperazioniControlloContenuto_virtual
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.Controls.Add(Me.LabelCodiceOperazione)
      Me.Name = "ListaOperazioniControlloContenuto_virtual"
      Me.Size = New System.Drawing.Size(443, 49)
      Me.ResumeLayout(False)

   End Sub
   Friend WithEvents LabelCodiceOperazione As System.Windows.Forms.Label
End Class

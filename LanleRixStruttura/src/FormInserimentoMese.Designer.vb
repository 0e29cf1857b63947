<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInserimentoMese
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormInserimentoMese))
		Me.ButtonAnnulla = New System.Windows.Forms.Button()
		Me.ButtonOK = New System.Windows.Forms.Button()
		Me.ControlloMonthPicker = New LanleRix.Forms.MonthPicker()
		Me.SuspendLayout()
		'
		'ButtonAnnulla
		'
		resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
		Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.ButtonAnnulla.Name = "ButtonAnnulla"
		'
		'ButtonOK
		'
		resources.ApplyResources(Me.ButtonOK, "ButtonOK")
		Me.ButtonOK.Name = "ButtonOK"
		'
		'ControlloMonthPicker
		'
		resources.ApplyResources(Me.ControlloMonthPicker, "ControlloMonthPicker")
		Me.ControlloMonthPicker.DataCorrente = New Date(2015, 2, 1, 0, 0, 0, 0)
		Me.ControlloMonthPicker.Name = "ControlloMonthPicker"
		Me.ControlloMonthPicker.PrimaDataPossibile = New Date(CType(0, Long))
		'
		'FormInserimentoMese
		'
		Me.AcceptButton = Me.ButtonOK
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.ButtonAnnulla
		Me.Controls.Add(Me.ControlloMonthPicker)
		Me.Controls.Add(Me.ButtonAnnulla)
		Me.Controls.Add(Me.ButtonOK)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormInserimentoMese"
		Me.ShowInTaskbar = False
		Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ControlloMonthPicker As LanleRix.Forms.MonthPicker
End Class

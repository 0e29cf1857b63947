''' <summary>
''' A modal prompt for editing the text of a transfer reason. ShowDialogConDati preloads the text
''' box from the caller's string and shows the form. The OK and Cancel click handlers set
''' TrasferimentoOK_internal and close the form. Afterwards the flag decides the outcome: on OK, the
''' edited text is copied back through ByRef and OK is returned. Otherwise the caller's string is
''' unchanged and Abort is returned.
''' </summary>
Public Class FormTrasferisciHardwareCausale

	''' <summary>
	''' Starts False, so closing the window any other way than with ButtonOK counts as Abort.
	''' </summary>
	Private TrasferimentoOK_internal As Boolean = False

	Public Function ShowDialogConDati(ByRef StringaCausale As String) As System.Windows.Forms.DialogResult

		TextBoxCausaleTrasferimento.Text = StringaCausale
		ShowDialog()

		If TrasferimentoOK_internal = True Then
			StringaCausale = TextBoxCausaleTrasferimento.Text
			Return System.Windows.Forms.DialogResult.OK
		Else
			Return System.Windows.Forms.DialogResult.Abort
		End If

	End Function

	Private Sub FormTrasferisciHardwareCausale_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

		GlobalizzaControlli()

		LabelCausaleTrasferimento.BackColor = System.Drawing.SystemColors.Control

		' Tab order becomes text box 0, OK 1, Cancel 2.
		Dim I As Int32 = 0

		TextBoxCausaleTrasferimento.TabIndex = I : I += 1
		ButtonOK.TabIndex = I : I += 1
		ButtonAnnulla.TabIndex = I

	End Sub

	Public Sub GlobalizzaControlli()

		Me.Text = My.Resources.Causale_del_trasferimento
		LabelCausaleTrasferimento.Text = My.Resources.Causale_del_trasferimento
		ButtonOK.Text = My.Resources.OK
		ButtonAnnulla.Text = My.Resources.Annulla

	End Sub

	Private Sub ButtonAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnnulla.Click

		TrasferimentoOK_internal = False
		Me.Close()

	End Sub

	Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click

		TrasferimentoOK_internal = True
		Me.Close()

	End Sub


End Class

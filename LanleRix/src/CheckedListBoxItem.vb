''' <summary>
''' Holds the display text and check state of one item for a checked list. ToString returns the
''' text, so a list control shows it as the item's label. Checked reports Indeterminate as False,
''' and setting it stores only Checked or Unchecked.
''' </summary>
Public Class CheckedListBoxItem
	Dim Text_internal As String
	Dim CheckState_internal As System.Windows.Forms.CheckState

	Public Property Text As String
		Get
			Text = Text_internal
		End Get
		Set(ByVal Value As String)
			Text_internal = Value
		End Set
	End Property

	Public Property Checked As Boolean
		Get
			Dim SwChecked As Boolean
			Select Case CheckState_internal
				Case CheckState.Checked
					SwChecked = True
				Case CheckState.Unchecked
					SwChecked = False
				Case CheckState.Indeterminate
					SwChecked = False
			End Select

			Checked = SwChecked
		End Get
		Set(ByVal Value As Boolean)
			If Value Then
				CheckState_internal = CheckState.Checked
			Else
				CheckState_internal = CheckState.Unchecked
			End If
		End Set
	End Property

	Public Overrides Function ToString() As String
		ToString = Text_internal
	End Function

End Class

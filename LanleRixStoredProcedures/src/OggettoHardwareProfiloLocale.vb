''' <summary>
''' Holds one profile name whose setter stores Nothing as an empty string, so the getter never
''' returns Nothing.
''' </summary>
Public Class OggettoHardwareProfiloLocale

	Private NomeProfilo_internal As String = ""

	Public Property NomeProfilo As String
		Get
			Return NomeProfilo_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				NomeProfilo_internal = ""
			Else
				NomeProfilo_internal = value
			End If
		End Set
	End Property

End Class

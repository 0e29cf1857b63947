''' <summary>
''' Holds a provider id and its description, both fixed at construction, with the id's string form
''' serving as the key.
''' </summary>
Public Class OggettoFornitore

	Private SIDFornitore_internal As Guid
	Private DescrizioneFornitore_internal As String

	Sub New(ByVal SIDFornitore As Guid, ByVal DescrizioneFornitore As String)
		SIDFornitore_internal = SIDFornitore
		DescrizioneFornitore_internal = DescrizioneFornitore
	End Sub


	Public ReadOnly Property ChiaveUnivoca As String
		Get
			' The key is the bare Guid text, unlike the link classes that join several ids.
			Return SIDFornitore_internal.ToString
		End Get
	End Property

	Public ReadOnly Property SIDFornitore As Guid
		Get
			Return SIDFornitore_internal
		End Get
	End Property

	Public ReadOnly Property DescrizioneFornitore As String
		Get
			Return DescrizioneFornitore_internal
		End Get
	End Property
End Class

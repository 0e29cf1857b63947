''' <summary>
''' Pairs a contract id with a priority id, both fixed at construction, and offers a joined text
''' key.
''' </summary>
Public Class OggettoContrattoTipoPriorità250

	Private SIDContratto_internal As Guid = GUID_NULLO_internal
	Private SIDPriorità_internal As Guid = GUID_NULLO_internal

	Sub New(ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid)
		SIDContratto_internal = SIDContratto
		SIDPriorità_internal = SIDPriorità
	End Sub

	Public ReadOnly Property ChiaveUnivoca As String
		Get
			' Contract id, hyphen, priority id; since each Guid string has a fixed length, the
			' result identifies the pair.
			Return SIDContratto_internal.ToString & "-" & SIDPriorità_internal.ToString
		End Get
	End Property

	Public ReadOnly Property SIDContratto As Guid
		Get
			Return SIDContratto_internal
		End Get
	End Property
	Public ReadOnly Property SIDPriorità As Guid
		Get
			Return SIDPriorità_internal
		End Get
	End Property
End Class

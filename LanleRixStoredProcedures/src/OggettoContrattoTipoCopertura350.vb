''' <summary>
''' Links a support provider, a contract and a coverage by their ids and derives a text key from all
''' three; the ids are set only by the constructor.
''' </summary>
Public Class OggettoContrattoTipoCopertura350

	Private SIDFornitoreSupporto_internal As Guid = GUID_NULLO_internal
	Private SIDContratto_internal As Guid = GUID_NULLO_internal
	Private SIDCopertura_internal As Guid = GUID_NULLO_internal

	Sub New(ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid)
		SIDFornitoreSupporto_internal = SIDFornitoreSupporto
		SIDContratto_internal = SIDContratto
		SIDCopertura_internal = SIDCopertura
	End Sub

	Public ReadOnly Property ChiaveUnivoca As String
		Get
			' Order is provider, contract, coverage; each Guid string has a fixed length, so the
			' hyphen join cannot make two different triples give the same key.
			Return SIDFornitoreSupporto_internal.ToString & "-" & SIDContratto_internal.ToString & "-" & SIDCopertura_internal.ToString
		End Get
	End Property

	Public ReadOnly Property SIDFornitoreSupporto As Guid
		Get
			Return SIDFornitoreSupporto_internal
		End Get
	End Property
	Public ReadOnly Property SIDContratto As Guid
		Get
			Return SIDContratto_internal
		End Get
	End Property
	Public ReadOnly Property SIDCopertura As Guid
		Get
			Return SIDCopertura_internal
		End Get
	End Property
End Class

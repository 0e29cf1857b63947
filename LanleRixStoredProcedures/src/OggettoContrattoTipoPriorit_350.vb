''' <summary>
''' Ties a priority level to a support provider and contract and stores three minute counts for
''' response, start of processing and fix. The key joins only the three ids, so two objects with the
''' same ids but different minute values share a key. Every value is set once by the constructor.
''' </summary>
Public Class OggettoContrattoTipoPriorità350

	Private SIDFornitoreSupporto_internal As Guid = GUID_NULLO_internal
	Private SIDContratto_internal As Guid = GUID_NULLO_internal
	Private SIDPriorità_internal As Guid = GUID_NULLO_internal
	''' <summary>
	''' Int16 limits each count to the range -32768 to 32767; the values are stored exactly as
	''' given.
	''' </summary>
	Private MinutiResponse_internal As Int16 = 0
	Private MinutiStartProcessing_internal As Int16 = 0
	Private MinutiFix_internal As Int16 = 0

	Sub New(ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid, ByVal MinutiResponse As Int16, ByVal MinutiStartProcessing As Int16, ByVal MinutiFix As Int16)
		SIDFornitoreSupporto_internal = SIDFornitoreSupporto
		SIDContratto_internal = SIDContratto
		SIDPriorità_internal = SIDPriorità
		MinutiResponse_internal = MinutiResponse
		MinutiStartProcessing_internal = MinutiStartProcessing
		MinutiFix_internal = MinutiFix
	End Sub

	Public ReadOnly Property ChiaveUnivoca As String
		Get
			' Same key shape as the other provider-scoped link classes: provider, then contract,
			' then the third id.
			Return SIDFornitoreSupporto_internal.ToString & "-" & SIDContratto_internal.ToString & "-" & SIDPriorità_internal.ToString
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
	Public ReadOnly Property SIDPriorità As Guid
		Get
			Return SIDPriorità_internal
		End Get
	End Property
	Public ReadOnly Property MinutiResponse As Int16
		Get
			Return MinutiResponse_internal
		End Get
	End Property
	Public ReadOnly Property MinutiStartProcessing As Int16
		Get
			Return MinutiStartProcessing_internal
		End Get
	End Property
	Public ReadOnly Property MinutiFix As Int16
		Get
			Return MinutiFix_internal
		End Get
	End Property
End Class

''' <summary>
''' Combines a provider, a contract and a coverage id with a display description for each, all set
''' once by the constructor. The key joins only the three ids, so descriptions never affect
''' identity. For the same ids it has the same provider-contract-coverage shape as the key of
''' OggettoContrattoTipoCopertura350.
''' </summary>
Public Class OggettoFornitoreContrattoTipoCopertura

	Private SIDFornitore_internal As Guid = GUID_NULLO_internal
	Private SIDContratto_internal As Guid = GUID_NULLO_internal
	Private SIDCopertura_internal As Guid = GUID_NULLO_internal

	''' <summary>
	''' Descriptions default to an empty string, but the constructor stores whatever it receives,
	''' including Nothing.
	''' </summary>
	Private DescrizioneFornitore_internal As String = ""
	Private DescrizioneContratto_internal As String = ""
	Private DescrizioneCopertura_internal As String = ""

	Sub New(ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal DescrizioneFornitore As String, ByVal DescrizioneContratto As String, ByVal DescrizioneCopertura As String)
		SIDFornitore_internal = SIDFornitore
		SIDContratto_internal = SIDContratto
		SIDCopertura_internal = SIDCopertura
		DescrizioneFornitore_internal = DescrizioneFornitore
		DescrizioneContratto_internal = DescrizioneContratto
		DescrizioneCopertura_internal = DescrizioneCopertura
	End Sub

	Public ReadOnly Property ChiaveUnivoca As String
		Get
			' Example: provider P, contract C and coverage K give "P-C-K", with each id in default
			' Guid form, 110 characters in all.
			Return SIDFornitore_internal.ToString & "-" & SIDContratto_internal.ToString & "-" & SIDCopertura_internal.ToString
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
	Public ReadOnly Property SIDContratto As Guid
		Get
			Return SIDContratto_internal
		End Get
	End Property
	Public ReadOnly Property DescrizioneContratto As String
		Get
			Return DescrizioneContratto_internal
		End Get
	End Property
	Public ReadOnly Property SIDCopertura As Guid
		Get
			Return SIDCopertura_internal
		End Get
	End Property
	Public ReadOnly Property DescrizioneCopertura As String
		Get
			Return DescrizioneCopertura_internal
		End Get
	End Property

End Class

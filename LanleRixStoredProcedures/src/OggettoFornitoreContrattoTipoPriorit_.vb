''' <summary>
''' Combines provider, contract and priority ids with a description for each, all set once by the
''' constructor. Identity rests on the ids alone: the key joins them in provider, contract, priority
''' order. That matches the key of OggettoContrattoTipoPriorità350 built from the same ids.
''' </summary>
Public Class OggettoFornitoreContrattoTipoPriorità

	Private SIDFornitore_internal As Guid = GUID_NULLO_internal
	Private SIDContratto_internal As Guid = GUID_NULLO_internal
	Private SIDPriorità_internal As Guid = GUID_NULLO_internal

	''' <summary>
	''' The constructor overwrites these empty-string defaults and passes Nothing through unchanged.
	''' </summary>
	Private DescrizioneFornitore_internal As String = ""
	Private DescrizioneContratto_internal As String = ""
	Private DescrizionePriorità_internal As String = ""

	Sub New(ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid, ByVal DescrizioneFornitore As String, ByVal DescrizioneContratto As String, ByVal DescrizionePriorità As String)
		SIDFornitore_internal = SIDFornitore
		SIDContratto_internal = SIDContratto
		SIDPriorità_internal = SIDPriorità
		DescrizioneFornitore_internal = DescrizioneFornitore
		DescrizioneContratto_internal = DescrizioneContratto
		DescrizionePriorità_internal = DescrizionePriorità
	End Sub

	Public ReadOnly Property ChiaveUnivoca As String
		Get
			' Three 36-character Guid strings and two hyphens give a 110-character key.
			Return SIDFornitore_internal.ToString & "-" & SIDContratto_internal.ToString & "-" & SIDPriorità_internal.ToString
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
	Public ReadOnly Property SIDPriorità As Guid
		Get
			Return SIDPriorità_internal
		End Get
	End Property
	Public ReadOnly Property DescrizionePriorità As String
		Get
			Return DescrizionePriorità_internal
		End Get
	End Property

End Class

''' <summary>
''' Describes a hardware type with an optional producer and model: three ids, a description for
''' each, and a composed description. ChiaveUnivoca joins the three ids, while DescrizioneEstesa
''' builds text that grows with how many levels are set, treating GUID_NULLO_internal as absent. All
''' values come from the constructor and are read-only.
''' </summary>
Public Class OggettoTipoHardware

	Private SIDTipoHardware_internal As Guid
	Private SIDProduttoreHardware_internal As Guid
	Private SIDModelloHardware_internal As Guid

	Private DescrizioneTipoHardware_internal As String = ""
	Private DescrizioneProduttore_internal As String = ""
	Private DescrizioneModello_internal As String = ""
	Private DescrizioneEstesa_internal As String = ""

	Sub New(ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid, ByVal DescrizioneTipoHardware As String, ByVal DescrizioneProduttore As String, ByVal DescrizioneModello As String)
		SIDTipoHardware_internal = SIDTipoHardware
		SIDProduttoreHardware_internal = SIDProduttoreHardware
		SIDModelloHardware_internal = SIDModelloHardware
		DescrizioneTipoHardware_internal = DescrizioneTipoHardware
		DescrizioneProduttore_internal = DescrizioneProduttore
		DescrizioneModello_internal = DescrizioneModello
		DescrizioneEstesa_internal = DescrizioneEstesa
	End Sub

	Public ReadOnly Property ChiaveUnivoca As String
		Get
			' Order is type, producer, model; null ids still appear in the key in their string
			' form.
			Return SIDTipoHardware_internal.ToString & "-" & SIDProduttoreHardware_internal.ToString & "-" & SIDModelloHardware_internal.ToString
		End Get
	End Property

	Public ReadOnly Property SIDTipoHardware As Guid
		Get
			Return SIDTipoHardware_internal
		End Get
	End Property
	Public ReadOnly Property SIDProduttoreHardware As Guid
		Get
			Return SIDProduttoreHardware_internal
		End Get
	End Property
	Public ReadOnly Property SIDModelloHardware As Guid
		Get
			Return SIDModelloHardware_internal
		End Get
	End Property
	Public ReadOnly Property DescrizioneTipoHardware As String
		Get
			Return DescrizioneTipoHardware_internal
		End Get
	End Property
	Public ReadOnly Property DescrizioneProduttore As String
		Get
			Return DescrizioneProduttore_internal
		End Get
	End Property
	Public ReadOnly Property DescrizioneModello As String
		Get
			Return DescrizioneModello_internal
		End Get
	End Property
	''' <summary>
	''' Computed on each read from the current fields rather than taken from
	''' DescrizioneEstesa_internal.
	''' </summary>
	Public ReadOnly Property DescrizioneEstesa As String
		Get
			Dim DescrizioneTipoHardware As String
			' With no producer the result is the type text alone, even when a model id is set,
			' because the model check is reached only inside the producer branch.
			If SIDProduttoreHardware = GUID_NULLO_internal Then
				DescrizioneTipoHardware = DescrizioneTipoHardware_internal
			Else
				' Example: type "Disk", producer "Maker" and a null model give "Disk Maker"; with
				' model "M2" the result is "Disk Maker M2".
				If SIDModelloHardware_internal = GUID_NULLO_internal Then
					DescrizioneTipoHardware = DescrizioneTipoHardware_internal & " " & DescrizioneProduttore_internal
				Else
					DescrizioneTipoHardware = DescrizioneTipoHardware_internal & " " & DescrizioneProduttore_internal & " " & DescrizioneModello_internal
				End If
			End If
			Return DescrizioneTipoHardware
		End Get
	End Property

End Class

''' <summary>
''' Holds one call identified by organization, reference year and call number, plus a fault id and
''' suspended and closed flags, all passed in by the constructors. The organization id is fixed
''' after construction, while the other five values can be changed through their setters.
''' </summary>
Public Class OggettoChiamata300

	Private SIDOrganizzazione_internal As Guid
	Private AnnoRiferimento_internal As Int16
	Private NumeroChiamata_internal As Int32
	Private SIDGuasto_internal As Guid
	Private SwChiamataSospesa_internal As Boolean
	Private SwChiamataChiusa_internal As Boolean

	''' <summary>
	''' Short form for a new call: the fault is set to the GUID_NULLO_internal sentinel and both
	''' flags start False, so callers can test for an unassigned fault by comparing with that
	''' sentinel.
	''' </summary>
	Sub New(ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32)
		SIDOrganizzazione_internal = SIDOrganizzazione
		AnnoRiferimento_internal = AnnoRiferimento
		NumeroChiamata_internal = NumeroChiamata
		SIDGuasto_internal = GUID_NULLO_internal
		SwChiamataSospesa_internal = False
		SwChiamataChiusa_internal = False
	End Sub

	''' <summary>
	''' Full form that copies all six values exactly as given, with no checks on any of them.
	''' </summary>
	Sub New(ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDGuasto As Guid, ByVal SwChiamataSospesa As Boolean, ByVal SwChiamataChiusa As Boolean)
		SIDOrganizzazione_internal = SIDOrganizzazione
		AnnoRiferimento_internal = AnnoRiferimento
		NumeroChiamata_internal = NumeroChiamata
		SIDGuasto_internal = SIDGuasto
		SwChiamataSospesa_internal = SwChiamataSospesa
		SwChiamataChiusa_internal = SwChiamataChiusa
	End Sub

	Public ReadOnly Property SIDOrganizzazione As Guid
		Get
			Return SIDOrganizzazione_internal
		End Get
	End Property
	Public Property AnnoRiferimento As Int16
		Get
			Return AnnoRiferimento_internal
		End Get
		Set(ByVal value As Int16)
			AnnoRiferimento_internal = value
		End Set
	End Property
	Public Property NumeroChiamata As Int32
		Get
			Return NumeroChiamata_internal
		End Get
		Set(ByVal value As Int32)
			NumeroChiamata_internal = value
		End Set
	End Property
	Public Property SIDGuasto As Guid
		Get
			Return SIDGuasto_internal
		End Get
		Set(ByVal value As Guid)
			SIDGuasto_internal = value
		End Set
	End Property
	Public Property SwChiamataSospesa As Boolean
		Get
			Return SwChiamataSospesa_internal
		End Get
		Set(ByVal value As Boolean)
			SwChiamataSospesa_internal = value
		End Set
	End Property
	Public Property SwChiamataChiusa As Boolean
		Get
			Return SwChiamataChiusa_internal
		End Get
		Set(ByVal value As Boolean)
			SwChiamataChiusa_internal = value
		End Set
	End Property

End Class

''' <summary>
''' Carries a fixed snapshot of a call: organization, call type, reference year and number, up to
''' three problem-type ids and a StatusChiamata state. Each field starts at GUID_NULLO_internal,
''' zero or StatusChiamata.INDEFINITO, and the three constructors overwrite progressively more of
''' them, so whatever a shorter constructor omits keeps that default. All properties are read-only,
''' so a change means building a new instance.
''' </summary>
Public Class OggettoChiamata350

	Private SIDOrganizzazione_internal As Guid = GUID_NULLO_internal
	Private SIDTipoChiamata_internal As Guid = GUID_NULLO_internal
	Private AnnoRiferimento_internal As Int16 = 0
	Private NumeroChiamata_internal As Int32 = 0
	Private SIDTipoProblema1_internal As Guid = GUID_NULLO_internal
	Private SIDTipoProblema2_internal As Guid = GUID_NULLO_internal
	Private SIDTipoProblema3_internal As Guid = GUID_NULLO_internal
	''' <summary>
	''' INDEFINITO marks a call whose state was not supplied, as with the four-argument constructor.
	''' </summary>
	Private StatoChiamata_internal As StatusChiamata = StatusChiamata.INDEFINITO

	''' <summary>
	''' Identity only: the problem types stay at the sentinel and the state stays INDEFINITO.
	''' </summary>
	Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32)

		Me.SIDOrganizzazione_internal = SIDOrganizzazione
		Me.SIDTipoChiamata_internal = SIDTipoChiamata
		Me.AnnoRiferimento_internal = AnnoRiferimento
		Me.NumeroChiamata_internal = NumeroChiamata

	End Sub

	''' <summary>
	''' Identity plus state; the three problem-type ids stay at the sentinel.
	''' </summary>
	Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal StatoChiamata As StatusChiamata)

		Me.SIDOrganizzazione_internal = SIDOrganizzazione
		Me.SIDTipoChiamata_internal = SIDTipoChiamata
		Me.AnnoRiferimento_internal = AnnoRiferimento
		Me.NumeroChiamata_internal = NumeroChiamata

		Me.StatoChiamata_internal = StatoChiamata

	End Sub

	''' <summary>
	''' Complete form; passing GUID_NULLO_internal for a problem type leaves that slot looking
	''' unset, the same as with the shorter constructors.
	''' </summary>
	Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal StatoChiamata As StatusChiamata)

		Me.SIDOrganizzazione_internal = SIDOrganizzazione
		Me.SIDTipoChiamata_internal = SIDTipoChiamata
		Me.AnnoRiferimento_internal = AnnoRiferimento
		Me.NumeroChiamata_internal = NumeroChiamata

		Me.SIDTipoProblema1_internal = SIDTipoProblema1
		Me.SIDTipoProblema2_internal = SIDTipoProblema2
		Me.SIDTipoProblema3_internal = SIDTipoProblema3
		Me.StatoChiamata_internal = StatoChiamata

	End Sub

	Public ReadOnly Property SIDOrganizzazione As Guid
		Get
			Return Me.SIDOrganizzazione_internal
		End Get
	End Property
	Public ReadOnly Property SIDTipoChiamata As Guid
		Get
			Return Me.SIDTipoChiamata_internal
		End Get
	End Property
	Public ReadOnly Property AnnoRiferimento As Int16
		Get
			Return Me.AnnoRiferimento_internal
		End Get
	End Property
	Public ReadOnly Property NumeroChiamata As Int32
		Get
			Return Me.NumeroChiamata_internal
		End Get
	End Property
	''' <summary>
	''' The three problem-type slots are independent; nothing requires them to be filled in order.
	''' </summary>
	Public ReadOnly Property SIDTipoProblema1 As Guid
		Get
			Return Me.SIDTipoProblema1_internal
		End Get
	End Property
	Public ReadOnly Property SIDTipoProblema2 As Guid
		Get
			Return Me.SIDTipoProblema2_internal
		End Get
	End Property
	Public ReadOnly Property SIDTipoProblema3 As Guid
		Get
			Return Me.SIDTipoProblema3_internal
		End Get
	End Property
	Public ReadOnly Property StatoChiamata As StatusChiamata
		Get
			Return Me.StatoChiamata_internal
		End Get
	End Property


End Class

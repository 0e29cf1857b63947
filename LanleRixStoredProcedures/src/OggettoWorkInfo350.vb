''' <summary>
''' Identifies one work-info entry by call organization, call type, reference year, call number and
''' creation time, plus a Guid named SIDUnico. Only SIDUnico has a setter; the call fields and the
''' creation time stay as the constructor left them.
''' </summary>
Public Class OggettoWorkInfo350

	Private SIDOrganizzazione_internal As Guid
	Private SIDTipoChiamata_internal As Guid
	Private AnnoRiferimento_internal As Int16
	Private NumeroChiamata_internal As Int32
	Private DataCreazione_internal As DateTime
	Private SIDUnico_internal As Guid

	Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal DataCreazione As DateTime, ByVal SIDUnico As Guid)
		SIDOrganizzazione_internal = SIDOrganizzazione
		SIDTipoChiamata_internal = SIDTipoChiamata
		AnnoRiferimento_internal = AnnoRiferimento
		NumeroChiamata_internal = NumeroChiamata
		' Stored as given, with no conversion of time zone or Kind.
		DataCreazione_internal = DataCreazione
		SIDUnico_internal = SIDUnico
	End Sub

	Public ReadOnly Property SIDOrganizzazione As Guid
		Get
			Return SIDOrganizzazione_internal
		End Get
	End Property
	Public ReadOnly Property SIDTipoChiamata As Guid
		Get
			Return SIDTipoChiamata_internal
		End Get
	End Property
	Public ReadOnly Property AnnoRiferimento As Int16
		Get
			Return AnnoRiferimento_internal
		End Get
	End Property
	Public ReadOnly Property NumeroChiamata As Int32
		Get
			Return NumeroChiamata_internal
		End Get
	End Property
	Public ReadOnly Property DataCreazione As DateTime
		Get
			Return DataCreazione_internal
		End Get
	End Property
	''' <summary>
	''' This is the one mutable value, so a caller can assign this id after construction while the
	''' rest of the entry stays fixed.
	''' </summary>
	Public Property SIDUnico As Guid
		Get
			Return SIDUnico_internal
		End Get
		Set(ByVal value As Guid)
			SIDUnico_internal = value
		End Set
	End Property
End Class

''' <summary>
''' Records one work-info entry for a call identified by organization, reference year and number,
''' with its creation time and the support group, operator and work-info type involved. The call
''' identity and creation time are read-only once constructed, while the group, operator and type
''' ids can be reassigned. An entry can therefore move to another group or operator without changing
''' which call it belongs to.
''' </summary>
Public Class OggettoWorkInfo302

	Private SIDOrganizzazione_internal As Guid
	Private AnnoRiferimento_internal As Int16
	Private NumeroChiamata_internal As Int32
	Private DataCreazione_internal As DateTime
	Private SIDGruppoSupporto_internal As Guid
	Private SIDOperatore_internal As Guid
	Private SIDTipoWorkInfo_internal As Guid

	''' <summary>
	''' All seven values are required and stored as given; no field has a default.
	''' </summary>
	Sub New(ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal DataCreazione As DateTime, ByVal SIDGruppoSupporto As Guid, ByVal SIDOperatore As Guid, ByVal SIDTipoWorkInfo As Guid)
		SIDOrganizzazione_internal = SIDOrganizzazione
		AnnoRiferimento_internal = AnnoRiferimento
		NumeroChiamata_internal = NumeroChiamata
		DataCreazione_internal = DataCreazione
		SIDGruppoSupporto_internal = SIDGruppoSupporto
		SIDOperatore_internal = SIDOperatore
		SIDTipoWorkInfo_internal = SIDTipoWorkInfo
	End Sub

	Public ReadOnly Property SIDOrganizzazione As Guid
		Get
			Return SIDOrganizzazione_internal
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
	''' <summary>
	''' The DateTime is returned exactly as passed, with whatever Kind it carries.
	''' </summary>
	Public ReadOnly Property DataCreazione As DateTime
		Get
			Return DataCreazione_internal
		End Get
	End Property
	Public Property SIDGruppoSupporto As Guid
		Get
			Return SIDGruppoSupporto_internal
		End Get
		Set(ByVal value As Guid)
			SIDGruppoSupporto_internal = value
		End Set
	End Property
	Public Property SIDOperatore As Guid
		Get
			Return SIDOperatore_internal
		End Get
		Set(ByVal value As Guid)
			SIDOperatore_internal = value
		End Set
	End Property
	Public Property SIDTipoWorkInfo As Guid
		Get
			Return SIDTipoWorkInfo_internal
		End Get
		Set(ByVal value As Guid)
			SIDTipoWorkInfo_internal = value
		End Set
	End Property
End Class

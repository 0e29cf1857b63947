''' <summary>
''' Links two OggettoChiamata350 instances, a principal call and a dependent call, within one
''' organization id. It keeps references to the call objects passed in, and every property has a
''' setter, so the organization or either call can be replaced after construction.
''' </summary>
Public Class OggettoRelazioneFraChiamate

	Private SIDOrganizzazione_internal As Guid
	Private ChiamataPrincipale_internal As OggettoChiamata350
	Private ChiamataDipendente_internal As OggettoChiamata350

	Sub New(ByVal SIDOrganizzazione As Guid, ByVal ChiamataPrincipale As OggettoChiamata350, ByVal ChiamataDipendente As OggettoChiamata350)
		SIDOrganizzazione_internal = SIDOrganizzazione
		ChiamataPrincipale_internal = ChiamataPrincipale
		ChiamataDipendente_internal = ChiamataDipendente
	End Sub

	Public Property SIDOrganizzazione As Guid
		Get
			Return SIDOrganizzazione_internal
		End Get
		Set(ByVal value As Guid)
			SIDOrganizzazione_internal = value
		End Set
	End Property
	Public Property ChiamataPrincipale As OggettoChiamata350
		Get
			Return ChiamataPrincipale_internal
		End Get
		Set(ByVal value As OggettoChiamata350)
			ChiamataPrincipale_internal = value
		End Set
	End Property
	''' <summary>
	''' Nothing checks that the two calls differ or that they match the organization id.
	''' </summary>
	Public Property ChiamataDipendente As OggettoChiamata350
		Get
			Return ChiamataDipendente_internal
		End Get
		Set(ByVal value As OggettoChiamata350)
			ChiamataDipendente_internal = value
		End Set
	End Property

End Class

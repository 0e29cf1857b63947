''' <summary>
''' Pairs a support group id with an operator id; both are set only by the constructor, then exposed
''' read-only and unchanged.
''' </summary>
Public Class OggettoOperatore250

	Private SIDGruppoSupporto_internal As Guid
	Private SIDOperatore_internal As Guid

	Sub New(ByVal SIDGruppoSupporto As Guid, ByVal SIDOperatore As Guid)
		SIDGruppoSupporto_internal = SIDGruppoSupporto
		SIDOperatore_internal = SIDOperatore
	End Sub

	Public ReadOnly Property SIDGruppoSupporto As Guid
		Get
			Return SIDGruppoSupporto_internal
		End Get
	End Property

	Public ReadOnly Property SIDOperatore As Guid
		Get
			Return SIDOperatore_internal
		End Get
	End Property

End Class

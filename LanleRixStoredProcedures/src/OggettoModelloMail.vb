''' <summary>
''' Holds the selectors for a mail template: a MailTipoEvento, a MailTipoInvio, a
''' TipoOggettoChiamata, and organization, provider and contract ids. All six values come from the
''' single constructor and are read-only afterwards, so an instance is a fixed record.
''' </summary>
Public Class OggettoModelloMail

	Private TipoEvento_internal As MailTipoEvento
	Private TipoInvio_internal As MailTipoInvio
	Private TipoOggetto_internal As TipoOggettoChiamata
	Private SIDOrganizzazione_internal As Guid
	Private SIDFornitore_internal As Guid
	Private SIDContratto_internal As Guid

	''' <summary>
	''' As the only constructor, this requires all six values; unlike some sibling classes, no id
	''' defaults to GUID_NULLO_internal.
	''' </summary>
	Sub New(ByVal TipoEvento As MailTipoEvento, ByVal TipoInvio As MailTipoInvio, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid)
		TipoEvento_internal = TipoEvento
		TipoInvio_internal = TipoInvio
		TipoOggetto_internal = TipoOggetto
		SIDOrganizzazione_internal = SIDOrganizzazione
		SIDFornitore_internal = SIDFornitore
		SIDContratto_internal = SIDContratto
	End Sub

	Public ReadOnly Property TipoEvento As MailTipoEvento
		Get
			Return TipoEvento_internal
		End Get
	End Property
	Public ReadOnly Property TipoInvio As MailTipoInvio
		Get
			Return TipoInvio_internal
		End Get
	End Property
	Public ReadOnly Property TipoOggetto As TipoOggettoChiamata
		Get
			Return TipoOggetto_internal
		End Get
	End Property
	Public ReadOnly Property SIDOrganizzazione As Guid
		Get
			Return SIDOrganizzazione_internal
		End Get
	End Property
	Public ReadOnly Property SIDFornitore As Guid
		Get
			Return SIDFornitore_internal
		End Get
	End Property
	Public ReadOnly Property SIDContratto As Guid
		Get
			Return SIDContratto_internal
		End Get
	End Property

End Class

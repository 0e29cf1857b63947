''' <summary>
''' Holds four Guid identifiers that together point at a hardware entry: organization, hardware
''' type, producer and model. The constructor sets all four and each read/write property replaces
''' one of them alone, with no check of the others or of Guid.Empty. Guid is a value type, so the
''' values themselves are copied on assignment. The class is a reference type, though, so a setter
''' call on a shared instance is seen by every holder of that reference.
''' </summary>
Public Class PuntatoreTipoHardware
  Private SIDOrganizzazione_internal As System.Guid
  Private SIDTipoHardware_internal As System.Guid
  Private SIDProduttoreHardware_internal As System.Guid
  Private SIDModelloHardware_internal As System.Guid

  Public Sub New(ByVal Organizzazione As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid)
    Me.SIDOrganizzazione_internal = Organizzazione
    Me.SIDTipoHardware_internal = TipoHardware
    Me.SIDProduttoreHardware_internal = ProduttoreHardware
    Me.SIDModelloHardware_internal = ModelloHardware

  End Sub

  Public Property SIDOrganizzazione() As System.Guid
    Get
      SIDOrganizzazione = Me.SIDOrganizzazione_internal
    End Get
    Set(ByVal Value As System.Guid)
      Me.SIDOrganizzazione_internal = Value
    End Set
  End Property

  Public Property SIDTipoHardware() As System.Guid
    Get
      SIDTipoHardware = Me.SIDTipoHardware_internal
    End Get
    Set(ByVal Value As System.Guid)
      Me.SIDTipoHardware_internal = Value
    End Set
  End Property


  Public Property SIDProduttoreHardware() As System.Guid
    Get
      SIDProduttoreHardware = Me.SIDProduttoreHardware_internal
    End Get
    Set(ByVal Value As System.Guid)
      Me.SIDProduttoreHardware_internal = Value
    End Set
  End Property


  Public Property SIDModelloHardware() As System.Guid
    Get
      SIDModelloHardware = Me.SIDModelloHardware_internal
    End Get
    Set(ByVal Value As System.Guid)
      Me.SIDModelloHardware_internal = Value
    End Set
  End Property

End Class

''' <summary>
''' Immutable key of one call: organisation identifier, call type identifier, reference year and
''' call number. The values are fixed at construction and exposed through read-only properties. Its
''' members match OggettoChiamata field for field, yet the two are separate types and one cannot be
''' passed where the other is expected.
''' </summary>
Friend Class ChiamataDipendente
    ''' <summary>
    ''' Values are stored as passed, without any validation or defaulting.
    ''' </summary>
    Public Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
    End Sub
    Private SIDOrganizzazione_internal As Guid
    Public ReadOnly Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
    End Property

    Private SIDTipoChiamata_internal As Guid
    Public ReadOnly Property SIDTipoChiamata() As Guid
        Get
            Return SIDTipoChiamata_internal
        End Get
    End Property

    Private AnnoRiferimento_internal As Short
    Public ReadOnly Property AnnoRiferimento() As Short
        Get
            Return AnnoRiferimento_internal
        End Get
    End Property

    Private NumeroChiamata_internal As Integer
    Public ReadOnly Property NumeroChiamata() As Integer
        Get
            Return NumeroChiamata_internal
        End Get
    End Property
End Class

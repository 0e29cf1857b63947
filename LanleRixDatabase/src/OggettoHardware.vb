''' <summary>
''' Describes one hardware item as a set of identifiers: organisation, workstation, the hardware
''' itself and three cost-centre values, plus the last modification progressive number. Unlike the
''' call records in this document, every property here has a setter, so any field can be changed
''' after construction.
''' </summary>
Friend Class OggettoHardware
    ''' <summary>
    ''' All seven values are required at construction and there is no parameterless constructor, so
    ''' every instance starts fully populated.
    ''' </summary>
    Public Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid, ByVal SIDHardware As Guid, ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCosto As Guid, ByVal SIDCentroSubSubCosto As Guid, ByVal UltimoProgressivoModifica As Integer)
        SIDOrganizzazioneInterno = SIDOrganizzazione
        SIDPostazioneInterno = SIDPostazione
        SIDHardwareInterno = SIDHardware
        SIDCentroCostoInterno = SIDCentroCosto
        SIDCentroSubCostoInterno = SIDCentroSubCosto
        SIDCentroSubSubCostoInterno = SIDCentroSubSubCosto
        UltimoProgressivoModificaInterno = UltimoProgressivoModifica
    End Sub
    Private SIDOrganizzazioneInterno As Guid
    Public Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazioneInterno
        End Get
        Set(ByVal Value As Guid)
            SIDOrganizzazioneInterno = Value
        End Set
    End Property

    Private SIDPostazioneInterno As Guid
    Public Property SIDPostazione() As Guid
        Get
            Return SIDPostazioneInterno
        End Get
        Set(ByVal Value As Guid)
            SIDPostazioneInterno = Value
        End Set
    End Property

    Private SIDHardwareInterno As Guid
    Public Property SIDHardware() As Guid
        Get
            Return SIDHardwareInterno
        End Get
        Set(ByVal Value As Guid)
            SIDHardwareInterno = Value
        End Set
    End Property

    ''' <summary>
    ''' The three cost-centre identifiers are held side by side; nothing in this class relates them
    ''' to each other or checks them.
    ''' </summary>
    Private SIDCentroCostoInterno As Guid
    Public Property SIDCentroCosto() As Guid
        Get
            Return SIDCentroCostoInterno
        End Get
        Set(ByVal Value As Guid)
            SIDCentroCostoInterno = Value
        End Set
    End Property
    Private SIDCentroSubCostoInterno As Guid
    Public Property SIDCentroSubCosto() As Guid
        Get
            Return SIDCentroSubCostoInterno
        End Get
        Set(ByVal Value As Guid)
            SIDCentroSubCostoInterno = Value
        End Set
    End Property
    Private SIDCentroSubSubCostoInterno As Guid
    Public Property SIDCentroSubSubCosto() As Guid
        Get
            Return SIDCentroSubSubCostoInterno
        End Get
        Set(ByVal Value As Guid)
            SIDCentroSubSubCostoInterno = Value
        End Set
    End Property

    ''' <summary>
    ''' Set directly with no increment or comparison; any change to the progressive number is left
    ''' to the caller.
    ''' </summary>
    Private UltimoProgressivoModificaInterno As Integer
    Public Property UltimoProgressivoModifica() As Integer
        Get
            Return UltimoProgressivoModificaInterno
        End Get
        Set(ByVal Value As Integer)
            UltimoProgressivoModificaInterno = Value
        End Set
    End Property
End Class

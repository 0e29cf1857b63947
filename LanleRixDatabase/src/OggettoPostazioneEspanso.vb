''' <summary>
''' Mutable holder of a workstation's organisation identifier, workstation identifier and
''' description, created empty and then filled through its setters.
''' </summary>
Friend Class OggettoPostazioneEspanso
    Public Sub New()
    End Sub


    ''' <summary>
    ''' Both identifiers start as GUID_NULLO and the description as an empty string, so an unfilled
    ''' instance returns those values rather than Nothing.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
    Public Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
        Set(ByVal Value As Guid)
            SIDOrganizzazione_internal = Value
        End Set
    End Property
    Private SIDPostazione_internal As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
    Public Property SIDPostazione() As Guid
        Get
            Return SIDPostazione_internal
        End Get
        Set(ByVal Value As Guid)
            SIDPostazione_internal = Value
        End Set
    End Property

    Private DescrizionePostazione_internal As String = ""
    Public Property DescrizionePostazione() As String
        Get
            Return DescrizionePostazione_internal
        End Get
        Set(ByVal Value As String)
            DescrizionePostazione_internal = Value
        End Set
    End Property


End Class

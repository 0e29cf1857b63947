''' <summary>
''' Holds, read-only, the identity of one print form: its organisation SID, its own SID, its
''' description and its width and height. The constructor sets all five values once, and the
''' properties only return them, so an instance never changes after it is built. The description
''' defaults to an empty string, but the constructor always overwrites it with the value passed in.
''' </summary>
Public Class OggettoModuloStampa
    Dim SIDOrganizzazione_internal As Guid
    Dim SIDModuloStampa_internal As Guid
    Dim DescrizioneModuloStampa_internal As String = ""
    Dim Width_internal As Integer
    Dim Height_internal As Integer

    Public Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDModuloStampa As Guid, ByVal DescrizioneModuloStampa As String, ByVal Width As Integer, ByVal Height As Integer)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDModuloStampa_internal = SIDModuloStampa
        DescrizioneModuloStampa_internal = DescrizioneModuloStampa
        Width_internal = Width
        Height_internal = Height
    End Sub

    Public ReadOnly Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
    End Property

    Public ReadOnly Property SIDModuloStampa() As Guid
        Get
            Return SIDModuloStampa_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneModuloStampa() As String
        Get
            Return DescrizioneModuloStampa_internal
        End Get
    End Property

    Public ReadOnly Property Width() As Integer
        Get
            Return Width_internal
        End Get
    End Property

    Public ReadOnly Property Height() As Integer
        Get
            Return Height_internal
        End Get
    End Property
End Class

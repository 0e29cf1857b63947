''' <summary>
''' Message template key plus fallback texts. TipoEvento, TipoInvio and TipoOggetto are plain
''' Byte codes, so nothing limits them to defined values.
''' </summary>
Friend Class ModelloMessaggio
    ''' <summary>
    ''' Every value is set only here and no property has a setter, so an instance keeps the same key
    ''' and texts for its whole life; no argument is validated before storing.
    ''' </summary>
    Public Sub New(ByVal TipoEvento As Byte, ByVal TipoInvio As Byte, ByVal TipoOggetto As Byte, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid, ByVal TestoFallBackOggetto As String, ByVal TestoFallBackCorpo As String)
        TipoEvento_internal = TipoEvento
        TipoInvio_internal = TipoInvio
        TipoOggetto_internal = TipoOggetto
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDContratto_internal = SIDContratto
        ' Subject and body fallbacks are kept exactly as passed, including Nothing.
        TestoFallBackOggetto_internal = TestoFallBackOggetto
        TestoFallBackCorpo_internal = TestoFallBackCorpo
    End Sub
    ''' <summary>
    ''' The backing fields are private and written only by the constructor, so the public properties
    ''' are the sole way to read them.
    ''' </summary>
    Private TipoEvento_internal As Byte
    Public ReadOnly Property TipoEvento() As Byte
        Get
            Return TipoEvento_internal
        End Get
    End Property

    Private TipoInvio_internal As Byte
    Public ReadOnly Property TipoInvio() As Byte
        Get
            Return TipoInvio_internal
        End Get
    End Property

    Private TipoOggetto_internal As Byte
    Public ReadOnly Property TipoOggetto() As Byte
        Get
            Return TipoOggetto_internal
        End Get
    End Property

    ''' <summary>
    ''' Guid is a value type, so the stored identifier is a copy that later changes to the caller's
    ''' variable cannot affect.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Public ReadOnly Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
    End Property

    Private SIDContratto_internal As Guid
    Public ReadOnly Property SIDContratto() As Guid
        Get
            Return SIDContratto_internal
        End Get
    End Property

    Private TestoFallBackOggetto_internal As String
    ''' <summary>
    ''' String is immutable, so handing out the stored reference lets no caller alter the fallback
    ''' text.
    ''' </summary>
    Public ReadOnly Property TestoFallBackOggetto() As String
        Get
            Return TestoFallBackOggetto_internal
        End Get
    End Property

    Private TestoFallBackCorpo_internal As String
    Public ReadOnly Property TestoFallBackCorpo() As String
        Get
            ' Returns Nothing when Nothing was passed to the constructor, so callers must handle a
            ' missing body text.
            Return TestoFallBackCorpo_internal
        End Get
    End Property
End Class

''' <summary>
''' Carries one call as a read-only record: its key (type identifier, reference year, number), the
''' last progressive numbers for modifications and suspensions, and the notes of earlier
''' suspensions. The constructor fixes every value, and the properties only read them back.
''' </summary>
Friend Class ChiamataDaRiattivare
    Public Sub New(ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal UltimoProgressivoModifica As Integer, ByVal UltimoProgressivoSospensione As Integer, ByVal NoteSospensionePrecedenti As String)
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        UltimoProgressivoModifica_internal = UltimoProgressivoModifica
        UltimoProgressivoSospensione_internal = UltimoProgressivoSospensione
        ' The notes string is stored as given, with no trimming or null check, so the property can
        ' return Nothing or an empty string.
        NoteSospensionePrecedenti_internal = NoteSospensionePrecedenti
    End Sub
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

    Private UltimoProgressivoModifica_internal As Integer
    Public ReadOnly Property UltimoProgressivoModifica() As Integer
        Get
            Return UltimoProgressivoModifica_internal
        End Get
    End Property

    ''' <summary>
    ''' Kept as passed; nothing here increments it, so any next progressive number must be worked
    ''' out by the caller.
    ''' </summary>
    Private UltimoProgressivoSospensione_internal As Integer
    Public ReadOnly Property UltimoProgressivoSospensione() As Integer
        Get
            Return UltimoProgressivoSospensione_internal
        End Get
    End Property

    Private NoteSospensionePrecedenti_internal As String
    Public ReadOnly Property NoteSospensionePrecedenti() As String
        Get
            Return NoteSospensionePrecedenti_internal
        End Get
    End Property
End Class

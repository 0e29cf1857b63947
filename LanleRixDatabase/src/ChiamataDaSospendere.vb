''' <summary>
''' Read-only record of one call, identified by type identifier, reference year and number, together
''' with its last modification and suspension progressive numbers. It has the same members as
''' ChiamataDaRiattivare except for the notes field. Every value is set once in the constructor and
''' only read afterwards.
''' </summary>
Friend Class ChiamataDaSospendere
    ''' <summary>
    ''' Arguments are stored unchecked; the Short year and Integer counters accept any value of
    ''' their type, including zero or negatives.
    ''' </summary>
    Public Sub New(ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal UltimoProgressivoModifica As Integer, ByVal UltimoProgressivoSospensione As Integer)
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        UltimoProgressivoModifica_internal = UltimoProgressivoModifica
        UltimoProgressivoSospensione_internal = UltimoProgressivoSospensione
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

    Private UltimoProgressivoSospensione_internal As Integer
    Public ReadOnly Property UltimoProgressivoSospensione() As Integer
        Get
            Return UltimoProgressivoSospensione_internal
        End Get
    End Property
End Class

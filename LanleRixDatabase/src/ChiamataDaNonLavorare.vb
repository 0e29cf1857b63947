''' <summary>
''' Holds a read-only snapshot of one call. It carries the call key (type identifier, reference
''' year, number), two support-group-type identifiers, a support-group identifier, the assigned
''' operator as a raw byte array, three last progressive numbers and the call status. The
''' constructor writes every field once, and each property only returns its field, so no scalar
''' value changes after construction. The byte array is the one exception: its contents stay
''' reachable and changeable through the getter.
''' </summary>
Friend Class ChiamataDaNonLavorare
    ''' <summary>
    ''' No argument is validated or normalised. Each value, including negative counters or any
    ''' status value, is stored exactly as passed.
    ''' </summary>
    Public Sub New(ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDOperatoreAssegnato() As Byte, ByVal UltimoProgressivoModifica As Integer, ByVal UltimoProgressivoLavorazione As Integer, ByVal UltimoProgressivoLogStatoEAssegnazioni As Integer, ByVal StatoChiamata As StatusChiamata)
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata

        SIDTipoGruppoSupporto1_internal = SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2_internal = SIDTipoGruppoSupporto2
        SIDGruppoSupporto_internal = SIDGruppoSupporto

        ' The array reference is kept, not copied, so the caller and this object share one buffer.
        ' The 86-byte array allocated by the field declaration is replaced here, so the stored
        ' length is whatever the caller passed, Nothing included.
        SIDOperatoreAssegnato_internal = SIDOperatoreAssegnato

        UltimoProgressivoModifica_internal = UltimoProgressivoModifica
        UltimoProgressivoLavorazione_internal = UltimoProgressivoLavorazione
        UltimoProgressivoLogStatoEAssegnazioni_internal = UltimoProgressivoLogStatoEAssegnazioni
        StatoChiamata_internal = StatoChiamata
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

    Private SIDTipoGruppoSupporto1_internal As Guid
    Public ReadOnly Property SIDTipoGruppoSupporto1() As Guid
        Get
            Return SIDTipoGruppoSupporto1_internal
        End Get
    End Property

    Private SIDTipoGruppoSupporto2_internal As Guid
    Public ReadOnly Property SIDTipoGruppoSupporto2() As Guid
        Get
            Return SIDTipoGruppoSupporto2_internal
        End Get
    End Property

    Private SIDGruppoSupporto_internal As Guid
    Public ReadOnly Property SIDGruppoSupporto() As Guid
        Get
            Return SIDGruppoSupporto_internal
        End Get
    End Property

    Private SIDOperatoreAssegnato_internal(85) As Byte
    ''' <summary>
    ''' Returns the shared buffer itself, so a caller that writes into it changes what every later
    ''' read of this property sees.
    ''' </summary>
    Public ReadOnly Property SIDOperatoreAssegnato() As Byte()
        Get
            Return SIDOperatoreAssegnato_internal
        End Get
    End Property

    Private UltimoProgressivoModifica_internal As Integer
    Public ReadOnly Property UltimoProgressivoModifica() As Integer
        Get
            Return UltimoProgressivoModifica_internal
        End Get
    End Property

    Private UltimoProgressivoLavorazione_internal As Integer
    Public ReadOnly Property UltimoProgressivoLavorazione() As Integer
        Get
            Return UltimoProgressivoLavorazione_internal
        End Get
    End Property

    Private UltimoProgressivoLogStatoEAssegnazioni_internal As Integer
    Public ReadOnly Property UltimoProgressivoLogStatoEAssegnazioni() As Integer
        Get
            Return UltimoProgressivoLogStatoEAssegnazioni_internal
        End Get
    End Property

    ''' <summary>
    ''' Stored as received; nothing in this class moves the status from one value to another.
    ''' </summary>
    Private StatoChiamata_internal As StatusChiamata
    Public ReadOnly Property StatoChiamata() As StatusChiamata
        Get
            Return StatoChiamata_internal
        End Get
    End Property
End Class

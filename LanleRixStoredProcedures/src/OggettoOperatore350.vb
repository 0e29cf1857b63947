''' <summary>
''' Plain data holders and a preloaded lookup table. OggettoOperatore350 is filled once through its
''' constructor, exposes read-only properties, and joins its three Guids and byte array into one
''' text key. The Puntatore classes hold an organization Guid plus one or more other identifiers,
''' and every value can be reassigned after construction. OggettiDataBase25 creates a Schema25, asks
''' it for the object of each code from 0 to 249 in order, and stores the results by position. Its
''' default indexer can therefore treat a code's numeric value as the list index.
''' </summary>
Public Class OggettoOperatore350

	Private SIDTipoGruppoSupporto1_internal As Guid
	Private SIDTipoGruppoSupporto2_internal As Guid
	Private SIDGruppoSupporto_internal As Guid
	Private SIDOperatoreNT_internal As Byte()
	''' <summary>
	''' The "" initializers never survive construction, because the constructor assigns all three
	''' descriptions, so passing Nothing leaves Nothing here.
	''' </summary>
	Private DescrizioneTipoGruppoSupporto1_internal As String = ""
	Private DescrizioneTipoGruppoSupporto2_internal As String = ""
	Private DescrizioneGruppoSupporto_internal As String = ""
	Private LoginOperatoreNT_internal As String
	Private DescrizioneOperatore_internal As String
	
	Sub New(ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDOperatoreNT As Byte(), ByVal DescrizioneTipoGruppoSupporto1 As String, ByVal DescrizioneTipoGruppoSupporto2 As String, ByVal DescrizioneGruppoSupporto As String, ByVal LoginOperatoreNT As String, ByVal DescrizioneOperatore As String)
		Me.SIDTipoGruppoSupporto1_internal = SIDTipoGruppoSupporto1
		Me.SIDTipoGruppoSupporto2_internal = SIDTipoGruppoSupporto2
		Me.SIDGruppoSupporto_internal = SIDGruppoSupporto
		' The caller's array reference is stored without copying, so later changes the caller
		' makes to its elements show up in SIDOperatoreNT and ChiaveUnivoca.
		Me.SIDOperatoreNT_internal = SIDOperatoreNT
		Me.DescrizioneTipoGruppoSupporto1_internal = DescrizioneTipoGruppoSupporto1
		Me.DescrizioneTipoGruppoSupporto2_internal = DescrizioneTipoGruppoSupporto2
		Me.DescrizioneGruppoSupporto_internal = DescrizioneGruppoSupporto
		Me.LoginOperatoreNT_internal = LoginOperatoreNT
		Me.DescrizioneOperatore_internal = DescrizioneOperatore
	End Sub
	
	Public ReadOnly Property ChiaveUnivoca() As String
        Get
            ' Each Guid uses its default hyphenated 36-character form, and BitConverter writes the
            ' bytes as hyphen-separated hex pairs, e.g. {1, 5, 255} gives "01-05-FF". The Guids
            ' also contain hyphens, so the key can only be taken apart by fixed width, not by
            ' splitting on "-". An empty array leaves the key ending in "-", and Nothing makes
            ' BitConverter.ToString throw ArgumentNullException.
            Return (SIDTipoGruppoSupporto1_internal.ToString & "-" & SIDTipoGruppoSupporto2_internal.ToString & "-" & SIDGruppoSupporto_internal.ToString & "-" & BitConverter.ToString(SIDOperatoreNT_internal))
        End Get
	End Property
	
	Public ReadOnly Property SIDTipoGruppoSupporto1() As System.Guid
        Get
            Return SIDTipoGruppoSupporto1_internal
        End Get
    End Property
	
	Public ReadOnly Property SIDTipoGruppoSupporto2() As System.Guid
        Get
            Return SIDTipoGruppoSupporto2_internal
        End Get
    End Property
	
	Public ReadOnly Property SIDGruppoSupporto() As System.Guid
        Get
            Return SIDGruppoSupporto_internal
        End Get
    End Property
	
	''' <summary>
	''' The stored array itself is returned, so callers can change its elements despite ReadOnly,
	''' which also changes ChiaveUnivoca.
	''' </summary>
	Public ReadOnly Property SIDOperatoreNT() As Byte()
        Get
            Return SIDOperatoreNT_internal
        End Get
    End Property
	
	Public ReadOnly Property DescrizioneTipoGruppoSupporto1() As String
        Get
            Return DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property
	
	Public ReadOnly Property DescrizioneTipoGruppoSupporto2() As String
        Get
            Return DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property
	
	Public ReadOnly Property DescrizioneGruppoSupporto() As String
        Get
            Return DescrizioneGruppoSupporto_internal
        End Get
    End Property
	
	Public ReadOnly Property LoginOperatoreNT() As String
        Get
            Return LoginOperatoreNT_internal
        End Get
    End Property
	
	Public ReadOnly Property DescrizioneOperatore() As String
        Get
            Return DescrizioneOperatore_internal
        End Get
    End Property
End Class
''' <summary>
''' Identifies a ticket by organization, call type, reference year and call number; each part can be
''' reassigned after construction.
''' </summary>
Public Class PuntatoreOggettoTicket
	Private SIDOrganizzazione_internal As System.Guid
	Private SIDTipoChiamata_internal As System.Guid
	''' <summary>
	''' As a Short, the year is limited to -32768..32767.
	''' </summary>
	Private AnnoRiferimento_internal As Short
	Private NumeroChiamata_internal As Integer
	
	''' <summary>
	''' The parameter names differ from the property names but map one to one, in order, onto
	''' organization, call type, year and number.
	''' </summary>
	Public Sub New(ByVal Organizzazione As System.Guid, ByVal TipoChiamata As System.Guid, ByVal Anno As Short, ByVal Numero As Integer)
		Me.SIDOrganizzazione_internal = Organizzazione
		Me.SIDTipoChiamata_internal = TipoChiamata
		Me.AnnoRiferimento_internal = Anno
		Me.NumeroChiamata_internal = Numero
	End Sub
	
	Public Property SIDOrganizzazione() As System.Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
        Set(ByVal Value As System.Guid)
            SIDOrganizzazione_internal = Value
        End Set
	End Property
	
	Public Property SIDTipoChiamata() As System.Guid
        Get
            Return SIDTipoChiamata_internal
        End Get
        Set(ByVal Value As System.Guid)
            SIDTipoChiamata_internal = Value
        End Set
	End Property
	
	Public Property AnnoRiferimento() As Short
        Get
            Return AnnoRiferimento_internal
        End Get
        Set(ByVal Value As Short)
            AnnoRiferimento_internal = Value
        End Set
	End Property
	
	Public Property NumeroChiamata() As Integer
        Get
            Return NumeroChiamata_internal
        End Get
        Set(ByVal Value As Integer)
            NumeroChiamata_internal = Value
        End Set
    End Property
End Class
''' <summary>
''' Pairs an organization Guid with a hardware Guid; both stay writable after construction.
''' </summary>
Public Class PuntatoreOggettoHardware
	Private SIDOrganizzazione_internal As Guid
	Private SIDHardware_internal As Guid
	
	Public Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)
		Me.SIDOrganizzazione_internal = SIDOrganizzazione
		Me.SIDHardware_internal = SIDHardware
	End Sub
	
	Public Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
        Set(ByVal Value As Guid)
            SIDOrganizzazione_internal = Value
        End Set
	End Property
	
	Public Property SIDHardware() As Guid
        Get
            Return SIDHardware_internal
        End Get
        Set(ByVal Value As Guid)
            SIDHardware_internal = Value
        End Set
    End Property
End Class
''' <summary>
''' Pairs an organization Guid with a workstation Guid; both can be replaced through the setters.
''' </summary>
Public Class PuntatoreOggettoPostazione
	Private SIDOrganizzazione_internal As Guid
	Private SIDPostazione_internal As Guid
	
	Public Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid)
		Me.SIDOrganizzazione_internal = SIDOrganizzazione
		Me.SIDPostazione_internal = SIDPostazione
	End Sub
	
	Public Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
        Set(ByVal Value As Guid)
            SIDOrganizzazione_internal = Value
        End Set
	End Property
	
	Public Property SIDPostazione() As Guid
        Get
            Return SIDPostazione_internal
        End Get
        Set(ByVal Value As Guid)
            SIDPostazione_internal = Value
        End Set
    End Property
End Class
''' <summary>
''' Pairs an organization Guid with an enterprise-service Guid, both writable.
''' </summary>
Public Class PuntatoreOggettoServizioEnterprise
	Private SIDOrganizzazione_internal As Guid
	Private SIDServizioEnterprise_internal As Guid
	
	Public Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDServizioEnterprise As Guid)
		Me.SIDOrganizzazione_internal = SIDOrganizzazione
		Me.SIDServizioEnterprise_internal = SIDServizioEnterprise
	End Sub
	
	Public Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
        Set(ByVal Value As Guid)
            SIDOrganizzazione_internal = Value
        End Set
	End Property
	
	Public Property SIDServizioEnterprise() As Guid
        Get
            Return SIDServizioEnterprise_internal
        End Get
        Set(ByVal Value As Guid)
            SIDServizioEnterprise_internal = Value
        End Set
    End Property
End Class
''' <summary>
''' Pairs an organization Guid with a workstation-type Guid, both writable.
''' </summary>
Public Class PuntatoreTipoPostazione
	Private SIDOrganizzazione_internal As Guid
	Private SIDTipoPostazione_internal As Guid
	
	Public Sub New(ByVal Organizzazione As Guid, ByVal TipoPostazione As Guid)
		Me.SIDOrganizzazione_internal = Organizzazione
		Me.SIDTipoPostazione_internal = TipoPostazione
	End Sub
	
	Public Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
        Set(ByVal Value As Guid)
            SIDOrganizzazione_internal = Value
        End Set
	End Property
	
	Public Property SIDTipoPostazione() As Guid
        Get
            Return SIDTipoPostazione_internal
        End Get
        Set(ByVal Value As Guid)
            SIDTipoPostazione_internal = Value
        End Set
    End Property
End Class

''' <summary>
''' Builds every schema object once at construction, so later reads through the indexer only look up
''' the list.
''' </summary>
Public Class OggettiDataBase25
    Private SchemaElementi As Schema25
    Private ElencoOggetti As ArrayList

    Sub New()
        SchemaElementi = New Schema25()

        ElencoOggetti = New ArrayList()
        For I As Short = 0 To 249
            ElencoOggetti.Add(SchemaElementi.OggettoDataBase(CType(I, CodiceOggetto25)))
        Next
    End Sub

    ''' <summary>
    ''' The enum value is widened to an Integer index, so code N returns entry N. Values outside
    ''' 0..249 make ArrayList throw ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Oggetto(ByVal Indice As CodiceOggetto25) As SchemaOggettoDataBase
        Get
            ' ArrayList stores Object, so this cast throws InvalidCastException unless the stored
            ' entry is a SchemaOggettoDataBase or Nothing.
            Return CType(ElencoOggetti(Indice), SchemaOggettoDataBase)
        End Get
    End Property
End Class

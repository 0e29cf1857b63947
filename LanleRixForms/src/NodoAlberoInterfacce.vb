''' <summary>
''' Holds the data for one node of the interfaces tree. The constructor copies the node type,
''' automatic flag, interface Guid, description, MAC address and IP address into private fields.
''' Each read-only property returns its stored value unchanged, so a node cannot be altered after
''' creation.
''' </summary>
Public Class NodoAlberoInterfacce

    ''' <summary>
    ''' Values are stored exactly as passed, without validation or defaults. A Nothing string stays
    ''' Nothing, and an empty Guid is accepted.
    ''' </summary>
    Public Sub New(ByVal TipoNodoAlbero As TipoNodoAlberoInterfacce, ByVal SwAggiornamentoAutomatico As Boolean, ByVal SIDInterfaccia As System.Guid, ByVal DescrizioneInterfaccia As String, ByVal MACAddress As String, ByVal IndirizzoIP As String)
        Me.TipoNodoAlberoInterfacce = TipoNodoAlbero
        Me.mSwAggiornamentoAutomatico = SwAggiornamentoAutomatico
        Me.mSIDInterfaccia = SIDInterfaccia
        Me.mDescrizioneInterfaccia = DescrizioneInterfaccia
        Me.mMACAddress = MACAddress
        Me.mIndirizzoIP = IndirizzoIP
    End Sub

#Region " Tipo Nodo Albero "

    ''' <summary>
    ''' This field shares its name with its enum type. It is exposed publicly only as
    ''' TipoNodoAlbero.
    ''' </summary>
    Private TipoNodoAlberoInterfacce As TipoNodoAlberoInterfacce
    Public ReadOnly Property TipoNodoAlbero() As TipoNodoAlberoInterfacce
        Get
            TipoNodoAlbero = Me.TipoNodoAlberoInterfacce
        End Get
    End Property

#End Region

#Region " Aggiornamento automatico "

    Private mSwAggiornamentoAutomatico As Boolean
    Public ReadOnly Property SwAggiornamentoAutomatico() As Boolean
        Get
            SwAggiornamentoAutomatico = Me.mSwAggiornamentoAutomatico
        End Get
    End Property

#End Region

#Region " SID interfaccia "

    Private mSIDInterfaccia As System.Guid
    Public ReadOnly Property SIDInterfaccia() As System.Guid
        Get
            SIDInterfaccia = Me.mSIDInterfaccia
        End Get
    End Property

#End Region

#Region " Descrizione interfaccia "

    Private mDescrizioneInterfaccia As String
    Public ReadOnly Property DescrizioneInterfaccia() As String
        Get
            DescrizioneInterfaccia = Me.mDescrizioneInterfaccia
        End Get
    End Property

#End Region

#Region " MAC address "

    ''' <summary>
    ''' The MAC address is kept as free text, in whatever format the caller supplied.
    ''' </summary>
    Private mMACAddress As String
    Public ReadOnly Property MACAddress() As String
        Get
            MACAddress = Me.mMACAddress
        End Get
    End Property

#End Region

#Region " Indirizzo IP "

    ''' <summary>
    ''' The IP address is kept as a plain string and not parsed, so an empty or malformed value
    ''' passes through unchanged.
    ''' </summary>
    Private mIndirizzoIP As String
    Public ReadOnly Property IndirizzoIP() As String
        Get
            IndirizzoIP = Me.mIndirizzoIP
        End Get
    End Property

#End Region

End Class

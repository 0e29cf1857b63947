''' <summary>
'''  classe che definisce un'istanza di SQL-Server
''' </summary>
Public Class OggettoIstanzaSQL

#Region "varibili private"
  ''' <summary>
  ''' Every field is written only by the constructor and exposed through a ReadOnly property, so an
  ''' instance keeps the values it was built with for its whole life.
  ''' </summary>
  Private SwIstanzaPredefinita_internal As Boolean
  Private SwCluster_internal As Boolean
  ''' <summary>
  ''' Eight fixed node-name slots; the constructor stores them as passed, so unused slots may hold
  ''' Nothing or blanks, and nothing ties them to SwCluster_internal.
  ''' </summary>
  Private NomeNodo1_internal As String
  Private NomeNodo2_internal As String
  Private NomeNodo3_internal As String
  Private NomeNodo4_internal As String
  Private NomeNodo5_internal As String
  Private NomeNodo6_internal As String
  Private NomeNodo7_internal As String
  Private NomeNodo8_internal As String
  Private NomeServer_internal As String
  Private NomeIstanza_internal As String
  ''' <summary>
  ''' Both paths are stored verbatim, with no check that they exist or are well formed.
  ''' </summary>
  Private PercorsoDirectoryBinn_internal As String
  Private PercorsoDirectoryDati_internal As String
  ''' <summary>
  ''' Holds a copy made by Clone in the constructor rather than the caller's Version object.
  ''' </summary>
  Private VersioneServer_internal As Version
  Private ArchitetturaIstanza_internal As TipoArchitetturaSQLServer
  ''' <summary>
  ''' Both the trusted flag and the SQL user name and password are kept; this class does not pick
  ''' between them, that choice falls to whoever reads SwConnessioneTrusted.
  ''' </summary>
  Private SwConnessioneTrusted_internal As Boolean
  Private NomeUtenteSQL_internal As String
  Private PasswordUtenteSQL_internal As String
#End Region

#Region "metodi di un'oggetto IstanzaSQL"
  ''' <summary>
  ''' crea una nuova istanza
  ''' </summary>
  Public Sub New(ByVal SwIstanzaPredefinita As Boolean, ByVal SwCluster As Boolean, ByVal NomeServer As String, ByVal NomeIstanza As String, _
                ByVal NomeNodo1 As String, ByVal NomeNodo2 As String, ByVal NomeNodo3 As String, ByVal NomeNodo4 As String, ByVal NomeNodo5 As String, _
                ByVal NomeNodo6 As String, ByVal NomeNodo7 As String, ByVal NomeNodo8 As String, ByVal PercorsoDirectoryBinn As String, _
                ByVal PercorsoDirectoryDati As String, _
                ByVal VersioneServer As Version, _
                ByVal ArchitetturaIstanza As TipoArchitetturaSQLServer, _
                ByVal SwConnessioneTrusted As Boolean, _
                ByVal NomeUtenteSQL As String, _
                ByVal PasswordUtenteSQL As String)

    ' ricopio gli oggetti nelle variabili
    Me.SwIstanzaPredefinita_internal = SwIstanzaPredefinita
    ' No argument is checked: strings are stored as given, including Nothing, and only
    ' VersioneServer has to be non-Nothing.
    Me.SwCluster_internal = SwCluster
    Me.NomeServer_internal = NomeServer
    Me.NomeIstanza_internal = NomeIstanza
    Me.NomeNodo1_internal = NomeNodo1
    Me.NomeNodo2_internal = NomeNodo2
    Me.NomeNodo3_internal = NomeNodo3
    Me.NomeNodo4_internal = NomeNodo4
    Me.NomeNodo5_internal = NomeNodo5
    Me.NomeNodo6_internal = NomeNodo6
    Me.NomeNodo7_internal = NomeNodo7
    Me.NomeNodo8_internal = NomeNodo8
    Me.PercorsoDirectoryBinn_internal = PercorsoDirectoryBinn
    Me.PercorsoDirectoryDati_internal = PercorsoDirectoryDati
    ' Clone is called on the argument, so a Nothing VersioneServer throws NullReferenceException
    ' here and the object is never built; the cast back to System.Version is needed because Clone
    ' returns Object.
    Me.VersioneServer_internal = CType(VersioneServer.Clone(), System.Version)
    Me.ArchitetturaIstanza_internal = ArchitetturaIstanza
    Me.SwConnessioneTrusted_internal = SwConnessioneTrusted
    Me.NomeUtenteSQL_internal = NomeUtenteSQL
    Me.PasswordUtenteSQL_internal = PasswordUtenteSQL

  End Sub
#End Region

#Region "proprieta pubbliche"
  ''' <summary>
  ''' Reports the stored flag only; it is not derived from whether a user name was supplied.
  ''' </summary>
  Public ReadOnly Property SwConnessioneTrusted() As Boolean
    Get
      SwConnessioneTrusted = Me.SwConnessioneTrusted_internal
    End Get
  End Property

  Public ReadOnly Property NomeUtenteSQL() As String
    Get
      NomeUtenteSQL = Me.NomeUtenteSQL_internal
    End Get
  End Property

  Public ReadOnly Property PasswordUtenteSQL() As String
    Get
      PasswordUtenteSQL = Me.PasswordUtenteSQL_internal
    End Get
  End Property

  Public ReadOnly Property SwIstanzaPredefinita() As Boolean
    Get
      SwIstanzaPredefinita = Me.SwIstanzaPredefinita_internal
    End Get
  End Property

  Public ReadOnly Property SwCluster() As Boolean
    Get
      SwCluster = Me.SwCluster_internal
    End Get
  End Property

  Public ReadOnly Property NomeServer() As String
    Get
      NomeServer = Me.NomeServer_internal
    End Get

  End Property

  Public ReadOnly Property NomeIstanza() As String
    Get
      NomeIstanza = Me.NomeIstanza_internal
    End Get
  End Property

  Public ReadOnly Property ArchitetturaIstanza() As TipoArchitetturaSQLServer
    Get
      ArchitetturaIstanza = Me.ArchitetturaIstanza_internal
    End Get
  End Property
  ''' <summary>
  ''' Builds the server\instance form for a named instance and the bare server name otherwise.
  ''' </summary>
  Public ReadOnly Property NomeServerCompleto() As String
    Get
      ' The blank test uses the trimmed name, but the untrimmed name is appended: server SRV01
      ' with instance INST gives SRV01\INST, an instance of only spaces gives SRV01, and a Nothing
      ' NomeIstanza throws NullReferenceException at Trim.
      If Me.NomeIstanza.Trim <> "" Then
        NomeServerCompleto = Me.NomeServer_internal & "\" & Me.NomeIstanza_internal
      Else
        NomeServerCompleto = Me.NomeServer_internal
      End If
    End Get
  End Property
  ''' <summary>
  ''' Each node property below returns its slot unchanged, with no fallback for empty slots.
  ''' </summary>
  Public ReadOnly Property NomeNodo1() As String
    Get
      NomeNodo1 = Me.NomeNodo1_internal
    End Get
  End Property
  Public ReadOnly Property NomeNodo2() As String
    Get
      NomeNodo2 = Me.NomeNodo2_internal
    End Get
  End Property
  Public ReadOnly Property NomeNodo3() As String
    Get
      NomeNodo3 = Me.NomeNodo3_internal
    End Get
  End Property
  Public ReadOnly Property NomeNodo4() As String
    Get
      NomeNodo4 = Me.NomeNodo4_internal
    End Get
  End Property
  Public ReadOnly Property NomeNodo5() As String
    Get
      NomeNodo5 = Me.NomeNodo5_internal
    End Get
  End Property
  Public ReadOnly Property NomeNodo6() As String
    Get
      NomeNodo6 = Me.NomeNodo6_internal
    End Get
  End Property
  Public ReadOnly Property NomeNodo7() As String
    Get
      NomeNodo7 = Me.NomeNodo7_internal
    End Get
  End Property
  Public ReadOnly Property NomeNodo8() As String
    Get
      NomeNodo8 = Me.NomeNodo8_internal
    End Get
  End Property
  Public ReadOnly Property PercorsoDirectoryBinn() As String
    Get
      PercorsoDirectoryBinn = Me.PercorsoDirectoryBinn_internal
    End Get
  End Property
  Public ReadOnly Property PercorsoDirectoryDati() As String
    Get
      PercorsoDirectoryDati = Me.PercorsoDirectoryDati_internal
    End Get
  End Property
  ''' <summary>
  ''' Returns the copy made in the constructor, the same Version object on every call.
  ''' </summary>
  Public ReadOnly Property VersioneServer() As Version
    Get
      VersioneServer = Me.VersioneServer_internal
    End Get
  End Property

#End Region

End Class

' Defines the objects attached to nodes of a structure tree and to workstation selections.
' TipoNodo fixes a node's kind once, in its constructor, and exposes it read-only through two
' properties that return the same field. Every other member is a public field that tree-building
' code fills in and reads back later. The constructor sets many identifier fields to GUID_NULLO
' and the server and database names to empty strings, so a fresh node carries no selection until a
' loader assigns values. OggettoPostazione pairs an organisation identifier with a workstation
' identifier in writable fields, while OggettoPostazioneAssistenteAssistito holds one identifier
' that cannot change after construction.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ElaborazioneImmagini
Imports System.Security.Cryptography
Imports LanleRix.StoredProcedures.Orchestrazione
Imports DormeNix.RemoteMethods.DorvoFen.UtilityService
Imports LanleRixCon.MetodiRemoti
Imports System.ServiceProcess
Imports DormeNix.RemoteMethods
Imports DormeNix
Imports DormeNix.RemoteMethods.MediaCenterElettronico
Imports BrariDex.MetodiRemoti

Public Class TipoNodo
    Public NodoAperto As Boolean
    Public NomeServer As String
    Public NomeDataBase As String
    ''' <summary>
    ''' The constructor does not set this field, so it starts at the Date default (midnight of the
    ''' first day of year 1), which is earlier than any real date.
    ''' </summary>
    Public NonVisualizzareScadenzaLicenzaFinoAData As Date
    ''' <summary>
    ''' The Nothing given here is replaced by DEMO in the constructor, so a new node always starts
    ''' in the DEMO configuration.
    ''' </summary>
    Public ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = Nothing
    ''' <summary>
    ''' This is a reference type that the constructor leaves alone, so it stays Nothing until
    ''' assigned; callers must check for Nothing before comparing versions.
    ''' </summary>
    Public VersioneDataBase As System.Version
    'RECUPERO NODI
    Public DescrizioneNodoBackup As String
    'RECUPERO NODI
    Public SIDOrganizzazione As New Guid
    ''' <summary>
    ''' The constructor resets neither this field nor SIDServizioEnterprise, so both keep the empty
    ''' Guid from New Guid instead of GUID_NULLO.
    ''' </summary>
    Public SIDGruppoDiServizi As New Guid
    Public SIDServizioEnterprise As New Guid
    Public SIDArea As New Guid
    Public SIDSito As New Guid
    Public SIDBuilding As New Guid
    Public SIDPiano As New Guid
    Public SIDRoom As New Guid
    Public SIDPostazione As New Guid
    Public SIDHardware As New Guid
    Public AnnoScaricamento As Short
    Public SIDCentroCosto As New Guid
    Public SIDCentroSubCosto As New Guid
    Public SIDCentroSubSubCosto As New Guid
    Public SIDTipoHardware As New Guid
    Public TipoIcona As Integer
    Public SIDProduttoreHardware As New Guid
    Public SIDModelloHardware As New Guid
    Public SIDTipoGruppoSupporto1 As New Guid
    Public SIDTipoGruppoSupporto2 As New Guid
    Public SIDGruppoSupporto As New Guid
    Public SIDOperatore As New Guid
    Public SIDFornitore As New Guid
    Public SIDContratto As New Guid
    Public SIDPriorità As New Guid
    Public SIDCopertura As New Guid
    Public SIDTipoPianoOperativo1 As Guid
    Public SIDTipoPianoOperativo2 As Guid
    Public SIDTipoPianoOperativo3 As Guid
    Public SIDGuasto As Guid
    ''' <summary>
    ''' SIDTipoProblema1 to 3 and SIDTipoWorkInfo are also missing from the constructor's resets, so
    ''' they keep the Guid default instead of GUID_NULLO.
    ''' </summary>
    Public SIDTipoProblema1 As Guid
    Public SIDTipoProblema2 As Guid
    Public SIDTipoProblema3 As Guid
    Public SIDSospensione As Guid
    Public SIDRiparazione As Guid
    Public SIDTipoSoluzione1 As Guid
    Public SIDTipoSoluzione2 As Guid
    Public SIDTipoSoluzione3 As Guid
    Public SIDTipoChiamata As Guid
    Public CodiceOperazioneGoTo As Integer

    Public SIDTipoWorkInfo As Guid
    Public SIDServizioAccessorio As Guid
    Public SIDFlag1 As Guid
    Public SIDFlag2 As Guid
    Public SIDFlag3 As Guid
    Public SIDMacroOrganizzazione As Guid
    Public SIDRegione As Guid
    Public SIDTecnico As Guid

    Public SIDQGFlag1 As Guid
    Public SIDQGFlag2 As Guid
    Public SIDQGFlag3 As Guid

    ''' <summary>
    ''' Only the constructor assigns this field and no setter exists, so a node's kind is fixed for
    ''' its lifetime; a different kind needs a new instance.
    ''' </summary>
    Private TipoOggettoInterno As TipoNodoAlberoStruttura

    ''' <summary>
    ''' The assignments are independent of each other, so their order does not matter; fields this
    ''' constructor leaves out keep their declared or type defaults.
    ''' </summary>
    Public Sub New(ByVal Tipo As TipoNodoAlberoStruttura)
        TipoOggettoInterno = Tipo
        NodoAperto = False
        NomeServer = ""
        NomeDataBase = ""
        ConfigurazioneLanleRix = LanleRix.StoredProcedures.ConfigurazioneLanleRix.DEMO
        'RECUPERO NODI
        DescrizioneNodoBackup = ""
        'RECUPERO NODI
        SIDOrganizzazione = GUID_NULLO
        SIDArea = GUID_NULLO
        SIDSito = GUID_NULLO
        SIDBuilding = GUID_NULLO
        SIDPiano = GUID_NULLO
        SIDRoom = GUID_NULLO
        SIDPostazione = GUID_NULLO
        SIDHardware = GUID_NULLO
        AnnoScaricamento = 0
        SIDCentroCosto = GUID_NULLO
        SIDCentroSubCosto = GUID_NULLO
        SIDCentroSubSubCosto = GUID_NULLO
        SIDTipoHardware = GUID_NULLO
        TipoIcona = 0
        SIDProduttoreHardware = GUID_NULLO
        SIDModelloHardware = GUID_NULLO
        SIDTipoGruppoSupporto1 = GUID_NULLO
        SIDTipoGruppoSupporto2 = GUID_NULLO
        SIDGruppoSupporto = GUID_NULLO
        SIDOperatore = GUID_NULLO
        SIDFornitore = GUID_NULLO
        SIDContratto = GUID_NULLO
        SIDPriorità = GUID_NULLO
        SIDCopertura = GUID_NULLO
        SIDTipoPianoOperativo1 = GUID_NULLO
        SIDTipoPianoOperativo2 = GUID_NULLO
        SIDTipoPianoOperativo3 = GUID_NULLO
        SIDGuasto = GUID_NULLO
        SIDSospensione = GUID_NULLO
        SIDRiparazione = GUID_NULLO
        SIDTipoSoluzione1 = GUID_NULLO
        SIDTipoSoluzione2 = GUID_NULLO
        SIDTipoSoluzione3 = GUID_NULLO
        SIDTipoChiamata = GUID_NULLO
        CodiceOperazioneGoTo = 0
        SIDServizioAccessorio = GUID_NULLO
        SIDFlag1 = GUID_NULLO
        SIDFlag2 = GUID_NULLO
        SIDFlag3 = GUID_NULLO
        SIDMacroOrganizzazione = GUID_NULLO
        SIDRegione = GUID_NULLO
        SIDTecnico = GUID_NULLO

        SIDQGFlag1 = GUID_NULLO
        SIDQGFlag2 = GUID_NULLO
        SIDQGFlag3 = GUID_NULLO
    End Sub

    ''' <summary>
    ''' Returns the same private field as TipoNodo, so the two properties always agree.
    ''' </summary>
    Public ReadOnly Property f As TipoNodoAlberoStruttura
        Get
            Return TipoOggettoInterno
        End Get
    End Property

    ''' <summary>
    ''' The same kind as f, under the name the tree code reads (Node.Tag.TipoNodo).
    ''' </summary>
    Public ReadOnly Property TipoNodo As TipoNodoAlberoStruttura
        Get
            Return TipoOggettoInterno
        End Get
    End Property

    ' Set by the structure tree's loaders (012 Asset) on the nodes they build, and read back there.
    Public ErroreConnessione As String
    ''' <summary>
    ''' The constructor touches none of the fields from here down, so these strings start as Nothing
    ''' rather than "" (unlike NomeServer and NomeDataBase) and the Guids start empty.
    ''' </summary>
    Public NomeServerConnettore As String
    Public NomeServizioNT As String
    Public NomeConnettore As String
    Public GUIDConnettore As Guid
    Public StatoConnettore As ConnectorStatus
    ''' <summary>
    ''' Holds a 012 TipoConnettoreAggiornamento value (that enum is declared above this part).
    ''' </summary>
    Public TipoConnettoreAggiornamento As Object
    Public ApprovazioneClientRichiesta As Boolean
    Public StringaShareConnettoreLanleRix As String
    Public SitoConnettoreLanleRix As LanleRixCon.MetodiRemoti.SitoAggiornamento
    Public StringaSIDOperatoreNT As String
    Public SIDGruppoDiOggetti As Guid
    Public SIDRuoloTecnico As Guid
    Public SIDTipoPostazione As Guid
    Public SIDFlag1Postazione, SIDFlag2Postazione, SIDFlag3Postazione As Guid
    Public SIDFlag1Hardware, SIDFlag2Hardware, SIDFlag3Hardware As Guid
    Public SIDFlag1ServizioEnterprise, SIDFlag2ServizioEnterprise, SIDFlag3ServizioEnterprise As Guid
    Public SIDTipoHardwareMaster, SIDProduttoreHardwareMaster, SIDModelloHardwareMaster As Guid
    Public SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio As Guid
    Public SIDModuloStampa As Guid
    Public SIDPagina As Guid
    Public SIDDocumento As Guid
    Public EstensioneFile As String
    Public SoftwareProvider As String
    Public DriverClass As String
    Public Versione As System.Version
    Public DescrizioneBozzaPianoOperativo As String
    Public DescrizioneVersionePianoOperativo As String

End Class

''' <summary>
''' The constructor only copies the two values in, with no validation, and both fields stay public
''' and writable afterwards.
''' </summary>
Public Class OggettoPostazione
    Public SIDOrganizzazione As Guid
    Public SIDPostazione As Guid

    Public Sub New(
        ByVal Organizzazione As Guid,
        ByVal Postazione As Guid
    )
        SIDOrganizzazione = Organizzazione
        SIDPostazione = Postazione
    End Sub
End Class

Public Class OggettoPostazioneAssistenteAssistito
    ''' <summary>
    ''' Assigned only in the constructor, so the identifier cannot change once the object is built.
    ''' </summary>
    Private SIDAssistenteAssistito_internal As Guid

    Public Sub New(
        ByVal AssistenteAssistito As Guid
    )
        SIDAssistenteAssistito_internal = AssistenteAssistito
    End Sub

    ''' <summary>
    ''' Exposes the stored identifier without a setter, which keeps the value fixed after
    ''' construction.
    ''' </summary>
    Public ReadOnly Property SIDAssistenteAssistito As Guid
        Get
            Return SIDAssistenteAssistito_internal
        End Get
    End Property
End Class

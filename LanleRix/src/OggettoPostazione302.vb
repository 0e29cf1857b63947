''' <summary>
''' Classe di gestione per il salvataggio degli oggetti Postazione in inventario
''' </summary>
''' <remarks></remarks>
Public Structure OggettoPostazione302

    'Identificativo dell'Organizzazione proprietaria dell'elemento
    Public SIDOrganizzazione As Guid
    ''' <summary>
    ''' Unlike OggettoPostazione350 and 351, this record keeps a description for each location
    ''' level. It types TipoPostazione with LanleRix.Forms.TipoPostazioneLegacy instead of a
    ''' SIDTipoPostazione Guid.
    ''' </summary>
    Public DescrizioneOrganizzazione As String

    'Identificativi relativi alla posizione all'interno dell'Organizzazione
    Public SIDArea As Guid
    Public DescrizioneArea As String
    Public SIDSito As Guid
    Public DescrizioneSito As String
    Public SIDBuilding As Guid
    Public DescrizioneBuilding As String
    Public SIDPiano As Guid
    Public DescrizionePiano As String
    Public SIDRoom As Guid
    Public DescrizioneRoom As String
    Public SIDPostazione As Guid

    'Dati presi dalla classe Postazione
    Public SwContenitore As Boolean
    Public TipoPostazione As LanleRix.Forms.TipoPostazioneLegacy

    Public DescrizionePostazione As String

    'Identificazione dell'operatore che ha effettuato l'ultima modifica per questo elemento
    Public LoginOperatoreModifica As String
    Public DataModifica As Date

    'Dati Particolari della Postazione
    Public UtenteDominioAssociato As String
    Public EMail As String

    Public Telefono As String
    Public Telefono2 As String
    Public TelefonoAbitazione As String
    Public TelefonoAbitazione2 As String
    Public TelefonoMobile As String
    Public TelefonoFax As String

    Public NotePostazione As String 'Inserimento 3.0.7

    'Dati di Amministrazione Interna della Postazione
    Public SIDCentroCosto As Guid
    Public SIDCentroSubCosto As Guid
    Public SIDCentroSubSubCosto As Guid
    ''' <summary>
    ''' There is no SIDFornitoreSupporto or support-group type SID here; SIDGruppoSupporto alone
    ''' carries the support assignment.
    ''' </summary>
    Public SIDContratto As Guid
    Public SIDPriorità As Guid
    Public SIDCopertura As Guid
    Public SIDGruppoSupporto As Guid

    'Proprietà Specifiche delle Postazioni - Inserimento 3.0.7
    Public SIDFlag1Postazione As Guid
    ''' <summary>
    ''' Each flag pairs a SID with a free-text note, three pairs in all.
    ''' </summary>
    Public NoteFlag1Postazione As String
    Public SIDFlag2Postazione As Guid
    Public NoteFlag2Postazione As String
    Public SIDFlag3Postazione As Guid
    Public NoteFlag3Postazione As String

End Structure

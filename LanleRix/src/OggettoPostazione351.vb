''' <summary>
''' Classe di gestione per il salvataggio degli oggetti Postazione in inventario
''' </summary>
''' <remarks></remarks>
Public Structure OggettoPostazione351

    'Identificativo dell'Organizzazione proprietaria dell'elemento
    Public SIDOrganizzazione As Guid
    ''' <summary>
    ''' Field for field this matches OggettoPostazione350, plus three at the end. Copying from
    ''' 350 leaves those at their defaults: Date 1/1/0001, False and Nothing.
    ''' </summary>
    Public DescrizioneOrganizzazione As String

    'Identificativi relativi alla posizione all'interno dell'Organizzazione
    Public SIDArea As Guid
    Public SIDSito As Guid
    Public SIDBuilding As Guid
    Public SIDPiano As Guid
    Public SIDRoom As Guid
    Public SIDPostazione As Guid
    ''' <summary>
    ''' Only SIDs are kept for the location levels; DescrizionePostazione is the only
    ''' description at this level.
    ''' </summary>
    Public SIDTipoPostazione As Guid
    Public DescrizionePostazione As String

    'Identificazione dell'operatore che ha effettuato l'ultima modifica per questo elemento
    Public LoginOperatoreModifica As String
    Public DataModifica As Date

    'Dati Particolari della Postazione
    Public UtenteDominioAssociato As String
    Public EMail As String
    Public Dipartimento As String
    Public Telefono As String
    Public Telefono2 As String
    Public TelefonoAbitazione As String
    Public TelefonoAbitazione2 As String
    Public TelefonoMobile As String
    Public TelefonoFax As String
    Public NotePostazione As String

    'Dati di Amministrazione Interna della Postazione
    Public AttivaAssistenza As Boolean
    Public AttivaAggiornamentoAutomatico As Boolean
    Public DataUltimoAggiornamentoAutomatico As Date
    Public SIDCentroCosto As Guid
    Public SIDCentroSubCosto As Guid
    Public SIDCentroSubSubCosto As Guid
    Public SIDPostazioneManager As Guid
    Public SIDTipoPostazioneManager As Guid
    Public DescrizionePostazioneManager As String
    Public SIDFornitoreSupporto As Guid
    Public SIDContratto As Guid
    Public SIDPriorità As Guid
    Public SIDCopertura As Guid
    Public SIDTipoGruppoSupporto1 As Guid
    Public SIDTipoGruppoSupporto2 As Guid
    Public SIDGruppoSupporto As Guid

    'Proprietà Specifiche delle Postazioni
    Public SIDFlag1Postazione As Guid
    Public NoteFlag1Postazione As String
    Public SIDFlag2Postazione As Guid
    Public NoteFlag2Postazione As String
    Public SIDFlag3Postazione As Guid
    Public NoteFlag3Postazione As String

    'Inseriti da 3.0.3 a 3.1.2 Dati Override Postazione
    Public MatricolaAziendale As String
    ''' <summary>
    ''' Corresponds to SWPUBLIC, column 41 of the workstation list.
    ''' </summary>
    Public SwPublic As Boolean

    'Inseriti da 3.1.3 a 3.1.9
    Public Prefisso As String
    Public Ruolo As String

    'Inseriti da 3.5.74
    Public DataScadenzaElemento As Date

    ''' <summary>
    ''' DataScadenzaElemento, SwPostazionePredefinita and SIP match workstation columns 44 to
    ''' 46, the last three of that list.
    ''' </summary>
    Public SwPostazionePredefinita As Boolean
    Public SIP As String

End Structure

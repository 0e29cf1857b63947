''' <summary>
''' Classe di gestione per il salvataggio degli oggetti relative al servizio Enterprise in inventario
''' </summary>
''' <remarks></remarks>
Public Structure OggettoServizioEnterprise350
    ''' <summary>
    ''' The descriptive fields follow the order of IndiceColonnaTabellaServiziEnterprise from 0 to
    ''' 29. Each SID Guid stands beside, or in place of, the description column it identifies.
    ''' </summary>
    Public SIDOrganizzazione As Guid
    Public DescrizioneOrganizzazione As String

    Public SIDGruppoDiServizi As Guid
    Public DescrizioneGruppoDiServizi As String
    Public SIDServizioEnterprise As Guid
    Public DescrizioneServizioEnterprise As String
    Public SwPublic As Boolean
    Public AttivaAssistenza As Boolean
    ''' <summary>
    ''' Health and HealthThreshold are Bytes, so each holds 0–255. This structure keeps no relation
    ''' between the two.
    ''' </summary>
    Public Health As Byte
    Public HealthThreshold As Byte
    Public HealthDescription As String
    Public SIDPostazioneProprietario As Guid

    Public SIDCentroCosto As Guid
    Public SIDCentroSubCosto As Guid
    Public SIDCentroSubSubCosto As Guid

    Public SIDTipoGruppoSupporto1 As Guid
    Public SIDTipoGruppoSupporto2 As Guid
    Public SIDGruppoSupporto As Guid
    Public SIDFornitoreSupporto As Guid
    Public SIDContratto As Guid
    Public SIDPriorità As Guid
    Public SIDCopertura As Guid

    Public SIDFlag1ServizioEnterprise As Guid
    Public NoteFlag1ServizioEnterprise As String
    Public SIDFlag2ServizioEnterprise As Guid
    Public NoteFlag2ServizioEnterprise As String
    Public SIDFlag3ServizioEnterprise As Guid
    Public NoteFlag3ServizioEnterprise As String

    Public Note As String

    Public LoginOperatoreModifica As String
    Public DataModifica As Date

    Public LoginOperatoreCreazione As String
    Public DataCreazione As Date

End Structure

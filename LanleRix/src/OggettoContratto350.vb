' Holds one contract row as a value-type record. Its descriptive fields follow the column order of
' IndiceColonnaTabellaContratti, from organization at 0 to creation date at 23. The three SID
' Guids sit beside the description they identify and have no column of their own. As a Structure,
' it copies all of its fields on assignment.
Imports LanleRix.StoredProcedures

''' <summary>
''' Classe di gestione per il salvataggio degli oggetti Contratto in inventario
''' </summary>
''' <remarks></remarks>
Public Structure OggettoContratto350
    Public SIDOrganizzazione As Guid
    Public DescrizioneOrganizzazione As String
    Public SIDFornitore As Guid
    Public DescrizioneFornitore As String
    Public SIDContratto As Guid
    Public DescrizioneContratto As String
    Public SwDisabled As Boolean
    Public TipoContratto As TipoContrattoAssistenza
    Public DataScadenzaContratto As Date
    Public NumeroTicketMax As Integer
    Public NumeroTicketUsati As Integer
    Public ConsentiSospensioneChiamate As Boolean
    Public ConsentiChiamateDipendenti As Boolean
    Public ConsentiAnnullamentoChiamate As Boolean
    ''' <summary>
    ''' Int16 minute limits top out at 32767 minutes, about 22.7 days; larger values do not fit
    ''' these fields.
    ''' </summary>
    Public MinutiPerAnnullamentoChiamataUtente As Int16
    Public ConsentiRiaperturaChiamata As Boolean
    Public MinutiPerRiaperturaChiamataUtente As Int16
    Public ConsentiLavorazioneChiamateMultipla As Boolean
    Public ConsentiInserimentoManualeMinutiLavorati As Boolean
    Public ConsentiInserimentoManualeMinutiLavoratiMinutiMax As Int16
    Public ConsentiValutazioneTicket As Boolean
    Public MinutiPerValutazioneChiamataUtente As Int16
    Public NoteContratto As String
    Public LoginOperatoreModifica As String
    Public DataModifica As Date
    Public LoginOperatoreCreazione As String
    Public DataCreazione As Date
End Structure

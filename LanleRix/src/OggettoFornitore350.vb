Imports LanleRix.StoredProcedures

''' <summary>
''' Classe di gestione per il salvataggio degli oggetti Fornitore in inventario
''' </summary>
''' <remarks></remarks>
Public Structure OggettoFornitore350
    ''' <summary>
    ''' Fields follow supplier columns 0 to 11 in order, with SIDOrganizzazione and SIDFornitore
    ''' placed before their descriptions.
    ''' </summary>
    Public SIDOrganizzazione As Guid
    Public DescrizioneOrganizzazione As String
    Public SIDFornitore As Guid
    Public DescrizioneFornitore As String
    Public SwDisabled As Boolean
    Public Indirizzo As String
    Public Telefono As String
    Public eMail As String
    Public SitoWeb As String
    Public NoteFornitore As String
    Public LoginOperatoreModifica As String
    Public DataModifica As Date
    Public LoginOperatoreCreazione As String
    Public DataCreazione As Date
End Structure

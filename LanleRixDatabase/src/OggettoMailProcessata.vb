''' <summary>
''' A filter for sent-mail queries, plus one processed-mail record per message. The record's fields
''' are SqlTypes values, so each can hold SQL NULL.
''' </summary>
Public Enum TipoMessaggioPostaInviata As Byte
    TUTTI_I_MESSAGGI = 0
    MESSAGGI_INVIATI = 1
    MESSAGGI_NON_INVIATI = 2
    MESSAGGI_NON_INVIATI_CON_ERRORE = 3
End Enum

''' <summary>
''' Pairs a message with its connector, send result and any error text.
''' </summary>
Public Structure OggettoMailProcessata
    Public GUIDConnettore As SqlTypes.SqlGuid
    Public DataOraCreazione As SqlTypes.SqlDateTime
    Public GUIDMessaggio As SqlTypes.SqlGuid
    Public SwEsitoInvio As SqlTypes.SqlBoolean
    Public StringaErrore As SqlTypes.SqlString
End Structure

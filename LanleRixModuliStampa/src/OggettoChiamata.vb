''' <summary>
''' Public fields holding server, database and timeout settings plus organization, call-type, year
''' and call-number keys.
''' </summary>
Public Class OggettoChiamata

    Public NomeServer As String
    Public NomeDataBase As String
    Public ConnectionTimeOut As Int16

    Public SIDOrganizzazione As System.Guid
    Public SIDTipoChiamata As System.Guid
    Public AnnoRiferimento As Int16
    Public NumeroChiamata As Int32
End Class

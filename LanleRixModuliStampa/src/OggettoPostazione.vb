''' <summary>
''' Connection settings plus organization and workstation GUIDs as plain public fields.
''' </summary>
Public Class OggettoPostazione

    Public NomeServer As String
    Public NomeDataBase As String
    Public ConnectionTimeOut As Int16

    Public SIDOrganizzazione As System.Guid
    Public SIDPostazione As System.Guid
End Class

''' <summary>
''' Connection settings plus organization, workstation and hardware GUIDs as plain public fields.
''' </summary>
Public Class OggettoHardware

    Public NomeServer As String
    Public NomeDataBase As String
    Public ConnectionTimeOut As Int16

    Public SIDOrganizzazione As System.Guid
    Public SIDPostazione As System.Guid
    Public SIDHardware As System.Guid

End Class

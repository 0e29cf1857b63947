' Plain data holders that each bundle a server name, a database name and a connection timeout with
' the identifiers that select a set of records. Some also carry a page number for paged lists. The
' classes have no methods or shared state, so a caller fills the fields and then passes the object
' along.
Option Explicit On
Option Strict On

''' <summary>
''' Only class here whose fields start with explicit values: empty strings, a 30 timeout and
''' GUID_NULLO for every identifier. The other classes start at language defaults, so their strings
''' are Nothing and their timeout is 0 until a caller sets them.
''' </summary>
Public Class OggettoCopertura
    Public NomeServer As String = ""
    Public NomeDataBase As String = ""
    Public ConnectionTimeOut As Short = 30
    Public SIDOrganizzazione As System.Guid = GUID_NULLO
    Public SIDFornitoreSupporto As System.Guid = GUID_NULLO
    Public SIDContratto As System.Guid = GUID_NULLO
    Public SIDCopertura As System.Guid = GUID_NULLO
End Class

Public Class OggettoOperatoreAssegnato350
    Public NomeServer As String
    Public NomeDataBase As String
    Public ConnectionTimeOut As Short
    Public SIDOrganizzazione As System.Guid
    Public SIDTipoGruppoSupporto1 As System.Guid
    Public SIDTipoGruppoSupporto2 As System.Guid
    Public SIDGruppoSupporto As System.Guid
    ''' <summary>
    ''' The assigned-operator identifier is held as a String, while every other identifier in these
    ''' classes is a Guid.
    ''' </summary>
    Public SIDOperatoreAssegnatoStringa As String
End Class

Public Class OggettoServizioEnterprise
    Public NomeServer As String
    Public NomeDataBase As String
    Public ConnectionTimeOut As Short
    Public SIDOrganizzazione As System.Guid
    Public SIDGruppoDiServizi As System.Guid
    Public SIDServizioEnterprise As System.Guid
End Class
Public Class OLD_OggettoElencoOggettiInProprietarioServizioEnterprise
    Public NomeServer As String
    Public NomeDataBase As String
    Public ConnectionTimeOut As Short
    ''' <summary>
    ''' NumeroPagina is a Short, so a page number above 32767 cannot be stored.
    ''' </summary>
    Public NumeroPagina As Short
    Public SIDOrganizzazione As System.Guid
    Public SIDServizioEnterprise As System.Guid
End Class
Public Class OLD_OggettoElencoOggettiInProprietarioOggettoHardware
    Public NomeServer As String
    Public NomeDataBase As String
    Public ConnectionTimeOut As Short
    Public NumeroPagina As Short
    Public SIDOrganizzazione As System.Guid
    Public SIDHardware As System.Guid
    Public SIDPostazione As System.Guid
End Class

Public Class OggettoElencoOggettiInPostazione
    Public NomeServer As String
    Public NomeDataBase As String
    Public ConnectionTimeOut As Short
    Public NumeroPagina As Short
    Public SIDOrganizzazione As System.Guid
    Public SIDPostazione As System.Guid
End Class

Public Class OggettoElencoComponentiHardware
    Public NomeServer As String
    Public NomeDataBase As String
    Public ConnectionTimeOut As Short
    Public NumeroPagina As Short
    Public SIDOrganizzazione As System.Guid
    Public SIDHardware As System.Guid
End Class

''' <summary>
''' Same fields as OggettoElencoComponentiHardware, but it is a distinct type, so an instance of one
''' cannot be passed where the other is expected.
''' </summary>
Public Class OggettoElencoComponentiSoftware
    Public NomeServer As String
    Public NomeDataBase As String
    Public ConnectionTimeOut As Short
    Public NumeroPagina As Short
    Public SIDOrganizzazione As System.Guid
    Public SIDHardware As System.Guid
End Class

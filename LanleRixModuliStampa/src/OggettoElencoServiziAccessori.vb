''' <summary>
''' Classe specializzata di stampa oggetti per la preparazione dei dati di stampa del tipo ElencoServiziAccessori
'''  </summary>
Public Class OggettoElencoServiziAccessori

    Public NomeServer As String
    Public NomeDataBase As String
    ''' <summary>
    ''' Short fields hold at most 32767, and this limit also applies to NumeroPagina and
    ''' AnnoRiferimento.
    ''' </summary>
    Public ConnectionTimeOut As Short

    Public NumeroPagina As Short

    Public SIDOrganizzazione As Guid
    Public SIDTipoChiamata As Guid
    Public NumeroChiamata As Integer
    Public AnnoRiferimento As Short

End Class

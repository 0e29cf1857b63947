''' <summary>
''' Holds three page-number counters as public integer fields, with no logic of its own.
''' </summary>
Public Class OggettoNumeroPagina

    Public NumeroPaginaRipetutaCorrente As Integer
    Public NumeroPagina As Integer
    Public NumeroPagineTotali As Integer


End Class

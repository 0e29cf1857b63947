''' <summary>
''' Two plain holders each pair a call or a hardware object with a print size and a site root; each
''' constructor starts the root as an empty string and creates a fresh inner object, so neither
''' starts as Nothing.
''' </summary>
Public Class OggettoQRCodeChiamata
    Public OggettoChiamata As OggettoChiamata
    'Dimensioni del qrcode in stampa
    Public Dimensioni As Integer
    Public RadiceSitoWeb As String
    Public Sub New()
        RadiceSitoWeb = ""
        OggettoChiamata = New OggettoChiamata
    End Sub
End Class
Public Class OggettoQRCodeOggettoHardware
    Public OggettoHardware As OggettoHardware
    'Dimensioni del qrcode in stampa
    Public Dimensioni As Integer
    Public RadiceSitoWeb As String

    Public Sub New()
        RadiceSitoWeb = ""
        OggettoHardware = New OggettoHardware
    End Sub

End Class

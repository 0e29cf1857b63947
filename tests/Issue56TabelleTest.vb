Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix, issue 56: the IIS site dialog closed on a machine with no site (the IIS stand-in has none).
''' </summary>
Public Class Issue56TabelleTest

    ' No site is listed, so none is selected when the dialog is closed: the dialog returns with the site name
    ' as it was instead of failing on the missing selection.
    <Xunit.Fact>
    Public Sub SceltaSitoChiusaSenzaSitiNonFallisce()
        Dim Numero As Long = 0, Nome As String = "", Pool As String = "", Dominio As String = "", Percorso As String = ""
        Dim Anonima, Cambio, S1, S2, S3, S4, S5 As Boolean
        Using Finestra As New LanleRix.FormSceltaSitoDiInstallazione
            Dim Viste = Modali(Sub() Finestra.ShowDialogConDati(LanleRix.Prodotto.LanleRixPortalConnector, New Version(4, 0), Numero, Nome, Pool, Anonima, Cambio, Dominio, S1, S2, S3, S4, S5, Percorso))
            Xunit.Assert.Contains("FormSceltaSitoDiInstallazione", Viste)
        End Using
        Xunit.Assert.Equal("", Nome)
    End Sub

End Class

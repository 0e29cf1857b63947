Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the IIS site dialog closed on a machine with no site (the IIS stand-in has none),
''' and an object file opened again.
''' </summary>
Public Class TabelleTest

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

    ' A workstation saved as an object file opens again: its attributes are read by name, where an index
    ' read took the name for a number and refused every file as too new.
    <Xunit.Fact>
    Public Sub OggettoPostazioneSalvatoSiRiapre()
        Dim File = IO.Path.GetTempFileName()
        Dim Postazione = Guid.NewGuid()
        IO.File.WriteAllText(File, "<Oggetto VersioneMinima=""2.5.0"" TipoOggetto=""2"" NomeServer=""Server"" NomeDataBase=""LanleRix"" SIDOrganizzazione=""" & Guid.NewGuid().ToString & """ SIDPostazione=""" & Postazione.ToString & """ />")
        Dim Modulo = GetType(LanleRix.FormSceltaSitoDiInstallazione).Assembly.GetType("LanleRix.ModuloInizio")
        ' The console's own version, as the main window sets it at the start.
        Modulo.GetField("VersioneLanlerixConsole_public").SetValue(Nothing, Modulo.Assembly.GetName().Version)
        Dim Leggi = Modulo.GetMethod("RestituisciOggettoLXO")
        Dim Argomenti As Object() = {File, Nothing, "", "", Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, 0S, 0, Guid.Empty, Guid.Empty, Guid.Empty}
        Dim Tipo As Object = Nothing
        Xunit.Assert.Empty(Modali(Sub() Tipo = Leggi.Invoke(Nothing, Argomenti)))
        IO.File.Delete(File)
        Xunit.Assert.Equal(LanleRix.ModuliComuni.TipiOggettoXML.POSTAZIONE, CType(Tipo, LanleRix.ModuliComuni.TipiOggettoXML))
        Xunit.Assert.Equal("Server", Argomenti(2))
        Xunit.Assert.Equal(Postazione, Argomenti(5))
    End Sub

End Class

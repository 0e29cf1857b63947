Imports LanleRix.StoredProcedures

''' <summary>
''' 011's schema tables and utilities: the 3.0.1 rebuild of Contratti keeps what the
''' contracts hold, a fresh 3.0.0 CentriSubCosto takes several sub centres per cost centre, and
''' the TRUSTWORTHY setter does not report success when it ran nothing.
''' </summary>
Public Class SchemaTabelleTest

    ' Upgrading a 3.0.0 Contratti table to 3.0.1 copies the notes and mail settings instead of
    ' blanking them.
    <Xunit.Fact>
    Public Sub Contratti301CopiaLeNoteELeMail()
        Dim Script = New Schema30().OggettoDataBase(CodiceOggetto30.Contratti).SQLScriptServicePack(1)
        Dim Copia = Script.Substring(Script.IndexOf("SELECT SIDOrganizzazione"))
        Xunit.Assert.Contains("NoteContratto, SIDOperatoreModifica, DataModifica FROM dbo.Contratti", Copia)
        Xunit.Assert.Contains("ConsentiChiamateFiglie", Copia)
        Xunit.Assert.Contains("InviaMailChiusuraChiamataAOperatore,", Copia)
    End Sub

    ' A database created at 3.0.0 keys its sub centres by the sub centre too.
    <Xunit.Fact>
    Public Sub CentriSubCosto300HaLaChiaveCompleta()
        Dim Script = New Schema30().OggettoDataBase(CodiceOggetto30.CentriSubCosto).SQLScriptServicePack(0)
        Xunit.Assert.Contains("[SIDCentroCosto] ASC,  [SIDCentroSubCosto] ASC", Script)
    End Sub

    ' With a blank server no ALTER runs, so the setter reports no success.
    <Xunit.Fact>
    Public Sub TrustworthySenzaServerNonRiesce()
        Xunit.Assert.False(New SP(1).SetDatabaseTrustworthy(" ", "LanleRix"))
    End Sub

End Class

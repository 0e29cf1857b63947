Imports LanleRix.StoredProcedures
Imports Xunit

''' <summary>
''' 011: the AD user and hardware objects the connectors exchange, the mail template
''' tokens and the 3.5.0 upgrade script, tried without a SQL Server.
''' </summary>
Public Class FunzioniDatabaseTest

    ' An AD user read back from its XML keeps the image action and the manager's workstation
    ' description, and writes both again.
    <Fact>
    Public Sub UtenteADRileggeAzioneImmagineEPostazioneDelResponsabile()
        Dim Letto As New UserObject
        Letto.ParseMainXElement(New UserObject With {.ImmagineUtenteAzione = ADImagePriority.IMPORT_FIRST}.MainXElement)
        Assert.Equal(ADImagePriority.IMPORT_FIRST, Letto.ImmagineUtenteAzione)
        Assert.Equal("IMPORT_FIRST", Letto.MainXElement.Attribute("ImmagineUtenteAzione")?.Value)

        Dim Responsabile As New UserObject
        Responsabile.ParseMainXElement(XElement.Parse("<MainXElement ManagerDescrizionePostazione=""Ufficio 1""/>"))
        Assert.Equal("Ufficio 1", Responsabile.MainXElement.Attribute("ManagerDescrizionePostazione").Value)
    End Sub

    ' A template whose text ends with the start separator keeps it in both directions.
    <Fact>
    Public Sub TestoCheFinisceConIlSeparatoreInizialeNonSiPerde()
        Dim Token As New MailToken35_Globalizzati
        Assert.Equal("Fine [[", Token.TestoGlobalizzato("Fine [["))
        Assert.Equal("Fine [[", Token.TestoAssoluto("Fine [["))
    End Sub

    ' A global admin whose global authorisation expired and who has no local role stays a global
    ' admin, as the tree of local admins shows him.
    <Fact>
    Public Sub AmministratoreGlobaleScadutoSenzaRuoloLocale()
        Dim Amministratore As New OggettoHardwareAmministratoreLocale(Guid.NewGuid, Guid.NewGuid, "DOMINIO", "mario",
            False, False, True, False, False, False, False)
        Assert.Equal(TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO, Amministratore.TipoAmministratore)
    End Sub

    ' An install date written with slashes is read as a date.
    <Fact>
    Public Sub DataDiInstallazioneConLeBarre()
        Dim Componente As New OggettoHardwareComponenteSoftware With {.InstallDateStringa = "2023/04/15"}
        Assert.Equal(New DateTime(2023, 4, 15), Componente.InstallDate)
    End Sub

    ' A closed call suspended before 3.5 gets its suspension period with the operator who
    ' suspended it, not the one who closed it.
    <Fact>
    Public Sub Upgrade350RegistraChiHaSospesoLaChiamata()
        Dim Iniziale = New ScriptUpgrade_Iniziale(New Version(3, 5, 1)).ScriptServicePack(New Version(3, 5, 0))
        Assert.Contains("@DataChiusuraCorrente_RiattivaChiamateChiuseSospese, @SIDOperatoreSospensioneCorrente_RiattivaChiamateChiuseSospese,", Iniziale)
    End Sub

End Class

' Each test builds its subject straight from the library, with no database behind it, and checks
' the text or values it yields. Schema tests look an object up by its enum code and read either
' its first service-pack script or its grant script. Upgrade tests generate the initial and final
' 3.5.0 steps for a 3.5.1 target and search their text. XML tests write an object to an XElement
' and parse it into a fresh instance.
Imports LanleRix.StoredProcedures
Imports Xunit

''' <summary>
''' 011 LanleRix.StoredProcedures: the database object tables the DBM installs from, the 3.0.3 to
''' 3.5.0 upgrade scripts, and the XML the connectors exchange for hardware objects and AD users.
''' </summary>
Public Class StoredProceduresTest

    <Fact>
    Public Sub Schema35DescriveGliOggettiDalLoroCodice()
        Dim Schema As New Schema35
        Dim Funzione = Schema.OggettoDataBase(CodiceOggetto35.FNTicketObjectPositionArea)
        Assert.Equal(CShort(CodiceOggetto35.FNTicketObjectPositionArea), Funzione.CodiceOggetto)
        Assert.Equal("FNTicketObjectPositionArea", Funzione.NomeOggetto)
        ' The creation script begins with a blank before CREATE, so the expected prefix must keep
        ' that leading space.
        Assert.StartsWith(" CREATE FUNCTION [dbo].[FNTicketObjectPositionArea]", Funzione.SQLScriptServicePack(0))
        Assert.Contains("[LanleRix.Database.UserDefinedFunctions].[FNTicketObjectPositionArea]", Funzione.SQLScriptServicePack(0))
        Dim Vista = Schema.OggettoDataBase(CodiceOggetto35.VWListOfTicketsSharedWithMeShares)
        Assert.StartsWith(" CREATE VIEW [dbo].[VWListOfTicketsSharedWithMeShares] AS", Vista.SQLScriptServicePack(0))
        Assert.Contains("where dbo.FNIsTicketSharedWithMe(", Vista.SQLScriptServicePack(0))
    End Sub

    <Fact>
    Public Sub Schema35ElencaIDocumentiDeiServiziCondivisiAlPubblico()
        Dim Vista = New Schema35().OggettoDataBase(CodiceOggetto35.VWListOfEnterpriseServicesSharedToThePublicDocuments)
        Assert.Contains("where dbo.FNIsAPublicEnterpriseService(SIDOrganizzazione, SIDServizioEnterprise) = 1", Vista.SQLScriptServicePack(0))
    End Sub

    ' A work-log view on tickets about objects keeps the tickets whose object the caller owns or
    ' assists, with the same filter as the attachment view on those tickets.
    <Fact>
    Public Sub Schema35ElencaIWorkLogSulleStesseChiamateDegliAllegati()
        Dim Schema As New Schema35
        ' Filtro reads the first service-pack script, keeps the text after its first " where " and
        ' cuts it at the first three-blank "   and", leaving only the leading condition: "select
        ' ... where dbo.F(x) = 1   and y = 2" yields "dbo.F(x) = 1". A script with no " where "
        ' makes index 1 throw, failing the test.
        Dim Filtro = Function(Nome As String) Schema.OggettoDataBase(CType([Enum].Parse(GetType(CodiceOggetto35), Nome), CodiceOggetto35)).SQLScriptServicePack(0).Split({" where "}, StringSplitOptions.None)(1).Split({"   and"}, StringSplitOptions.None)(0)
        For Each Nome In [Enum].GetNames(GetType(CodiceOggetto35)).Where(Function(N) N.StartsWith("VWListOfTicketsOn") AndAlso N.EndsWith("WorkLog"))
            ' PublicWorkLog is replaced before WorkLog; the other order would produce
            ' PublicAttachments. So VWListOfTicketsOnXPublicWorkLog and VWListOfTicketsOnXWorkLog
            ' both compare with VWListOfTicketsOnXAttachments, and Enum.Parse throws if that name
            ' is missing.
            Assert.Equal(Filtro(Nome.Replace("PublicWorkLog", "Attachments").Replace("WorkLog", "Attachments")), Filtro(Nome))
        Next
    End Sub
    ' The second grant of a 3.5 object names who may run it or read its rows.
    <Fact>
    Public Sub Schema35DaIDirittiRiservatiAiSoliRuoli()
        Dim Schema As New Schema35
        ' Splits the grant script on carriage returns alone and takes the second statement; a
        ' script with one statement makes index 1 throw.
        Dim Grant = Function(Codice As CodiceOggetto35) Schema.OggettoDataBase(Codice).SQLScriptGrant.Split(ChrW(13))(1)
        Assert.Equal("grant execute on [dbo].[SP_UpgradeFinale_TraduciToken] to [LanleRix Supervisors]", Grant(CodiceOggetto35.SP_UpgradeFinale_TraduciToken))
        For Each Codice In {CodiceOggetto35.TipiProblema1Documenti, CodiceOggetto35.TipiProblema2Documenti, CodiceOggetto35.TipiProblema3Documenti}
            Assert.EndsWith("Documenti] to [LanleRix Supervisors], [LanleRix Operators], [LanleRix CallCenter]", Grant(Codice))
        Next
        Assert.Equal("grant select on [dbo].[VWListOfAllTicketsAttachments] to [LanleRix Supervisors], [LanleRix Team Leaders], [LanleRix CallCenter]", Grant(CodiceOggetto35.VWListOfAllTicketsAttachments))
    End Sub

    <Fact>
    Public Sub Schema25RimandaAlloSchema30PerNomeNonPerNumero()
        Dim Schema As New Schema25
        Assert.Equal(CodiceOggetto30.SPChiamataSospendi, Schema.CodiceEquivalenteSchema30(CodiceOggetto25.SPChiamataSospendi))
        Assert.Equal(CodiceOggetto30.Z_UltimaFunction, Schema.CodiceEquivalenteSchema30(CodiceOggetto25.Z_UltimaFunction))
        ' The two enums number the same object differently, so converting the value directly would
        ' land on another 3.0 object.
        Assert.NotEqual(CInt(CodiceOggetto25.SPChiamataSospendi), CInt(CodiceOggetto30.SPChiamataSospendi))
        Assert.Equal("SPChiamataSospendi", New Schema30().OggettoDataBase(CodiceOggetto30.SPChiamataSospendi).NomeOggetto)
    End Sub

    <Fact>
    Public Sub Upgrade350ApreEChiudeLaModalitaAggiornamento()
        Dim Iniziale = New ScriptUpgrade_Iniziale(New Version(3, 5, 1)).ScriptServicePack(New Version(3, 5, 0))
        Dim Finale = New ScriptUpgrade_Finale(New Version(3, 5, 1)).ScriptServicePack(New Version(3, 5, 0))
        ' The initial step opens by setting the flag to 1 and the final step ends by resetting it
        ' to 0, so update mode spans every statement in between.
        Assert.StartsWith("  update Configurazione set InAggiornamento = 1", Iniziale)
        Assert.EndsWith(" update Configurazione set InAggiornamento = 0", Finale)
        ' The 3.0 mail settings become 3.5 templates: ticket opening (4) sent to the user (2).
        Assert.Contains(" 4, 2, 0,", Iniziale.Replace("         ", " "))
    End Sub

    <Fact>
    Public Sub Upgrade350TraduceICodiciDiLogScrittiDalPassoIniziale()
        Dim Iniziale = New ScriptUpgrade_Iniziale(New Version(3, 5, 1)).ScriptServicePack(New Version(3, 5, 0))
        Dim Finale = New ScriptUpgrade_Finale(New Version(3, 5, 1)).ScriptServicePack(New Version(3, 5, 0))
        ' The suspension notes moved to the work log are logged with the 3.0 codes 17 and 18 ...
        Assert.Contains(" + 1, 17,", Iniziale)
        Assert.Contains(" + 1, 18,", Iniziale)
        ' ... which the final step turns into the 3.5 codes of the same fields, in one statement.
        Assert.Contains("update StoricoChiamateLogModificheValori set CodiceCampoModificato = case CodiceCampoModificato", Finale)
        Assert.Contains(" when 17 then 36 when 18 then 39", Finale)
        ' The search starts at the hardware log update, so this mapping is checked in that
        ' statement or after it; if that update were absent, IndexOf would return -1 and Substring
        ' would throw.
        Assert.Contains(" when 1 then 13", Finale.Substring(Finale.IndexOf("update HardwareLogModificheValori")))
    End Sub

    <Fact>
    Public Sub OggettoHardwareScriveXmlAncheConCaratteriDiControllo()
        Dim Oggetto As New OggettoHardware With {.NomeNetBIOS = "PC" & ChrW(1) & "01"}
        Dim Xml As String = Oggetto.MainXElement.ToString
        Dim Letto As New OggettoHardware
        Assert.True(Letto.ParseMainXElement(XElement.Parse(Xml)))
        ' ChrW(1) is not allowed in XML 1.0 text; reading back PC01 shows it is dropped on
        ' writing, not escaped or kept.
        Assert.Equal("PC01", Letto.NomeNetBIOS)
    End Sub

    <Fact>
    Public Sub UtenteADPortaL_ImmagineInEsadecimaleNellXml()
        Dim Utente As New UserObject With {.ImmagineUtente = New Byte() {&H1, &HAB, &HFF}}
        Dim Xml = Utente.MainXElement
        ' Each byte becomes two upper-case hex digits with no separator and leading zeros kept, so
        ' 01, AB, FF give 01ABFF; parsing turns the pairs back into bytes.
        Assert.Equal("01ABFF", Xml.Attribute("ImmagineUtente").Value)
        Dim Letto As New UserObject
        Letto.ParseMainXElement(Xml)
        Assert.Equal(New Byte() {&H1, &HAB, &HFF}, Letto.ImmagineUtente)
    End Sub

    <Fact>
    Public Sub TokenAssolutiSonoINomiCheIl014EspandeFraISeparatori()
        Dim Token As New MailToken35_Assoluti
        For Each Campo In GetType(MailToken35_Assoluti).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            ' Each public instance field holds its own name minus its first six characters,
            ' wrapped in double brackets: a field named with six prefix characters then Nome must
            ' hold [[Nome]].
            Assert.Equal("[[" & Campo.Name.Substring(6) & "]]", CStr(Campo.GetValue(Token)))
        Next
        ' The localised names are not there, so a stored template keeps its absolute tokens.
        Assert.Equal("Da [[GB_DescrizioneOrganizzazione]].", New MailToken35_Globalizzati().TestoAssoluto("Da [[GB_DescrizioneOrganizzazione]]."))
    End Sub

    <Fact>
    Public Sub LicenzaEDemoRiportanoLErroreDellaProceduraDiVersione()
        Dim Procedure As New SP(1)
        ' Blank server and database cannot connect, so the wrapper raises its error flag instead
        ' of throwing.
        Procedure.LX008_ImpostaEmulazioneDemo("", "", ConfigurazioneLanleRix.STANDARD)
        Assert.True(Procedure.ErroreProcedura)
        Assert.False(Procedure.LX002_LicenzaLanleRix("", ""))
        Assert.True(Procedure.ErroreProcedura)
    End Sub

End Class

Imports LanleRix.DBM
Imports LanleRix.StoredProcedures
Imports Xunit

''' <summary>
''' 006, 011: the object codes where the wizards look for them, the creation result, the
''' final steps of the 3.5.0 upgrade.
''' </summary>
Public Class DBMCodiciOggettiTest

    Private Shared Function Limite(Wizard As Object, Nome As String) As Integer
        Return CInt(Wizard.GetType().GetField(Nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Wizard))
    End Function

    ''' <summary>
    ''' Walks the object list at the wizard's own bounds: each category's bounds are placeholders,
    ''' every object between them is of that category, the first and last are the ones named (table,
    ''' procedure, function, view), LX000 is LX000, and the two scripts are the initial and final one.
    ''' </summary>
    Private Shared Sub VerificaLimiti(Wizard As Object, Oggetto As Func(Of Integer, SchemaOggettoDataBase), Nomi As String(), BuildScript As Short(), TestoScript As String())
        Dim Categorie = {("TABELLA", TipoOggetto.TABELLA), ("STORED_PROCEDURE", TipoOggetto.STOREDPROCEDURE), ("FUNCTION", TipoOggetto.FUNZIONE), ("VIEW", TipoOggetto.VIEW)}
        For c As Integer = 0 To 3
            Dim Prima = Limite(Wizard, "PRIMA_" & Categorie(c).Item1), Ultima = Limite(Wizard, "ULTIMA_" & Categorie(c).Item1)
            Assert.Equal("", Oggetto(Prima).NomeOggetto & Oggetto(Ultima).NomeOggetto)
            Assert.Equal(Nomi(2 * c), Oggetto(Prima + 1).NomeOggetto)
            Assert.Equal(Nomi(2 * c + 1), Oggetto(Ultima - 1).NomeOggetto)
            For i As Integer = Prima To Ultima
                Assert.Equal(Categorie(c).Item2, Oggetto(i).TipoOggetto)
            Next
        Next
        Assert.Equal("LX000", Oggetto(Limite(Wizard, "LX000")).NomeOggetto)
        Assert.Contains(TestoScript(0), Oggetto(Limite(Wizard, "SCRIPT_UPGRADE_INIZIALE")).SQLScriptServicePack(BuildScript(0)))
        Assert.Contains(TestoScript(1), Oggetto(Limite(Wizard, "SCRIPT_UPGRADE_FINALE")).SQLScriptServicePack(BuildScript(1)))
    End Sub

    ' Create, upgrade and activate (006) of 3.5 and 3.0 find, at their first commit's bounds, the
    ' objects of OggettiDatabase35 and OggettiDatabase30 they mean there.
    <Fact>
    Public Sub IWizardTrovanoGliOggettiAiLoroLimiti()
        Dim Lista35 As New OggettiDatabase35, Lista30 As New OggettiDatabase30
        Dim Nomi35 = {"AggiornamentoConnettori", "TipiSospensione", "LX000", "SP_UpgradeFinale_TraduciToken", "FNMajorVersion", "FNPostazionePredefinitaPerUtenteNT", "VWListOfPublicTicketTypes", "VWElencoChiamateSuHardwareMio"}
        Dim Nomi30 = {"AggiornamentoConnettori", "TipiSospensione", "LX000", "SPQueryRentadorFlag3ComponenteElimina", "FNMajorVersion", "FNServicePackBuildVersion", "VWStoricoChiamateAssegnateAMe", "VWElencoChiamateSuHardwareMio"}
        For Each Wizard As Object In {New Crea35(False, False, "127.0.0.1,1", "", 1, "", "", "", Nothing, Nothing, Nothing, Lista35),
                                      New Aggiorna35("127.0.0.1,1", "", 1, Nothing, Nothing, Nothing, Nothing, Nothing, Lista35),
                                      New Attiva35("127.0.0.1,1", "", 1, "", Nothing, Nothing, Nothing, Lista35)}
            VerificaLimiti(Wizard, Function(i) Lista35(CType(i, CodiceOggetto35)), Nomi35, {0, 0}, {"set InAggiornamento = 1", "set InAggiornamento = 0"})
        Next
        For Each Wizard As Object In {New Crea30(False, False, "127.0.0.1,1", "", 1, "", "", "", Nothing, Nothing, Nothing, Lista30),
                                      New Aggiorna30("127.0.0.1,1", "", 1, Nothing, Nothing, Nothing, Nothing, Nothing, Lista30),
                                      New Attiva30("127.0.0.1,1", "", 1, "", Nothing, Nothing, Nothing, Lista30)}
            VerificaLimiti(Wizard, Function(i) Lista30(CType(i, CodiceOggetto30)), Nomi30, {2, 3}, {"grant view definition", "dbo.FNHardwareLastChange"})
        Next
    End Sub

    ' Tools > Create database: when a step of the creation fails (here the first, the CLR check, on
    ' an instance that does not answer) the wizard hands back no database and no success, so
    ' neither the main window nor the first start registers a half-built database. The instance and
    ' the name stand for the connection and database pages, which need a SQL Server.
    <Fact>
    Public Sub CreazioneFermataAUnPassoNonERiportataComeRiuscita()
        Dim VersionePrima = ModuloVariabiliGlobali.VersioneAssemblyPiùRecente, PercorsoPrima = ModuloVariabiliGlobali.PercorsoAssemblyPiùRecente
        Dim Passo As Integer = 0, TestoOK As String = "", Righe As Integer
        Dim Pilota As New Timer With {.Interval = 200}
        AddHandler Pilota.Tick, Sub()
                                    Dim Cima As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                                    If Cima Is Nothing Then Exit Sub
                                    If Not TypeOf Cima Is FormCreazione Then DBMTest.RispondiAMessaggio(Cima) : Exit Sub
                                    Dim OK = DBMTest.Controllo(Of Button)(Cima, "ButtonOK")
                                    If Passo = 0 Then
                                        Dim Campo = Function(Nome As String) GetType(FormCreazione).GetField(Nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                        Campo("IstanzaCorrente").SetValue(Cima, New OggettoIstanzaSQL(True, False, "127.0.0.1,1", "", "", "", "", "", "", "", "", "", "", "", New Version(10, 50, 1600), TipoArchitetturaSQLServer.x64, True, "", ""))
                                        Campo("NomeDataBaseDaCreare").SetValue(Cima, "LanleRix")
                                        ModuloVariabiliGlobali.VersioneAssemblyPiùRecente = New Version(3, 5, 1, 0)
                                        ModuloVariabiliGlobali.PercorsoAssemblyPiùRecente = "LanleRixDatabase.dll"
                                        TestoOK = OK.Text
                                        OK.Enabled = True
                                        DBMTest.Premi(OK)
                                        Passo = 1
                                    ElseIf Passo = 1 AndAlso OK.Text <> TestoOK Then ' the creation is over: OK now closes
                                        Righe = DBMTest.Controllo(Of DataGridView)(Cima, "DataGridViewElencoComandi").Rows.Count
                                        DBMTest.Premi(OK)
                                        Passo = 2
                                    End If
                                End Sub
        Try
            Pilota.Start()
            Dim Server As String = "", DataBase As String = ""
            Dim Ritorno = New FormCreazione().ShowDialogConDati(Server, DataBase)
            Assert.Equal(2, Passo)
            Assert.True(Righe >= 1)
            Assert.NotEqual(RitornoFinestra.CREAZIONE_COMPLETATA_CON_SUCCESSO, Ritorno)
            Assert.Equal("", DataBase)
        Finally
            Pilota.Stop()
            ModuloVariabiliGlobali.VersioneAssemblyPiùRecente = VersionePrima
            ModuloVariabiliGlobali.PercorsoAssemblyPiùRecente = PercorsoPrima
        End Try
    End Sub

    ' The 3.5.0 final script: every row it adds is added only where it is missing, so the step can
    ' run twice; it creates the rows the 3.5 code names and fills the ticket values the rebuilds
    ' left empty; only the four steps the README names add nothing.
    <Fact>
    Public Sub Upgrade350FinaleScriveIPassiDeterminatiDalCodice()
        Dim Finale = New ScriptUpgrade_Finale(New Version(3, 5, 1)).ScriptServicePack(New Version(3, 5, 0))
        Dim Conta = Function(Testo As String) (Finale.Length - Finale.Replace(Testo, "").Length) \ Testo.Length
        Assert.Equal(58, Conta(" insert into "))
        Assert.Equal(58, Conta(" not exists (select * from "))
        Dim SP As New SP(1)
        Assert.Contains("insert into Rooms (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizioneRoom, SIDOperatoreModifica, DataModifica) select O.SIDOrganizzazione, " &
                        String.Join(", ", Enumerable.Repeat("'" & SP.GUID_SISTEMA.ToString & "'", 4)) & ", '" & SP.GUID_ROOM_USCITA.ToString & "'", Finale)
        Assert.Contains("insert into TipiSospensione (SIDOrganizzazione, SIDSospensione, DescrizioneSospensione, SwDisabled, SIDOperatoreModifica, DataModifica) select O.SIDOrganizzazione, '" & SP.GUID_SOSPENSIONE_RIAPERTURA_TICKET.ToString & "'", Finale)
        Assert.Contains("insert into TipiProblema3ServiziEnterpriseAutorizzati (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDServizioEnterprise,", Finale)
        Assert.Contains(" update StoricoChiamate set SIDTipoSoluzione3 = dbo.FNPrimoTipoSoluzione3Figlio(SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2)", Finale)
        Dim Modulo = GetType(SP).Assembly.GetType("LanleRix.StoredProcedures.Elenco_script_upgrade_350_finale")
        Dim Vuoti = From Metodo In Modulo.GetMethods() Where Metodo.Name.StartsWith("ScriptFinale_") AndAlso CStr(Metodo.Invoke(Nothing, Nothing)) = "" Select Passo = Metodo.Name.Substring(19) Order By Passo
        Assert.Equal({"CambiaValoriPredefinitiTipiProblema1", "CambiaValoriPredefinitiTipiSoluzione1", "CreaSoftwareProvidersPredefiniti", "PopolaStoricoChiamateChiuseValoriApprovazione"}, Vuoti)
    End Sub

End Class

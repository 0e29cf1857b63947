''' <summary>
''' 013 LanleRixCon.MetodiRemoti, 016 BrariDex.MetodiRemoti: the connectors' remote methods
''' on their settings under HKLM Software\GarbeVo\Connettori\LanleRixCon (Mono's emulated registry) and
''' their loggers. Each test starts and ends without the LanleRixCon key.
''' </summary>
Public Class MetodiRemotiImpostazioniTest
    Implements IDisposable

    Private Const CHIAVE_LANLERIXCON As String = "GarbeVo\Connettori\LanleRixCon"
    Private Shared ReadOnly RegistroEventi As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "MetodiRemotiImpostazioniEventLog")

    Public Sub New()
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_LANLERIXCON, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_LANLERIXCON, False)
    End Sub

    Private Shared Function MetodiConChiave() As LanleRixCon.MetodiRemoti.Metodi
        SoftwareChiaviRegistro().CreateSubKey(CHIAVE_LANLERIXCON).Close()
        Return New LanleRixCon.MetodiRemoti.Metodi
    End Function

    ' Renaming a share that is not there reports it as not present, not as a failed read.
    <Xunit.Theory>
    <Xunit.InlineData("ModificaDataShare20")>
    <Xunit.InlineData("ModificaDataShare")>
    <Xunit.InlineData("ModificaScriptShare")>
    Public Sub RinominaDiUnaShareAssenteLaDiceNonPresente(Metodo As String)
        Dim M = MetodiConChiave()
        M.AggiungiDataShare20("\\srv\dati", False)
        M.AggiungiScriptShare("\\srv\netlogon")
        Dim Esito As Object
        If Metodo = "ModificaDataShare20" Then
            Esito = M.ModificaDataShare20("\\srv\altra", "\\srv\nuova", False)
        ElseIf Metodo = "ModificaDataShare" Then
            Esito = M.ModificaDataShare("\\srv\altra", "\\srv\nuova")
        Else
            Esito = M.ModificaScriptShare("\\srv\altra", "\\srv\nuova")
        End If
        Xunit.Assert.Equal(If(Metodo = "ModificaScriptShare", "VALORE_SCRIPTSHARE_NON_PRESENTE", "VALORE_DATASHARE_NON_PRESENTE"), Esito.ToString())
    End Sub

    ' A share named with other case or spaces is the stored share: the site goes into it.
    <Xunit.Fact>
    Public Sub SitoAggiuntoAllaShareScrittaConSpaziFinisceNellaShareRegistrata()
        Dim M = MetodiConChiave()
        M.AggiungiDataShare20("\\srv\dati", False)
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneSiti.CREAZIONE_SITO_ESEGUITA, M.AggiungiSito(" \\SRV\Dati ", New LanleRixCon.MetodiRemoti.SitoAggiornamento("192168001000255255255000Sede")))
        Dim Letto As LanleRixCon.MetodiRemoti.SitoAggiornamento = Nothing
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneSiti.LETTURA_SITO_ESEGUITA, M.LeggiSito("\\srv\dati", 0, Letto))
        Xunit.Assert.Equal("192168001000255255255000Sede", Letto.ToString())
    End Sub

    ' Renaming a site in its own share, named with other case or spaces, is done in the stored share.
    <Xunit.Fact>
    Public Sub SitoRinominatoNellaShareScrittaConSpaziVieneModificato()
        Dim M = MetodiConChiave()
        M.AggiungiDataShare20("\\srv\dati", False)
        Dim Sito As New LanleRixCon.MetodiRemoti.SitoAggiornamento("192168001000255255255000Sede")
        M.AggiungiSito("\\srv\dati", Sito)
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneSiti.MODIFICA_SITO_ESEGUITA, M.ModificaSito(" \\SRV\Dati ", Sito, New LanleRixCon.MetodiRemoti.SitoAggiornamento("192168001000255255255000Filiale")))
        Dim Letto As LanleRixCon.MetodiRemoti.SitoAggiornamento = Nothing
        M.LeggiSito("\\srv\dati", 0, Letto)
        Xunit.Assert.Equal("192168001000255255255000Filiale", Letto.ToString())
        Xunit.Assert.Equal({"\\srv\dati"}, SoftwareChiaviRegistro().OpenSubKey(CHIAVE_LANLERIXCON & "\DataShares").GetValueNames())
    End Sub

    ' Without the connector key the update type reads fail with their own result.
    <Xunit.Theory>
    <Xunit.InlineData(False)>
    <Xunit.InlineData(True)>
    Public Sub SenzaChiaveIlTipoAggiornamentoRisultaLetturaFallita(Versione308 As Boolean)
        Dim M As New LanleRixCon.MetodiRemoti.Metodi
        Dim Tipo As LanleRixCon.MetodiRemoti.TipoAggiornamento, Sid As Guid, Crea, Floppy, Upload, Sistema As Boolean, Limite As Integer, Dominio As String = ""
        Dim Esito = If(Versione308, M.LeggiTipoAggiornamento308(Tipo, Sid, Crea, Limite, Dominio, Floppy, Upload, Sistema),
                                    M.LeggiTipoAggiornamento(Tipo, Sid, Crea, Limite, Dominio, Floppy, Upload))
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_FALLITA, Esito)
    End Sub

    ' An update asked for while the connector's settings cannot be read does not leave the service
    ' marked as running: the next request is not turned away.
    <Xunit.Theory>
    <Xunit.InlineData(False)>
    <Xunit.InlineData(True)>
    Public Sub AggiornamentoSenzaImpostazioniNonLasciaIlServizioInEsecuzione(Versione308 As Boolean)
        Dim M As New LanleRixCon.MetodiRemoti.Metodi
        Dim Prima = M.LeggiStatoServizioAggiornamento()
        For Volta = 1 To 2
            If Versione308 Then
                M.EseguiAggiornamentoOneWay308(LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS, Guid.Empty, False, 0, "", False, False, Date.Now)
            Else
                M.EseguiAggiornamentoOneWay(LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS, Guid.Empty, False, 0, "", False, Date.Now)
            End If
        Next
        Xunit.Assert.Equal(Prima, M.LeggiStatoServizioAggiornamento())
    End Sub

    ' A line forced under an SQL-only level goes to SQL only, not to the Windows event log.
    <Xunit.Theory>
    <Xunit.InlineData("013")>
    <Xunit.InlineData("016")>
    Public Sub RigaForzataConLivelloSoloSqlNonVaNelRegistroEventi(Parte As String)
        Dim Prima = Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE")
        If System.IO.Directory.Exists(RegistroEventi) Then System.IO.Directory.Delete(RegistroEventi, True)
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & RegistroEventi)
        Try
            If Parte = "013" Then
                Dim Log As New LanleRixCon.MetodiRemoti.LogEventi("np:nessuno", "LanleRix", 5, "PC01", LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL)
                Log.ScriviRigaLog(0, LanleRixCon.MetodiRemoti.TipoRigaLog.TIPO_INFO, "riga forzata", LanleRixCon.MetodiRemoti.TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
            Else
                Dim Log As New BrariDex.MetodiRemoti.LogEventi("np:nessuno", "LanleRix", 5, "PC01", BrariDex.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL)
                Log.ScriviRigaLog(0, BrariDex.MetodiRemoti.TipoRigaLog.TIPO_INFO, "riga forzata", BrariDex.MetodiRemoti.TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)
            End If
            ' The only entry left is the report (an Error) that the SQL log could not be written.
            Dim Righe = If(System.IO.Directory.Exists(RegistroEventi), System.IO.Directory.GetFiles(RegistroEventi, "*.log", System.IO.SearchOption.AllDirectories), {}).Select(Function(F) System.IO.File.ReadAllText(F)).ToList()
            Xunit.Assert.DoesNotContain(Righe, Function(R) R.Contains("EntryType: " & CInt(EventLogEntryType.Information)))
        Finally
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Prima)
            If System.IO.Directory.Exists(RegistroEventi) Then System.IO.Directory.Delete(RegistroEventi, True)
        End Try
    End Sub

    ' The inventory script writes each network card's WMI values escaped for its XML attributes.
    <Xunit.Fact>
    Public Sub LoScriptCodificaIValoriWmiDelleSchedeDiRete()
        Dim Righe As String() = LanleRixConTest.RigheScriptComuneXML()
        Xunit.Assert.DoesNotContain(Righe, Function(R) R.Contains("$Apici + $RecordWMI."))
    End Sub

End Class

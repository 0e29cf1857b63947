''' <summary>
''' 013 LanleRixCon.MetodiRemoti: the remote object the console reaches over TCP remoting, and the
''' connector settings, data shares, sites and script shares it keeps under HKLM
''' Software\GarbeVo\Connettori\LanleRixCon (Mono's emulated registry). The pieces that stood under
''' TalleEldedex.MetodiRemoti are reached here through LanleRixCon.MetodiRemoti.Metodi.
''' Each test starts and ends without the LanleRixCon key.
''' </summary>
Public Class LanleRixConTest
    Implements IDisposable

    ''' <summary>
    ''' The path is relative to the key that SoftwareChiaviRegistro returns.
    ''' </summary>
    Private Const CHIAVE_LANLERIXCON As String = "GarbeVo\Connettori\LanleRixCon"

    Public Sub New()
        ' With False, DeleteSubKeyTree does nothing when the key is absent. The same call
        ' therefore works before and after each test.
        EliminaChiave()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EliminaChiave()
    End Sub

    Private Shared Sub CreaChiave()
        ' Only the key's existence matters to the Metodi calls, so the key handle is closed at
        ' once.
        SoftwareChiaviRegistro().CreateSubKey(CHIAVE_LANLERIXCON).Close()
    End Sub

    Private Shared Sub EliminaChiave()
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_LANLERIXCON, False)
    End Sub

    <Xunit.Fact>
    Public Sub LaConsoleRaggiungeMetodiSuTcpEIlProbeSommaRisponde()
        ' Port 0 lets the system pick a free port. The channel's name keeps it apart from other
        ' channels, because registering a name twice throws.
        Dim Canale As New System.Runtime.Remoting.Channels.Tcp.TcpChannel(New Hashtable From {{"name", "LanleRixConTest"}, {"port", 0}}, Nothing, Nothing)
        System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(Canale, False)
        Dim Servito As New LanleRixCon.MetodiRemoti.Metodi
        Try
            ' Marshal publishes this one instance under the URI "Metodi". GetUrlsForUri then gives
            ' the full tcp URL with the port actually chosen.
            System.Runtime.Remoting.RemotingServices.Marshal(Servito, "Metodi")
            Dim Remoto = DirectCast(Activator.GetObject(GetType(LanleRixCon.MetodiRemoti.Metodi), Canale.GetUrlsForUri("Metodi")(0)), LanleRixCon.MetodiRemoti.Metodi)
            ' A transparent proxy shows that the calls below go over the TCP channel instead of
            ' straight to the instance.
            Xunit.Assert.True(System.Runtime.Remoting.RemotingServices.IsTransparentProxy(Remoto))
            Xunit.Assert.Equal(3, Remoto.Somma(1, 2))
            Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ATTESA, Remoto.LeggiStatoServizioAggiornamento())
        Finally
            ' The cleanup runs even when an assert fails. The instance is disconnected and the
            ' channel unregistered so that a later test can register the same channel name again.
            System.Runtime.Remoting.RemotingServices.Disconnect(Servito)
            System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(Canale)
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub TipoLoggingSalvatoERilettoConAlmenoUnGiornoDiLog()
        CreaChiave()
        Dim M As New LanleRixCon.MetodiRemoti.Metodi
        ' Zero days are passed here, but the read below gives 1, so the day count is kept at one
        ' or more.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.MODIFICA_TIPO_LOGGING_ESEGUITA, M.ImpostaTipoLogging(LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SQL, 0))
        Dim Tipo As LanleRixCon.MetodiRemoti.TipoLogging, Giorni As Integer
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA, M.LeggiTipoLogging(Tipo, Giorni))
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SQL, Tipo)
        Xunit.Assert.Equal(1, Giorni)
    End Sub

    <Xunit.Fact>
    Public Sub SenzaChiaveDelConnettoreLeLettureRipieganoSuiValoriMinimi()
        Dim M As New LanleRixCon.MetodiRemoti.Metodi
        ' Tipo starts at another value, so the assert below shows that a failed read still
        ' overwrites it with TIPO_CRITICAL_SYSTEM.
        Dim Tipo As LanleRixCon.MetodiRemoti.TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL, Giorni As Integer
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA, M.LeggiTipoLogging(Tipo, Giorni))
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM, Tipo)
        Dim Connessione, Async, Sleep As Short
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_FALLITA, M.LeggiInformazioniAvanzate20(Connessione, Async, Sleep))
        Xunit.Assert.Equal(30S, Connessione)
        ' Without the connector key, adding a data share fails at the step that creates the
        ' DataShares key.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.CREAZIONE_CHIAVE_DATASHARES_FALLITA, M.AggiungiDataShare20("\\srv\dati", False))
    End Sub

    <Xunit.Fact>
    Public Sub InformazioniAvanzateEPercorsoKiXtartSalvatiERiletti()
        CreaChiave()
        Dim M As New LanleRixCon.MetodiRemoti.Metodi
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_ESEGUITA, M.ImpostaInformazioniAvanzate20(45, 5, 2))
        Dim Connessione, Async, Sleep As Short
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA, M.LeggiInformazioniAvanzate20(Connessione, Async, Sleep))
        ' All three values come back as Short, in the same order in which they were set.
        Xunit.Assert.Equal({45S, 5S, 2S}, {Connessione, Async, Sleep})
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneKiXtart.MODIFICA_PERCORSO_KIXTART_ESEGUITA, M.ImpostaPercorsoKiXtart("C:\KiX\kix32.exe"))
        Dim Percorso As String = ""
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneKiXtart.LETTURA_PERCORSO_KIXTART_ESEGUITA, M.LeggiPercorsoKiXtart(Percorso))
        Xunit.Assert.Equal("C:\KiX\kix32.exe", Percorso)
    End Sub

    <Xunit.Fact>
    Public Sub TipoAggiornamentoELimitiSalvatiERiletti()
        CreaChiave()
        Dim M As New LanleRixCon.MetodiRemoti.Metodi
        Dim Organizzazione As Guid = Guid.NewGuid()
        ' The setter's arguments map to the reader's outputs in this order: True to Crea, 7 to
        ' Limite, "DOMINIO" to Dominio, False to Floppy, True to Upload, False to Sistema. That is
        ' why Crea And Upload is asserted.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA,
                           M.ImpostaTipoAggiornamento308(LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS, Organizzazione, True, 7, "DOMINIO", False, True, False))
        Dim Tipo As LanleRixCon.MetodiRemoti.TipoAggiornamento, Sid As Guid, Crea, Floppy, Upload, Sistema As Boolean, Limite As Integer, Dominio As String = ""
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_ESEGUITA,
                           M.LeggiTipoAggiornamento308(Tipo, Sid, Crea, Limite, Dominio, Floppy, Upload, Sistema))
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS, Tipo)
        Xunit.Assert.Equal(Organizzazione, Sid)
        Xunit.Assert.True(Crea And Upload)
        Xunit.Assert.Equal(7, Limite)
        Xunit.Assert.Equal("DOMINIO", Dominio)
    End Sub

    <Xunit.Fact>
    Public Sub PianificazioneEUltimaEsecuzioneSalvateERilette()
        CreaChiave()
        Dim M As New LanleRixCon.MetodiRemoti.Metodi
        ' After the enabled flag, the start time and 60 minutes come the days Monday to Sunday.
        ' True, False, True, False, False, False, True selects Monday, Wednesday and Sunday.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_ESEGUITA,
                           M.PianificaAggiornamentoCompleto(True, New Date(2000, 1, 1, 7, 30, 0), 60, True, False, True, False, False, False, True))
        Dim Abil, Lun, Mar, Mer, Gio, Ven, Sab, Dom As Boolean, Ora As Date, Minuti As Integer
        M.LeggiAggiornamentoCompleto(Abil, Ora, Minuti, Lun, Mar, Mer, Gio, Ven, Sab, Dom)
        Xunit.Assert.True(Abil And Lun And Mer And Dom)
        Xunit.Assert.False(Mar Or Gio Or Ven Or Sab)
        Xunit.Assert.Equal(60, Minuti)
        ' The last run is stored only to the minute: 23:05:40 reads back as 23:05:00.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA, M.ScriviUltimaEsecuzioneProcesso(New Date(2024, 2, 29, 23, 5, 40)))
        Dim Ultima As Date
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_ESEGUITA, M.LeggiUltimaEsecuzioneProcesso(Ultima))
        Xunit.Assert.Equal(New Date(2024, 2, 29, 23, 5, 0), Ultima)
    End Sub

    <Xunit.Fact>
    Public Sub LaPrimaDataShareDiventaPredefinitaESegueRinominaEdEliminazione()
        CreaChiave()
        Dim M As New LanleRixCon.MetodiRemoti.Metodi
        Dim Predefinita As Boolean
        ' The first share added to an empty list reports through the ByRef flag that it is now the
        ' default.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.CREAZIONE_VALORE_DATASHARE_ESEGUITA, M.AggiungiDataShare20("\\srv\dati", Predefinita))
        Xunit.Assert.True(Predefinita)
        ' Case and outer spaces are ignored when checking for duplicates, so " \\SRV\Dati "
        ' matches "\\srv\dati".
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.VALORE_DATASHARE_GIA_PRESENTE, M.AggiungiDataShare20(" \\SRV\Dati ", False))
        Dim Share As String = ""
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA, M.LeggiDataShare(0, Share))
        Xunit.Assert.Equal("\\srv\dati", Share)
        ' There is one share, so index 1 is past the end and the read fails.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_FALLITA, M.LeggiDataShare(1, Share))
        Dim SwDefault As Boolean
        ' Renaming the default share moves the default to the new path, as the read below shows.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.MODIFICA_VALORE_DATASHARE_ESEGUITA, M.ModificaDataShare20("\\srv\dati", "\\srv\nuovi", SwDefault))
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.LETTURA_VALORE_DEFAULT_DATASHARE_ESEGUITA, M.LeggiDefaultDataShare(Share))
        Xunit.Assert.Equal("\\srv\nuovi", Share)
        Dim NuovaPredefinita As String = "x"
        ' When the last share is deleted, the new default comes back as "".
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.ELIMINAZIONE_VALORE_DATASHARE_ESEGUITA, M.EliminaDataShare20("\\srv\nuovi", NuovaPredefinita))
        Xunit.Assert.Equal("", NuovaPredefinita)
    End Sub

    <Xunit.Fact>
    Public Sub UnSitoStaInUnaSolaDataShareESiRileggeDallaSuaStringa()
        CreaChiave()
        Dim M As New LanleRixCon.MetodiRemoti.Metodi
        M.AggiungiDataShare20("\\srv\a", False)
        M.AggiungiDataShare20("\\srv\b", False)
        Dim Sito As New LanleRixCon.MetodiRemoti.SitoAggiornamento("192168001000255255255000Sede")
        Xunit.Assert.Equal("192.168.1.0/24", Sito.Stringa())
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneSiti.CREAZIONE_SITO_ESEGUITA, M.AggiungiSito("\\srv\a", Sito))
        ' The same network under another name and in another share is refused, so the address and
        ' mask decide whether a site is already present.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneSiti.SITO_GIA_PRESENTE, M.AggiungiSito("\\srv\b", New LanleRixCon.MetodiRemoti.SitoAggiornamento("192168001000255255255000Altra")))
        Dim Letto As LanleRixCon.MetodiRemoti.SitoAggiornamento = Nothing
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneSiti.LETTURA_SITO_ESEGUITA, M.LeggiSito("\\srv\a", 0, Letto))
        ' ToString returns the form the site was built from.
        Xunit.Assert.Equal("192168001000255255255000Sede", Letto.ToString())
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneSiti.LETTURA_SITO_FALLITA, M.LeggiSito("\\srv\b", 0, Letto))
        ' The site is deleted by the same object that was added.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneSiti.ELIMINAZIONE_SITO_ESEGUITA, M.EliminaSito("\\srv\a", Sito))
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneSiti.LETTURA_SITO_FALLITA, M.LeggiSito("\\srv\a", 0, Letto))
    End Sub

    <Xunit.Fact>
    Public Sub ScriptShareAggiuntaUnaVoltaRilettaEdEliminata()
        CreaChiave()
        Dim M As New LanleRixCon.MetodiRemoti.Metodi
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneScriptShare.CREAZIONE_VALORE_SCRIPTSHARE_ESEGUITO, M.AggiungiScriptShare("\\srv\netlogon"))
        ' The duplicate check ignores case. The share keeps the casing it was first added with.
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneScriptShare.VALORE_SCRIPTSHARE_GIA_PRESENTE, M.AggiungiScriptShare("\\SRV\NETLOGON"))
        Dim Share As String = ""
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO, M.LeggiScriptShare(0, Share))
        Xunit.Assert.Equal("\\srv\netlogon", Share)
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneScriptShare.ELIMINAZIONE_VALORE_SCRIPTSHARE_ESEGUITO, M.EliminaScriptShare("\\srv\netlogon"))
        Xunit.Assert.Equal(LanleRixCon.MetodiRemoti.ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_FALLITO, M.LeggiScriptShare(0, Share))
    End Sub

    ' The lines of the KiXtart script body that every connector's inventory shares.
    Friend Shared Function RigheScriptComuneXML() As String()
        ' The MemoryStream is kept outside the Using block. Closing the StreamWriter flushes its
        ' text, and ToArray still works on a closed MemoryStream.
        Dim Flusso As New System.IO.MemoryStream
        Using Scrittore As New System.IO.StreamWriter(Flusso)
            Call New LanleRixCon.MetodiRemoti.Metodi().GeneraScriptKixtartComuneXML(Scrittore)
        End Using
        ' The StreamWriter's default UTF-8 writes no byte-order mark, so the first line begins
        ' with the script text. Splitting on both CRLF and LF works with either line ending.
        Return System.Text.Encoding.UTF8.GetString(Flusso.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.None)
    End Function

    <Xunit.Fact>
    Public Sub IlCorpoDelloScriptKiXtartApreIlFileXmlDellaPostazione()
        Dim Righe As String() = RigheScriptComuneXML()
        ' The first line opens file handle 1 on the workstation's XML file under $ReteOutput, with
        ' mode 0.
        Xunit.Assert.Equal("OPEN(1, ""$ReteOutput\$Workstation.xml"", 0)", Righe(0))
    End Sub

End Class

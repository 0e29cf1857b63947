''' <summary>
''' 016 BrariDex.MetodiRemoti: the remote object the console reaches over TCP remoting, and the connector
''' settings it keeps under HKLM Software\GarbeVo\Connettori\BrariDex (Mono's emulated registry).
''' Each test starts and ends without the BrariDex key.
''' </summary>
Public Class MetodiRemotiTest
    Implements IDisposable

    ''' <summary>
    ''' Relative to the Software key. Every test deletes the whole tree under this path, so no test
    ''' sees values written by another.
    ''' </summary>
    Private Const CHIAVE_BRARIDEX As String = "GarbeVo\Connettori\BrariDex"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this clean-up runs before every test, and
    ''' Dispose runs after it.
    ''' </summary>
    Public Sub New()
        EliminaChiave()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EliminaChiave()
    End Sub

    ''' <summary>
    ''' CreateSubKey opens the key if it exists and creates it if not, so callers can use it again
    ''' to overwrite values. The caller owns the returned key and must close it.
    ''' </summary>
    Private Shared Function CreaChiave() As Microsoft.Win32.RegistryKey
        Return SoftwareChiaviRegistro().CreateSubKey(CHIAVE_BRARIDEX)
    End Function

    ''' <summary>
    ''' False for throwOnMissingSubKey lets this run when the key is already gone, as it is after a
    ''' clean test.
    ''' </summary>
    Private Shared Sub EliminaChiave()
        SoftwareChiaviRegistro().DeleteSubKeyTree(CHIAVE_BRARIDEX, False)
    End Sub

    <Xunit.Fact>
    Public Sub LaConsoleRaggiungeMetodiSuTcpEIlProbeSommaRisponde()
        ' Port 0 lets the system pick a free port. GetUrlsForUri later gives the URL with the real
        ' port. The channel name must not clash with another registered channel.
        Dim Canale As New System.Runtime.Remoting.Channels.Tcp.TcpChannel(New Hashtable From {{"name", "MetodiRemotiTest"}, {"port", 0}}, Nothing, Nothing)
        System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(Canale, False)
        Dim Servito As New BrariDex.MetodiRemoti.Metodi
        Try
            ' Publishes this exact instance under the URI "Metodi", so the proxy below reaches the
            ' object the test holds.
            System.Runtime.Remoting.RemotingServices.Marshal(Servito, "Metodi")
            Dim Url As String = Canale.GetUrlsForUri("Metodi")(0)
            ' GetObject only builds a proxy. The first network round trip is the Somma call.
            Dim Remoto = DirectCast(Activator.GetObject(GetType(BrariDex.MetodiRemoti.Metodi), Url), BrariDex.MetodiRemoti.Metodi)
            ' Proves that Somma below goes through TCP remoting and is not a direct call.
            Xunit.Assert.True(System.Runtime.Remoting.RemotingServices.IsTransparentProxy(Remoto))
            Xunit.Assert.Equal(3, Remoto.Somma(1, 2))
        Finally
            ' Done in Finally so a failed assertion leaves neither the object published nor the
            ' named channel registered for later tests.
            System.Runtime.Remoting.RemotingServices.Disconnect(Servito)
            System.Runtime.Remoting.Channels.ChannelServices.UnregisterChannel(Canale)
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub TipoLoggingSalvatoERilettoConAlmenoUnGiornoDiLog()
        ' The key must exist first. The test after this one shows that both reads and writes of
        ' the logging type fail without it.
        CreaChiave().Close()
        Dim M As New BrariDex.MetodiRemoti.Metodi
        ' Zero days are passed, yet one is read back below, so the stored or read day count has a
        ' floor of one.
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestioneTipoLogging.MODIFICA_TIPO_LOGGING_ESEGUITA, M.ImpostaTipoLogging(BrariDex.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SQL, 0))
        Dim Tipo As BrariDex.MetodiRemoti.TipoLogging, Giorni As Short
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA, M.LeggiTipoLogging(Tipo, Giorni))
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SQL, Tipo)
        Xunit.Assert.Equal(1S, Giorni)
    End Sub

    <Xunit.Fact>
    Public Sub SenzaChiaveDelConnettoreIlLogRipiegaSuCriticiDiSistemaEScriverloFallisce()
        Dim M As New BrariDex.MetodiRemoti.Metodi
        ' These start values differ from the fallback values. That proves a failed read still
        ' overwrites both outputs, with TIPO_CRITICAL_SYSTEM and one day.
        Dim Tipo As BrariDex.MetodiRemoti.TipoLogging = BrariDex.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL, Giorni As Short = 9
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_FALLITA, M.LeggiTipoLogging(Tipo, Giorni))
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM, Tipo)
        Xunit.Assert.Equal(1S, Giorni)
        ' Writing fails as well, so ImpostaTipoLogging does not create the missing key.
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestioneTipoLogging.MODIFICA_TIPO_LOGGING_FALLITA, M.ImpostaTipoLogging(BrariDex.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL, 5))
    End Sub

    <Xunit.Fact>
    Public Sub PianificazioneCompletaSalvataERilettaConLOraDiOggi()
        CreaChiave().Close()
        Dim M As New BrariDex.MetodiRemoti.Metodi
        ' Only the time of day is kept. The test reads it back as 07:30 on today's date.
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_ESEGUITA,
                           M.PianificaAggiornamentoCompleto(True, New Date(2000, 1, 1, 7, 30, 0), 60, True, False, True, False, False, False, True))
        ' The seven day flags come in Monday-to-Sunday order, matching the arguments written
        ' above.
        Dim Abil, Lun, Mar, Mer, Gio, Ven, Sab, Dom As Boolean, Ora As Date, Minuti As Integer
        M.LeggiAggiornamentoCompleto(Abil, Ora, Minuti, Lun, Mar, Mer, Gio, Ven, Sab, Dom)
        Xunit.Assert.True(Abil)
        Xunit.Assert.Equal(Today.AddHours(7).AddMinutes(30), Ora)
        Xunit.Assert.Equal(60, Minuti)
        Xunit.Assert.Equal({True, False, True, False, False, False, True}, {Lun, Mar, Mer, Gio, Ven, Sab, Dom})
    End Sub

    <Xunit.Fact>
    Public Sub PianificazioneSenzaGiorniVieneSalvataDisabilitata()
        CreaChiave().Close()
        Dim M As New BrariDex.MetodiRemoti.Metodi
        ' Enabled is passed as True with no day chosen, yet the schedule is stored as disabled.
        M.PianificaAggiornamentoIncrementale(True, New Date(2000, 1, 1, 22, 5, 0), 15, False, False, False, False, False, False, False)
        Xunit.Assert.Equal("False", CStr(SoftwareChiaviRegistro().OpenSubKey(CHIAVE_BRARIDEX & "\Aggiornamento").GetValue("AIAbilitato")))
    End Sub

    <Xunit.Fact>
    Public Sub UltimaEsecuzioneSalvataAlMinutoEMaiScrittaDaIl1800()
        CreaChiave().Close()
        Dim M As New BrariDex.MetodiRemoti.Metodi
        Dim Letta As Date
        ' When nothing has been written, the read still succeeds and returns a fixed early default
        ' instead of failing.
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_ESEGUITA, M.LeggiUltimaEsecuzioneProcesso(Letta))
        Xunit.Assert.Equal(New Date(1800, 1, 1), Letta)
        ' Seconds are dropped on save: 10:15:42 is read back as 10:15:00.
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA, M.ScriviUltimaEsecuzioneProcesso(New Date(2024, 2, 29, 10, 15, 42)))
        M.LeggiUltimaEsecuzioneProcesso(Letta)
        Xunit.Assert.Equal(New Date(2024, 2, 29, 10, 15, 0), Letta)
    End Sub

    ' An incremental run that cannot reach RALBETO leaves the last-run time it started from.
    <Xunit.Fact>
    Public Sub AggiornamentoInterrottoLasciaLUltimaEsecuzionePrecedente()
        CreaChiave().Close()
        Dim M As New BrariDex.MetodiRemoti.Metodi
        ' Reflection replaces the private logger field with one aimed at the same unreachable
        ' server used for the run.
        Dim Log = GetType(BrariDex.MetodiRemoti.Metodi).GetField("LogEventi", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Log.SetValue(M, New BrariDex.MetodiRemoti.LogEventi("np:nessuno", "LanleRix", 1, "PC", BrariDex.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM))
        M.ScriviUltimaEsecuzioneProcesso(New Date(2024, 2, 29, 10, 15, 0))
        ' Every server argument is "np:nessuno", which fails at once, so the incremental run stops
        ' with SERVIZIO_INTERROTTO_INASPETTATAMENTE.
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE, M.EseguiAggiornamentoRALBETO40("np:nessuno", "LanleRix", 1, 1, 1, "np:nessuno", "RALBETO", BrariDex.MetodiRemoti.EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE, BrariDex.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS, Guid.Empty, False, 0, "", "g"))
        Dim Letta As Date
        M.LeggiUltimaEsecuzioneProcesso(Letta)
        ' The interrupted run did not move the last-run time.
        Xunit.Assert.Equal(New Date(2024, 2, 29, 10, 15, 0), Letta)
    End Sub

    <Xunit.Fact>
    Public Sub TimeoutSalvatiERilettiEUnConnectionTimeOutIllegibileRiportaTuttiAiMinimi()
        CreaChiave().Close()
        Dim M As New BrariDex.MetodiRemoti.Metodi
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_ESEGUITA, M.ImpostaInformazioniAvanzate20(45, 120, 500))
        ' In order, these are the connection timeout, the async timeout and the sleep value.
        Dim Conn, Async, Sleep As Short
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA, M.LeggiInformazioniAvanzate20(Conn, Async, Sleep))
        Xunit.Assert.Equal({45S, 120S, 500S}, {Conn, Async, Sleep})
        ' 40000 is above the Short maximum of 32767, so the stored connection timeout cannot be
        ' read back as a Short.
        M.ImpostaInformazioniAvanzate20(40000, 120, 500)
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_FALLITA, M.LeggiInformazioniAvanzate20(Conn, Async, Sleep))
        ' One unreadable value resets all three to 30, 0 and 0, not just the bad one.
        Xunit.Assert.Equal({30S, 0S, 0S}, {Conn, Async, Sleep})
    End Sub

    <Xunit.Fact>
    Public Sub VersioneConnettoreDalProductVersionConLaBuildDivisaPerCento()
        Using Chiave = CreaChiave()
            ' The third part is split by 100: build 1205 becomes build 12, revision 5.
            Chiave.SetValue("ProductVersion", "3.5.1205")
        End Using
        Xunit.Assert.Equal(New Version(3, 5, 12, 5), New BrariDex.MetodiRemoti.Metodi().VersioneConnettore())
        Using Chiave = CreaChiave()
            Chiave.SetValue("ProductVersion", "3.5.1200")
        End Using
        ' Build 1200 gives revision 0, and that is returned as a three-part version, since
        ' Version(3, 5, 12) has no revision.
        Xunit.Assert.Equal(New Version(3, 5, 12), New BrariDex.MetodiRemoti.Metodi().VersioneConnettore())
    End Sub

    <Xunit.Fact>
    Public Sub LinguaDelServizioLettaOppureInglese()
        Using Chiave = CreaChiave()
            Chiave.SetValue("DefaultCulture", "it-IT")
        End Using
        Dim M As New BrariDex.MetodiRemoti.Metodi
        Dim Cultura As Globalization.CultureInfo = Nothing
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestioneDefaultCulture.LETTURA_DEFAULT_CULTURE_ESEGUITA, M.LeggiDefaultCulture(Cultura))
        Xunit.Assert.Equal("it-IT", Cultura.Name)
        ' The key must be opened writable for DeleteValue to work on it.
        SoftwareChiaviRegistro().OpenSubKey(CHIAVE_BRARIDEX, True).DeleteValue("DefaultCulture")
        ' With the value gone, the read reports failure and falls back to en-US instead of keeping
        ' the earlier culture.
        Xunit.Assert.Equal(BrariDex.MetodiRemoti.ReturnGestioneDefaultCulture.LETTURA_DEFAULT_CULTURE_FALLITA, M.LeggiDefaultCulture(Cultura))
        Xunit.Assert.Equal("en-US", Cultura.Name)
    End Sub

    <Xunit.Fact>
    Public Sub DatiDellaMacchinaNormalizzatiPrimaDellInvioALanleRix()
        Dim M As New BrariDex.MetodiRemoti.Metodi
        ' Returns the part after the backslash. A name with no domain part gives an empty string,
        ' not the name itself.
        Xunit.Assert.Equal("mario", M.EliminaDominio("DOMINIO\mario"))
        Xunit.Assert.Equal("", M.EliminaDominio("mario"))
        ' Every occurrence of the given character is removed.
        Xunit.Assert.Equal("001122AABBCC", M.EliminaCarattere("00:11:22:AA:BB:CC", ":"))
        ' Letters are stripped, and digits and dots are kept.
        Xunit.Assert.Equal("5.00", M.TogliLettere("v5.00"))
        Xunit.Assert.True(M.IsIPv4("10.0.0.1"))
        ' An IPv6 literal is rejected, as is the dotted host name in the other test file.
        Xunit.Assert.False(M.IsIPv4("fe80::1"))
    End Sub

End Class

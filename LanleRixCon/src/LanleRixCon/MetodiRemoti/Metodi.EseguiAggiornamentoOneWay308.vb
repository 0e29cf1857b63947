' Runs one pass of the connector's update job and reports on it only through class-level status
' fields and the event log. It first claims a run flag under a lock and reads the connection and
' culture settings. It then checks that the connector's version meets the minimum the database
' asks for. Next it walks every configured data share twice: the first pass only counts the *.xml
' files, and the second parses each file into one OggettoHardware and passes it to the
' database-update method that matches the internal database version. Files whose object is created
' or updated are deleted, optionally after being uploaded; files that fail are handed to the
' unloadable or unreadable helpers. The run flag is cleared when the run ends, whether it
' finished, failed to read its configuration or threw.
Imports LanleRix.StoredProcedures
Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports System.Xml

Namespace LanleRixCon.MetodiRemoti
Partial Public Class Metodi
    Inherits MarshalByRefObject

#Region "Thread Aggiornamento"
    ''' <summary>
    ''' Marked OneWay for .NET Remoting, so a remote caller gets control back at once and never
    ''' receives a return value or an exception. Results surface only through
    ''' StatoServizioAggiornamento, PercentualeEsecuzioneServizioAggiornamento, FileXMLCorrente and
    ''' the event log. The limit parameters are passed on to the database-update method, and
    ''' TipoAggiornamento is passed too except on the newest path. SwUploadFileDatiXML chooses
    ''' between plain deletion and upload-then-delete. SwCaricaAncheApplicazioniDiSistema lets
    ''' system-component applications through. DataOraProssimoAggiornamento is only echoed in the
    ''' closing log row.
    ''' </summary>
    <System.Runtime.Remoting.Messaging.OneWay()> Public Sub EseguiAggiornamentoOneWay308(ByVal TipoAggiornamento As TipoAggiornamento, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, ByVal SwUploadFileDatiXML As Boolean, ByVal SwCaricaAncheApplicazioniDiSistema As Boolean, ByVal DataOraProssimoAggiornamento As DateTime)
        'Parametri connessione e log eventi
        Dim ServerName As String = ""
        ' Server and database names start empty and are handed to the registry reader with the
        ' other connection values. They are then reused for the event log, the minimum-version
        ' query, every database update and the upload.
        Dim DbName As String = ""
        ' Starts at 30 and is passed to the registry reader along with the other connection
        ' values. The SP object below is first built with this starting value and rebuilt once the
        ' registry read is done.
        Dim CommandTimeOut As Short = 30
        Dim SqlAuthentication As Short
        Dim TipoConnessione As Short
        ' Italian is the starting culture. After the registry read, a Nothing culture falls back
        ' to it-IT again, and if the database default culture cannot be read later, it-IT is
        ' forced once more.
        Dim CultureParam As CultureInfo = New CultureInfo("it-IT")
        Dim DTFormatInfo As DateTimeFormatInfo
        Dim DateFormatShort As String
        Dim DateFormatLong As String
        Dim DateTimeFormatShort As String
        ' This starting pattern is replaced by the culture's long date pattern plus its short time
        ' pattern before the closing log row formats the next scheduled run, so it only matters if
        ' that replacement is skipped.
        Dim DateTimeFormatLong As String = "dddd d MMMM yyyy - HH:mm"
        ' Per-section skip switches: True means the matching XML list was empty or could not be
        ' opened, so its children are not read. The IPv4 and IPv6 switches instead mean that no
        ' address of that family has been taken yet, and each turns False once the first one is
        ' stored.
        Dim SwBloccoIP As Boolean = False
        Dim SwBloccoIPv4 As Boolean = True
        Dim SwBloccoIPv6 As Boolean = True
        Dim IndirizzoIPRilevato As String = ""
        Dim SwBloccoApplicazioni As Boolean = False
        Dim SwBloccoModuliHardware As Boolean = False
        Dim SwBloccoProcessori As Boolean = False
        ' Starts True, but every file sets it again from the interface list before that list is
        ' read, so the starting value never affects parsing.
        Dim SwBloccoInterfacce As Boolean = True
        Dim SwBloccoAmministratori As Boolean = False
        Dim SwBloccoProfiliLocali As Boolean = False
        Dim SwBloccoDischiFisici As Boolean = False
        Dim SwBloccoDischiLogici As Boolean = False
        Dim SwBloccoServizi As Boolean = False
        ' Short counters rebuilt from the processor list of each file. They are copied onto the
        ' object only when that list is present and not self-closing.
        Dim NumeroCPU As Short
        Dim NumeroCore As Short
        Dim NumeroCPULogici As Short
        ' Three versions drive the compatibility gate: the minimum the database requires, the
        ' value the running connector is compared as, and the connector version read from the
        ' registry.
        Dim CurrentMinLanleRixConVersion As New Version(0, 0, 0)
        Dim DatabaseConnectorMinVersion As New Version(0, 0, 0)
        Dim ConnectorVersion As New Version(0, 0, 0)
        ' Taken once per run and written to configuration as the time this process last started.
        Dim DataEsecuzioneCorrente As DateTime
        Dim RigaLogCorrente As String = ""
        ' IndiceDataShare walks the configured share list from 0 until LeggiDataShare stops
        ' reporting success. NumeroRigaDataShare keeps the first pass's total as the progress
        ' denominator. NumeroFile counts files in both passes and is reset in between.
        ' NumeroAggiornamentiFile counts only the files whose object was created or updated.
        Dim IndiceDataShare As Integer
        Dim NumeroRigaDataShare As Long
        Dim NumeroFile As Long
        Dim NumeroAggiornamentiFile As Long
        ' Has two roles. During counting and share enumeration it stops the loops for good. In the
        ' per-file loop it only marks the current file as failed, and it is reset to False before
        ' the next name is fetched.
        Dim SwTerminaEsecuzione As Boolean = False
        ' Sticky error mark: nothing in the method sets it back to False. At the end it decides
        ' between completed correctly and completed with errors.
        Dim SwErroreDurantiLElaborazione As Boolean = False
        Dim MessaggioEccezione As String = ""
        Dim PathDataShareCorrente As String = ""
        Dim NomeFileCorrente As String = ""
        ' Starts as Nothing. The close calls in the outer handler are each wrapped in their own
        ' Try, so closing a reader that was never opened throws into an empty catch and is
        ' ignored.
        Dim FS As StreamReader = Nothing
        Dim XTR As XmlTextReader
        ' oggetto is recreated for each file and collects everything read from it before the
        ' single database update for that file. The other holders are recreated for each XML child
        ' and added to oggetto.
        Dim oggetto As OggettoHardware
        Dim profilo As OggettoHardwareProfiloLocale
        Dim discoFisico As OggettoHardwareDiscoFisico
        Dim discoLogico As OggettoHardwareDiscoLogico
        Dim servizio As OggettoHardwareServizioDemone
        Dim applicazione As OggettoHardwareComponenteSoftware
        Dim moduloHardware As OggettoHardwareComponenteHardware
        ' Scratch text and flag for optional application attributes. The flag, not the text,
        ' decides whether the value is used, because a missing attribute leaves the text holding
        ' whatever the previous attribute read.
        Dim StringaAttributoOpzionale As String = ""
        Dim SwErroreAttributoOpzionale As Boolean = False
        Dim ReturnGestioneAggiornamento As ReturnGestioneAggiornamento
        ' Per-share subfolder state. The two paths are rebuilt for every share, and the one error
        ' flag is reset and reused for both the unreadable and the unloadable existence checks.
        Dim SwErroreDirectoryUnreadable As Boolean = False
        Dim PathDirectoryUnreadable As String = ""
        Dim PathDirectoryUnloadable As String = ""
        Dim SwDirectoryUnreadableEsistenteOCreataCorrettamente As Boolean = False
        Dim SwDirectoryUnloadableEsistenteOCreataCorrettamente As Boolean = False
        Dim StringaLingua As String = ""
        ' Built with the starting timeout of 30 before the configuration is read. It is replaced
        ' after the registry read.
        Dim SP As New LanleRix.StoredProcedures.SP(CommandTimeOut)
        ' Source of the connector's own registry configuration, read before any database work.
        Dim ChiaviRegistro As New LanleRix.Registry.ChiaviRegistro
        Dim NomeInterfaccia As String = ""
        Dim IndirizzoMAC As String = ""
        ' The full administrator text plus the machine and user parts taken from it by splitting
        ' on slashes.
        Dim NomeAmministratore As String = ""
        Dim MacchinaDiDominio As String = ""
        Dim UtenteDiDominio As String = ""
        ' Appears only inside the DEBUG tag of the unexpected-termination log row, zero-padded to
        ' four digits.
        Dim riga As Integer = 0
        Try
            Dim SwAvviaAggiornamento As Boolean
            ' Only the test-and-set is locked. The call that finds the flag False sets it and
            ' runs. Any call that arrives while it is True does not run and only reports the
            ' service as in progress. Clearing the flag at the end happens outside the lock.
            SyncLock BloccoServizioAggiornamento
                SwAvviaAggiornamento = (SwServizioAggiornamentoInEsecuzione = False)
                SwServizioAggiornamentoInEsecuzione = True
            End SyncLock
            ' Any call that did not win the test-and-set skips everything below and reaches the
            ' final Else.
            If SwAvviaAggiornamento Then
                'Leggo i parametri di configurazione diretti del connettore e imposto le informazioni riguardanti connessione e log eventi
                If ChiaviRegistro.LeggiChiaveLMGarbevoConnettoriLanleRixCon(ServerName, DbName, CommandTimeOut, SqlAuthentication, TipoConnessione, CultureParam) = False Then
                    System.Diagnostics.EventLog.WriteEntry(My.Resources.LanleRix_Connector, My.Resources.Impossibile_leggere_i_parametri_di_configurazione_del_connettore_Il_processo_di_aggiornamento_richiesto_non_può_essere_eseguito, EventLogEntryType.Error)
                    SwServizioAggiornamentoInEsecuzione = False
                    Exit Sub
                Else
                    'Determino le impostazioni legate alla lingua
                    If CultureParam Is Nothing Then
                        'Se non sono state configurate impostazioni relative alla lingua del log eventi e della data, imposto il default italiano
                        Thread.CurrentThread.CurrentUICulture = New CultureInfo("it-IT")
                        ' Both the UI culture and the formatting culture are set. My.Resources
                        ' texts follow the UI culture, and dates and numbers follow the formatting
                        ' culture, so log text and values stay in one language.
                        Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
                        CultureParam = New CultureInfo("it-IT")
                    Else
                        'Altrimenti imposto l'interfaccia utente e l'area locale scelta
                        Thread.CurrentThread.CurrentUICulture = CultureParam
                        Thread.CurrentThread.CurrentCulture = CultureParam
                    End If
                    ' Formats come from the chosen culture. The short and long date-time forms
                    ' each append " - " and the short time pattern, so a long date pattern P with
                    ' time pattern T gives "P - T".
                    DTFormatInfo = CultureParam.DateTimeFormat
                    With DTFormatInfo
                        'Imposto i formati della data
                        DateFormatShort = .ShortDatePattern
                        DateFormatLong = .LongDatePattern
                        DateTimeFormatShort = .ShortDatePattern & " - " & .ShortTimePattern
                        DateTimeFormatLong = .LongDatePattern & " - " & .ShortTimePattern
                    End With
                    'Imposto oggetto per la lettura delle informazioni
                    SP = New LanleRix.StoredProcedures.SP(CommandTimeOut)
                    'Imposto parametri del thread
                    StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ESECUZIONE
                    PercentualeEsecuzioneServizioAggiornamento = 0
                    ' LeggiTipoLogging fills the class-level TipoLogEventi and
                    ' GiorniCancellazioneLog. If it does not report success, the level falls back
                    ' to TIPO_CRITICAL_SYSTEM and the log is still opened with that level.
                    If Me.LeggiTipoLogging(TipoLogEventi, GiorniCancellazioneLog) <> ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
                        TipoLogEventi = TipoLogging.TIPO_CRITICAL_SYSTEM
                    End If
                    ' The event log is a class-level object rebuilt for every run from the
                    ' registry connection data and this machine's name. Every later ScriviRigaLog
                    ' goes through it, including the calls in the outer handler.
                    LogEventi = New LogEventi(ServerName, DbName, CommandTimeOut, System.Environment.MachineName, TipoLogEventi)
                    ' Taken after logging is ready and before any file work, so the start time
                    ' recorded below comes before every file handled in this run.
                    DataEsecuzioneCorrente = Now
                    'Inizializzo il log eventi
                    RigaLogCorrente = My.Resources.Inizio_processo_di_aggiornamento & "."
                    ' The start row and the two final summary rows pass True as the last optional
                    ' argument. Ordinary progress rows leave it out.
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO, , True)
                    'Prima di iniziare con l'aggiornamento è necessario controllare che la versione del connettore in esecuzione sia coerente con la versione minima del DB
                    CurrentMinLanleRixConVersion = RecuperaVersioneMinimaConnettore(ServerName, DbName, CommandTimeOut, "select dbo.FNVersioneMinimaLanleRixCon()")
                    ConnectorVersion = LeggiVersioneTalleEldedexDaRegistry()
                    'Calcolo il numero di versione del connettore in base al fatto che sia compilato da Visual Studio in versione di debug (revisione = 0) oppure release (revisione <> 0)
                    If ConnectorVersion.Revision <> 0 Then
                        ' The three-part constructor leaves Revision at -1, so the value compared
                        ' against the database minimum never carries a revision.
                        DatabaseConnectorMinVersion = New Version(ConnectorVersion.Major, ConnectorVersion.Minor, ConnectorVersion.Build + 1)
                    Else
                        DatabaseConnectorMinVersion = ConnectorVersion
                    End If
                    ' Version comparison goes field by field from Major down. When the connector
                    ' falls short, the whole file phase is skipped, only the incompatibility rows
                    ' are written, and no share is touched.
                    If DatabaseConnectorMinVersion >= CurrentMinLanleRixConVersion Then
                        'Se è necessario lo scrivo nella tabella di configurazione l'istante in cui è stato iniziato il processo di aggiornamento (per avere canali che forniscano le date in ordine)
                        If ScriviUltimaEsecuzioneProcesso(DataEsecuzioneCorrente) <> ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA Then
                            RigaLogCorrente = My.Resources.Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso & "."
                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                        End If
                        'Loggo la scelta fatta riguardo all'upload dei file XML degli oggetti letti
                        If SwUploadFileDatiXML = True Then
                            RigaLogCorrente = My.Resources.I_file_di_dati_saranno_allegati_agli_oggetti_del_database & "."
                        Else
                            RigaLogCorrente = My.Resources.I_file_di_dati_saranno_eliminati_una_volta_aggiornati_gli_oggetti_del_database & "."
                        End If
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                        'Imposto la lingua scelta
                        If LeggiDefaultCulture(CultureParam) <> ReturnGestioneDefaultCulture.LETTURA_DEFAULT_CULTURE_ESEGUITA Then CultureParam = New CultureInfo("it-IT")
                        Thread.CurrentThread.CurrentUICulture = CultureParam
                        Thread.CurrentThread.CurrentCulture = CultureParam
                        ' The culture name is added to the row, so the log itself records which
                        ' language its later rows use.
                        RigaLogCorrente = My.Resources.La_lingua_del_log_eventi_è_impostata_su & " (" & CultureParam.ToString & ")."
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                        'Effettuo l'aggiornamento dal file XML
                        IndiceDataShare = 0
                        NumeroFile = 0
                        SwTerminaEsecuzione = False
                        'Ciclo sulla lista delle DataShare
                        While SwTerminaEsecuzione = False And Me.LeggiDataShare(IndiceDataShare, PathDataShareCorrente) = ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA
                            Try
                                ' Dir with a pattern starts a new enumeration. Each later Dir()
                                ' with no arguments returns the next match, and an empty string
                                ' when none are left. That enumeration state belongs to the Dir
                                ' function rather than to the share, so every pass restarts it per
                                ' share.
                                NomeFileCorrente = Dir(PathDataShareCorrente & "\*.xml", vbNormal)
                            Catch ex As Exception
                                ' An unreadable share stops the count. Through the flag check
                                ' after the loop, it also cancels the whole second pass.
                                SwTerminaEsecuzione = True
                                SwErroreDurantiLElaborazione = True
                                RigaLogCorrente = My.Resources.Errore_durante_la_lettura_della_cartella & " " & PathDataShareCorrente & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                            End Try
                            'Ciclo di conta per poter leggere il numero di file da leggere
                            While SwTerminaEsecuzione = False And NomeFileCorrente <> ""
                                ' Example: a share holding three matching files yields three names
                                ' and then an empty string, adding 3 to NumeroFile before the next
                                ' share is read.
                                NumeroFile += 1
                                Try
                                    ' A failure while moving to the next name also ends the count
                                    ' for every share and marks the run as failed.
                                    NomeFileCorrente = Dir()
                                Catch ex As Exception
                                    SwTerminaEsecuzione = True
                                    SwErroreDurantiLElaborazione = True
                                    RigaLogCorrente = My.Resources.Errore_durante_l_enumerazione_dei_file_da_leggere_nella_cartella & " " & PathDataShareCorrente & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                End Try
                            End While
                            ' Moving to the next index is the only way the share loop advances.
                            ' LeggiDataShare then decides whether that index exists.
                            IndiceDataShare += 1
                        End While
                        ' Only a clean count allows the second pass. A count of 0 skips it, and
                        ' the run still closes as successful with 0 objects.
                        If SwTerminaEsecuzione = False Then
                            RigaLogCorrente = My.Resources.Il_conteggio_dei_file_da_leggere_è_completato & ". " & My.Resources.Il_totale_dei_file_da_leggere_è & " " & NumeroFile & "."
                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                            If NumeroFile > 0 Then
                                ' The total is kept as the percentage denominator before
                                ' NumeroFile is reset. Because this branch requires a total above
                                ' 0, the division in the progress step cannot be by zero.
                                NumeroRigaDataShare = NumeroFile
                                SwTerminaEsecuzione = False
                                'Apro la lista delle DataShare
                                IndiceDataShare = 0
                                NumeroFile = 0
                                NumeroAggiornamentiFile = 0
                                'Ciclo sulla lista delle DataShare
                                While SwTerminaEsecuzione = False And Me.LeggiDataShare(IndiceDataShare, PathDataShareCorrente) = ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA
                                    RigaLogCorrente = My.Resources.Lettura_cartella_condivisa & " " & PathDataShareCorrente
                                    ' This row carries the directory type and the share path as
                                    ' extra arguments, unlike most rows, which use NESSUN_OGGETTO.
                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, RigaLogCorrente, TipoOggettoRigaLog.OGGETTO_DIRECTORY, PathDataShareCorrente)
                                    'Definisco path e imposto a true la presenza della directory per i file che non verranno correttamente caricati e che andranno spostati nella cartella unreadable
                                    PathDirectoryUnreadable = PathDataShareCorrente & "\unreadable"
                                    PathDirectoryUnloadable = PathDataShareCorrente & "\unloadable"
                                    SwErroreDirectoryUnreadable = False
                                    Try
                                        'Controllo se la directory unreadable è già presente e nel caso la creo
                                        SwDirectoryUnreadableEsistenteOCreataCorrettamente = System.IO.Directory.Exists(PathDirectoryUnreadable)
                                    Catch ex As Exception
                                        SwErroreDirectoryUnreadable = True
                                        RigaLogCorrente = My.Resources.Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_leggibili_su & " " & PathDataShareCorrente & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                    End Try
                                    ' Creation is tried only when the check itself succeeded and
                                    ' reported the folder missing. A creation failure is logged as
                                    ' critical without stopping the share or marking the run as
                                    ' failed.
                                    If SwDirectoryUnreadableEsistenteOCreataCorrettamente = False And SwErroreDirectoryUnreadable = False Then
                                        Try
                                            System.IO.Directory.CreateDirectory(PathDirectoryUnreadable)
                                            SwDirectoryUnreadableEsistenteOCreataCorrettamente = True
                                        Catch ex As Exception
                                            SwDirectoryUnreadableEsistenteOCreataCorrettamente = False
                                            RigaLogCorrente = My.Resources.Errore_durante_la_creazione_della_cartella_dei_file_non_leggibili_su & " " & PathDataShareCorrente & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                        End Try
                                    End If
                                    'Definisco path e imposto a true la presenza della directory per i file che non verranno correttamente caricati e che andranno spostati nella cartella unloadable
                                    SwErroreDirectoryUnreadable = False
                                    Try
                                        'Controllo se la directory unloadable è già presente e nel caso la creo
                                        SwDirectoryUnloadableEsistenteOCreataCorrettamente = System.IO.Directory.Exists(PathDirectoryUnloadable)
                                    Catch ex As Exception
                                        SwErroreDirectoryUnreadable = True
                                        RigaLogCorrente = My.Resources.Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_caricabili_su & " " & PathDataShareCorrente & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                    End Try
                                    If SwDirectoryUnloadableEsistenteOCreataCorrettamente = False And SwErroreDirectoryUnreadable = False Then
                                        Try
                                            System.IO.Directory.CreateDirectory(PathDirectoryUnloadable)
                                            SwDirectoryUnloadableEsistenteOCreataCorrettamente = True
                                        Catch ex As Exception
                                            SwDirectoryUnloadableEsistenteOCreataCorrettamente = False
                                            RigaLogCorrente = My.Resources.Errore_durante_la_creazione_della_cartella_dei_file_non_caricabili_su & " " & PathDataShareCorrente & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                        End Try
                                    End If
                                    'Apro il primo file della DataShare
                                    Try
                                        ' Restarts Dir for this share, which also discards
                                        ' whatever enumeration the counting pass left open. A
                                        ' failure here logs a critical row and stops every
                                        ' remaining share.
                                        NomeFileCorrente = Dir(PathDataShareCorrente & "\*.xml", vbNormal)
                                    Catch ex As Exception
                                        SwTerminaEsecuzione = True
                                        SwErroreDurantiLElaborazione = True
                                        RigaLogCorrente = My.Resources.Impossibile_ottenere_il_nome_del_primo_file_della_cartella & " " & PathDataShareCorrente & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                    End Try
                                    If NomeFileCorrente <> "" Then
                                        ' FileXMLCorrente is a class-level field kept in step with
                                        ' the file being read, so it always names the file this
                                        ' loop is working on.
                                        FileXMLCorrente = NomeFileCorrente
                                    End If
                                    'Ciclo sulla lista dei file di una DataShare
                                    While SwTerminaEsecuzione = False And NomeFileCorrente <> ""
                                        NumeroFile += 1
                                        ' Int truncates. With 8 files counted, the third file
                                        ' gives Int(3 / 8 * 100) = Int(37.5) = 37.
                                        PercentualeEsecuzioneServizioAggiornamento = Int((NumeroFile / NumeroRigaDataShare) * 100)
                                        ' The file name prefixed with "->" starts every row about
                                        ' this file, so all rows for one file can be found by that
                                        ' prefix.
                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Lettura_file & " " & NomeFileCorrente
                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                        Try
                                            ' A file that cannot be opened marks the run as failed
                                            ' and skips parsing. Because the flag is reset before
                                            ' the next Dir(), the loop goes on with the next file,
                                            ' and this one is neither updated nor moved.
                                            FS = New System.IO.StreamReader(PathDataShareCorrente & "\" & NomeFileCorrente)
                                        Catch ex As Exception
                                            SwTerminaEsecuzione = True
                                            SwErroreDurantiLElaborazione = True
                                            RigaLogCorrente = My.Resources.Errori_durante_la_creazione_dello_StreamReader_per_il_file & " " & PathDataShareCorrente & "\" & NomeFileCorrente & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                        End Try
                                        ' Everything from here down to the database step runs only
                                        ' for a file whose stream opened.
                                        If SwTerminaEsecuzione = False Then
                                            'Inizializzo le variabili
                                            oggetto = New OggettoHardware
                                            ' The full path is kept on the object. It is also what
                                            ' the critical row carries when deletion fails.
                                            oggetto.NomeFileTesto = PathDataShareCorrente & "\" & NomeFileCorrente
                                            'Apro il file XML relativo al file corrente dello stream sulla DataShare
                                            Try
                                                ' The XML reader wraps the StreamReader's underlying
                                                ' stream. Clearing XmlResolver stops the reader from
                                                ' loading external resources such as DTDs or
                                                ' external entities.
                                                XTR = New XmlTextReader(FS.BaseStream)
                                                XTR.XmlResolver = Nothing
                                            Catch ex As Exception
                                                ' If the XML reader cannot be built, the file is
                                                ' marked failed. The code below, including the move
                                                ' to the unreadable folder, is skipped for it, and
                                                ' it stays in the share.
                                                SwTerminaEsecuzione = True
                                                SwErroreDurantiLElaborazione = True
                                                MessaggioEccezione = ex.Message
                                                RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                            End Try
                                            If SwTerminaEsecuzione = False Then
                                                Dim Nodo As XmlNode
                                                'Itero sul file finchè non è terminato
                                                While XTR.EOF = False And SwTerminaEsecuzione = False
                                                    Try
                                                        ' A malformed file makes Read throw. The stop flag
                                                        ' then ends the loop, and after the readers are
                                                        ' closed the file goes to SpostaFileIlleggibile.
                                                        XTR.Read()
                                                    Catch ex As Exception
                                                        SwTerminaEsecuzione = True
                                                        SwErroreDurantiLElaborazione = True
                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_la_lettura_del_file_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                    End Try
                                                    If SwTerminaEsecuzione = False Then
                                                        ' UCase makes the element name match
                                                        ' case-insensitively, so <oggetto> and <Oggetto> are
                                                        ' both accepted.
                                                        Select Case UCase(XTR.Name)
                                                            Case "OGGETTO"
                                                                ' A new XmlDocument is created for every OGGETTO
                                                                ' element and serves only as the factory for
                                                                ' ReadNode.
                                                                Dim XMLDocument As New Xml.XmlDocument
                                                                'Assegno il nodo alle mie variabili
                                                                Try
                                                                    ' ReadNode loads the current element and its whole
                                                                    ' subtree into a node, then moves the reader past
                                                                    ' the element's end. All field reads below work on
                                                                    ' that in-memory node, not on the stream.
                                                                    Nodo = XMLDocument.ReadNode(XTR)
                                                                Catch ex As Exception
                                                                    ' A subtree that cannot be loaded is treated like a
                                                                    ' read error: the file stops parsing and is handed
                                                                    ' to SpostaFileIlleggibile.
                                                                    SwTerminaEsecuzione = True
                                                                    SwErroreDurantiLElaborazione = True
                                                                    RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_nodo_XML_del_file_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                End Try
                                                                ' Pattern for every scalar below: a missing element
                                                                ' makes Item return Nothing, and a missing attribute
                                                                ' makes Attributes return Nothing. Reading Value or
                                                                ' InnerText then throws into the field's own catch,
                                                                ' which stores a default and logs, so one bad field
                                                                ' never stops the file.
                                                                If SwTerminaEsecuzione = False Then
                                                                    'Inizio lettura nodo oggetto
                                                                    '----------------------------------------------------------------------------------------
                                                                    'Inserisco i dati della data
                                                                    'Anno
                                                                    Try
                                                                        ' The attribute text is assigned straight to the
                                                                        ' property. A missing Data element, a missing Anno
                                                                        ' attribute or text that cannot be converted all
                                                                        ' land in the catch, which stores the fallback year
                                                                        ' 1800 with a warning.
                                                                        oggetto.AnnoRilevazione = Nodo.Item("Data").Attributes("Anno").Value
                                                                    Catch exc As Exception
                                                                        oggetto.AnnoRilevazione = 1800
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Data & "->" & My.Resources.Anno & ": (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Mese
                                                                    Try
                                                                        ' Same rule for the month, with fallback 1.
                                                                        oggetto.MeseRilevazione = Nodo.Item("Data").Attributes("Mese").Value
                                                                    Catch exc As Exception
                                                                        oggetto.MeseRilevazione = 1
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Data & "->" & My.Resources.Mese & ": (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Giorno
                                                                    Try
                                                                        ' Same rule for the day, with fallback 1.
                                                                        oggetto.GiornoRilevazione = Nodo.Item("Data").Attributes("Giorno").Value
                                                                    Catch exc As Exception
                                                                        oggetto.GiornoRilevazione = 1
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Data & "->" & My.Resources.Giorno & ": (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Ora
                                                                    Try
                                                                        ' Unlike the other date parts, the hour falls back
                                                                        ' to the current time (Now), not to a fixed value.
                                                                        oggetto.OraRilevazione = Nodo.Item("Data").Attributes("Ora").Value
                                                                    Catch exc As Exception
                                                                        oggetto.OraRilevazione = Now
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Data & "->" & My.Resources.Ora & ": (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco data login con il valore della data ora rilevazione
                                                                    oggetto.DataUltimaLogin = oggetto.DataOraRilevazione
                                                                    'Inserisco NomeNetBIOS
                                                                    Try
                                                                        ' A missing NetBIOS name is logged as critical,
                                                                        ' unlike most fields, but the file is still
                                                                        ' processed with an empty name and the run is not
                                                                        ' marked as failed.
                                                                        oggetto.NomeNetBIOS = Nodo.Item("NomeNetBIOS").InnerText
                                                                    Catch exc As Exception
                                                                        oggetto.NomeNetBIOS = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->NetBIOSName: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco lista amministratori locali
                                                                    Try
                                                                        ' IsEmpty is True only for the self-closing form
                                                                        ' <Tag/>. A written-out <Tag></Tag> counts as not
                                                                        ' empty and simply yields no children. A missing
                                                                        ' element throws on Nothing and lands in the catch,
                                                                        ' which also skips the list.
                                                                        If Nodo.Item(XML_NODE_NAME_LISTA_AMMINISTRATORI_LOCALI).IsEmpty = True Then
                                                                            SwBloccoAmministratori = True
                                                                            RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_tag_XML_è_vuoto & ": <" & XML_NODE_NAME_LISTA_AMMINISTRATORI_LOCALI & ">"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        Else
                                                                            SwBloccoAmministratori = False
                                                                        End If
                                                                    Catch exc As Exception
                                                                        SwBloccoAmministratori = True
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_AMMINISTRATORI_LOCALI & "> (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    If SwBloccoAmministratori = False Then
                                                                        ' Only element children count, so whitespace, text
                                                                        ' and comment nodes between entries are ignored.
                                                                        For Each Nodo1 As XmlNode In Nodo.Item(XML_NODE_NAME_LISTA_AMMINISTRATORI_LOCALI).ChildNodes
                                                                            If Nodo1.NodeType = Xml.XmlNodeType.Element Then
                                                                                'Determino il nome dell'amministratore in relazione al suo dominio
                                                                                NomeAmministratore = Nodo1.InnerText
                                                                                ' Split on "/" keeps empty pieces, so doubled
                                                                                ' slashes count. Example: "A//D/U" gives "A", "",
                                                                                ' "D", "U", which is 4 parts, with machine D and
                                                                                ' user U. "A//D/M/U" gives 5 parts, with user U and
                                                                                ' an empty machine.
                                                                                Dim ListaParoleAmministratore() As String = Split(NomeAmministratore, "/")
                                                                                Select Case ListaParoleAmministratore.Count
                                                                                    Case 3
                                                                                        'L'utente non è locale e non è di dominio
                                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_file_contiene_un_amministratore_locale_di_tipo_imprevisto & ": (" & NomeAmministratore & ")"
                                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                                        ' With exactly 3 parts the entry is logged as a
                                                                                        ' warning and skipped, and no administrator object
                                                                                        ' is made.
                                                                                        Continue For
                                                                                    Case 4
                                                                                        'L'utente è di tipo reale con prefisso
                                                                                        MacchinaDiDominio = ListaParoleAmministratore(2)
                                                                                        UtenteDiDominio = ListaParoleAmministratore(3)
                                                                                    Case 5
                                                                                        'Se non so di che dominio è l'utente allora è locale su questa macchina
                                                                                        MacchinaDiDominio = ""
                                                                                        UtenteDiDominio = ListaParoleAmministratore(4)
                                                                                    ' Any other count, including 1, 2 or more than 5, is
                                                                                    ' skipped with a critical row instead of a warning.
                                                                                    Case Else
                                                                                        'In tutti gli altri casi esplodono oppure esce un utente di tipo imprevisto
                                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_file_contiene_un_amministratore_locale_di_tipo_imprevisto & ": (" & NomeAmministratore & ")"
                                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                                        Continue For
                                                                                End Select
                                                                                ' Every accepted administrator gets the same fixed
                                                                                ' type, the caller's SIDOrganizzazioneLimite and
                                                                                ' GUID_NULLO. Only the machine and user differ
                                                                                ' between entries.
                                                                                Dim Amministratore As New OggettoHardwareAmministratoreLocale(TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO, SIDOrganizzazioneLimite, ModuloFunzioni.GUID_NULLO, MacchinaDiDominio, UtenteDiDominio)
                                                                                oggetto.AggiungiAmministratoreLocale(Amministratore)
                                                                            End If
                                                                        Next
                                                                    End If
                                                                    'Inserisco lista interfacce
                                                                    Try
                                                                        ' Interface list check, with the same IsEmpty and
                                                                        ' missing-element rules as the administrator list.
                                                                        If Nodo.Item(XML_NODE_NAME_LISTA_SCHEDE_DI_RETE).IsEmpty = True Then
                                                                            SwBloccoInterfacce = True
                                                                            RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_tag_XML_è_vuoto & " <" & XML_NODE_NAME_LISTA_SCHEDE_DI_RETE & ">"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        Else
                                                                            SwBloccoInterfacce = False
                                                                        End If
                                                                    Catch exc As Exception
                                                                        SwBloccoInterfacce = True
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_SCHEDE_DI_RETE & "> (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    If SwBloccoInterfacce = False Then
                                                                        ' When the interface list is usable, the separate IP
                                                                        ' list and the IndirizzoMAC element are not read at
                                                                        ' all. Addresses come only from the interfaces, and
                                                                        ' the IP-list switch is simply left True.
                                                                        SwBloccoIP = True
                                                                        'Inserisco lista interfacce con relativi IP
                                                                        For Each NodoScheda As XmlNode In Nodo.Item(XML_NODE_NAME_LISTA_SCHEDE_DI_RETE).ChildNodes
                                                                            If NodoScheda.NodeType = Xml.XmlNodeType.Element Then
                                                                                ' Description and MACAddress have no local handler.
                                                                                ' A missing attribute throws up to the method's
                                                                                ' outer catch, which ends the whole run and hands
                                                                                ' the current file to SpostaFileIlleggibile.
                                                                                NomeInterfaccia = NodoScheda.Attributes("Description").Value
                                                                                IndirizzoMAC = NodoScheda.Attributes("MACAddress").Value
                                                                                ' The object's MAC is the first non-blank MAC in
                                                                                ' interface order. Later interfaces do not replace
                                                                                ' it.
                                                                                If Trim(oggetto.IndirizzoMAC) = "" Then oggetto.IndirizzoMAC = IndirizzoMAC
                                                                                Dim interfaccia As New OggettoHardwareInterfaccia(NomeInterfaccia, IndirizzoMAC, "")
                                                                                ' The family switches are reset for each interface,
                                                                                ' so every interface that has an IPv4 overwrites the
                                                                                ' object's IPv4. The value kept is the first IPv4 of
                                                                                ' the last such interface. IPv6 follows the same
                                                                                ' rule.
                                                                                SwBloccoIPv4 = True
                                                                                SwBloccoIPv6 = True
                                                                                ' Children are not filtered by node type. Any child
                                                                                ' whose text is blank after Trim, such as
                                                                                ' whitespace, is skipped.
                                                                                For Each IP As XmlNode In NodoScheda.ChildNodes
                                                                                    IndirizzoIPRilevato = IP.InnerText
                                                                                    If Trim(IndirizzoIPRilevato) <> "" Then
                                                                                        If SwBloccoIPv4 = True Then
                                                                                            If IsIPv4(IndirizzoIPRilevato) = True Then
                                                                                                SwBloccoIPv4 = False
                                                                                                oggetto.IndirizzoIPv4 = IndirizzoIPRilevato
                                                                                            End If
                                                                                        End If
                                                                                        If SwBloccoIPv6 = True Then
                                                                                            ' Anything IsIPv4 rejects is taken as the IPv6
                                                                                            ' value, whatever its form. Both checks run on the
                                                                                            ' same address, so one value can never fill both
                                                                                            ' fields.
                                                                                            If IsIPv4(IndirizzoIPRilevato) = False Then
                                                                                                SwBloccoIPv6 = False
                                                                                                oggetto.IndirizzoIPv6 = IndirizzoIPRilevato
                                                                                            End If
                                                                                        End If
                                                                                        ' Every non-blank address is added to the interface,
                                                                                        ' including those after the first of each family.
                                                                                        interfaccia.AddIPAddress(IndirizzoIPRilevato)
                                                                                    End If
                                                                                Next
                                                                                ' The interface is added even when it had no usable
                                                                                ' address, with only its description and MAC.
                                                                                oggetto.AggiungiInterfaccia(interfaccia)
                                                                            End If
                                                                        Next
                                                                    Else
                                                                        'Inserisco indirizzo MAC
                                                                        Try
                                                                            ' Fallback path: the MAC comes from a single
                                                                            ' element, and a missing one is logged as critical
                                                                            ' with an empty MAC.
                                                                            oggetto.IndirizzoMAC = Nodo.Item("IndirizzoMAC").InnerText
                                                                        Catch exc As Exception
                                                                            oggetto.IndirizzoMAC = ""
                                                                            RigaLogCorrente = NomeFileCorrente & "->MACAddress: (" & exc.Message & ")"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        End Try
                                                                        'Inserisco indirizzi IP
                                                                        Try
                                                                            ' IP list check, with the same IsEmpty and
                                                                            ' missing-element rules as the other lists.
                                                                            If Nodo.Item(XML_NODE_NAME_LISTA_INDIRIZZI_IP).IsEmpty = True Then
                                                                                SwBloccoIP = True
                                                                                RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_tag_XML_è_vuoto & " <" & XML_NODE_NAME_LISTA_INDIRIZZI_IP & ">"
                                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                            Else
                                                                                SwBloccoIP = False
                                                                            End If
                                                                        Catch exc As Exception
                                                                            SwBloccoIP = True
                                                                            RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_INDIRIZZI_IP & "> (" & exc.Message & ")"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        End Try
                                                                        If SwBloccoIP = False Then
                                                                            ' Here the switches are set once for the whole list,
                                                                            ' so the first IPv4 and the first non-IPv4 entry are
                                                                            ' kept, unlike on the interface path.
                                                                            SwBloccoIPv4 = True
                                                                            SwBloccoIPv6 = True
                                                                            For Each Nodo1 As XmlNode In Nodo.Item(XML_NODE_NAME_LISTA_INDIRIZZI_IP).ChildNodes
                                                                                If Nodo1.NodeType = Xml.XmlNodeType.Element Then
                                                                                    ' Text is trimmed before both the blank test and the
                                                                                    ' stored value, so surrounding spaces never reach
                                                                                    ' the object.
                                                                                    IndirizzoIPRilevato = Trim(Nodo1.InnerText.ToString)
                                                                                    If IndirizzoIPRilevato <> "" Then
                                                                                        If IsIPv4(IndirizzoIPRilevato) = True Then
                                                                                            If SwBloccoIPv4 = True Then
                                                                                                SwBloccoIPv4 = False
                                                                                                oggetto.IndirizzoIPv4 = IndirizzoIPRilevato
                                                                                            End If
                                                                                        Else
                                                                                            If SwBloccoIPv6 = True Then
                                                                                                SwBloccoIPv6 = False
                                                                                                oggetto.IndirizzoIPv6 = IndirizzoIPRilevato
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            Next
                                                                        Else
                                                                            ' With no usable IP list, IPv6 is cleared and a
                                                                            ' single IPv4 is read from the IndirizzoIP element.
                                                                            oggetto.IndirizzoIPv6 = ""
                                                                            Try
                                                                                oggetto.IndirizzoIPv4 = Nodo.Item("IndirizzoIP").InnerText
                                                                            Catch exc As Exception
                                                                                oggetto.IndirizzoIPv4 = ""
                                                                                RigaLogCorrente = NomeFileCorrente & "->IPv4Address: (" & exc.Message & ")"
                                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                            End Try
                                                                        End If
                                                                    End If
                                                                    'Inserisco UserLogin
                                                                    Try
                                                                        ' Login, user name, OS name, OS type and service
                                                                        ' pack all fall back to an empty string with a
                                                                        ' warning.
                                                                        oggetto.LoginUtente = Nodo.Item("LoginUtente").InnerText
                                                                    Catch exc As Exception
                                                                        oggetto.LoginUtente = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->UserLogin: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco UserName
                                                                    Try
                                                                        oggetto.NomeUtente = Nodo.Item("NomeUtente").InnerText
                                                                    Catch exc As Exception
                                                                        oggetto.NomeUtente = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->UserName: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco DomainWorkGroup
                                                                    Try
                                                                        ' The only scalar field whose absence marks the
                                                                        ' whole run as having errors, logged as critical.
                                                                        ' The file itself still goes on to the database
                                                                        ' update.
                                                                        oggetto.DominioWorkgroup = Nodo.Item("DominioWorkGroup").InnerText
                                                                    Catch exc As Exception
                                                                        SwErroreDurantiLElaborazione = True
                                                                        oggetto.DominioWorkgroup = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->DomainWorkGroup: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco OSVersion
                                                                    Try
                                                                        oggetto.NomeSistemaOperativo = Nodo.Item("VersioneSO").InnerText
                                                                    Catch exc As Exception
                                                                        oggetto.NomeSistemaOperativo = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->OSVersion: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco OSType
                                                                    Try
                                                                        oggetto.VersioneSistemaOperativo = Nodo.Item("TipoSO").InnerText
                                                                    Catch exc As Exception
                                                                        oggetto.VersioneSistemaOperativo = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->OSType: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco OSLanguage
                                                                    Try
                                                                        StringaLingua = Nodo.Item("LinguaSO").InnerText
                                                                        ' The first four characters are read as hexadecimal,
                                                                        ' so "1A2B" gives 6699. A shorter string is used
                                                                        ' whole, so "7" gives 7. Non-hex or empty text
                                                                        ' throws, and the code becomes 0.
                                                                        oggetto.CodiceNumericoLinguaSistemaOperativo = Convert.ToInt32(Left(StringaLingua, 4), 16)
                                                                    Catch exc As Exception
                                                                        oggetto.CodiceNumericoLinguaSistemaOperativo = 0
                                                                        RigaLogCorrente = NomeFileCorrente & "->OSLanguage: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco OSServicePack
                                                                    Try
                                                                        oggetto.ServicePackSistemaOperativo = Nodo.Item("ServicePackSO").InnerText
                                                                    Catch exc As Exception
                                                                        oggetto.ServicePackSistemaOperativo = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->OSServicePack: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco RAM
                                                                    Try
                                                                        ' Val reads the leading number and ignores spaces
                                                                        ' and whatever follows, so "2048 MB" gives 2048 and
                                                                        ' text with no leading digits gives 0. It seldom
                                                                        ' throws; a missing element still lands in the
                                                                        ' catch.
                                                                        oggetto.RAM = Val(Nodo.Item("RAM").InnerText)
                                                                    Catch exc As Exception
                                                                        oggetto.RAM = 0
                                                                        RigaLogCorrente = NomeFileCorrente & "->RAM: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    ' This 1 is replaced right after by CPU2's Numero
                                                                    ' attribute, or by 0 when that attribute is missing.
                                                                    ' It is replaced again by the logical-processor
                                                                    ' total when the processor list is present.
                                                                    oggetto.NumeroVCPU = 1
                                                                    'Inserisco informazioni legate al processore 1
                                                                    'Accessori
                                                                    'Accessorio CPU
                                                                    'Accessorio collegato al processore 1 per comodità perchè Windows non riconosce l'informazione della memoria cache interna ed esterna
                                                                    Try
                                                                        ' CPU type and speed from the single CPU element.
                                                                        ' The processor list below overwrites them when it
                                                                        ' is present.
                                                                        oggetto.TipoCPU1_LanleRixCon = Nodo.Item("CPU").Attributes("Tipo").Value
                                                                    Catch exc As Exception
                                                                        oggetto.TipoCPU1_LanleRixCon = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->CPU->Type: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Nodo CPU
                                                                    'Accessorio MHZ
                                                                    Try
                                                                        oggetto.VelocitàCPU1_LanleRixCon = Val(Nodo.Item("CPU").Attributes("Mhz").Value)
                                                                    Catch exc As Exception
                                                                        oggetto.VelocitàCPU1_LanleRixCon = 0
                                                                        RigaLogCorrente = NomeFileCorrente & "->CPU->Mhz: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Informazioni wmi legate al processore 2
                                                                    'Accessorio Numero VCPU - Viene inserito in oggetto VCPU dell'oggetto Hardware
                                                                    Try
                                                                        ' Assigned from the attribute text without Val, so
                                                                        ' non-numeric text throws and stores 0 rather than a
                                                                        ' leading number.
                                                                        oggetto.NumeroVCPU = Nodo.Item("CPU2").Attributes("Numero").Value
                                                                    Catch exc As Exception
                                                                        oggetto.NumeroVCPU = 0
                                                                        RigaLogCorrente = NomeFileCorrente & "->CPU2->Quantity: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Informazioni multiprocessore
                                                                    Try
                                                                        ' Processor list check, with the same IsEmpty and
                                                                        ' missing-element rules as the other lists.
                                                                        If Nodo.Item(XML_NODE_NAME_LISTA_PROCESSORI).IsEmpty = True Then
                                                                            SwBloccoProcessori = True
                                                                            RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_tag_XML_è_vuoto & ": <" & XML_NODE_NAME_LISTA_PROCESSORI & ">"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        Else
                                                                            SwBloccoProcessori = False
                                                                        End If
                                                                    Catch exc As Exception
                                                                        SwBloccoProcessori = True
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & " <" & XML_NODE_NAME_LISTA_PROCESSORI & ">: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Type
                                                                    Try
                                                                        ' CPU2 type and speed fall back to an empty string
                                                                        ' and 0. Both are overwritten from the processor
                                                                        ' list when it is present.
                                                                        oggetto.TipoCPU2_LanleRixCon = Nodo.Item("CPU2").Attributes("Tipo").Value
                                                                    Catch exc As Exception
                                                                        oggetto.TipoCPU2_LanleRixCon = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->CPU2->Type: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Mhz
                                                                    Try
                                                                        oggetto.VelocitàCPU2_LanleRixCon = Val(Nodo.Item("CPU2").Attributes("Mhz").Value)
                                                                    Catch exc As Exception
                                                                        oggetto.VelocitàCPU2_LanleRixCon = 0
                                                                        RigaLogCorrente = NomeFileCorrente & "->CPU2->Mhz: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    ' Example: two processor elements with NumberOfCores
                                                                    ' 4 and NumberOfLogicalProcessors 8 each give 2
                                                                    ' CPUs, 8 cores and 16 logical processors, and the
                                                                    ' 16 is stored as NumeroVCPU. Name and MaxClockSpeed
                                                                    ' are copied to both the CPU1 and CPU2 fields for
                                                                    ' every element, so the last processor's values
                                                                    ' remain.
                                                                    If SwBloccoProcessori = False Then
                                                                        'Se ho trovato informazioni sui processori calcolo il numero di CPU, core e CPU logiche
                                                                        NumeroCPU = 0
                                                                        NumeroCore = 0
                                                                        NumeroCPULogici = 0
                                                                        For Each Nodo1 As XmlNode In Nodo.Item(XML_NODE_NAME_LISTA_PROCESSORI).ChildNodes
                                                                            If Nodo1.NodeType = Xml.XmlNodeType.Element Then
                                                                                'Quando trovo un nuovo processore aggiungo 1 al numero totale di CPU
                                                                                NumeroCPU += 1
                                                                                ' No local handler. A missing attribute on a
                                                                                ' processor element escapes to the outer catch and
                                                                                ' ends the whole run, the same as for interface
                                                                                ' attributes.
                                                                                NumeroCore += Val(Nodo1.Attributes("NumberOfCores").Value)
                                                                                NumeroCPULogici += Val(Nodo1.Attributes("NumberOfLogicalProcessors").Value)
                                                                                oggetto.TipoCPU1_LanleRixCon = Nodo1.Attributes("Name").Value
                                                                                oggetto.TipoCPU2_LanleRixCon = oggetto.TipoCPU1_LanleRixCon
                                                                                oggetto.VelocitàCPU1_LanleRixCon = Val(Nodo1.Attributes("MaxClockSpeed").Value)
                                                                                oggetto.VelocitàCPU2_LanleRixCon = oggetto.VelocitàCPU1_LanleRixCon
                                                                            End If
                                                                        Next
                                                                        'Inserisco le informazioni del numero di CPU, core e CPU logiche
                                                                        oggetto.NumeroCPU = NumeroCPU
                                                                        oggetto.NumeroCore = NumeroCore
                                                                        oggetto.NumeroVCPU = NumeroCPULogici
                                                                    End If
                                                                    'Inserisco nodo Bios
                                                                    'Inserisco BIOS Version
                                                                    Try
                                                                        ' BIOS version falls back to an empty string.
                                                                        oggetto.VersioneBIOS = Nodo.Item("VersioneBIOS").InnerText
                                                                    Catch exc As Exception
                                                                        oggetto.VersioneBIOS = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->BIOSVersion: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco BIOS Date
                                                                    Try
                                                                        ' Converted with ConvertiDataLocale. Any failure,
                                                                        ' including a missing element, stores DATA_DUMMY.
                                                                        oggetto.DataBIOS = Me.ConvertiDataLocale(Nodo.Item("DataBIOS").InnerText)
                                                                    Catch exc As Exception
                                                                        oggetto.DataBIOS = DATA_DUMMY
                                                                        RigaLogCorrente = NomeFileCorrente & "->BIOSDate: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco nodo WMI_Win32_ComputerSystemProduct
                                                                    'Inserisco UUID
                                                                    Try
                                                                        ' The Guid constructor throws on malformed text, so
                                                                        ' both a bad and a missing UUID store GUID_NULLO.
                                                                        oggetto.UUID = New Guid(Nodo.Item("WMI_Win32_ComputerSystemProduct").Attributes("UUID").Value)
                                                                    Catch exc As Exception
                                                                        oggetto.UUID = GUID_NULLO
                                                                        RigaLogCorrente = NomeFileCorrente & "->WMI->UUID: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco Vendor
                                                                    Try
                                                                        ' Vendor, model, serial number and asset tag come
                                                                        ' from two WMI elements, and each falls back to an
                                                                        ' empty string with a warning.
                                                                        oggetto.DescrizioneProduttore = Nodo.Item("WMI_Win32_ComputerSystemProduct").Attributes("Vendor").Value
                                                                    Catch exc As Exception
                                                                        oggetto.DescrizioneProduttore = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->WMI->Vendor: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco Name
                                                                    Try
                                                                        oggetto.DescrizioneModello = Nodo.Item("WMI_Win32_ComputerSystemProduct").Attributes("Name").Value
                                                                    Catch exc As Exception
                                                                        oggetto.DescrizioneModello = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->WMI->Name: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco Serial Number
                                                                    Try
                                                                        oggetto.SerialNumber = Nodo.Item("WMI_Win32_SystemEnclosure").Attributes("SerialNumber").Value
                                                                    Catch exc As Exception
                                                                        oggetto.SerialNumber = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->WMI->SerialNumber: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco Asset Tag
                                                                    Try
                                                                        oggetto.Matricola = Nodo.Item("WMI_Win32_SystemEnclosure").Attributes("SMBIOSAssetTag").Value
                                                                    Catch exc As Exception
                                                                        oggetto.Matricola = ""
                                                                        RigaLogCorrente = NomeFileCorrente & "->WMI->AssetTag: (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    'Inserisco lista profili locali
                                                                    Try
                                                                        ' Profile list check, with the same rules as the
                                                                        ' other lists. A missing element is logged as
                                                                        ' critical here.
                                                                        If Nodo.Item(XML_NODE_NAME_LISTA_PROFILI_LOCALI).IsEmpty = True Then
                                                                            SwBloccoProfiliLocali = True
                                                                            RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_tag_XML_è_vuoto & ": <" & XML_NODE_NAME_LISTA_PROFILI_LOCALI & ">"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        Else
                                                                            SwBloccoProfiliLocali = False
                                                                        End If
                                                                    Catch exc As Exception
                                                                        SwBloccoProfiliLocali = True
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_PROFILI_LOCALI & "> (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    If SwBloccoProfiliLocali = False Then
                                                                        For Each Nodo1 As XmlNode In Nodo.Item(XML_NODE_NAME_LISTA_PROFILI_LOCALI).ChildNodes
                                                                            If Nodo1.NodeType = Xml.XmlNodeType.Element Then
                                                                                ' A new profile is created for each element, and a
                                                                                ' missing NomeProfilo attribute becomes an empty
                                                                                ' name rather than an error.
                                                                                profilo = New OggettoHardwareProfiloLocale()
                                                                                'Inserisco il nome profilo
                                                                                Try
                                                                                    profilo.NomeProfilo = Nodo1.Attributes("NomeProfilo").Value
                                                                                Catch exc As Exception
                                                                                    profilo.NomeProfilo = ""
                                                                                End Try
                                                                                ' Names are trimmed before testing, so blank names
                                                                                ' and the "." and ".." entries are dropped. The name
                                                                                ' is stored untrimmed.
                                                                                If profilo.NomeProfilo.Trim <> "" And profilo.NomeProfilo.Trim <> "." And profilo.NomeProfilo.Trim <> ".." Then
                                                                                    'Aggiungo un profilo locale all'oggetto
                                                                                    oggetto.AggiungiProfiloLocale(profilo)
                                                                                End If
                                                                            End If
                                                                        Next
                                                                    End If
                                                                    'Inserisco lista dischi fisici
                                                                    Try
                                                                        ' Physical disk list check. A missing element is
                                                                        ' logged as critical.
                                                                        If Nodo.Item(XML_NODE_NAME_LISTA_DISCHI_FISICI).IsEmpty = True Then
                                                                            SwBloccoDischiFisici = True
                                                                            RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_tag_XML_è_vuoto & ": <" & XML_NODE_NAME_LISTA_DISCHI_FISICI & ">"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        Else
                                                                            SwBloccoDischiFisici = False
                                                                        End If
                                                                    Catch exc As Exception
                                                                        SwBloccoDischiFisici = True
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_DISCHI_FISICI & "> (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    If SwBloccoDischiFisici = False Then
                                                                        For Each Nodo1 As XmlNode In Nodo.Item(XML_NODE_NAME_LISTA_DISCHI_FISICI).ChildNodes
                                                                            If Nodo1.NodeType = Xml.XmlNodeType.Element Then
                                                                                ' Each attribute of a disk element has its own
                                                                                ' silent fallback to an empty string, or 0 for Size.
                                                                                ' Nothing is logged per attribute.
                                                                                discoFisico = New OggettoHardwareDiscoFisico()
                                                                                'Inserisco il deviceid di un disco fisico
                                                                                Try
                                                                                    discoFisico.DeviceID = Nodo1.Attributes("DeviceID").Value
                                                                                Catch exc As Exception
                                                                                    discoFisico.DeviceID = ""
                                                                                End Try
                                                                                'Inserisco il caption di un disco fisico
                                                                                Try
                                                                                    discoFisico.Caption = Nodo1.Attributes("Caption").Value
                                                                                Catch exc As Exception
                                                                                    discoFisico.Caption = ""
                                                                                End Try
                                                                                'Inserisco l'interfacciatype di un disco fisico
                                                                                Try
                                                                                    discoFisico.InterfaceType = Nodo1.Attributes("InterfaceType").Value
                                                                                Catch exc As Exception
                                                                                    discoFisico.InterfaceType = ""
                                                                                End Try
                                                                                'Inserisco il mediatype di un disco fisico
                                                                                Try
                                                                                    discoFisico.MediaType = Nodo1.Attributes("MediaType").Value
                                                                                Catch exc As Exception
                                                                                    discoFisico.MediaType = ""
                                                                                End Try
                                                                                'Inserisco la firmwarerevision di un disco fisico
                                                                                Try
                                                                                    discoFisico.FirmwareRevision = Nodo1.Attributes("FirmwareRevision").Value
                                                                                Catch exc As Exception
                                                                                    discoFisico.FirmwareRevision = ""
                                                                                End Try
                                                                                'Inserisco il produttore di un disco fisico
                                                                                Try
                                                                                    discoFisico.Manufacturer = Nodo1.Attributes("Manufacturer").Value
                                                                                Catch exc As Exception
                                                                                    discoFisico.Manufacturer = ""
                                                                                End Try
                                                                                'Inserisco il modello di un disco fisico
                                                                                Try
                                                                                    discoFisico.Model = Nodo1.Attributes("Model").Value
                                                                                Catch exc As Exception
                                                                                    discoFisico.Model = ""
                                                                                End Try
                                                                                'Inserisco il serialnumber di un disco fisico
                                                                                Try
                                                                                    discoFisico.SerialNumber = Nodo1.Attributes("SerialNumber").Value
                                                                                Catch exc As Exception
                                                                                    discoFisico.SerialNumber = ""
                                                                                End Try
                                                                                'Inserisco la size di un disco fisico
                                                                                Try
                                                                                    ' The attribute text is assigned straight to Size,
                                                                                    ' so non-numeric text throws and stores 0.
                                                                                    discoFisico.Size = Nodo1.Attributes("Size").Value
                                                                                Catch exc As Exception
                                                                                    discoFisico.Size = 0
                                                                                End Try
                                                                                ' Only a disk with a non-blank DeviceID is kept. A
                                                                                ' disk missing only that attribute is dropped even
                                                                                ' if everything else was read.
                                                                                If discoFisico.DeviceID.Trim <> "" Then
                                                                                    'Aggiungo un disco fisico all'oggetto
                                                                                    oggetto.AggiungiDiscoFisico(discoFisico)
                                                                                End If
                                                                            End If
                                                                        Next
                                                                    End If
                                                                    'Inserisco lista dischi logici
                                                                    Try
                                                                        ' Logical disk list check. A missing element is
                                                                        ' logged as critical.
                                                                        If Nodo.Item(XML_NODE_NAME_LISTA_DISCHI_LOGICI).IsEmpty = True Then
                                                                            SwBloccoDischiLogici = True
                                                                            RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_tag_XML_è_vuoto & ": <" & XML_NODE_NAME_LISTA_DISCHI_LOGICI & ">"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        Else
                                                                            SwBloccoDischiLogici = False
                                                                        End If
                                                                    Catch exc As Exception
                                                                        SwBloccoDischiLogici = True
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_DISCHI_LOGICI & "> (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    If SwBloccoDischiLogici = False Then
                                                                        For Each Nodo1 As XmlNode In Nodo.Item(XML_NODE_NAME_LISTA_DISCHI_LOGICI).ChildNodes
                                                                            If Nodo1.NodeType = Xml.XmlNodeType.Element Then
                                                                                ' Same per-attribute silent fallbacks as for
                                                                                ' physical disks, with 0 for Size and FreeSpace.
                                                                                discoLogico = New OggettoHardwareDiscoLogico()
                                                                                'Inserisco il deviceid di un disco logico
                                                                                Try
                                                                                    discoLogico.DeviceID = Nodo1.Attributes("DeviceID").Value
                                                                                Catch exc As Exception
                                                                                    discoLogico.DeviceID = ""
                                                                                End Try
                                                                                'Inserisco la descrizione di un disco logico
                                                                                Try
                                                                                    discoLogico.Description = Nodo1.Attributes("Description").Value
                                                                                Catch exc As Exception
                                                                                    discoLogico.Description = ""
                                                                                End Try
                                                                                'Inserisco il filesystem di un disco logico
                                                                                Try
                                                                                    discoLogico.FileSystem = Nodo1.Attributes("FileSystem").Value
                                                                                Catch exc As Exception
                                                                                    discoLogico.FileSystem = ""
                                                                                End Try
                                                                                'Inserisco la size di un disco logico
                                                                                Try
                                                                                    discoLogico.Size = Nodo1.Attributes("Size").Value
                                                                                Catch exc As Exception
                                                                                    discoLogico.Size = 0
                                                                                End Try
                                                                                'Inserisco il freespace di un disco logico
                                                                                Try
                                                                                    discoLogico.FreeSpace = Nodo1.Attributes("FreeSpace").Value
                                                                                Catch exc As Exception
                                                                                    discoLogico.FreeSpace = 0
                                                                                End Try
                                                                                'Inserisco il providername di un disco logico
                                                                                Try
                                                                                    discoLogico.ProviderName = Nodo1.Attributes("ProviderName").Value
                                                                                Catch exc As Exception
                                                                                    discoLogico.ProviderName = ""
                                                                                End Try
                                                                                'Inserisco il volumeserialnumber di un disco logico
                                                                                Try
                                                                                    discoLogico.VolumeSerialNumber = Nodo1.Attributes("VolumeSerialNumber").Value
                                                                                Catch exc As Exception
                                                                                    discoLogico.VolumeSerialNumber = ""
                                                                                End Try
                                                                                'Inserisco il volumename di un disco logico
                                                                                Try
                                                                                    discoLogico.VolumeName = Nodo1.Attributes("VolumeName").Value
                                                                                Catch exc As Exception
                                                                                    discoLogico.VolumeName = ""
                                                                                End Try
                                                                                ' As with physical disks, a blank DeviceID drops the
                                                                                ' entry.
                                                                                If discoLogico.DeviceID.Trim <> "" Then
                                                                                    'Aggiungo un disco logico all'oggetto
                                                                                    oggetto.AggiungiDiscoLogico(discoLogico)
                                                                                End If
                                                                            End If
                                                                        Next
                                                                    End If
                                                                    'Inserisco lista servizi
                                                                    Try
                                                                        ' Service list check. A missing element is only a
                                                                        ' warning here.
                                                                        If Nodo.Item(XML_NODE_NAME_LISTA_SERVIZI).IsEmpty = True Then
                                                                            SwBloccoServizi = True
                                                                            RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_tag_XML_è_vuoto & ": <" & XML_NODE_NAME_LISTA_SERVIZI & ">"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        Else
                                                                            SwBloccoServizi = False
                                                                        End If
                                                                    Catch exc As Exception
                                                                        SwBloccoServizi = True
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_SERVIZI & "> (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    If SwBloccoServizi = False Then
                                                                        For Each Nodo1 As XmlNode In Nodo.Item(XML_NODE_NAME_LISTA_SERVIZI).ChildNodes
                                                                            If Nodo1.NodeType = Xml.XmlNodeType.Element Then
                                                                                servizio = New OggettoHardwareServizioDemone()
                                                                                'Inserisco il servicename del servizio
                                                                                Try
                                                                                    ' Service values are trimmed before storing, unlike
                                                                                    ' the disk values.
                                                                                    servizio.ServiceName = Trim(Nodo1.Attributes("Name").Value)
                                                                                Catch exc As Exception
                                                                                    servizio.ServiceName = ""
                                                                                End Try
                                                                                'Inserisco il displayname del servizio
                                                                                Try
                                                                                    servizio.DisplayName = Trim(Nodo1.Attributes("DisplayName").Value)
                                                                                Catch exc As Exception
                                                                                    servizio.DisplayName = ""
                                                                                End Try
                                                                                'Inserisco la starttype del servizio
                                                                                Try
                                                                                    servizio.StartMode = Trim(Nodo1.Attributes("StartMode").Value)
                                                                                Catch exc As Exception
                                                                                    servizio.StartMode = ""
                                                                                End Try
                                                                                'Inserisco la startname del servizio
                                                                                Try
                                                                                    servizio.StartName = Trim(Nodo1.Attributes("StartName").Value)
                                                                                Catch exc As Exception
                                                                                    servizio.StartName = ""
                                                                                End Try
                                                                                'Aggiungo un servizio all'oggetto
                                                                                oggetto.AggiungiServizio(servizio)
                                                                            End If
                                                                        Next
                                                                    End If
                                                                    'Inserisco lista applicazioni
                                                                    Try
                                                                        ' Application list check. A missing element is
                                                                        ' logged as critical.
                                                                        If Nodo.Item(XML_NODE_NAME_LISTA_APPLICAZIONI).IsEmpty = True Then
                                                                            SwBloccoApplicazioni = True
                                                                            RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_tag_XML_è_vuoto & ": <" & XML_NODE_NAME_LISTA_APPLICAZIONI & ">"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        Else
                                                                            SwBloccoApplicazioni = False
                                                                        End If
                                                                    Catch exc As Exception
                                                                        SwBloccoApplicazioni = True
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_APPLICAZIONI & "> (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    If SwBloccoApplicazioni = False Then
                                                                        For Each Nodo1 As XmlNode In Nodo.Item(XML_NODE_NAME_LISTA_APPLICAZIONI).ChildNodes
                                                                            If Nodo1.NodeType = Xml.XmlNodeType.Element Then
                                                                                'Inserico un oggetto software per aggiugere il tipo di applicazione e la descrizione
                                                                                applicazione = New OggettoHardwareComponenteSoftware()
                                                                                'Inserisco tipo.
                                                                                Try
                                                                                    ' A missing SoftwareProvider or unreadable text
                                                                                    ' becomes an empty string, and the check below then
                                                                                    ' drops the entry.
                                                                                    applicazione.SoftwareProvider = Trim(Nodo1.Attributes("SoftwareProvider").Value)
                                                                                Catch exc As Exception
                                                                                    applicazione.SoftwareProvider = ""
                                                                                End Try
                                                                                'Inserisco valore (nome) del software letto.
                                                                                Try
                                                                                    applicazione.Descrizione = Trim(Nodo1.InnerText.ToString)
                                                                                Catch exc As Exception
                                                                                    applicazione.Descrizione = ""
                                                                                End Try
                                                                                'Controllo la presenza del nome e dell'aggiornamento
                                                                                If Trim(applicazione.SoftwareProvider) <> "" And Trim(applicazione.Descrizione) <> "" Then
                                                                                    'Verifico se abbiamo l'informazione sull'aggiornamento
                                                                                    SwErroreAttributoOpzionale = False
                                                                                    Try
                                                                                        ' Only the exact text "1" after Trim sets the flag.
                                                                                        ' "0", "true" and a missing attribute all give
                                                                                        ' False. SystemComponent follows the same rule.
                                                                                        StringaAttributoOpzionale = Trim(Nodo1.Attributes("Aggiornamento").Value)
                                                                                    Catch exc As Exception
                                                                                        SwErroreAttributoOpzionale = True
                                                                                    End Try
                                                                                    If SwErroreAttributoOpzionale = False Then
                                                                                        If StringaAttributoOpzionale = "1" Then
                                                                                            applicazione.Aggiornamento = True
                                                                                        Else
                                                                                            applicazione.Aggiornamento = False
                                                                                        End If
                                                                                    Else
                                                                                        applicazione.Aggiornamento = False
                                                                                    End If
                                                                                    'Verifico se abbiamo l'informazione sul componente di sistema
                                                                                    SwErroreAttributoOpzionale = False
                                                                                    Try
                                                                                        StringaAttributoOpzionale = Trim(Nodo1.Attributes("SystemComponent").Value)
                                                                                    Catch exc As Exception
                                                                                        SwErroreAttributoOpzionale = True
                                                                                    End Try
                                                                                    If SwErroreAttributoOpzionale = False Then
                                                                                        If StringaAttributoOpzionale = "1" Then
                                                                                            applicazione.SystemComponent = True
                                                                                        Else
                                                                                            applicazione.SystemComponent = False
                                                                                        End If
                                                                                    Else
                                                                                        applicazione.SystemComponent = False
                                                                                    End If
                                                                                    'Verifico se abbiamo l'informazione sulla displayversion
                                                                                    SwErroreAttributoOpzionale = False
                                                                                    Try
                                                                                        ' DisplayVersion, Publisher and InstallDate are
                                                                                        ' stored as trimmed text, or an empty string when
                                                                                        ' missing.
                                                                                        StringaAttributoOpzionale = Trim(Nodo1.Attributes("DisplayVersion").Value)
                                                                                    Catch exc As Exception
                                                                                        SwErroreAttributoOpzionale = True
                                                                                    End Try
                                                                                    If SwErroreAttributoOpzionale = False Then
                                                                                        applicazione.DisplayVersion = StringaAttributoOpzionale
                                                                                    Else
                                                                                        applicazione.DisplayVersion = ""
                                                                                    End If
                                                                                    'Verifico se abbiamo l'informazione sul publisher
                                                                                    SwErroreAttributoOpzionale = False
                                                                                    Try
                                                                                        StringaAttributoOpzionale = Trim(Nodo1.Attributes("Publisher").Value)
                                                                                    Catch exc As Exception
                                                                                        SwErroreAttributoOpzionale = True
                                                                                    End Try
                                                                                    If SwErroreAttributoOpzionale = False Then
                                                                                        applicazione.Publisher = StringaAttributoOpzionale
                                                                                    Else
                                                                                        applicazione.Publisher = ""
                                                                                    End If
                                                                                    'Verifico se abbiamo l'informazione sull'installdate
                                                                                    SwErroreAttributoOpzionale = False
                                                                                    Try
                                                                                        StringaAttributoOpzionale = Trim(Nodo1.Attributes("InstallDate").Value)
                                                                                    Catch exc As Exception
                                                                                        SwErroreAttributoOpzionale = True
                                                                                    End Try
                                                                                    If SwErroreAttributoOpzionale = False Then
                                                                                        applicazione.InstallDateStringa = StringaAttributoOpzionale
                                                                                    Else
                                                                                        applicazione.InstallDateStringa = ""
                                                                                    End If
                                                                                    'Verifico se abbiamo l'informazione sul versionmajor
                                                                                    SwErroreAttributoOpzionale = False
                                                                                    Try
                                                                                        ' VersionMajor and VersionMinor take Val of the
                                                                                        ' trimmed text, or 0 when missing, so "10abc" gives
                                                                                        ' 10.
                                                                                        StringaAttributoOpzionale = Trim(Nodo1.Attributes("VersionMajor").Value)
                                                                                    Catch exc As Exception
                                                                                        SwErroreAttributoOpzionale = True
                                                                                    End Try
                                                                                    If SwErroreAttributoOpzionale = False Then
                                                                                        applicazione.VersionMajor = Val(StringaAttributoOpzionale)
                                                                                    Else
                                                                                        applicazione.VersionMajor = 0
                                                                                    End If
                                                                                    'Verifico se abbiamo l'informazione sul versionminor
                                                                                    SwErroreAttributoOpzionale = False
                                                                                    Try
                                                                                        StringaAttributoOpzionale = Trim(Nodo1.Attributes("VersionMinor").Value)
                                                                                    Catch exc As Exception
                                                                                        SwErroreAttributoOpzionale = True
                                                                                    End Try
                                                                                    If SwErroreAttributoOpzionale = False Then
                                                                                        applicazione.VersionMinor = Val(StringaAttributoOpzionale)
                                                                                    Else
                                                                                        applicazione.VersionMinor = 0
                                                                                    End If
                                                                                    'Creo le descrizioni nel caso di software di tipo contenitore (solo per database di versione precedente alla 3.5.0)
                                                                                    If VersioneDataBaseInterna < New Version(3, 5, 0) Then
                                                                                        Select Case UCase(applicazione.SoftwareProvider)
                                                                                            Case "WINFIX"
                                                                                                applicazione.Descrizione = "[WINFIX] - " & applicazione.Descrizione
                                                                                            Case "WIN32"
                                                                                                applicazione.Descrizione = "[WIN32] - " & applicazione.Descrizione
                                                                                            Case "WIN64"
                                                                                                applicazione.Descrizione = "[WIN64] - " & applicazione.Descrizione
                                                                                            Case "ORAUI"
                                                                                                applicazione.Descrizione = "[ORAINST] - " & applicazione.Descrizione
                                                                                            Case "WINQFE"
                                                                                                applicazione.Descrizione = "[QFE] - " & applicazione.Descrizione
                                                                                        End Select
                                                                                    End If
                                                                                    'Aggiungo un'applicazione all'oggetto
                                                                                    If applicazione.SystemComponent = False Or (applicazione.SystemComponent = True And SwCaricaAncheApplicazioniDiSistema = True) Then
                                                                                        oggetto.AggiungiComponenteSoftware(applicazione)
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        Next
                                                                    End If
                                                                    'Inserisco lista moduli hardware
                                                                    Try
                                                                        ' Hardware module list check. A missing element is
                                                                        ' logged as critical.
                                                                        If Nodo.Item(XML_NODE_NAME_LISTA_MODULI_HARDWARE).IsEmpty = True Then
                                                                            SwBloccoModuliHardware = True
                                                                            RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_tag_XML_è_vuoto & ": <" & XML_NODE_NAME_LISTA_MODULI_HARDWARE & ">"
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                        Else
                                                                            SwBloccoModuliHardware = False
                                                                        End If
                                                                    Catch exc As Exception
                                                                        SwBloccoModuliHardware = True
                                                                        RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_MODULI_HARDWARE & "> (" & exc.Message & ")"
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                    End Try
                                                                    If SwBloccoModuliHardware = False Then
                                                                        For Each Nodo1 As XmlNode In Nodo.Item(XML_NODE_NAME_LISTA_MODULI_HARDWARE).ChildNodes
                                                                            If Nodo1.NodeType = Xml.XmlNodeType.Element Then
                                                                                'Inserico un oggetto componente hardware per aggiugere il tipo di modulo hardware e la descrizione
                                                                                moduloHardware = New OggettoHardwareComponenteHardware()
                                                                                'Inserisco tipo.
                                                                                Try
                                                                                    ' DriverClass and text are not trimmed when stored,
                                                                                    ' only when tested below.
                                                                                    moduloHardware.DriverClass = Nodo1.Attributes("DriverClass").Value
                                                                                Catch exc As Exception
                                                                                    moduloHardware.DriverClass = ""
                                                                                End Try
                                                                                'Inserisco valore (descrizione) del modulo hardware
                                                                                Try
                                                                                    moduloHardware.Descrizione = Nodo1.InnerText
                                                                                Catch exc As Exception
                                                                                    moduloHardware.Descrizione = ""
                                                                                End Try
                                                                                'Controllo la presenza sia della classe sia della descrizione per creare un oggetto da aggiungere
                                                                                If Trim(moduloHardware.DriverClass) <> "" And Trim(moduloHardware.Descrizione) <> "" Then
                                                                                    oggetto.AggiungiComponenteHardware(moduloHardware)
                                                                                End If
                                                                            End If
                                                                        Next
                                                                    End If
                                                                    'Fine lettura nodo oggetto
                                                                End If
                                                        End Select
                                                    End If
                                                End While
                                                'Chiudo file corrente
                                                Try
                                                    ' Both readers are closed for every file that got
                                                    ' this far, whatever happened while parsing, and
                                                    ' close errors are ignored. After this the file can
                                                    ' be deleted or moved.
                                                    XTR.Close()
                                                Catch ex As Exception
                                                End Try
                                                Try
                                                    FS.Close()
                                                Catch ex As Exception
                                                End Try
                                                ' Only a file parsed without a stop goes to the
                                                ' database. A parse failure sends it to
                                                ' SpostaFileIlleggibile without marking the run as
                                                ' failed.
                                                If SwTerminaEsecuzione = False Then
                                                    'Verifico la versione attuale del database
                                                    Dim VersioneDB As Version = VersioneDataBaseInterna
                                                    ' Dispatch by internal database version: 2.9.0 goes
                                                    ' to 250 (below 3.0.0), 3.0.1 to 300 (3.0.0 to 3.0.2
                                                    ' inclusive), 3.0.3 to 303, and anything else, such
                                                    ' as 3.6.0, to 350. The 350 variant is the only one
                                                    ' called without TipoAggiornamento.
                                                    Select Case VersioneDB
                                                        Case Is < New Version(3, 0, 0)
                                                            ReturnGestioneAggiornamento = Me.AggiornaInformazioniNelDatabase250(RigaLogCorrente, ServerName, DbName, CommandTimeOut, NomeFileCorrente, oggetto, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                        Case New Version(3, 0, 0) To New Version(3, 0, 2)
                                                            ReturnGestioneAggiornamento = Me.AggiornaInformazioniNelDatabase300(RigaLogCorrente, ServerName, DbName, CommandTimeOut, NomeFileCorrente, oggetto, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                        Case New Version(3, 0, 3)
                                                            ReturnGestioneAggiornamento = Me.AggiornaInformazioniNelDatabase303(RigaLogCorrente, ServerName, DbName, CommandTimeOut, NomeFileCorrente, oggetto, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                        Case Else
                                                            ReturnGestioneAggiornamento = Me.AggiornaInformazioniNelDatabase350(RigaLogCorrente, ServerName, DbName, CommandTimeOut, NomeFileCorrente, oggetto, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                    End Select
                                                    ' Only a created or updated result counts as
                                                    ' success. Any other result marks the run as failed
                                                    ' and hands the file to SpostaFileNonCaricabile.
                                                    If ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then
                                                        NumeroAggiornamentiFile += 1
                                                        If SwTerminaEsecuzione = False Then
                                                            If SwUploadFileDatiXML = False Then
                                                                Try
                                                                    ' Without upload, the file is deleted straight away
                                                                    ' after a successful update.
                                                                    Kill(PathDataShareCorrente & "\" & NomeFileCorrente)
                                                                Catch ex As Exception
                                                                    SwTerminaEsecuzione = True
                                                                    SwErroreDurantiLElaborazione = True
                                                                    MessaggioEccezione = ex.Message
                                                                End Try
                                                            Else
                                                                'Eseguo l'upload del file allegato all'oggetto
                                                                If Me.UploadFileXML(ServerName, DbName, CommandTimeOut, SIDOrganizzazioneLimite, DominioWorkGroupLimite, oggetto, TipoAggiornamento, PathDataShareCorrente, NomeFileCorrente) = ReturnGestioneUploadFile.ERRORI_DURANTE_CARICAMENTO Then
                                                                    RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Si_sono_verificati_errori_durante_il_caricamento_del_file_XML_come_allegato_all_oggetto_Il_file_non_è_stato_allegato & "."
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                                End If
                                                                Try
                                                                    'Anche se è andata storta, cancello il file perchè tanto al resync successivo sarà richiesto di nuovo
                                                                    Kill(PathDataShareCorrente & "\" & NomeFileCorrente)
                                                                Catch ex As Exception
                                                                    SwTerminaEsecuzione = True
                                                                    SwErroreDurantiLElaborazione = True
                                                                    MessaggioEccezione = ex.Message
                                                                End Try
                                                            End If
                                                            ' Here the stop flag can only mean a failed
                                                            ' deletion. The file stays in the share, and the
                                                            ' critical row carries the file type and full path.
                                                            If SwTerminaEsecuzione = True Then
                                                                RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Errori_durante_la_cancellazione_del_file_XML_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioEccezione
                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.OGGETTO_FILE, oggetto.NomeFileTesto)
                                                            Else
                                                                RigaLogCorrente = NomeFileCorrente & "->" & My.Resources.Il_file_XML_è_stato_eliminato_correttamente_dalla_DataShare_del_connettore & "."
                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                                            End If
                                                        End If
                                                        ' Cleared so that a deletion failure does not stop
                                                        ' the next file.
                                                        SwTerminaEsecuzione = False
                                                    Else
                                                        SwErroreDurantiLElaborazione = True
                                                        Me.SpostaFileNonCaricabile(NomeFileCorrente, PathDataShareCorrente, RigaLogCorrente)
                                                    End If
                                                Else
                                                    Me.SpostaFileIlleggibile(NomeFileCorrente, PathDataShareCorrente, RigaLogCorrente)
                                                End If
                                            End If
                                        End If
                                        'Prendo il prossimo file
                                        Try
                                            ' Dir() continues this share's enumeration. A failure
                                            ' returns an empty name, which ends this share and
                                            ' marks the run as failed, and the next share then
                                            ' starts its own enumeration.
                                            NomeFileCorrente = Dir()
                                        Catch ex As Exception
                                            NomeFileCorrente = ""
                                            SwErroreDurantiLElaborazione = True
                                            RigaLogCorrente = My.Resources.Impossibile_ottenere_il_nome_del_file_corrente_nella_condivisione_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                                        End Try
                                        ' FileXMLCorrente is updated only with a real name, so
                                        ' after the last file it keeps the last name processed.
                                        If NomeFileCorrente <> "" Then FileXMLCorrente = NomeFileCorrente
                                        ' Reset so that whatever failed for the file just handled
                                        ' never ends the per-share loop.
                                        SwTerminaEsecuzione = False
                                    End While
                                    'Prossima DataShare
                                    IndiceDataShare += 1
                                End While
                            End If
                        Else
                            ' Reached when the count failed. No file is opened, and the run closes
                            ' with errors.
                            RigaLogCorrente = My.Resources.Impossibile_determinare_il_numero_dei_file_da_leggere_Il_processo_di_aggiornamento_non_può_proseguire & "."
                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                        End If
                        ' The final status comes from the sticky error flag. The count printed is
                        ' NumeroAggiornamentiFile, the objects created or updated, not the files
                        ' read.
                        If SwErroreDurantiLElaborazione = False Then
                            RigaLogCorrente = My.Resources.Il_processo_di_aggiornamento_è_terminato_senza_registrare_errori_Sono_stati_creati_o_aggiornati & " " & NumeroAggiornamentiFile & " " & My.Resources.oggetti & "."
                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO, , True)
                            StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CORRETTAMENTE
                        Else
                            RigaLogCorrente = My.Resources.Il_processo_di_aggiornamento_è_terminato_registrando_alcuni_errori_Sono_stati_creati_o_aggiornati & " " & NumeroAggiornamentiFile & " " & My.Resources.oggetti & "."
                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO, , True)
                            StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CON_ERRORI
                        End If
                        'Segnalo nel log il prossimo aggiornamento pianificato, se presente
                        If DataOraProssimoAggiornamento <> DATA_DUMMY Then
                            RigaLogCorrente = My.Resources.Prossimo_aggiornamento_pianificato_per & " " & Format(DataOraProssimoAggiornamento, DateTimeFormatLong) & "."
                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                        End If
                    Else
                        ' The incompatible branch logs the required and actual versions and ends
                        ' with errors without touching any share.
                        RigaLogCorrente = My.Resources.La_versione_minima_del_connettore_richiesta_dal_server_è & " (" & CurrentMinLanleRixConVersion.ToString & ")."
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                        RigaLogCorrente = My.Resources.La_versione_del_connettore_è & " (" & ConnectorVersion.ToString & ")."
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                        RigaLogCorrente = My.Resources.Questo_connettore_è_incompatibile_con_il_database_di_LanleRix_perchè_il_suo_numero_di_versione_è_inferiore_alla_versione_minima_richiesta_dal_database_Impossibile_eseguire_l_aggiornamento
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                        RigaLogCorrente = My.Resources.Il_processo_di_aggiornamento_è_terminato_prima_della_fine_con_un_errore_di_incompatibilità
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
                        StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CON_ERRORI
                    End If
                    'Porto a 0 la percentuale di esecuzione
                    PercentualeEsecuzioneServizioAggiornamento = 0
                    'Imposto la variabile che mi dice se il servizio è in esecuzione a false
                    SwServizioAggiornamentoInEsecuzione = False
                End If
            Else
                'Ho ricevuto una richiesta di esecuzione thread ma è già in esecuzione
                StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ESECUZIONE
            End If
        Catch EX As Exception
            Dim st As New System.Diagnostics.StackFrame(1, True)
            ' The DEBUG tag pads riga to four digits, so 7 becomes "0007".
            RigaLogCorrente = My.Resources.Il_processo_di_aggiornamento_è_terminato_inaspettatamente_con_il_messaggio & ": " & EX.Message & ". (DEBUG: " & Right("0000" & riga.ToString, 4) & ")"
            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.NESSUN_OGGETTO)
            ' XTR may never have been assigned, and either reader may already be closed. Each
            ' close sits in its own Try, so all these cases are ignored.
            Try
                XTR.Close()
            Catch exc As Exception
            End Try
            Try
                FS.Close()
            Catch exc As Exception
            End Try
            ' Whatever file was current when the exception hit is passed to SpostaFileIlleggibile.
            ' If the failure came before any file name was read, NomeFileCorrente is still empty.
            Me.SpostaFileIlleggibile(NomeFileCorrente, PathDataShareCorrente, RigaLogCorrente)
            ' Interrupted is a status of its own, separate from completed with errors, and the run
            ' flag is released so the next request can start.
            StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
            SwServizioAggiornamentoInEsecuzione = False
        End Try
    End Sub
#End Region


End Class
End Namespace

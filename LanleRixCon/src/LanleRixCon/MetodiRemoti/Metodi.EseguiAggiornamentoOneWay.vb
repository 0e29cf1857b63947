' Runs one pass of the connector's inventory update. It reads the connection settings from the
' registry and checks the connector version against the minimum the database asks for. It then
' goes over the data shares that LeggiDataShare returns for indexes counting up from 0, twice:
' first to count the XML files, then to parse each file into an OggettoHardware with its software
' and hardware components. Each object goes to a database routine chosen by the database version.
' Accepted files are deleted, optionally after being uploaded as attachments, while files that
' fail to parse or that the database rejects are moved, when possible, into the unreadable or
' unloadable subfolder of their share. The class flag SwServizioAggiornamentoInEsecuzione, tested
' and set under a lock, keeps two runs from overlapping, and the count from the first pass is the
' divisor of the progress that StatoServizioAggiornamento and
' PercentualeEsecuzioneServizioAggiornamento expose while the second pass runs.
Imports System.Xml
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Namespace LanleRixCon.MetodiRemoti


    Partial Public Class Metodi
        Inherits MarshalByRefObject

        ''' <summary>
        ''' Guards the check and the setting of SwServizioAggiornamentoInEsecuzione, so that two
        ''' requests arriving together cannot both start a run.
        ''' </summary>
        Private Shared ReadOnly BloccoServizioAggiornamento As New Object

        ''' <summary>
        ''' OneWay makes a remoting caller return as soon as the call is dispatched, with no result
        ''' and no exception sent back, so what a caller can observe of the outcome is only what
        ''' this method writes to StatoServizioAggiornamento,
        ''' PercentualeEsecuzioneServizioAggiornamento, FileXMLCorrente and the logs.
        ''' </summary>
        <System.Runtime.Remoting.Messaging.OneWay()> _
        Public Sub EseguiAggiornamentoOneWay(ByVal TipoAggiornamento As TipoAggiornamento, ByVal SIDOrganizzazioneLimite As Guid, _
                                            ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, _
                                            ByVal DominioWorkGroupLimite As String, ByVal SwUploadFileDatiXML As Boolean, ByVal DataOraProssimoAggiornamento As DateTime)

            ' Server, Database and Autenticazione are passed to the registry read below and, once
            ' it succeeds, to LogEventi and to every database routine of the run; a failed read
            ' ends the run before they are used anywhere else.
            Dim Server As String = ""
            Dim Database As String = ""
            ' Autenticazione needs a value before the registry read because the SP declared
            ' further down is constructed with it; that first instance is replaced as soon as the
            ' registry value is known.
            Dim Autenticazione As Short = 30
            Dim Porta As Short
            Dim Pacchetto As Short
            ' Cultura starts as it-IT; later it is replaced by LeggiDefaultCulture, and it-IT is
            ' set again when that read fails, so the run always has a concrete culture for
            ' resource texts and date patterns.
            Dim Cultura As Globalization.CultureInfo = New Globalization.CultureInfo("it-IT")

            Dim DateFormatInfo As Globalization.DateTimeFormatInfo
            Dim sDateShort As String
            Dim sDateLong As String
            Dim sDateTimeShort As String
            ' The initial pattern is rebuilt from the active culture before its only use, the line
            ' that logs when the next scheduled update will run.
            Dim sDateTimeLong As String = "dddd d MMMM yyyy - HH:mm"
            ' When True, the IP address list of the current object is not used and the single
            ' IndirizzoIP element is read instead; the check on the list tag sets it while each
            ' object is parsed.
            Dim SwGestioneListaIP As Boolean = False
            ' SwImpostazioneIP4 and SwImpostazioneIP6 stay True until an address of that family
            ' has been taken from the list, so only the first IPv4 entry and the first other entry
            ' are stored; both are set back to True before each object's list is scanned.
            Dim SwImpostazioneIP4 As Boolean = True
            Dim SwImpostazioneIP6 As Boolean = True
            Dim StringaIPCorrente As String = ""
            ' These three flags follow the same rule as SwGestioneListaIP: True means the matching
            ' list in the current object is skipped, False means its child elements are read and
            ' turned into components or processor totals.
            Dim SwGestioneListaApplicazioni As Boolean = False
            Dim SwGestioneListaModuliHardware As Boolean = False
            Dim SwGestioneListaProcessori As Boolean = False
            ' All three versions start at 0.0.0 and are filled from the database and the registry
            ' before the compatibility test decides whether any share is read.
            Dim VersioneMinimaConnettoreRichiesta As Version = New Version(0, 0, 0)
            Dim VersioneCorrenteConnettore As Version = New Version(0, 0, 0)
            Dim VersioneConnettoreConPatch As Version = New Version(0, 0, 0)
            Dim DataProcessoAggiornamento As DateTime
            Dim sTesto As String = ""
            ' NumeroFileInsertTotale first counts every XML file across all shares, then is reset
            ' and reused as the running position of the file being processed;
            ' NumeroFileInsertTotaleUpdate keeps the first count as the divisor of the progress
            ' percentage, and NumeroFileInsert counts only objects the database accepted.
            Dim NumeroFileInsertTotale As Long
            Dim NumeroFileInsert As Long
            Dim NumeroFileInsertTotaleUpdate As Long
            ' SwErroreLettura is a per-step flag: it stops the current loop or the current file
            ' and is cleared after each file. SwErroriLetturaFile is never cleared during the run
            ' and alone decides whether the run ends as completed or as completed with errors.
            Dim SwErroreLettura As Boolean = False
            Dim SwErroriLetturaFile As Boolean = False
            Dim sMessaggioErroreLettura As String = ""
            Dim sNomeFileXMLSuCartellaCondivisa As String = ""
            ' Starting from Nothing lets the outer Catch tell whether a file stream was ever
            ' opened before it tries to close one.
            Dim fsr As System.IO.StreamReader = Nothing
            ' The reader, the parsed node and the three object variables are assigned afresh for
            ' each file or list entry, so their values are always those of the file being handled.
            Dim reader As XmlTextReader
            Dim xmlNodoOggetto As XmlNode
            Dim oOggettoHardware As LanleRix.StoredProcedures.OggettoHardware
            Dim oOggettoSoftware As LanleRix.StoredProcedures.OggettoHardwareComponenteSoftware
            Dim oOggettoHardwareComponente As LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
            ' ChiaveRegistroSoftware is scratch text reused for each optional attribute of an
            ' application; the flag SwErroreTrasformazioneNumerica, not this text, decides whether
            ' a read succeeded, so a leftover value from the previous attribute is never stored in
            ' the wrong property.
            Dim ChiaveRegistroSoftware As String = ""
            Dim SwErroreTrasformazioneNumerica As Boolean = False
            Dim ReturnAggiornamentoDatabase As ReturnGestioneAggiornamento
            Dim SwErroreLetturaDirectory As Boolean = False
            ' The two folder paths and their existence flags are recomputed for each share and
            ' decide whether a failed file can be moved aside or has to stay in the share.
            Dim sNomeDirectoryFileNonLeggibili As String = ""
            Dim SwEsistenzaDirectoryFileNonLeggibili As Boolean = False
            Dim sNomeDirectoryFileNonUploadabili As String = ""
            Dim SwEsistenzaDirectoryFileNonUploadabili As Boolean = False
            Dim sCodiceLinguaSO As String = ""
            ' Built from the initial Autenticazione; it is replaced after the registry has been
            ' read.
            Dim oSP As SP = New SP(Autenticazione)
            Dim oCR As ChiaviRegistro = New ChiaviRegistro()
            Dim sDataSharePrelevataDaiRegistry As String = ""
            ' ContatoreDataShare is the zero-based index passed to LeggiDataShare; each pass over
            ' the shares starts it at 0 and stops at the first index for which LeggiDataShare does
            ' not report a successful read.
            Dim ContatoreDataShare As Integer

            ' The whole run sits in one Try so that an exception no inner block handles still ends
            ' in the outer Catch, which records the interruption and clears the running flag for
            ' the next call.
            Try

                Dim SwAvviaAggiornamento As Boolean
                ' The test and the set happen under one lock, so exactly one of two concurrent
                ' calls sees the flag False and goes on to run; setting it True again when it was
                ' already True changes nothing for the run in progress.
                SyncLock BloccoServizioAggiornamento
                    SwAvviaAggiornamento = Not (Me.SwServizioAggiornamentoInEsecuzione)
                    Me.SwServizioAggiornamentoInEsecuzione = True
                End SyncLock
                ' Only the call that found the flag False does the work, and every path from here
                ' has to clear SwServizioAggiornamentoInEsecuzione again, otherwise no later call
                ' could ever start a run.
                If SwAvviaAggiornamento Then
                    'leggo le informazioni salvate sul registry
                    If Not (oCR.LeggiChiaveLMGarbevoConnettoriLanleRixCon(Server, Database, Autenticazione, Porta, Pacchetto, Cultura)) Then
                        'se non riesco a leggere i valori nel registry aggiorno l'event log e poi esco
                        EventLog.WriteEntry(My.Resources.LanleRix_Connector, My.Resources.Impossibile_leggere_i_parametri_di_configurazione_del_connettore_Il_processo_di_aggiornamento_richiesto_non_può_essere_eseguito, EventLogEntryType.Error)
                        ' Exit Try jumps past the normal clearing at the end of the run, so the
                        ' flag has to be cleared here before leaving.
                        Me.SwServizioAggiornamentoInEsecuzione = False
                        Exit Try
                    End If
                    ' Rebuilt with the authentication value just read from the registry, replacing
                    ' the instance made from the starting value.
                    oSP = New SP(Autenticazione)
                    'indico che il servizio è in esecuzione
                    Me.StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ESECUZIONE
                    ' Progress starts at 0 here and is raised once per file during the second pass
                    ' over the shares.
                    Me.PercentualeEsecuzioneServizioAggiornamento = 0

                    'e definisco i parametri per il tracciamento degli eventi di log
                    If Not (Me.LeggiTipoLogging(TipoLogEventi, GiorniCancellazioneLog) = ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA) Then
                        ' A failure to read the logging settings does not stop the run; it only
                        ' falls back to TIPO_CRITICAL_SYSTEM as the logging type used by the
                        ' LogEventi created next.
                        TipoLogEventi = TipoLogging.TIPO_CRITICAL_SYSTEM
                    End If

                    ' A new LogEventi is created for every run, bound to the connection read from
                    ' the registry and to this machine's name; it must exist before the first
                    ' ScriviRigaLog call, and the outer Catch writes through it as well.
                    Me.LogEventi = New LogEventi(Server, Database, Autenticazione, Environment.MachineName, Me.TipoLogEventi)

                    'AGGIORNAMENTO EVENT LOG - 1
                    'Scrivo come prima attività nell'event log la data e l'ora di inizio del processo di aggiornamento
                    DataProcessoAggiornamento = Date.Now
                    ' DataProcessoAggiornamento, captured just above, is the same value later
                    ' stored by ScriviUltimaEsecuzioneProcesso, so the recorded last execution is
                    ' the moment the run began, matching this first log line.
                    sTesto = My.Resources.Inizio_processo_di_aggiornamento & "."
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, sTesto, , , True)

                    'AGGIORNAMENTO EVENT LOG - 2
                    'ottengo la versione minima del connettore richiesta dal database
                    VersioneMinimaConnettoreRichiesta = RecuperaVersioneMinimaConnettore(Server, Database, Autenticazione, "select dbo.FNVersioneMinimaLanleRixCon()")

                    'ottengo la versione corrente del connettore
                    VersioneConnettoreConPatch = LeggiVersioneTalleEldedexDaRegistry()

                    'nel connettore con patch aggiungo 1 al build
                    If VersioneConnettoreConPatch.Revision <> 0 Then
                        VersioneCorrenteConnettore = New Version(VersioneConnettoreConPatch.Major, VersioneConnettoreConPatch.Minor, VersioneConnettoreConPatch.Build + 1)
                    Else
                        VersioneCorrenteConnettore = VersioneConnettoreConPatch
                    End If

                    'se le versioni sono comptabili procedo, altrimenti mi interrompo
                    'da notare che si può usare il connettore versionato anche di molto superiore alla versione minima richiesta
                    'in tal caso non ci sarà incompatibilità ma qualche informazione potrebbe non essere caricata nel database
                    If VersioneCorrenteConnettore >= VersioneMinimaConnettoreRichiesta Then

                        'scrivo il valore UltimaEsecuzioneProcesso
                        If Me.ScriviUltimaEsecuzioneProcesso(DataProcessoAggiornamento) <> ReturnGestionePianificazione.SCRITTURA_ULTIMA_ESECUZIONE_ESEGUITA Then
                            ' Reached only when the connector version is at least the minimum
                            ' returned by FNVersioneMinimaLanleRixCon; System.Version compares
                            ' Major, Minor, Build and Revision in that order. A failure to record
                            ' the start time is only a warning and the run goes on.
                            sTesto = My.Resources.Impossibile_scrivere_il_valore_UltimaEsecuzioneProcesso & "."
                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                        End If

                        ' In both cases a file whose object was created or updated is deleted from
                        ' the share afterwards; SwUploadFileDatiXML only adds the upload step
                        ' before the deletion.
                        If SwUploadFileDatiXML Then
                            sTesto = My.Resources.I_file_di_dati_saranno_allegati_agli_oggetti_del_database & "."
                        Else
                            sTesto = My.Resources.I_file_di_dati_saranno_eliminati_una_volta_aggiornati_gli_oggetti_del_database & "."
                        End If
                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, sTesto)

                        'AGGIORNAMENTO EVENT LOG - 3
                        'scrivo la lingua impostata nel log eventi
                        If LeggiDefaultCulture(Cultura) <> ReturnGestioneDefaultCulture.LETTURA_DEFAULT_CULTURE_ESEGUITA Then
                            'se non la legge la lingua verrà impostata come cultura italiana
                            Cultura = New Globalization.CultureInfo("it-IT")
                        End If

                        ' Setting CurrentUICulture makes the My.Resources lookups that follow
                        ' return text for this culture, and CurrentCulture governs Format and the
                        ' number-to-text conversions on this thread, so every later log line uses
                        ' the culture chosen just above.
                        System.Threading.Thread.CurrentThread.CurrentUICulture = Cultura
                        System.Threading.Thread.CurrentThread.CurrentCulture = Cultura
                        'attivo gli item per le formattazioni di data relative al processo di aggiornamento
                        DateFormatInfo = Cultura.DateTimeFormat

                        'valorizzo la stringa del formato breve della data
                        sDateShort = DateFormatInfo.ShortDatePattern

                        'valorizzo la stringa del formato lungo della data
                        sDateLong = DateFormatInfo.LongDatePattern

                        sDateTimeShort = DateFormatInfo.ShortDatePattern & " - " & DateFormatInfo.ShortTimePattern
                        ' For it-IT, LongDatePattern is dddd d MMMM yyyy and ShortTimePattern is
                        ' HH:mm, which gives the same pattern as the initial value of
                        ' sDateTimeLong; other cultures give their own long date, a dash and their
                        ' short time.
                        sDateTimeLong = DateFormatInfo.LongDatePattern & " - " & DateFormatInfo.ShortTimePattern

                        sTesto = My.Resources.La_lingua_del_log_eventi_è_impostata_su & " (" & Cultura.ToString & ")."
                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, sTesto)

                        ' First pass: counts the XML files in every share without opening them, so
                        ' that progress can later be expressed as a share of this total.
                        ContatoreDataShare = 0
                        NumeroFileInsertTotale = 0
                        SwErroreLettura = False
                        'scorro tutte le condivisioni dati e conto i file xml presenti
                        While Not (SwErroreLettura) And (Me.LeggiDataShare(ContatoreDataShare, sDataSharePrelevataDaiRegistry) = ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA)
                            'verifico la presenza di file nella condivisione corrente
                            Try
                                ' Dir with a pattern starts a new enumeration and returns the
                                ' first match or an empty string; each later Dir call without
                                ' arguments continues that same enumeration, so no other Dir call
                                ' with a pattern may run in between.
                                sNomeFileXMLSuCartellaCondivisa = Dir(sDataSharePrelevataDaiRegistry & "\" & "*.xml", FileAttribute.Normal)
                            Catch ex As Exception
                                ' An error on any share sets SwErroreLettura, which ends both
                                ' loops; the second pass is then skipped entirely and the run
                                ' reports that the number of files could not be determined,
                                ' without touching any file.
                                SwErroreLettura = True
                                SwErroriLetturaFile = True
                                sTesto = My.Resources.Errore_durante_la_lettura_della_cartella & " " & sDataSharePrelevataDaiRegistry & ". " & _
                                    My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                            End Try

                            While Not (SwErroreLettura) And sNomeFileXMLSuCartellaCondivisa <> ""
                                ' Each turn counts the name just returned and asks for the next
                                ' one. For one share with three XML files and a second with two,
                                ' the total after this pass is 5.
                                NumeroFileInsertTotale += 1
                                Try
                                    sNomeFileXMLSuCartellaCondivisa = Dir()
                                Catch ex As Exception
                                    SwErroreLettura = True
                                    SwErroriLetturaFile = True
                                    sTesto = My.Resources.Errore_durante_l_enumerazione_dei_file_da_leggere_nella_cartella & " " & sDataSharePrelevataDaiRegistry & ". " & _
                                        My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                End Try

                            End While

                            'passo alla condivisione successiva
                            ContatoreDataShare += +1

                        End While

                        'se il conteggio è riuscito procedo con la lettura dei file
                        If Not (SwErroreLettura) Then
                            sTesto = My.Resources.Il_conteggio_dei_file_da_leggere_è_completato + ". " & My.Resources.Il_totale_dei_file_da_leggere_è & " " & CStr(NumeroFileInsertTotale) & "."
                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, sTesto)

                            ' With no files found the processing pass is skipped, but the final
                            ' summary below still runs and reports 0 objects created or updated.
                            If NumeroFileInsertTotale > 0 Then
                                'memorizzo il numero totale dei file da leggere
                                NumeroFileInsertTotaleUpdate = NumeroFileInsertTotale
                                ' Second pass: the counters are reset so NumeroFileInsertTotale
                                ' can count files again as they are processed, while
                                ' NumeroFileInsertTotaleUpdate holds the total from the first
                                ' pass.
                                SwErroreLettura = False
                                ContatoreDataShare = 0
                                NumeroFileInsertTotale = 0
                                NumeroFileInsert = 0
                                ' Unlike in the first pass, SwErroreLettura is cleared after every
                                ' file, so a bad file does not stop its share; only a failure to
                                ' start listing a share leaves it set, which ends this loop and
                                ' skips all the shares after it.
                                While Not (SwErroreLettura) And (Me.LeggiDataShare(ContatoreDataShare, sDataSharePrelevataDaiRegistry) = ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA)

                                    'indico il nome della condivisione corrente sul quale il connettore ha avviato il processo di aggiornamento
                                    sTesto = My.Resources.Lettura_cartella_condivisa & " " & sDataSharePrelevataDaiRegistry
                                    ' This variant of the log line carries the share path as its
                                    ' object, tagged as a directory, so the log entry points to
                                    ' the folder being read.
                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, sTesto, TipoOggettoRigaLog.OGGETTO_DIRECTORY, sDataSharePrelevataDaiRegistry)

                                    'assegno i nomi delle cartelle files non leggibili e non caricabili
                                    sNomeDirectoryFileNonLeggibili = sDataSharePrelevataDaiRegistry & "\" & "unreadable"
                                    sNomeDirectoryFileNonUploadabili = sDataSharePrelevataDaiRegistry & "\" & "unloadable"

                                    'se le directories non esistono, le creo
                                    SwErroreLetturaDirectory = False

                                    Try
                                        SwEsistenzaDirectoryFileNonLeggibili = System.IO.Directory.Exists(sNomeDirectoryFileNonLeggibili)
                                    Catch ex As Exception
                                        SwErroreLetturaDirectory = True
                                        sTesto = My.Resources.Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_leggibili_su & " " & sDataSharePrelevataDaiRegistry & ". " & _
                                            My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                    End Try

                                    ' The folder is created only when the existence check
                                    ' succeeded and found it missing; a failed creation leaves the
                                    ' flag False, and files that cannot be read are then left in
                                    ' the share.
                                    If Not (SwEsistenzaDirectoryFileNonLeggibili) And Not (SwErroreLetturaDirectory) Then
                                        Try
                                            System.IO.Directory.CreateDirectory(sNomeDirectoryFileNonLeggibili)
                                            SwEsistenzaDirectoryFileNonLeggibili = True
                                        Catch ex As Exception
                                            SwEsistenzaDirectoryFileNonLeggibili = False
                                            sTesto = My.Resources.Errore_durante_la_creazione_della_cartella_dei_file_non_leggibili_su & " " & sDataSharePrelevataDaiRegistry & ". " & _
                                                My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                        End Try
                                    End If

                                    ' Cleared again so that a failed check on the unreadable
                                    ' folder does not stop the unloadable folder from being
                                    ' checked and created.
                                    SwErroreLetturaDirectory = False
                                    Try
                                        SwEsistenzaDirectoryFileNonUploadabili = System.IO.Directory.Exists(sNomeDirectoryFileNonUploadabili)
                                    Catch ex As Exception
                                        SwErroreLetturaDirectory = True
                                        sTesto = My.Resources.Errore_durante_il_controllo_dell_esistenza_della_cartella_dei_file_non_caricabili_su & " " & sDataSharePrelevataDaiRegistry & ". " & _
                                            My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                    End Try
                                    ' Same rule for the unloadable folder: without it, files the
                                    ' database rejects stay in the share and are listed again on
                                    ' the next run.
                                    If Not (SwEsistenzaDirectoryFileNonUploadabili) And Not (SwErroreLetturaDirectory) Then
                                        Try
                                            System.IO.Directory.CreateDirectory(sNomeDirectoryFileNonUploadabili)
                                            SwEsistenzaDirectoryFileNonUploadabili = True
                                        Catch ex As Exception
                                            SwEsistenzaDirectoryFileNonUploadabili = False
                                            sTesto = My.Resources.Errore_durante_la_creazione_della_cartella_dei_file_non_caricabili_su & " " & sDataSharePrelevataDaiRegistry & ". " & _
                                                My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                        End Try
                                    End If

                                    Try
                                        ' Starts a fresh Dir enumeration for this share; the
                                        ' counting pass has finished with every share, so nothing
                                        ' else is using the Dir state at this point.
                                        sNomeFileXMLSuCartellaCondivisa = Dir(sDataSharePrelevataDaiRegistry & "\" & "*.xml", FileAttribute.Normal)
                                    Catch ex As Exception
                                        SwErroreLettura = True
                                        SwErroriLetturaFile = True
                                        sTesto = My.Resources.Impossibile_ottenere_il_nome_del_primo_file_della_cartella & " " & sDataSharePrelevataDaiRegistry & ". " & _
                                            My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                    End Try

                                    ' FileXMLCorrente is a class member, updated before each file
                                    ' is processed; once the run ends it still holds the name of
                                    ' the last file listed.
                                    If sNomeFileXMLSuCartellaCondivisa <> "" Then
                                        'indico quale sarà il file XML che inizierò a leggere
                                        FileXMLCorrente = sNomeFileXMLSuCartellaCondivisa
                                    End If

                                    While Not (SwErroreLettura) And sNomeFileXMLSuCartellaCondivisa <> ""
                                        NumeroFileInsertTotale += 1

                                        ' The / operator yields a Double and Int truncates it: the
                                        ' 3rd of 5 files gives Int(3 / 5 * 100) = 60, and the 2nd
                                        ' of 3 gives Int(66.67) = 66.
                                        PercentualeEsecuzioneServizioAggiornamento = Int(NumeroFileInsertTotale / NumeroFileInsertTotaleUpdate * 100)

                                        sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Lettura_file & " " & sNomeFileXMLSuCartellaCondivisa
                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, sTesto)
                                        'apro lo stream di lettura associato al file xml appena trovato
                                        Try
                                            ' If the file cannot be opened, for example while
                                            ' another process holds it, SwErroreLettura skips
                                            ' everything below for this file: it is neither
                                            ' parsed, moved nor deleted, it stays in the share for
                                            ' a later run, and the run is marked as having errors.
                                            fsr = New System.IO.StreamReader(sDataSharePrelevataDaiRegistry & "\" & sNomeFileXMLSuCartellaCondivisa)
                                        Catch ex As Exception
                                            SwErroreLettura = True
                                            SwErroriLetturaFile = True
                                            sTesto = My.Resources.Errori_durante_la_creazione_dello_StreamReader_per_il_file & " " & sDataSharePrelevataDaiRegistry & "\" & sNomeFileXMLSuCartellaCondivisa & ". " & _
                                                My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                        End Try

                                        If Not (SwErroreLettura) Then

                                            ' A fresh object per file, so fields and component
                                            ' lists never carry over from the previous file;
                                            ' NomeFileTesto holds the full path later used to move
                                            ' the file and to tag log lines.
                                            oOggettoHardware = New LanleRix.StoredProcedures.OggettoHardware

                                            oOggettoHardware.NomeFileTesto = sDataSharePrelevataDaiRegistry & "\" & sNomeFileXMLSuCartellaCondivisa

                                            Try
                                                ' The XmlTextReader is built on the StreamReader's
                                                ' underlying stream, so it reads raw bytes and takes
                                                ' the encoding from the file's byte order mark or
                                                ' XML declaration rather than from the StreamReader.
                                                reader = New XmlTextReader(fsr.BaseStream)
                                                ' With no resolver, external DTDs and entities
                                                ' referenced by the file are not fetched while it is
                                                ' read.
                                                reader.XmlResolver = Nothing
                                            Catch ex As Exception
                                                SwErroreLettura = True
                                                SwErroriLetturaFile = True
                                                sMessaggioErroreLettura = ex.Message
                                                sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio & ": " & _
                                                    ex.Message & "."
                                                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                            End Try
                                            ' If the reader cannot be created the file stays in
                                            ' the share: the close, the database update and the
                                            ' move to the unreadable folder are all inside this
                                            ' If.
                                            If Not (SwErroreLettura) Then
                                                ' The reader moves node by node until EOF; a parse
                                                ' error on any node sets SwErroreLettura, stops this
                                                ' loop and sends the file to the unreadable-folder
                                                ' branch further down.
                                                While Not (reader.EOF) And Not (SwErroreLettura)
                                                    Try
                                                        reader.Read()
                                                    Catch ex As Exception
                                                        SwErroreLettura = True
                                                        SwErroriLetturaFile = True
                                                        sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Errore_durante_la_lettura_del_file_Il_sistema_ha_risposto_con_il_messaggio & ": " & _
                                                            ex.Message & "."
                                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                                    End Try
                                                    If Not (SwErroreLettura) Then
                                                        ' UCase makes the match ignore case, so Oggetto,
                                                        ' OGGETTO and oggetto all start an object.
                                                        If (UCase(reader.Name) = "OGGETTO") Then
                                                            'faccio puntare sul tag root
                                                            Dim myXMLDocument As XmlDocument = New XmlDocument()
                                                            Try
                                                                ' ReadNode builds the element at the reader's
                                                                ' position, with its whole subtree, as an XmlNode
                                                                ' owned by myXMLDocument, and moves the reader past
                                                                ' that element; every lookup below works on this
                                                                ' node, not on the reader.
                                                                xmlNodoOggetto = myXMLDocument.ReadNode(reader)
                                                            Catch ex As Exception
                                                                SwErroreLettura = True
                                                                SwErroriLetturaFile = True
                                                                sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Errore_durante_l_apertura_del_nodo_XML_del_file_Il_sistema_ha_risposto_con_il_messaggio & ": " & _
                                                                    ex.Message & "."
                                                                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                                            End Try
                                                            ' From here each field is read on its own: a missing
                                                            ' value only logs and falls back, so one bad field
                                                            ' never stops the others, and inside this block only
                                                            ' the processor list can set SwErroreLettura.
                                                            If Not (SwErroreLettura) Then

                                                                'valorizzo l'anno, se non esiste o ha formato non conforme imposto a 1800
                                                                Try
                                                                    ' Item returns Nothing when the child element is
                                                                    ' missing and Attributes returns Nothing when the
                                                                    ' attribute is missing, so either absence raises an
                                                                    ' exception inside this Try and the fallback value
                                                                    ' is used. The fields below repeat this pattern,
                                                                    ' each with its own fallback and log level.
                                                                    oOggettoHardware.AnnoRilevazione = xmlNodoOggetto.Item("Data").Attributes("Anno").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.AnnoRilevazione = 1800
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Data & "->" & My.Resources.Anno & ": (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo il mese, se non esiste o ha formato non conforme imposto a 1
                                                                Try
                                                                    oOggettoHardware.MeseRilevazione = xmlNodoOggetto.Item("Data").Attributes("Mese").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.MeseRilevazione = 1
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Data & "->" & My.Resources.Mese & ": (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo il giorno, se non esiste o ha formato non conforme imposto a 1
                                                                Try
                                                                    oOggettoHardware.GiornoRilevazione = xmlNodoOggetto.Item("Data").Attributes("Giorno").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.GiornoRilevazione = 1
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Data & "->" & My.Resources.Giorno & ": (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo l'ora, se non esiste o ha formato non conforme imposto l'ora corrente
                                                                Try
                                                                    ' Unlike the date parts, a missing hour falls back
                                                                    ' to the moment the file is processed instead of a
                                                                    ' fixed value.
                                                                    oOggettoHardware.OraRilevazione = xmlNodoOggetto.Item("Data").Attributes("Ora").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.OraRilevazione = Date.Now
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Data & "->" & My.Resources.Ora & ": (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo il nome NetBIOS
                                                                Try
                                                                    ' A missing NetBIOS name or MAC address is logged as
                                                                    ' critical, yet the object still goes to the
                                                                    ' database with an empty value, and neither failure
                                                                    ' marks the run as having errors.
                                                                    oOggettoHardware.NomeNetBIOS = xmlNodoOggetto.Item("NomeNetBIOS").InnerText
                                                                Catch ex As Exception
                                                                    oOggettoHardware.NomeNetBIOS = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & "NetBIOSName: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                                                End Try

                                                                'valorizzo l'indirizzo MAC
                                                                Try
                                                                    oOggettoHardware.IndirizzoMAC = xmlNodoOggetto.Item("IndirizzoMAC").InnerText
                                                                Catch ex As Exception
                                                                    oOggettoHardware.IndirizzoMAC = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & "MACAddress: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                                                End Try

                                                                'verifico la lista degli indirizzi IP
                                                                Try
                                                                    ' XmlElement.IsEmpty is True only for a tag written
                                                                    ' in short form, such as <Tag/>; a tag written as an
                                                                    ' open and close pair counts as not empty even with
                                                                    ' nothing inside. A missing tag makes Item return
                                                                    ' Nothing, the call throws, and that is the case
                                                                    ' that switches to the single-address fallback; a
                                                                    ' present, non-empty tag sets the flag False so the
                                                                    ' list is read further down.
                                                                    If xmlNodoOggetto.Item(XML_NODE_NAME_LISTA_INDIRIZZI_IP).IsEmpty Then
                                                                        sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_tag_XML_è_vuoto & " <" & XML_NODE_NAME_LISTA_INDIRIZZI_IP & ">"
                                                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                    Else
                                                                        SwGestioneListaIP = False
                                                                    End If
                                                                Catch ex As Exception
                                                                    SwGestioneListaIP = True
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_INDIRIZZI_IP & "> (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try
                                                                If SwGestioneListaIP Then
                                                                    'senza lista uso il singolo indirizzo IPv4
                                                                    oOggettoHardware.IndirizzoIPv6 = ""
                                                                    ' In the fallback the object gets only an IPv4
                                                                    ' address, taken from the IndirizzoIP element, and
                                                                    ' the IPv6 field is cleared just above.
                                                                    Try
                                                                        oOggettoHardware.IndirizzoIPv4 = xmlNodoOggetto.Item("IndirizzoIP").InnerText
                                                                    Catch ex As Exception
                                                                        oOggettoHardware.IndirizzoIPv4 = ""
                                                                        sTesto = sNomeFileXMLSuCartellaCondivisa & "->IPv4Address: (" & ex.Message & ")"
                                                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                    End Try

                                                                End If

                                                                'valorizzo il login utente
                                                                Try
                                                                    oOggettoHardware.LoginUtente = xmlNodoOggetto.Item("LoginUtente").InnerText
                                                                Catch ex As Exception
                                                                    oOggettoHardware.LoginUtente = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->UserLogin: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo il nome utente
                                                                Try
                                                                    oOggettoHardware.NomeUtente = xmlNodoOggetto.Item("NomeUtente").InnerText
                                                                Catch ex As Exception
                                                                    oOggettoHardware.NomeUtente = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->UserName: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo il dominio
                                                                Try
                                                                    'se il campo dominio non esiste lo valorizzo a stringa vuota
                                                                    oOggettoHardware.DominioWorkgroup = xmlNodoOggetto.Item("DominioWorkGroup").InnerText
                                                                Catch ex As Exception
                                                                    ' Of all the single fields, only a missing
                                                                    ' DominioWorkGroup marks the run as having errors;
                                                                    ' the file itself is still loaded, with an empty
                                                                    ' domain.
                                                                    SwErroriLetturaFile = True
                                                                    oOggettoHardware.DominioWorkgroup = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->DomainWorkGroup: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                                                End Try

                                                                'valorizzo la versione del sistema operativo
                                                                Try
                                                                    ' The element names cross over here: VersioneSO
                                                                    ' fills NomeSistemaOperativo and, just below, TipoSO
                                                                    ' fills VersioneSistemaOperativo.
                                                                    oOggettoHardware.NomeSistemaOperativo = xmlNodoOggetto.Item("VersioneSO").InnerText
                                                                Catch ex As Exception
                                                                    oOggettoHardware.NomeSistemaOperativo = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->OSVersion: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo il tipo di sistema operativo
                                                                Try
                                                                    oOggettoHardware.VersioneSistemaOperativo = xmlNodoOggetto.Item("TipoSO").InnerText
                                                                Catch ex As Exception
                                                                    oOggettoHardware.VersioneSistemaOperativo = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->OSType: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo la lingua del sistema operativo
                                                                Try
                                                                    'ottengo la stringa contenente il codice esadecimale del LocaleID
                                                                    sCodiceLinguaSO = xmlNodoOggetto.Item("LinguaSO").InnerText
                                                                    ' Left keeps at most the first four characters and
                                                                    ' Convert.ToInt32 reads them in base 16: a value
                                                                    ' such as 00FF12 gives 00FF, stored as 255. Text
                                                                    ' that is not hexadecimal throws, and the code falls
                                                                    ' back to 0.
                                                                    oOggettoHardware.CodiceNumericoLinguaSistemaOperativo = Convert.ToInt32(Microsoft.VisualBasic.Left(sCodiceLinguaSO, 4), 16)
                                                                Catch ex As Exception
                                                                    oOggettoHardware.CodiceNumericoLinguaSistemaOperativo = 0
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->OSLanguage: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo il servicepack
                                                                Try
                                                                    oOggettoHardware.ServicePackSistemaOperativo = xmlNodoOggetto.Item("ServicePackSO").InnerText
                                                                Catch ex As Exception
                                                                    oOggettoHardware.ServicePackSistemaOperativo = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->OSServicePack: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try


                                                                'valorizzo la memoria fisica
                                                                Try
                                                                    ' Val reads the leading number and ignores the
                                                                    ' current culture, so 4096 MB gives 4096 and
                                                                    ' non-numeric text gives 0 without throwing; only a
                                                                    ' missing RAM element reaches the Catch.
                                                                    oOggettoHardware.RAM = Val(xmlNodoOggetto.Item("RAM").InnerText)
                                                                Catch ex As Exception
                                                                    oOggettoHardware.RAM = 0
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->RAM: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'setto il numero di VCPU ad uno: verrà aggiornato se trovo tag CPU2
                                                                oOggettoHardware.NumeroVCPU = 1

                                                                'valorizzo il tipo CPU
                                                                Try
                                                                    ' The CPU element supplies the first processor's
                                                                    ' type and speed; when the processor list below is
                                                                    ' usable, both are replaced by those of the list's
                                                                    ' last processor element.
                                                                    oOggettoHardware.TipoCPU1_LanleRixCon = xmlNodoOggetto.Item("CPU").Attributes("Tipo").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.TipoCPU1_LanleRixCon = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->CPU->Type: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo la velocità CPU1 (CPU TAG)
                                                                Try
                                                                    oOggettoHardware.VelocitàCPU1_LanleRixCon = Val(xmlNodoOggetto.Item("CPU").Attributes("Mhz").Value)
                                                                Catch ex As Exception
                                                                    oOggettoHardware.VelocitàCPU1_LanleRixCon = 0
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->CPU->Mhz: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'se è presente anche questo tag lo utilizzo per avere informazioni sul numero di VCPU
                                                                Try
                                                                    ' When this succeeds, NumeroVCPU takes the Numero
                                                                    ' attribute of CPU2. When CPU2 or its attribute is
                                                                    ' missing, it stays 1, as set above.
                                                                    ' A processor list that can be read replaces it
                                                                    ' again further down.
                                                                    oOggettoHardware.NumeroVCPU = xmlNodoOggetto.Item("CPU2").Attributes("Numero").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.NumeroVCPU = 1
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->CPU2->Quantity: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'prima di procedere alla lettura dei valori della lista dei processori verifico se la lista è gestibile
                                                                Try
                                                                    ' A short-form empty tag skips the processor list
                                                                    ' with a warning, as does a missing tag; only a
                                                                    ' present tag with content leads to the
                                                                    ' per-processor totals below.
                                                                    If xmlNodoOggetto.Item(XML_NODE_NAME_LISTA_PROCESSORI).IsEmpty Then
                                                                        SwGestioneListaProcessori = True
                                                                        sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_tag_XML_è_vuoto & " <" & XML_NODE_NAME_LISTA_PROCESSORI & ">"
                                                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                    Else
                                                                        SwGestioneListaProcessori = False
                                                                    End If
                                                                Catch ex As Exception
                                                                    SwGestioneListaProcessori = True
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_PROCESSORI & "> (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try


                                                                Try
                                                                    ' CPU2 fills the second processor's type and speed;
                                                                    ' missing values fall back to an empty type and a
                                                                    ' speed of 0 and are logged only as warnings.
                                                                    oOggettoHardware.TipoCPU2_LanleRixCon = xmlNodoOggetto.Item("CPU2").Attributes("Tipo").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.TipoCPU2_LanleRixCon = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->CPU2->Type: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'leggo il tag relativo alla velocità della seconda CPU
                                                                Try
                                                                    oOggettoHardware.VelocitàCPU2_LanleRixCon = Val(xmlNodoOggetto.Item("CPU2").Attributes("Mhz").Value)
                                                                Catch ex As Exception
                                                                    oOggettoHardware.VelocitàCPU2_LanleRixCon = 0
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->CPU2->Mhz: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                If Not (SwGestioneListaProcessori) Then
                                                                    ' The counters are Short, start at 0 for each
                                                                    ' object, and after the loop replace NumeroCPU,
                                                                    ' NumeroCore and NumeroVCPU whatever CPU and CPU2
                                                                    ' supplied. Two processor elements, each with
                                                                    ' NumberOfCores 4 and NumberOfLogicalProcessors 8,
                                                                    ' give 2 CPUs, 8 cores and 16 VCPUs; a list with no
                                                                    ' element children gives 0 for all three.
                                                                    Dim ContatoreProcessoriFisici As Short = 0
                                                                    Dim ContatoreNumeroCore As Short = 0
                                                                    Dim ContatoreNumeroVCPU As Short = 0
                                                                    'leggo ogni singolo processore della lista e aggiorno le informazioni
                                                                    For Each XMLNodeCorrente As XmlNode In xmlNodoOggetto.Item(XML_NODE_NAME_LISTA_PROCESSORI).ChildNodes
                                                                        ' Only element nodes count as processors; comments
                                                                        ' and whitespace nodes inside the list are skipped.
                                                                        If XMLNodeCorrente.NodeType = XmlNodeType.Element Then
                                                                            ContatoreProcessoriFisici += 1
                                                                            ' A processor element that lacks NumberOfCores,
                                                                            ' NumberOfLogicalProcessors, Name or MaxClockSpeed
                                                                            ' raises a null reference. A count above the Short
                                                                            ' range raises an overflow. Either one marks the
                                                                            ' file as unreadable, so it goes to the unreadable
                                                                            ' folder.
                                                                            Try
                                                                            ContatoreNumeroCore += Val(XMLNodeCorrente.Attributes("NumberOfCores").Value)
                                                                            ContatoreNumeroVCPU += Val(XMLNodeCorrente.Attributes("NumberOfLogicalProcessors").Value)
                                                                            'sovrascriviamo le informazioni relative al processore
                                                                            oOggettoHardware.TipoCPU1_LanleRixCon = XMLNodeCorrente.Attributes("Name").Value
                                                                            ' Each element overwrites both CPU slots with its
                                                                            ' own name and speed, so after the loop both slots
                                                                            ' hold the values of the last processor in the list.
                                                                            oOggettoHardware.TipoCPU2_LanleRixCon = oOggettoHardware.TipoCPU1_LanleRixCon
                                                                            'la nomenclatura prevede MaxClockSpeed
                                                                            oOggettoHardware.VelocitàCPU1_LanleRixCon = Val(XMLNodeCorrente.Attributes("MaxClockSpeed").Value)
                                                                            oOggettoHardware.VelocitàCPU2_LanleRixCon = oOggettoHardware.VelocitàCPU1_LanleRixCon
                                                                            Catch ex As Exception
                                                                                ' The loop still visits the remaining processors,
                                                                                ' the totals are still assigned and the rest of the
                                                                                ' object is still parsed, but SwErroreLettura then
                                                                                ' ends the reader loop and skips the database update
                                                                                ' for this file.
                                                                                SwErroreLettura = True
                                                                                SwErroriLetturaFile = True
                                                                                sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & XML_NODE_NAME_LISTA_PROCESSORI & ": (" & ex.Message & ")"
                                                                                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                                                            End Try
                                                                        End If
                                                                    Next
                                                                    'attribuisco i valori alla classe
                                                                    oOggettoHardware.NumeroCPU = ContatoreProcessoriFisici
                                                                    oOggettoHardware.NumeroCore = ContatoreNumeroCore
                                                                    oOggettoHardware.NumeroVCPU = ContatoreNumeroVCPU
                                                                End If

                                                                'valorizzo la versione del BIOS
                                                                Try
                                                                    oOggettoHardware.VersioneBIOS = xmlNodoOggetto.Item("VersioneBIOS").InnerText
                                                                Catch ex As Exception
                                                                    oOggettoHardware.VersioneBIOS = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->BIOSVersion: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo la data del BIOS
                                                                Try
                                                                    ' ConvertiDataLocale turns the text into a date;
                                                                    ' when that fails or the element is missing,
                                                                    ' DATA_DUMMY is stored, the same constant the end of
                                                                    ' the run treats as no scheduled update.
                                                                    oOggettoHardware.DataBIOS = ConvertiDataLocale(xmlNodoOggetto.Item("DataBIOS").InnerText)
                                                                Catch ex As Exception
                                                                    oOggettoHardware.DataBIOS = DATA_DUMMY
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->BIOSDate: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo la UUID
                                                                Try
                                                                    ' New Guid throws on text that is not a GUID, so a
                                                                    ' malformed UUID falls back to GUID_NULLO just as a
                                                                    ' missing one does.
                                                                    oOggettoHardware.UUID = New Guid(xmlNodoOggetto.Item("WMI_Win32_ComputerSystemProduct").Attributes("UUID").Value)
                                                                Catch ex As Exception
                                                                    oOggettoHardware.UUID = GUID_NULLO
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->WMI->UUID: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo il produttore
                                                                Try
                                                                    ' Vendor, Name, SerialNumber and SMBIOSAssetTag come
                                                                    ' from the two WMI elements; any missing one is
                                                                    ' stored as an empty string with a warning only.
                                                                    oOggettoHardware.DescrizioneProduttore = xmlNodoOggetto.Item("WMI_Win32_ComputerSystemProduct").Attributes("Vendor").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.DescrizioneProduttore = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->WMI->Vendor: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo il modello
                                                                Try
                                                                    oOggettoHardware.DescrizioneModello = xmlNodoOggetto.Item("WMI_Win32_ComputerSystemProduct").Attributes("Name").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.DescrizioneModello = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->WMI->Name: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo il numero di serie
                                                                Try
                                                                    oOggettoHardware.SerialNumber = xmlNodoOggetto.Item("WMI_Win32_SystemEnclosure").Attributes("SerialNumber").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.SerialNumber = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->WMI->SerialNumber: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'valorizzo la Matricola
                                                                Try
                                                                    oOggettoHardware.Matricola = xmlNodoOggetto.Item("WMI_Win32_SystemEnclosure").Attributes("SMBIOSAssetTag").Value
                                                                Catch ex As Exception
                                                                    oOggettoHardware.Matricola = ""
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->WMI->AssetTag: (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                End Try

                                                                'verifico se la lista delle applicazioni è gestibile
                                                                Try
                                                                    ' A missing application or hardware module list is
                                                                    ' logged as critical but, unlike a missing domain,
                                                                    ' does not mark the run as having errors; the object
                                                                    ' is then loaded without those components.
                                                                    If xmlNodoOggetto.Item(XML_NODE_NAME_LISTA_APPLICAZIONI).IsEmpty Then
                                                                        SwGestioneListaApplicazioni = True
                                                                        sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_tag_XML_è_vuoto & ": <" & XML_NODE_NAME_LISTA_APPLICAZIONI & ">"
                                                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                    Else
                                                                        SwGestioneListaApplicazioni = False
                                                                    End If
                                                                Catch ex As Exception
                                                                    SwGestioneListaApplicazioni = True
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_APPLICAZIONI & "> (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                                                End Try

                                                                'verifico se la lista dei moduli hardware è gestibile
                                                                Try
                                                                    ' A short-form empty hardware module tag skips the
                                                                    ' list with only a warning, as for the application
                                                                    ' list.
                                                                    If xmlNodoOggetto.Item(XML_NODE_NAME_LISTA_MODULI_HARDWARE).IsEmpty Then
                                                                        SwGestioneListaModuliHardware = True
                                                                        sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_tag_XML_è_vuoto & ": <" & XML_NODE_NAME_LISTA_MODULI_HARDWARE & ">"
                                                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                                    Else
                                                                        SwGestioneListaModuliHardware = False
                                                                    End If
                                                                Catch ex As Exception
                                                                    SwGestioneListaModuliHardware = True
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Errore_durante_l_apertura_del_tag_XML & ": <" & XML_NODE_NAME_LISTA_MODULI_HARDWARE & "> (" & ex.Message & ")"
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                                                End Try

                                                                'reimposto gli switch relativi alla gestione della lista degli indirizzi IP
                                                                SwImpostazioneIP4 = True
                                                                SwImpostazioneIP6 = True

                                                                ' The two family flags were just set back to True,
                                                                ' so the first-address rule starts afresh for this
                                                                ' object and never sees addresses taken for a
                                                                ' previous one.
                                                                If Not (SwGestioneListaIP) Then
                                                                    'leggo gli indirizzi IP dell'oggetto inseriti all'interno della lista
                                                                    For Each XMLNodeCorrente As XmlNode In xmlNodoOggetto.Item(XML_NODE_NAME_LISTA_INDIRIZZI_IP).ChildNodes
                                                                        If XMLNodeCorrente.NodeType = XmlNodeType.Element Then
                                                                            StringaIPCorrente = Trim(XMLNodeCorrente.InnerText.ToString)
                                                                            'solo se la stringa contenente l'indirizzo IP è valorizzata allora potrò allegare questo indirizzo all'oggetto
                                                                            If StringaIPCorrente <> "" Then
                                                                                'va popolato solo un indirizzo v4 e un indirizzo v6 per ciascun oggetto
                                                                                If IsIPv4(StringaIPCorrente) Then
                                                                                    'inserisco questo indirizzo IP solo se non è stato ancora definito un indirizzo IPv4 per l'oggetto corrente
                                                                                    If SwImpostazioneIP4 Then
                                                                                        SwImpostazioneIP4 = False
                                                                                        oOggettoHardware.IndirizzoIPv4 = StringaIPCorrente
                                                                                    End If
                                                                                Else
                                                                                    'inserisco questo indirizzo solo se non è stato ancora definito un indirizzo IPv6 per l'oggetto corrente
                                                                                    If SwImpostazioneIP6 Then
                                                                                        SwImpostazioneIP6 = False
                                                                                        oOggettoHardware.IndirizzoIPv6 = StringaIPCorrente
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    Next
                                                                End If

                                                                If Not (SwGestioneListaApplicazioni) Then
                                                                    'leggo ogni singolo componente software della lista delle applicazioni
                                                                    For Each XMLNodeCorrente As XmlNode In xmlNodoOggetto.Item(XML_NODE_NAME_LISTA_APPLICAZIONI).ChildNodes
                                                                        If XMLNodeCorrente.NodeType = XmlNodeType.Element Then

                                                                            ' Each application element becomes a new component;
                                                                            ' it is added to the object only when both
                                                                            ' SoftwareProvider and the element text are
                                                                            ' non-blank and SystemComponent is not 1.
                                                                            oOggettoSoftware = New LanleRix.StoredProcedures.OggettoHardwareComponenteSoftware

                                                                            Try
                                                                                oOggettoSoftware.SoftwareProvider = Trim(XMLNodeCorrente.Attributes("SoftwareProvider").Value)
                                                                            Catch ex As Exception
                                                                                oOggettoSoftware.SoftwareProvider = ""
                                                                            End Try

                                                                            Try
                                                                                oOggettoSoftware.Descrizione = Trim(XMLNodeCorrente.InnerText.ToString)
                                                                            Catch ex As Exception
                                                                                oOggettoSoftware.Descrizione = ""
                                                                            End Try

                                                                            'acquisisco il componente solo se sia provider sia descrizione sono valorizzati
                                                                            If Trim(oOggettoSoftware.SoftwareProvider) <> "" And Trim(oOggettoSoftware.Descrizione) <> "" Then
                                                                                ' The optional attributes below all use the same two
                                                                                ' steps: the read sets
                                                                                ' SwErroreTrasformazioneNumerica when the attribute
                                                                                ' is missing, and only then is either the value or
                                                                                ' the default stored.
                                                                                SwErroreTrasformazioneNumerica = False

                                                                                Try
                                                                                    'se il dato non è allegato catturo l'errore e imposto "False"
                                                                                    ChiaveRegistroSoftware = Trim(XMLNodeCorrente.Attributes("Aggiornamento").Value)
                                                                                Catch ex As Exception
                                                                                    SwErroreTrasformazioneNumerica = True
                                                                                End Try
                                                                                'allego nella proprietà dell'oggetto il valore letto da file
                                                                                If Not (SwErroreTrasformazioneNumerica) Then
                                                                                    ' The value was trimmed when read, so 1 surrounded
                                                                                    ' by spaces still counts as True; 0, true, yes or
                                                                                    ' any other text gives False.
                                                                                    If ChiaveRegistroSoftware = "1" Then
                                                                                        oOggettoSoftware.Aggiornamento = True
                                                                                    Else
                                                                                        oOggettoSoftware.Aggiornamento = False
                                                                                    End If
                                                                                Else
                                                                                    oOggettoSoftware.Aggiornamento = False
                                                                                End If

                                                                                SwErroreTrasformazioneNumerica = False
                                                                                Try
                                                                                    'se il dato non è allegato catturo l'errore e imposto "False"
                                                                                    ChiaveRegistroSoftware = Trim(XMLNodeCorrente.Attributes("SystemComponent").Value)
                                                                                Catch ex As Exception
                                                                                    SwErroreTrasformazioneNumerica = True
                                                                                End Try
                                                                                'allego nella proprietà dell'oggetto il valore letto da file
                                                                                If Not (SwErroreTrasformazioneNumerica) Then
                                                                                    If ChiaveRegistroSoftware = "1" Then
                                                                                        oOggettoSoftware.SystemComponent = True
                                                                                    Else
                                                                                        oOggettoSoftware.SystemComponent = False
                                                                                    End If
                                                                                Else
                                                                                    oOggettoSoftware.SystemComponent = False
                                                                                End If


                                                                                SwErroreTrasformazioneNumerica = False

                                                                                Try
                                                                                    'se il dato non è allegato catturo l'errore e imposto ""
                                                                                    ChiaveRegistroSoftware = Trim(XMLNodeCorrente.Attributes("DisplayVersion").Value)
                                                                                Catch ex As Exception
                                                                                    SwErroreTrasformazioneNumerica = True
                                                                                End Try
                                                                                'allego alle proprietà dell'oggetto il valore letto da file
                                                                                If Not (SwErroreTrasformazioneNumerica) Then
                                                                                    oOggettoSoftware.DisplayVersion = ChiaveRegistroSoftware
                                                                                Else
                                                                                    oOggettoSoftware.DisplayVersion = ""
                                                                                End If

                                                                                SwErroreTrasformazioneNumerica = False
                                                                                Try
                                                                                    'se il dato non è allegato catturo l'errore e imposto ""
                                                                                    ChiaveRegistroSoftware = Trim(XMLNodeCorrente.Attributes("Publisher").Value)
                                                                                Catch ex As Exception
                                                                                    SwErroreTrasformazioneNumerica = True
                                                                                End Try
                                                                                'allego alle proprietà dell'oggetto il valore letto da file
                                                                                If Not (SwErroreTrasformazioneNumerica) Then
                                                                                    oOggettoSoftware.Publisher = ChiaveRegistroSoftware
                                                                                Else
                                                                                    oOggettoSoftware.Publisher = ""
                                                                                End If


                                                                                SwErroreTrasformazioneNumerica = False
                                                                                Try
                                                                                    'se il dato non è allegato catturo l'errore e imposto ""
                                                                                    ChiaveRegistroSoftware = Trim(XMLNodeCorrente.Attributes("InstallDate").Value)
                                                                                Catch ex As Exception
                                                                                    SwErroreTrasformazioneNumerica = True
                                                                                End Try
                                                                                'allego alle proprietà dell'oggetto il valore letto da file
                                                                                If Not (SwErroreTrasformazioneNumerica) Then
                                                                                    oOggettoSoftware.InstallDateStringa = ChiaveRegistroSoftware
                                                                                Else
                                                                                    oOggettoSoftware.InstallDateStringa = ""
                                                                                End If

                                                                                SwErroreTrasformazioneNumerica = False
                                                                                Try
                                                                                    'se il dato non è allegato catturo l'errore e imposto 0
                                                                                    ChiaveRegistroSoftware = Trim(XMLNodeCorrente.Attributes("VersionMajor").Value)
                                                                                Catch ex As Exception
                                                                                    SwErroreTrasformazioneNumerica = True
                                                                                End Try
                                                                                'allego alle proprietà dell'oggetto il valore letto da file
                                                                                If Not (SwErroreTrasformazioneNumerica) Then
                                                                                    ' Val turns the attribute text into a number, so 10
                                                                                    ' gives 10 and non-numeric text gives 0 rather than
                                                                                    ' an error.
                                                                                    oOggettoSoftware.VersionMajor = Val(ChiaveRegistroSoftware)
                                                                                Else
                                                                                    oOggettoSoftware.VersionMajor = 0
                                                                                End If

                                                                                SwErroreTrasformazioneNumerica = False
                                                                                Try
                                                                                    'se il dato non è allegato catturo l'errore e imposto 0
                                                                                    ChiaveRegistroSoftware = Trim(XMLNodeCorrente.Attributes("VersionMinor").Value)
                                                                                Catch ex As Exception
                                                                                    SwErroreTrasformazioneNumerica = True
                                                                                End Try
                                                                                'allego alle proprietà dell'oggetto il valore letto da file
                                                                                If Not (SwErroreTrasformazioneNumerica) Then
                                                                                    oOggettoSoftware.VersionMinor = Val(ChiaveRegistroSoftware)
                                                                                Else
                                                                                    oOggettoSoftware.VersionMinor = 0
                                                                                End If

                                                                                ' Entries flagged as system components are read in
                                                                                ' full but then dropped, so they never reach the
                                                                                ' database.
                                                                                If Not (oOggettoSoftware.SystemComponent) Then
                                                                                    'allego il componente software all'oggetto hardware
                                                                                    oOggettoHardware.AggiungiComponenteSoftware(oOggettoSoftware)
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    Next
                                                                End If

                                                                If Not (SwGestioneListaModuliHardware) Then
                                                                    For Each XMLNodeCorrente As XmlNode In xmlNodoOggetto.Item(XML_NODE_NAME_LISTA_MODULI_HARDWARE).ChildNodes
                                                                        If XMLNodeCorrente.NodeType = XmlNodeType.Element Then

                                                                            ' Hardware modules need both DriverClass and element
                                                                            ' text; only the test trims them, so the stored
                                                                            ' values keep any surrounding spaces, unlike the
                                                                            ' application fields, which are trimmed when read.
                                                                            oOggettoHardwareComponente = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                                                            Try
                                                                                oOggettoHardwareComponente.DriverClass = XMLNodeCorrente.Attributes("DriverClass").Value
                                                                            Catch ex As Exception
                                                                                oOggettoHardwareComponente.DriverClass = ""
                                                                            End Try

                                                                            Try
                                                                                oOggettoHardwareComponente.Descrizione = XMLNodeCorrente.InnerText
                                                                            Catch ex As Exception
                                                                                oOggettoHardwareComponente.Descrizione = ""
                                                                            End Try

                                                                            If Trim(oOggettoHardwareComponente.DriverClass) <> "" And Trim(oOggettoHardwareComponente.Descrizione) <> "" Then

                                                                                oOggettoHardware.AggiungiComponenteHardware(oOggettoHardwareComponente)

                                                                            End If
                                                                        End If
                                                                    Next
                                                                End If

                                                            End If

                                                        End If

                                                    End If

                                                End While

                                                'chiudo il reader del file
                                                Try
                                                    ' Closing the XmlTextReader also closes the stream
                                                    ' it was built on, which releases the file before it
                                                    ' is deleted or moved below; an error while closing
                                                    ' is ignored.
                                                    reader.Close()
                                                Catch ex As Exception
                                                End Try

                                                ' Reached only when the whole file was read without
                                                ' error; otherwise the Else branch tries to move it
                                                ' to the unreadable folder.
                                                If Not (SwErroreLettura) Then

                                                    'AGGIORNAMENTO DEL DATABASE
                                                    'scelgo la routine di aggiornamento in base alla versione del database
                                                    Dim sVersione As Version = VersioneDataBaseInterna
                                                    ' The routine is chosen by VersioneDataBaseInterna:
                                                    ' 2.9.9 uses the 250 routine, 3.0.0 to 3.0.2 the 300
                                                    ' routine, exactly 3.0.3 the 303 routine, and 3.0.4
                                                    ' or anything higher the 350 routine. The 350
                                                    ' routine takes a different argument list: the
                                                    ' authentication value as text, sTesto after the
                                                    ' file name, and no TipoAggiornamento.
                                                    If sVersione < New Version(3, 0, 0) Then
                                                        'versioni < di 3.0.0 utilizzo routine di AggiornaInformazioniNelDatabase250
                                                        ReturnAggiornamentoDatabase = AggiornaInformazioniNelDatabase250(sTesto, Server, Database, Autenticazione, _
                                                                                sNomeFileXMLSuCartellaCondivisa, oOggettoHardware, TipoAggiornamento, SIDOrganizzazioneLimite, _
                                                                                SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                    ElseIf sVersione >= New Version(3, 0, 0) AndAlso sVersione <= New Version(3, 0, 2) Then
                                                        'versioni >= di 3.0.0 e <= 3.0.2 utilizzo routine di AggiornaInformazioniNelDatabase300
                                                        ReturnAggiornamentoDatabase = AggiornaInformazioniNelDatabase300(sTesto, Server, Database, Autenticazione, _
                                                                                sNomeFileXMLSuCartellaCondivisa, oOggettoHardware, TipoAggiornamento, SIDOrganizzazioneLimite, _
                                                                                SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                    ElseIf sVersione = New Version(3, 0, 3) Then
                                                        'versione 3.0.3 utilizzo routine di AggiornaInformazioniNelDatabase303
                                                        ReturnAggiornamentoDatabase = AggiornaInformazioniNelDatabase303(sTesto, Server, Database, Autenticazione, _
                                                                                sNomeFileXMLSuCartellaCondivisa, oOggettoHardware, TipoAggiornamento, SIDOrganizzazioneLimite, _
                                                                                SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                                                    Else
                                                        'versioni successive utilizzo routine di AggiornaInformazioniNelDatabase350
                                                        ReturnAggiornamentoDatabase = AggiornaInformazioniNelDatabase350(Server, Database, CStr(Autenticazione), sNomeFileXMLSuCartellaCondivisa, sTesto, _
                                                                                oOggettoHardware, SIDOrganizzazioneLimite, _
                                                                                SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)

                                                    End If

                                                    ' Only a created or updated result counts as success
                                                    ' and raises NumeroFileInsert; any other value from
                                                    ' the chosen routine sends the file to the
                                                    ' unloadable folder.
                                                    If ReturnAggiornamentoDatabase = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE Or _
                                                        ReturnAggiornamentoDatabase = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE Then

                                                        'chiudo lo stream di lettura
                                                        fsr.Close()

                                                        'aggiorno il numero degli oggetti creati o aggiornati
                                                        NumeroFileInsert = NumeroFileInsert + 1

                                                        If Not (SwErroreLettura) Then
                                                            'se è stato specificato, caricamento file XML su database 
                                                            If SwUploadFileDatiXML Then
                                                                'inizio l'operazione di upload
                                                                If UploadFileXML(Server, Database, Autenticazione, SIDOrganizzazioneLimite, DominioWorkGroupLimite, oOggettoHardware, TipoAggiornamento, sDataSharePrelevataDaiRegistry, sNomeFileXMLSuCartellaCondivisa) = ReturnGestioneUploadFile.ERRORI_DURANTE_CARICAMENTO Then
                                                                    ' ERRORI_DURANTE_CARICAMENTO is the only result
                                                                    ' treated as a failed upload; any other result is
                                                                    ' logged as attached. Either way the file is deleted
                                                                    ' next, so after a failed upload no copy is left in
                                                                    ' the share.
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Si_sono_verificati_errori_durante_il_caricamento_del_file & " [" & sNomeFileXMLSuCartellaCondivisa & "] " & My.Resources.come_allegato_all_oggetto_Il_file_non_è_stato_allegato & "."
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                                                Else
                                                                    sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_file & " [" & sNomeFileXMLSuCartellaCondivisa & "] " & My.Resources.è_stato_allegato_all_oggetto_relativo & "."
                                                                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, sTesto)
                                                                End If
                                                            End If
                                                            'in ogni caso cancello il file per evitarne l'accumulo nella directory
                                                            Try
                                                                ' A failed delete leaves the file in the share,
                                                                ' where the next run will list and load it again;
                                                                ' here SwErroreLettura only selects the log message
                                                                ' below and is cleared right after.
                                                                Kill(sDataSharePrelevataDaiRegistry & "\" & sNomeFileXMLSuCartellaCondivisa)
                                                            Catch ex As Exception
                                                                'aggiorna il messaggio di errore 
                                                                SwErroreLettura = True
                                                                SwErroriLetturaFile = True
                                                                sMessaggioErroreLettura = ex.Message
                                                            End Try

                                                            If SwErroreLettura Then
                                                                sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Errori_durante_la_cancellazione_del_file & " [" & sNomeFileXMLSuCartellaCondivisa & "]. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & sMessaggioErroreLettura
                                                                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto, TipoOggettoRigaLog.OGGETTO_FILE, oOggettoHardware.NomeFileTesto)
                                                            Else
                                                                sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_file & " [" & sNomeFileXMLSuCartellaCondivisa & "] " & My.Resources.è_stato_eliminato_correttamente & "."
                                                                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, sTesto)
                                                            End If
                                                        End If

                                                        'reset dello switch di lettura corrente
                                                        SwErroreLettura = False
                                                    Else
                                                        ' A database rejection marks the run as having
                                                        ' errors even though the file itself was parsed
                                                        ' without problems.
                                                        SwErroriLetturaFile = True

                                                        fsr.Close()

                                                        If SwEsistenzaDirectoryFileNonUploadabili Then
                                                            'sposto il file nella directory dei file non caricabili

                                                            Try
                                                                ' File.Move throws when the destination already
                                                                ' exists, so an earlier file of the same name in the
                                                                ' unloadable folder is removed first; a failure here
                                                                ' is ignored and would show up as a Move error
                                                                ' instead.
                                                                System.IO.File.Delete(sNomeDirectoryFileNonUploadabili & "\" & sNomeFileXMLSuCartellaCondivisa)
                                                            Catch ex As Exception
                                                            End Try

                                                            Try
                                                                ' NomeFileTesto holds the full source path set when
                                                                ' parsing began, and the file keeps its own name
                                                                ' inside the new folder.
                                                                System.IO.File.Move(oOggettoHardware.NomeFileTesto, (sNomeDirectoryFileNonUploadabili & "\" & sNomeFileXMLSuCartellaCondivisa))
                                                                sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_file_è_stato_spostato_nella_directory_dei_file_non_caricabili_su & " " & sDataSharePrelevataDaiRegistry & "."
                                                                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto, TipoOggettoRigaLog.OGGETTO_FILE, sNomeDirectoryFileNonUploadabili & "\" & sNomeFileXMLSuCartellaCondivisa)
                                                            Catch ex As Exception
                                                                sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_caricabili_Il_server_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto, TipoOggettoRigaLog.OGGETTO_FILE, oOggettoHardware.NomeFileTesto)
                                                                sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_file_non_è_stato_eliminato_in_quanto_non_è_caricabile_nel_database_di_LanleRix & "."
                                                                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                            End Try
                                                        Else
                                                            ' Without the unloadable folder the file stays in
                                                            ' the share and will be listed and sent to the
                                                            ' database again on the next run.
                                                            sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_file_non_è_stato_eliminato_in_quanto_non_è_caricabile_nel_database_di_LanleRix & "."
                                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                        End If

                                                    End If
                                                Else
                                                    'errore durante la lettura del file: lo sposto nella directory dei file non leggibili
                                                    If SwEsistenzaDirectoryFileNonLeggibili Then

                                                        Try
                                                            ' Same remove-then-move sequence as for unloadable
                                                            ' files, this time aimed at the unreadable folder.
                                                            System.IO.File.Delete(sNomeDirectoryFileNonLeggibili & "\" & sNomeFileXMLSuCartellaCondivisa)
                                                        Catch ex As Exception
                                                        End Try

                                                        Try
                                                            System.IO.File.Move(oOggettoHardware.NomeFileTesto, (sNomeDirectoryFileNonLeggibili & "\" & sNomeFileXMLSuCartellaCondivisa))
                                                            sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_file_è_stato_spostato_nella_directory_dei_file_non_leggibili_su & " " & sDataSharePrelevataDaiRegistry & "."
                                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto, TipoOggettoRigaLog.OGGETTO_FILE, sNomeDirectoryFileNonLeggibili & "\" & sNomeFileXMLSuCartellaCondivisa)
                                                        Catch ex As Exception
                                                            sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_leggibili_Il_server_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto, TipoOggettoRigaLog.OGGETTO_FILE, oOggettoHardware.NomeFileTesto)
                                                            sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_file_non_è_stato_eliminato_a_causa_di_errori_in_fase_di_lettura & "."
                                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                        End Try
                                                    Else
                                                        ' Without the unreadable folder the file stays in
                                                        ' the share and will be read again on the next run.
                                                        sTesto = sNomeFileXMLSuCartellaCondivisa & "->" & My.Resources.Il_file_non_è_stato_eliminato_a_causa_di_errori_in_fase_di_lettura & "."
                                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                                                    End If
                                                End If
                                            End If
                                        End If


                                        'passo al file successivo della condivisione corrente
                                        Try
                                            ' Continues the enumeration started for this share. If
                                            ' it throws, the empty name ends this share's loop;
                                            ' unlike a failure to start the listing, the remaining
                                            ' shares are still processed.
                                            sNomeFileXMLSuCartellaCondivisa = Dir()
                                        Catch ex As Exception
                                            sNomeFileXMLSuCartellaCondivisa = ""
                                            SwErroriLetturaFile = True
                                            sTesto = My.Resources.Impossibile_ottenere_il_nome_del_file_corrente_nella_condivisione_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & "."
                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                                        End Try

                                        If sNomeFileXMLSuCartellaCondivisa <> "" Then
                                            'indico quale sarà il file XML che inizierò a leggere
                                            FileXMLCorrente = sNomeFileXMLSuCartellaCondivisa
                                        End If
                                        'reset dello switch di lettura corrente
                                        SwErroreLettura = False

                                    End While

                                    'passo alla condivisione successiva
                                    ContatoreDataShare += 1

                                End While
                            End If
                        Else
                            ' No file is touched in this case, and SwErroriLetturaFile, already
                            ' set by the failed listing, makes the summary below report errors.
                            sTesto = My.Resources.Impossibile_determinare_il_numero_dei_file_da_leggere_Il_processo_di_aggiornamento_non_può_proseguire & "."
                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                        End If

                        ' The final status rests on SwErroriLetturaFile alone: a file that could
                        ' not be opened, parsed, loaded or deleted, a missing domain or a listing
                        ' error turns completed into completed with errors. The object count
                        ' includes only files the database accepted.
                        If Not (SwErroriLetturaFile) Then
                            sTesto = My.Resources.Il_processo_di_aggiornamento_è_terminato_senza_registrare_errori_Sono_stati_creati_o_aggiornati & " " & NumeroFileInsert & " " & My.Resources.oggetti & "."
                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, sTesto, , , True)
                            Me.StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CORRETTAMENTE
                        Else
                            sTesto = My.Resources.Il_processo_di_aggiornamento_è_terminato_registrando_alcuni_errori_Sono_stati_creati_o_aggiornati & " " & NumeroFileInsert & " " & My.Resources.oggetti & "."
                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto, , , True)
                            Me.StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CON_ERRORI
                        End If

                        ' DATA_DUMMY means no next update was scheduled, so nothing is logged;
                        ' otherwise the time is formatted with the long date and short time
                        ' pattern of the active culture.
                        If DataOraProssimoAggiornamento <> DATA_DUMMY Then
                            sTesto = My.Resources.Prossimo_aggiornamento_pianificato_per & " " & Format(DataOraProssimoAggiornamento, sDateTimeLong) & "."
                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, sTesto)
                        End If
                    Else

                        ' On incompatibility no share is read and no file is touched; the log
                        ' shows the minimum and the raw registry version, including a revision the
                        ' comparison did not use.
                        sTesto = My.Resources.La_versione_minima_del_connettore_richiesta_dal_server_è & " (" & VersioneMinimaConnettoreRichiesta.ToString & ")."
                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                        sTesto = My.Resources.La_versione_del_connettore_è & " (" & VersioneConnettoreConPatch.ToString & ")."
                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                        sTesto = My.Resources.Questo_connettore_è_incompatibile_con_il_database_di_LanleRix_perchè_il_suo_numero_di_versione_è_inferiore_alla_versione_minima_richiesta_dal_database_Impossibile_eseguire_l_aggiornamento
                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)
                        sTesto = My.Resources.Il_processo_di_aggiornamento_è_terminato_prima_della_fine_con_un_errore_di_incompatibilità
                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, sTesto)
                        Me.StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CON_ERRORI
                    End If

                    ' Reached after both the compatible and the incompatible branch, so progress
                    ' is reset and the flag cleared whichever way the run ended normally.
                    Me.PercentualeEsecuzioneServizioAggiornamento = 0
                    Me.SwServizioAggiornamentoInEsecuzione = False

                Else
                    ' A call made while another run is going does no work and only sets the
                    ' in-progress status again; it leaves the running flag alone, since that flag
                    ' belongs to the run in progress.
                    Me.StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ESECUZIONE
                End If

            Catch ex As Exception

                ' Reached by any exception not caught locally, for example a processor element
                ' with a missing attribute. The stream of the file being read at that moment is
                ' closed here.
                Try
                    ' Closing fsr releases the file that was being read, so a later run can move
                    ' or delete it; a failure to close is ignored so that it cannot replace the
                    ' original exception in the log.
                    If fsr IsNot Nothing Then
                        fsr.Close()
                    End If
                Catch exClose As Exception
                End Try
                sTesto = My.Resources.Il_processo_di_aggiornamento_è_terminato_inaspettatamente_con_il_messaggio + ": " & ex.Message & "."
                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, sTesto)

                ' Marked as interrupted, and the running flag is cleared so that the next call can
                ' start a new run.
                Me.StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                Me.SwServizioAggiornamentoInEsecuzione = False
            End Try

        End Sub

    End Class
End Namespace

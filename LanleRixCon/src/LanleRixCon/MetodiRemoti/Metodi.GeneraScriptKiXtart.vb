' Builds the KiXtart update scripts, packs each one with LX.exe and the interpreter into a single
' executable, and copies that executable to the script shares. LXScript.exe picks an output data
' share by subnet, while LXScrLcl.exe, built only on request, writes to its current directory.
' GeneraScriptKiXtart is one nested chain: settings, log, licence, interpreter check, two passes
' over shares and sites, script text, compilation or packing, and distribution. Failures usually
' set ErroriGenerazioneScript, log through LogEventi and fall to the matching Else, and the result
' is that flag negated. The local package comes first, because the network packing deletes the
' KIX32.EXE copy that both packages embed.
Imports System.IO
Imports System.Globalization
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Namespace LanleRixCon.MetodiRemoti
    Partial Public Class Metodi
        Inherits MarshalByRefObject

#Region " Metodi e funzioni rentador "

        ''' <summary>
        ''' Returns True when the whole chain ends without ErroriGenerazioneScript being set. The
        ''' method takes no arguments. It reads the connection and the interpreter path from the
        ''' registry. Update type, logging type, data shares, sites, default share and script shares
        ''' come from the database through the Leggi helpers. Its side effects are files created and
        ''' deleted in the service directory, executables copied to script shares, and log rows.
        ''' Metodi inherits MarshalByRefObject, so callers can reach this method through a proxy
        ''' across application-domain or remoting boundaries rather than through a copy of the
        ''' object.
        ''' </summary>
        Public Function GeneraScriptKiXtart() As Boolean

            'Variabili legate al registro
            Dim IndirizzoSqlServer As String = ""
            ' The connection values are filled together by
            ' LeggiChiaveLMGarbevoConnettoriLanleRixCon. IndirizzoSqlServer, DatabaseSqlServer and
            ' Porta are the three reused below: they open the LogEventi database log and are
            ' passed to ControllaDemo. Every database-backed step after the configuration read
            ' therefore depends on the values this single registry call produced.
            Dim DatabaseSqlServer As String = ""
            Dim Porta As Short = 30
            Dim Login As Short
            Dim Password As Short
            ' gCiInfo starts as it-IT and is handed to the registry reader. Whatever it holds
            ' after that call becomes both thread cultures. If it is Nothing at that point, it-IT
            ' is used again, so the thread always ends up with a concrete culture before any
            ' resource text is fetched.
            Dim gCiInfo As CultureInfo = New CultureInfo("it-IT")

            'Variabili locali
            Dim Compressione As Boolean = False
            ' ValoreContatore is a Long because every byte-copy loop runs from 0 to
            ' FileStream.Length - 1, and Length is a Long. A shorter counter type could not index
            ' past its own maximum for a large interpreter or launcher file.
            Dim ValoreContatore As Long
            ' LX.exe is read from the service directory and becomes the first part of every
            ' package. LXScript.exe is the network package and LXScrLcl.exe the local-media
            ' package. Both are created in the service directory, copied to the script shares and
            ' then deleted from the service directory.
            Dim FileServiceLauncher As String = "LX.exe"
            Dim FileServiceScript As String = "LXScript.exe"
            Dim FileServiceScriptLocale As String = "LXScrLcl.exe"
            Dim StreamLettura As FileStream
            Dim StreamScrittura As FileStream
            Dim StreamScritturaLocale As FileStream
            Dim LettoreBinario As BinaryReader
            Dim ScrittoreBinario As BinaryWriter
            Dim ScrittoreBinarioLocale As BinaryWriter
            ' Each script exists as text (.kix), written with a StreamWriter, and optionally as
            ' compiled form (.kx), which the interpreter run with /t is expected to leave beside
            ' the text. The compile mode tests for the .kx name and packs that file. The
            ' Compressione mode packs the .kix text itself.
            Dim FileNameScript As String = "LXScript.kix"
            Dim FileNameSourceScript As String = "LXScript.kx"
            Dim StreamScriptLettura As FileStream
            Dim LettoreBinarioScript As BinaryReader
            Dim StreamSourceScriptLettura As FileStream
            Dim LettoreBinarioSourceScript As BinaryReader
            Dim FileNameScriptLocale As String = "LXScrLcl.kix"
            Dim FileNameSourceScriptLocale As String = "LXScrLcl.kx"
            Dim StreamScriptLocaleLettura As FileStream
            Dim LettoreBinarioScriptLocale As BinaryReader
            Dim StreamSourceScriptLocaleLettura As FileStream
            Dim LettoreBinarioSourceScriptLocale As BinaryReader
            ' KIX32.EXE is the fixed name given to the local copy of the interpreter, whatever the
            ' configured file is called. The version check, the /t command line and all four
            ' packing paths can then refer to one predictable path in the service directory
            ' instead of the registry value.
            Dim FileNameScriptDefaultShare As String = "KIX32.EXE"
            Dim StreamKiXtartLettura As FileStream
            Dim LettoreBinarioKiXtart As BinaryReader
            Dim PercorsoKiXtartCopiaLocale As String = ""
            ' ValoreSingoloByte is declared Byte so that BinaryWriter.Write binds to its one-byte
            ' overload. Passing a literal such as 59 directly would bind to Write(Integer) and
            ' emit four bytes per value, which would turn each 16-byte separator into 64 bytes and
            ' shift every part boundary in the package.
            Dim ValoreSingoloByte As Byte
            ' EsitoOverflow is a general failure flag shared by several unrelated stages: the
            ' interpreter name and copy, the version read, both share/site passes and the
            ' script-share copy loops. It is set to False again right before each script-share
            ' loop, so an exception left over from the site passes does not stop the copying.
            Dim EsitoOverflow As Boolean = False
            ' FileServiceScriptExe marks a failure on the network side and blocks the network
            ' script, its packing and its distribution. Several local-packing errors set it too,
            ' which then also skips the network script. FileServiceScriptLocaleExe marks only
            ' local-media failures and stops LXScrLcl.exe from being copied to the shares. Neither
            ' flag means that a file exists.
            Dim FileServiceScriptExe As Boolean = False
            Dim MessaggioRiferimentoErrore As String = ""
            Dim FileServiceScriptLocaleExe As Boolean = False
            ' DirectoryScriptShared receives one script share per LeggiScriptShare call and is the
            ' copy destination. ReteOutput receives one data share per LeggiDataShare call, is the
            ' key passed to LeggiSito, and is stored beside each site in ShareSiti.
            Dim DirectoryScriptShared As String = ""
            Dim ReteOutput As String = ""
            ' SitoCorrente is filled by LeggiSito. This method uses two things from it: Ip1, to
            ' decide whether any usable site exists, and Stringa(), whose text is written as the
            ' subnet argument of IsInSubnet in each CASE line of the network script.
            Dim SitoCorrente As SitoAggiornamento
            ' ContatoreShare and ContatoreSito are zero-based indexes passed to LeggiDataShare and
            ' LeggiSito and advanced as the loops go. TotaleSiti first counts sites across all
            ' data shares in the first pass. In the second pass it is the next free slot of
            ' ShareSiti, and afterwards it is the number of CASE lines to write.
            Dim ContatoreShare, ContatoreSito, TotaleSiti As Integer
            Dim MessaggioErrore As String = ""
            Dim SWScript As StreamWriter
            Dim SWScriptLocale As StreamWriter
            Dim ReteOutputDefault As String = ""
            Dim NomeFileScriptShared As String = ""
            ' Apici holds a single double-quote character. It wraps the interpreter path and the
            ' script path in the Shell command line, so directories containing spaces reach
            ' KIX32.EXE as single arguments instead of being split into several.
            Dim Apici As String = """"
            Dim IndiceSito As Integer
            Dim DirectoryLanleRixConnector As String = ""
            Dim PercorsoBatchScript As String = ""
            Dim ReturnCode As Integer = 0
            ' Each Return variable holds the status code of one helper. The share and site loops
            ' keep calling while the code equals the matching success value, so any other value
            ' ends the loop, whether it is an end-of-list code or an error code.
            Dim ReturnGestioneDataShare As ReturnGestioneDataShare
            Dim ReturnGestioneScriptShare As ReturnGestioneScriptShare
            Dim ReturnGestioneSito As ReturnGestioneSiti
            Dim ReturnGestioneKiXtart As ReturnGestioneKiXtart
            Dim ReturnGestioneTipoAggiornamento As ReturnGestioneTipoAggiornamento
            ' SitoValidoTrovato becomes True when any site of any data share has a nonzero Ip1.
            ' Without it no SELECT block can be written, and the run stops with the no-valid-site
            ' error before any script file is opened.
            Dim SitoValidoTrovato As Boolean = False
            ' GestioneScriptGeneratiCopiati is set when LeggiScriptShare returns at least one
            ' script share. If it is still False after the copy loop, the packages were built but
            ' had nowhere to go, and the run is reported as failed.
            Dim GestioneScriptGeneratiCopiati As Boolean = False
            ' ScriptLocaleDaGenerare is filled by the update-type reader and decides whether
            ' LXScrLcl.exe is built, copied and finally deleted. It is forced to False when that
            ' read does not succeed, so a failed read produces no local-media script.
            Dim ScriptLocaleDaGenerare As Boolean = False
            Dim AggiornamentoSpecializzatoDomain As Boolean = False
            Dim NuovaGestioneScriptLocale As Boolean = False
            ' ErroriGenerazioneScript is the single result flag. Many stages set it, nothing in
            ' the method clears it, and the function returns its negation. A warning-only path,
            ' such as an older but accepted interpreter, leaves it untouched.
            Dim ErroriGenerazioneScript As Boolean = False
            ' Despite its name, InternalName holds the whole FileVersionInfo of the interpreter
            ' copy. Both the internal-name test and the product version numbers are read from it.
            Dim InternalName As FileVersionInfo
            Dim VersioneInterpreteKiXtart As Version
            ' The copy is accepted only with a product version of at least 4.53.0. From 4.53.0 up
            ' to but not including 4.60.0 it is used with a warning, and from 4.60.0 on it is only
            ' logged as information. For example, 4.55.0 passes with a warning, 4.61.2 passes with
            ' an info line, and 4.52.9 is rejected.
            Dim VersioneInterpreteKiXtartObsoleta As Version = New Version(4, 60, 0)
            Dim VersioneInterpreteKiXtartAccettabile As Version = New Version(4, 53, 0)

            'Codice

            'Leggo i parametri di configurazione necessari per i successivi passi dell'elaborazione sul database di LanleRix
            If Not New ChiaviRegistro().LeggiChiaveLMGarbevoConnettoriLanleRixCon(IndirizzoSqlServer, DatabaseSqlServer, Porta, Login, Password, gCiInfo) Then

                ' LogEventi cannot be built without the database parameters, so this failure goes
                ' to the Windows event log instead. No database log row, no start or end line, and
                ' no file operation happen on this path.
                EventLog.WriteEntry(My.Resources.LanleRix_Connector, My.Resources.Impossibile_leggere_i_parametri_di_configurazione_del_connettore_Lo_script_non_può_essere_compilato, EventLogEntryType.Error)

            Else

                'Setto la lingua predefinita per la sessione
                If Not gCiInfo Is Nothing Then
                    ' CurrentUICulture decides which language My.Resources returns. Setting it
                    ' before the first resource lookup makes every log message of the run, and
                    ' every resource text written into the generated scripts, use the configured
                    ' language. CurrentCulture governs formatting such as CStr on numbers.
                    System.Threading.Thread.CurrentThread.CurrentUICulture = gCiInfo
                    System.Threading.Thread.CurrentThread.CurrentCulture = gCiInfo
                Else
                    ' gCiInfo is Nothing after the registry read, so both cultures fall back to
                    ' it-IT, the same value gCiInfo started with.
                    System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("it-IT")
                    System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("it-IT")
                End If

                'Stabilisco i formati data internazionali da utilizzare nelle stampe
                With System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat
                    Dim FormatoCorto As String = .ShortDatePattern
                    Dim FormatoLungo As String = .LongDatePattern
                    Dim FormatoCortoConOra As String = .ShortDatePattern & " - " & .ShortTimePattern
                    Dim FormatoLungoConOra As String = .LongDatePattern & " - " & .ShortTimePattern
                End With

                'Istanzio l'oggetto LogEventi passando i parametri di connessione al DataBase di LanleRix
                If LeggiTipoLogging(TipoLogEventi, GiorniCancellazioneLog) <> ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
                    'Imposto il valore di default
                    TipoLogEventi = TipoLogging.TIPO_CRITICAL_SYSTEM
                End If
                ' LogEventi is created here, after the culture is set and the logging level is
                ' known. If the level could not be read, TIPO_CRITICAL_SYSTEM is used. Every later
                ' ScriviRigaLog call goes through this object, so no logging call may be moved
                ' above this line.
                LogEventi = New LogEventi(IndirizzoSqlServer, DatabaseSqlServer, Porta, Environment.MachineName, TipoLogEventi)
                MessaggioErrore = My.Resources.Inizio_operazioni_di_generazione_automatica_degli_script
                ' This start line is paired with the end line written at the bottom of the Else.
                ' Both are logged on every path that got past the configuration read, so each
                ' run's rows are bracketed in the log.
                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                ' ControllaDemo uses the same three connection values. When it returns False, only
                ' the licence error and the end line are logged, and no file is read, written or
                ' deleted.
                If ControllaDemo(IndirizzoSqlServer, DatabaseSqlServer, Porta) Then

                    'Ottengo la directory corrente del file eseguibile
                    If LeggiDirectoryCorrente(DirectoryLanleRixConnector) Then

                        ' LeggiDirectoryCorrente fills DirectoryLanleRixConnector, the working
                        ' directory for every file created, copied, compiled and deleted below.
                        ' Paths are built as directory, backslash and file name, so a value ending
                        ' in a backslash would produce a doubled separator in every path.
                        MessaggioErrore = My.Resources.La_directory_corrente_del_servizio_è & " " & DirectoryLanleRixConnector
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                        'Gestisco il vecchio e il nuovo tipo di aggiornamento
                        If LeggiVersioneTalleEldedexDaRegistry() <= New Version(3, 0, 7) Then
                            ' For versions up to 3.0.7, LeggiTipoAggiornamento is used; later
                            ' versions use LeggiTipoAggiornamento308, which takes the extra
                            ' NuovaGestioneScriptLocale argument. Both are asked for
                            ' AGGIORNA_NET_BIOS with GUID_NULLO, and both fill
                            ' ScriptLocaleDaGenerare and AggiornamentoSpecializzatoDomain. Version
                            ' comparison is component by component: 3.0.7 takes this branch, while
                            ' 3.0.8 or 3.1.0 take the other.
                            ReturnGestioneTipoAggiornamento = LeggiTipoAggiornamento(TipoAggiornamento.AGGIORNA_NET_BIOS, ModuloFunzioni.GUID_NULLO, False, 0, "", ScriptLocaleDaGenerare, AggiornamentoSpecializzatoDomain)
                        Else
                            ReturnGestioneTipoAggiornamento = LeggiTipoAggiornamento308(TipoAggiornamento.AGGIORNA_NET_BIOS, ModuloFunzioni.GUID_NULLO, False, 0, "", ScriptLocaleDaGenerare, AggiornamentoSpecializzatoDomain, NuovaGestioneScriptLocale)
                        End If

                        ' A failed read is not trusted. Below, ScriptLocaleDaGenerare is reset to
                        ' False and a warning is logged, so the local-media script is skipped
                        ' while the network script still goes ahead with everything else
                        ' unchanged.
                        If ReturnGestioneTipoAggiornamento = ReturnGestioneTipoAggiornamento.LETTURA_TIPO_AGGIORNAMENTO_ESEGUITA Then

                            If ScriptLocaleDaGenerare Then

                                ' Local generation was requested, so LXScrLcl.exe will be built
                                ' before LXScript.exe, copied next to it on each script share, and
                                ' deleted from the service directory at the end.
                                MessaggioErrore = My.Resources.Sarà_generato_anche_lo_script_per_l_esecuzione_dal_supporto_locale_con_il_nome_di & " " & FileServiceScriptLocale
                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                            Else

                                MessaggioErrore = My.Resources.Lo_script_per_l_esecuzione_dal_supporto_locale_non_è_stato_richiesto_e_non_sarà_generato & "."
                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                            End If

                        Else

                            ' The flag is set explicitly here rather than left as the reader
                            ' returned it, so that later tests of ScriptLocaleDaGenerare see a
                            ' definite value on this failure path.
                            ScriptLocaleDaGenerare = False
                            MessaggioErrore = My.Resources.Errori_durante_la_lettura_del_flag_per_la_generazione_dello_script_per_il_supporto_locale_La_generazione_di_questo_script_è_stata_disabilitata & "."
                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                        End If

                        'Cerco il percorso dell'interprete KiXtart nel registro
                        ReturnGestioneKiXtart = LeggiPercorsoKiXtart(PercorsoKixtart)

                        ' LeggiPercorsoKiXtart fills PercorsoKixtart, a class-level field. The
                        ' path is logged before the status is tested, so on a failed read the log
                        ' shows whatever value the field already held.
                        MessaggioErrore = My.Resources.L_interprete_KiXtart_è_posizionato_nella_directory & " " & PercorsoKixtart
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                        'Se la lettura del valore associato alla relativa chiave del registro è andata a buon fine proseguo
                        If ReturnGestioneKiXtart = ReturnGestioneKiXtart.LETTURA_PERCORSO_KIXTART_ESEGUITA Then

                            'Ottengo il nome del file associato all'interprete KiXtart
                            Try
                                ' NomeFile takes the file-name part of the configured path for the
                                ' log line only. A failure here sets EsitoOverflow, and because
                                ' nothing clears it before the test after FileCopy, it leads to
                                ' the same cannot-copy branch as a failed copy.
                                NomeFileScriptShared = NomeFile(PercorsoKixtart)
                            Catch ex As Exception
                                EsitoOverflow = True
                            End Try

                            MessaggioErrore = My.Resources.Il_nome_dell_interprete_KiXtart_è & " " & NomeFileScriptShared
                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                            'Copio il file dell'eseguibile KiXtart in locale
                            'L'interprete KiXtart puo' essere posizionato in un punto qualunque del supporto fisico,
                            'con un nome che puo' essere diverso rispetto a "KIX32.EXE"
                            PercorsoKiXtartCopiaLocale = DirectoryLanleRixConnector & "\" & FileNameScriptDefaultShare

                            ' From here on, every use of the interpreter goes through this local
                            ' copy and never through PercorsoKixtart: the version check, the /t
                            ' compilation and the embedding in all packages. The copy is deleted
                            ' only by the network packing step.
                            Try
                                FileCopy(PercorsoKixtart, PercorsoKiXtartCopiaLocale)
                            Catch ex As Exception
                                EsitoOverflow = True
                            End Try

                            ' EsitoOverflow is True when either NomeFile or FileCopy threw. Both
                            ' cases end in the same message, which blames the configured
                            ' interpreter path.
                            If Not EsitoOverflow Then

                                MessaggioErrore = My.Resources.Interprete_KiXtart_copiato_correttamente & "."
                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                'Verifico se il file eseguibile su cui agire è davvero un eseguibile
                                Try
                                    ' GetVersionInfo reads the version resource of the copy. An
                                    ' exception, for example from an unreadable file, is kept in
                                    ' MessaggioRiferimentoErrore and reported by the
                                    ' analysis-error branch. A file with no version resource gives
                                    ' an empty InternalName and fails the KIX32 test instead.
                                    InternalName = FileVersionInfo.GetVersionInfo(PercorsoKiXtartCopiaLocale)
                                Catch ex As Exception
                                    EsitoOverflow = True
                                    MessaggioRiferimentoErrore = ex.Message
                                End Try

                                If Not EsitoOverflow Then

                                    ' UCase makes the name test case-insensitive, so kix32 or
                                    ' Kix32 are accepted. Any other internal name, including an
                                    ' empty one, goes to the wrong-interpreter error, however the
                                    ' file itself was named on disk.
                                    If UCase(InternalName.InternalName) = "KIX32" Then

                                        VersioneInterpreteKiXtart = New Version(InternalName.ProductMajorPart, InternalName.ProductMinorPart, InternalName.ProductBuildPart)

                                        If VersioneInterpreteKiXtart >= VersioneInterpreteKiXtartAccettabile Then

                                            If VersioneInterpreteKiXtart < VersioneInterpreteKiXtartObsoleta Then

                                                ' The interpreter is still usable, so the older
                                                ' version is logged as a warning with both numbers,
                                                ' and generation continues exactly as for a recent
                                                ' interpreter.
                                                MessaggioErrore = My.Resources.La_versione_dell_interprete_KiXtart_selezionato & " (" & VersioneInterpreteKiXtart.ToString & ") " & My.Resources.è_precedente_alla_versione_consigliata & " (" & VersioneInterpreteKiXtartObsoleta.ToString & ")."
                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                            Else

                                                MessaggioErrore = My.Resources.La_versione_dell_interprete_KiXtart_selezionato_è_la & " " & VersioneInterpreteKiXtart.ToString & "."
                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                            End If

                                            ' The first pass over shares and sites only counts, so
                                            ' that the ShareSiti array can be sized before it is
                                            ' filled. TotaleSiti counts every site returned, valid
                                            ' or not. SitoValidoTrovato records whether at least
                                            ' one site has a nonzero Ip1.
                                            TotaleSiti = 0
                                            ContatoreShare = 0
                                            ' Seeding the status with the success value lets the
                                            ' While test pass for the first call. The loop then
                                            ' runs until LeggiDataShare returns anything else or
                                            ' an exception sets EsitoOverflow.
                                            ReturnGestioneDataShare = ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA
                                            'Leggo tutte le share-archivio attive definite nel DataBase
                                            While Not EsitoOverflow And ReturnGestioneDataShare = ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA
                                                ' LeggiDataShare is asked for share number
                                                ' ContatoreShare and returns its name in ReteOutput.
                                                ' An exception becomes EsitoOverflow, which also
                                                ' keeps the inner site loop from running and ends
                                                ' both loops.
                                                Try
                                                    'Ciclo su tutte le share-archivio definite
                                                    ReturnGestioneDataShare = LeggiDataShare(ContatoreShare, ReteOutput)
                                                Catch ex As Exception
                                                    EsitoOverflow = True
                                                End Try
                                                'Conto i siti della condivisione corrente
                                                ContatoreSito = 0
                                                ' Each data share restarts its own site index at
                                                ' zero, while TotaleSiti keeps growing across
                                                ' shares. Seeding the site status with success lets
                                                ' the first LeggiSito call happen.
                                                ReturnGestioneSito = ReturnGestioneSiti.LETTURA_SITO_ESEGUITA
                                                While Not EsitoOverflow And ReturnGestioneSito = ReturnGestioneSiti.LETTURA_SITO_ESEGUITA
                                                    ' LeggiSito is asked for site number ContatoreSito
                                                    ' of the share in ReteOutput and fills SitoCorrente.
                                                    ' As in the share loop, an exception is turned into
                                                    ' EsitoOverflow and ends both loops.
                                                    Try
                                                        'Ciclo su tutti i siti associati alla condivisione in analisi e verifico se ce n'è uno valido (Indirizzo IP <> 0)
                                                        ReturnGestioneSito = LeggiSito(ReteOutput, ContatoreSito, SitoCorrente)
                                                    Catch ex As Exception
                                                        EsitoOverflow = True
                                                    End Try
                                                    ' Only a successful read is counted. The call that
                                                    ' returns the end status adds nothing, so
                                                    ' ContatoreSito finishes equal to the number of
                                                    ' sites read for this share.
                                                    If Not EsitoOverflow And ReturnGestioneSito = ReturnGestioneSiti.LETTURA_SITO_ESEGUITA Then
                                                        ContatoreSito = ContatoreSito + 1
                                                        TotaleSiti = TotaleSiti + 1
                                                        'Un solo sito valido è sufficiente per generare il costrutto "Select Case..."
                                                        If SitoCorrente.Ip1 <> 0 Then
                                                            ' A site whose Ip1 is zero is still counted here and
                                                            ' stored in the second pass, so it also gets a CASE
                                                            ' line. Such sites alone never make
                                                            ' SitoValidoTrovato True.
                                                            SitoValidoTrovato = True
                                                        End If
                                                    End If
                                                End While

                                                ' The share index advances after every call,
                                                ' including the one whose status ended the loop, so
                                                ' after the loop it is not the number of shares
                                                ' read.
                                                ContatoreShare = ContatoreShare + 1

                                            End While

                                            ' Without any site with a nonzero Ip1, nothing else is
                                            ' built: no .kix file is opened, and the method goes
                                            ' to the no-valid-site error. The interpreter copy
                                            ' made above stays in the service directory.
                                            If SitoValidoTrovato Then

                                                'Definisco un array per contenere tutte le share-archivio associate ai siti
                                                Dim ShareSiti(TotaleSiti - 1) As OggettoSitoShare

                                                ' ShareSiti was declared with upper bound TotaleSiti
                                                ' - 1, that is, exactly TotaleSiti slots; three
                                                ' counted sites give indexes 0 to 2. TotaleSiti is
                                                ' reset so the second pass can use it as the next
                                                ' slot. That pass must return the same shares and
                                                ' sites, in the same order, for the slots to line
                                                ' up.
                                                TotaleSiti = 0

                                                'Carico l'array di share-archivio associate ai siti
                                                ContatoreShare = 0
                                                ' The second pass walks the shares and sites again,
                                                ' this time storing each site with the share it
                                                ' belongs to. The order in ShareSiti, share order
                                                ' then site order, becomes the order of the CASE
                                                ' lines in the network script.
                                                ReturnGestioneDataShare = ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA
                                                'Leggo tutte le share-archivio attive definite nel DataBase
                                                While Not EsitoOverflow And ReturnGestioneDataShare = ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA
                                                    Try
                                                        'Ciclo su tutte le share-archivio definite
                                                        ReturnGestioneDataShare = LeggiDataShare(ContatoreShare, ReteOutput)
                                                    Catch ex As Exception
                                                        ' As in the counting pass, an exception from
                                                        ' LeggiDataShare ends the pass, leaving any
                                                        ' remaining slots of ShareSiti unfilled.
                                                        EsitoOverflow = True
                                                    End Try
                                                    ContatoreSito = 0
                                                    ReturnGestioneSito = ReturnGestioneSiti.LETTURA_SITO_ESEGUITA
                                                    While Not EsitoOverflow And ReturnGestioneSito = ReturnGestioneSiti.LETTURA_SITO_ESEGUITA
                                                        Try
                                                            'Ciclo su tutti i siti associati alla condivisione in analisi
                                                            ReturnGestioneSito = LeggiSito(ReteOutput, ContatoreSito, SitoCorrente)
                                                        Catch ex As Exception
                                                            EsitoOverflow = True
                                                        End Try
                                                        If Not EsitoOverflow And ReturnGestioneSito = ReturnGestioneSiti.LETTURA_SITO_ESEGUITA Then
                                                            ' Each slot pairs the site just read with the data
                                                            ' share name currently in ReteOutput. That pairing
                                                            ' is what later maps a subnet to an output share in
                                                            ' the generated SELECT.
                                                            ShareSiti(TotaleSiti).Sito = SitoCorrente
                                                            ShareSiti(TotaleSiti).Share = ReteOutput
                                                            ContatoreSito = ContatoreSito + 1
                                                            TotaleSiti = TotaleSiti + 1
                                                        End If
                                                    End While
                                                    ' As in the first pass, the share index advances
                                                    ' after every call, so both passes ask
                                                    ' LeggiDataShare for the same sequence of indexes.
                                                    ContatoreShare = ContatoreShare + 1
                                                End While

                                                'Generazione dello script KIX per il supporto locale
                                                If ScriptLocaleDaGenerare Then

                                                    'Iniziamo a scrivere il file di script per il supporto locale
                                                    Try
                                                        ' This is the local-media script. The False argument
                                                        ' truncates any older LXScrLcl.kix instead of
                                                        ' appending to it. A failure here sets only
                                                        ' ErroriGenerazioneScript and
                                                        ' FileServiceScriptLocaleExe, so the network script
                                                        ' is still attempted afterwards.
                                                        SWScriptLocale = New StreamWriter(DirectoryLanleRixConnector & "\" & FileNameScriptLocale, False)
                                                    Catch ex As Exception
                                                        ErroriGenerazioneScript = True
                                                        FileServiceScriptLocaleExe = True
                                                        MessaggioRiferimentoErrore = ex.Message
                                                    End Try

                                                    If Not FileServiceScriptLocaleExe Then

                                                        'Scrivo il codice generale dello script KixTart
                                                        Try
                                                            ' CLS is written in its own Try as a first test
                                                            ' write. If it fails, the rest of the script is
                                                            ' skipped, and the message about starting to write
                                                            ' the file is logged instead of the one about
                                                            ' opening it.
                                                            SWScriptLocale.WriteLine("CLS")
                                                        Catch ex As Exception
                                                            ErroriGenerazioneScript = True
                                                            FileServiceScriptLocaleExe = True
                                                            MessaggioRiferimentoErrore = ex.Message
                                                        End Try

                                                        If Not FileServiceScriptLocaleExe Then

                                                            ' These lines write the local script header. $Apici
                                                            ' and $FineLinea give later script code a quote
                                                            ' character and a CR LF pair, and $Workstation holds
                                                            ' the computer name. $ReteOutput is the current
                                                            ' directory at run time, which the messages below
                                                            ' show as the output path for the file
                                                            ' $Workstation.XML.
                                                            SWScriptLocale.WriteLine("$Apici = CHR(34)")
                                                            SWScriptLocale.WriteLine("$FineLinea = CHR(13) + CHR(10)")
                                                            SWScriptLocale.WriteLine("$CodificaFileXML = 0")
                                                            SWScriptLocale.WriteLine("$Workstation = @WKSTA")
                                                            SWScriptLocale.WriteLine("$ReteOutput = @CURDIR")
                                                            ' The ? command starts a new output line. Each
                                                            ' message text comes from My.Resources when the
                                                            ' script is generated, so the text is fixed in the
                                                            ' script in this run's UI language rather than
                                                            ' chosen on the workstation.
                                                            SWScriptLocale.WriteLine("? " & Chr(34) & My.Resources.Inizio_della_scansione_del_sistema_con_LanleRix & Chr(34))
                                                            SWScriptLocale.WriteLine("?")
                                                            ' The label is quoted in the generated line, while +
                                                            ' $ReteOutput stays outside the quotes, so KiXtart
                                                            ' joins them at run time. The generated line reads
                                                            ' like ? "label: " + $ReteOutput.
                                                            SWScriptLocale.WriteLine("? " & Chr(34) & My.Resources.Percorso_locale & ": " & Chr(34) & " + $ReteOutput")
                                                            SWScriptLocale.WriteLine("? " & Chr(34) & My.Resources.Nome_file & ": " & Chr(34) & " + $Workstation + " & Chr(34) & ".XML" & Chr(34))
                                                            SWScriptLocale.WriteLine("?")
                                                            SWScriptLocale.WriteLine("? " & Chr(34) & My.Resources.AVVERTENZA & "!!!" & Chr(34))
                                                            SWScriptLocale.WriteLine("? " & Chr(34) & My.Resources.Non_chiudere_la_finestra & Chr(34))
                                                            SWScriptLocale.WriteLine("? " & Chr(34) & My.Resources.Attendere_il_termine_dell_esecuzione_del_processo & Chr(34))
                                                            SWScriptLocale.WriteLine("?")
                                                            SWScriptLocale.WriteLine("?")

                                                            ' GeneraScriptKixtartComuneXML appends the body
                                                            ' shared by both scripts to the open writer, so it
                                                            ' must run before the writer is closed. The two
                                                            ' scripts differ in the header written before this
                                                            ' call: a fixed current directory here, and a subnet
                                                            ' SELECT in the network script.
                                                            GeneraScriptKixtartComuneXML(SWScriptLocale)

                                                            'Chiudo il file di script
                                                            SWScriptLocale.Close()

                                                            ' The package is created with FileMode.CreateNew,
                                                            ' which fails if the file already exists, so a
                                                            ' previous LXScrLcl.exe is removed first. A failed
                                                            ' delete is swallowed here. The leftover file then
                                                            ' makes CreateNew throw, and that error is logged by
                                                            ' the packing step.
                                                            If File.Exists(DirectoryLanleRixConnector & "\" & FileServiceScriptLocale) Then
                                                                'Se esiste lo script generato precedentemente allora lo cancello
                                                                Try
                                                                    File.Delete(DirectoryLanleRixConnector & "\" & FileServiceScriptLocale)
                                                                Catch ex As Exception

                                                                End Try
                                                            End If

                                                            ' Compressione chooses between two packing modes.
                                                            ' When True, the .kix text is packed as written. The
                                                            ' Else branch first compiles it with the local
                                                            ' KIX32.EXE and packs the resulting .kx. Both modes
                                                            ' produce the same three-part layout.
                                                            If Compressione Then

                                                                Try
                                                                    ' All four streams are opened before any byte is
                                                                    ' written, so a missing LX.exe, script or
                                                                    ' interpreter is found before the output file
                                                                    ' receives content. On failure, the input streams
                                                                    ' opened so far are closed, and both error flags are
                                                                    ' set.
                                                                    StreamLettura = New FileStream(DirectoryLanleRixConnector & "\" & FileServiceLauncher, FileMode.Open, FileAccess.Read)
                                                                    StreamScriptLocaleLettura = New FileStream(DirectoryLanleRixConnector & "\" & FileNameScriptLocale, FileMode.Open, FileAccess.Read)
                                                                    StreamKiXtartLettura = New FileStream(PercorsoKiXtartCopiaLocale, FileMode.Open, FileAccess.Read)
                                                                    StreamScritturaLocale = New FileStream(DirectoryLanleRixConnector & "\" & FileServiceScriptLocale, FileMode.CreateNew)
                                                                Catch ex As Exception
                                                                    FileServiceScriptExe = True
                                                                    ErroriGenerazioneScript = True
                                                                    MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_creazione_del_file_eseguibile_di_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    If Not StreamLettura Is Nothing Then StreamLettura.Close()
                                                                    If Not StreamScriptLocaleLettura Is Nothing Then StreamScriptLocaleLettura.Close()
                                                                    If Not StreamKiXtartLettura Is Nothing Then StreamKiXtartLettura.Close()
                                                                End Try

                                                                'Creo l'eseguibile di script
                                                                If Not ErroriGenerazioneScript Then

                                                                    ' Package layout: the LX.exe bytes, a 16-byte
                                                                    ' separator, the script bytes, the same separator
                                                                    ' again, then the interpreter bytes. No lengths are
                                                                    ' stored; only the separators mark the boundaries.
                                                                    ' For example, 100 bytes of LX.exe, 40 of script and
                                                                    ' 300 of interpreter give 472 bytes, with the script
                                                                    ' starting at offset 116 and the interpreter at 172.
                                                                    ScrittoreBinarioLocale = New BinaryWriter(StreamScritturaLocale)
                                                                    LettoreBinario = New BinaryReader(StreamLettura)

                                                                    'Copio il primo stream in quello di output
                                                                    For ValoreContatore = 0 To StreamLettura.Length - 1
                                                                        ' The loop copies one byte per pass from 0 to Length
                                                                        ' - 1, so a zero-length source gives the range 0 To
                                                                        ' -1 and copies nothing. Each byte has its own Try,
                                                                        ' so an error sets both flags and writes a log row,
                                                                        ' and the loop continues with the next index.
                                                                        Try
                                                                            ScrittoreBinarioLocale.Write(LettoreBinario.ReadByte)
                                                                        Catch ex As Exception
                                                                            FileServiceScriptExe = True
                                                                            ErroriGenerazioneScript = True
                                                                            MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_compressione_del_file_LX_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                        End Try
                                                                    Next

                                                                    ' Closing the BinaryReader also closes the
                                                                    ' FileStream beneath it, so StreamLettura is already
                                                                    ' released before the separator is written.
                                                                    LettoreBinario.Close()

                                                                    'Scrivo un separatore
                                                                    Try
                                                                        ' The 16 values are written one at a time through
                                                                        ' the Byte variable. The same 16-value sequence
                                                                        ' appears in every separator block of this method,
                                                                        ' before the script and before the interpreter in
                                                                        ' each package. Any change has to be made
                                                                        ' identically in all eight blocks.
                                                                        ValoreSingoloByte = 59
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 76
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 111
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 103
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 105
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 88
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 76
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 111
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 103
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 105
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 88
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 76
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 111
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 103
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 105
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 88
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                    Catch ex As Exception
                                                                        FileServiceScriptExe = True
                                                                        ErroriGenerazioneScript = True
                                                                        MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_scrittura_del_primo_separatore_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    End Try

                                                                    'Copio lo stream dello script di aggiornamento nella codifica dello script per il supporto locale
                                                                    LettoreBinarioScriptLocale = New BinaryReader(StreamScriptLocaleLettura)

                                                                    'Copio il secondo stream in quello di output
                                                                    For ValoreContatore = 0 To StreamScriptLocaleLettura.Length - 1
                                                                        ' The second part is the .kix text exactly as the
                                                                        ' StreamWriter saved it, copied byte for byte, with
                                                                        ' no conversion of encoding or line endings.
                                                                        Try
                                                                            ScrittoreBinarioLocale.Write(LettoreBinarioScriptLocale.ReadByte)
                                                                        Catch ex As Exception
                                                                            FileServiceScriptExe = True
                                                                            ErroriGenerazioneScript = True
                                                                            MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_compressione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                        End Try
                                                                    Next

                                                                    ' The reader is closed before the Kill below,
                                                                    ' because the text file cannot be deleted while this
                                                                    ' stream still holds it open.
                                                                    LettoreBinarioScriptLocale.Close()

                                                                    'Cancello il file .KIX
                                                                    Try
                                                                        ' Once copied into the package, the text file is no
                                                                        ' longer needed. A failed delete is logged as
                                                                        ' critical but does not set either failure flag, so
                                                                        ' the package is still finished and distributed.
                                                                        Kill(DirectoryLanleRixConnector & "\" & FileNameScriptLocale)
                                                                    Catch ex As Exception
                                                                        MessaggioRiferimentoErrore = ex.Message
                                                                        MessaggioErrore = "(LXScrLcl) " & My.Resources.Errori_durante_l_eliminazione_del_file_sorgente & " 'LxScript.kix'." & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    End Try

                                                                    'Scrivo un separatore
                                                                    Try
                                                                        ' This is the same 16-byte sequence again, marking
                                                                        ' where the script part ends and the interpreter
                                                                        ' part begins.
                                                                        ValoreSingoloByte = 59
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 76
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 111
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 103
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 105
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 88
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 76
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 111
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 103
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 105
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 88
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 76
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 111
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 103
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 105
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                        ValoreSingoloByte = 88
                                                                        ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                    Catch ex As Exception
                                                                        FileServiceScriptExe = True
                                                                        ErroriGenerazioneScript = True
                                                                        MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_scrittura_del_secondo_separatore_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    End Try

                                                                    'Copio lo stream dell'interprete KiXtart nella codifica dello script per il supporto locale
                                                                    LettoreBinarioKiXtart = New BinaryReader(StreamKiXtartLettura)

                                                                    'Copio il terzo stream in quello di output
                                                                    For ValoreContatore = 0 To StreamKiXtartLettura.Length - 1
                                                                        ' The third part is the local KIX32.EXE copy. It is
                                                                        ' not deleted after the local package, because the
                                                                        ' network packing later in the method still reads it
                                                                        ' and removes it there.
                                                                        Try
                                                                            ScrittoreBinarioLocale.Write(LettoreBinarioKiXtart.ReadByte)
                                                                        Catch ex As Exception
                                                                            FileServiceScriptExe = True
                                                                            ErroriGenerazioneScript = True
                                                                            MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_compressione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                        End Try
                                                                    Next

                                                                    'Chiudo tutti gli stream
                                                                    Try
                                                                        ' Closing the BinaryWriter flushes it and closes
                                                                        ' StreamScritturaLocale, which completes
                                                                        ' LXScrLcl.exe. A failure here is logged but sets
                                                                        ' neither failure flag.
                                                                        LettoreBinarioKiXtart.Close()
                                                                        ScrittoreBinarioLocale.Close()
                                                                        StreamLettura.Close()
                                                                        StreamScriptLocaleLettura.Close()
                                                                        StreamKiXtartLettura.Close()
                                                                    Catch ex As Exception
                                                                        MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_chiusura_degli_stream_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    End Try

                                                                End If

                                                            Else

                                                                ' ReturnCode is reset so that a value left by an
                                                                ' earlier Shell call cannot be read as this call's
                                                                ' result.
                                                                ReturnCode = 0

                                                                'Lo script viene compilato dall'interprete KiXtart copiato nella directory di esecuzione del servizio
                                                                PercorsoBatchScript = Apici & DirectoryLanleRixConnector & "\" & FileNameScriptDefaultShare & Apici & " /t " & Apici & DirectoryLanleRixConnector & "\" & FileNameScriptLocale & Apici
                                                                ' This runs the local interpreter copy with /t on
                                                                ' the .kix file, in a hidden window, waiting without
                                                                ' a timeout (-1). With Wait set to True, Shell
                                                                ' returns zero once the program has finished, not
                                                                ' the program's exit code. That is why the existence
                                                                ' of the .kx file is checked afterwards as the sign
                                                                ' of a successful compilation.
                                                                Try
                                                                    ReturnCode = Shell(PercorsoBatchScript, AppWinStyle.Hide, True, -1)
                                                                Catch ex As Exception
                                                                    MessaggioRiferimentoErrore = ex.Message
                                                                    FileServiceScriptLocaleExe = True
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, "(LXLcl) " & My.Resources.Errore_durante_la_generazione_dello_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                ' A nonzero ReturnCode goes to the compilation
                                                                ' warning that logs the value. A Shell exception
                                                                ' leaves ReturnCode at zero but sets
                                                                ' FileServiceScriptLocaleExe, and is then handled by
                                                                ' the Else paired with the flag test below.
                                                                If ReturnCode = 0 Then

                                                                    If Not FileServiceScriptLocaleExe Then

                                                                        'Cancello lo script sorgente non compilato
                                                                        Try
                                                                            ' The .kix text is deleted before the .kx file is
                                                                            ' looked for. If compilation produced nothing,
                                                                            ' neither form of the local script remains in the
                                                                            ' service directory afterwards.
                                                                            Kill(DirectoryLanleRixConnector & "\" & FileNameScriptLocale)
                                                                        Catch ex As Exception
                                                                            MessaggioRiferimentoErrore = ex.Message
                                                                            FileServiceScriptLocaleExe = True
                                                                        End Try

                                                                        ' If no LXScrLcl.kx exists after the run, the
                                                                        ' interpreter did not compile the script. This path
                                                                        ' also sets FileServiceScriptExe, so the network
                                                                        ' script is skipped too, and the run ends with the
                                                                        ' file-creation error further down.
                                                                        If Not File.Exists(DirectoryLanleRixConnector & "\" & FileNameSourceScriptLocale) Then
                                                                            'L'interprete KiXtart non è valido o non è stato trovato
                                                                            FileServiceScriptExe = True
                                                                            ErroriGenerazioneScript = True
                                                                            MessaggioErrore = My.Resources.L_interprete_KiXtart_non_è_valido_o_non_è_presente & "."
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                        End If

                                                                        ' Packing starts only when compilation produced the
                                                                        ' .kx file and nothing earlier in this branch
                                                                        ' failed.
                                                                        If Not ErroriGenerazioneScript Then

                                                                            ' The four streams are opened as in the text mode,
                                                                            ' except that the second input is the compiled
                                                                            ' LXScrLcl.kx instead of the .kix text.
                                                                            Try

                                                                                'Copia dello script di aggiornamento locale:
                                                                                '-Lettura dell'eseguibile compilato da allegare allo script
                                                                                StreamLettura = New FileStream(DirectoryLanleRixConnector & "\" & FileServiceLauncher, FileMode.Open, FileAccess.Read)
                                                                                '-Lettura dello script compilato
                                                                                StreamSourceScriptLocaleLettura = New FileStream(DirectoryLanleRixConnector & "\" & FileNameSourceScriptLocale, FileMode.Open, FileAccess.Read)
                                                                                '-Lettura dell'interprete KiXtart
                                                                                StreamKiXtartLettura = New FileStream(PercorsoKiXtartCopiaLocale, FileMode.Open, FileAccess.Read)
                                                                                '-Scrittura del nuovo eseguibile comprensivo dello script di aggiornamento
                                                                                StreamScritturaLocale = New FileStream(DirectoryLanleRixConnector & "\" & FileServiceScriptLocale, FileMode.CreateNew)

                                                                            Catch ex As Exception

                                                                                FileServiceScriptExe = True
                                                                                ErroriGenerazioneScript = True
                                                                                MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_creazione_del_file_eseguibile_di_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                If Not StreamLettura Is Nothing Then StreamLettura.Close()
                                                                                If Not StreamSourceScriptLocaleLettura Is Nothing Then StreamSourceScriptLocaleLettura.Close()
                                                                                If Not StreamKiXtartLettura Is Nothing Then StreamKiXtartLettura.Close()

                                                                            End Try

                                                                            'Creo l'eseguibile di script
                                                                            If Not ErroriGenerazioneScript Then

                                                                                ' LXScrLcl.exe is written in the same three-part
                                                                                ' layout as in the text mode, with the compiled
                                                                                ' script as its middle part.
                                                                                ScrittoreBinarioLocale = New BinaryWriter(StreamScritturaLocale)
                                                                                LettoreBinario = New BinaryReader(StreamLettura)

                                                                                'Copio tutto il primo stream nello stream dell'eseguibile di uscita
                                                                                For ValoreContatore = 0 To StreamLettura.Length - 1
                                                                                    Try
                                                                                        ScrittoreBinarioLocale.Write(LettoreBinario.ReadByte)
                                                                                    Catch ex As Exception
                                                                                        FileServiceScriptExe = True
                                                                                        ErroriGenerazioneScript = True
                                                                                        MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_compressione_del_file_LX_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                    End Try
                                                                                Next

                                                                                LettoreBinario.Close()

                                                                                'Scrivo un separatore
                                                                                Try
                                                                                    ' This separator, identical to all the others, comes
                                                                                    ' before the compiled script bytes.
                                                                                    ValoreSingoloByte = 59
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 76
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 111
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 103
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 105
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 88
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 76
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 111
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 103
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 105
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 88
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 76
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 111
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 103
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 105
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 88
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                Catch ex As Exception
                                                                                    FileServiceScriptExe = True
                                                                                    ErroriGenerazioneScript = True
                                                                                    MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_scrittura_del_primo_separatore_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try

                                                                                'Copio lo stream dello script compilato nella codifica dello script per il supporto locale
                                                                                LettoreBinarioSourceScriptLocale = New BinaryReader(StreamSourceScriptLocaleLettura)

                                                                                'Copio tutto il secondo stream nello stream dell'eseguibile di uscita
                                                                                For ValoreContatore = 0 To StreamSourceScriptLocaleLettura.Length - 1
                                                                                    ' The middle part is every byte of the compiled .kx
                                                                                    ' file, copied with the same per-byte error handling
                                                                                    ' as the first part.
                                                                                    Try
                                                                                        ScrittoreBinarioLocale.Write(LettoreBinarioSourceScriptLocale.ReadByte())
                                                                                    Catch ex As Exception
                                                                                        FileServiceScriptExe = True
                                                                                        ErroriGenerazioneScript = True
                                                                                        MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_compressione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                    End Try
                                                                                Next

                                                                                LettoreBinarioSourceScriptLocale.Close()

                                                                                'Cancello il file .KX precompilato
                                                                                Try
                                                                                    ' The compiled file is deleted only after its reader
                                                                                    ' has been closed. A failed delete is logged as
                                                                                    ' critical but sets neither failure flag, so the
                                                                                    ' package remains valid for distribution.
                                                                                    Kill(DirectoryLanleRixConnector & "\" & FileNameSourceScriptLocale)
                                                                                Catch ex As Exception
                                                                                    MessaggioRiferimentoErrore = ex.Message
                                                                                    MessaggioErrore = "(LXScrLcl) " & My.Resources.Errori_durante_l_eliminazione_del_file_sorgente_precompilato & " 'LxScript.lx'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try

                                                                                'Scrivo un separatore
                                                                                Try
                                                                                    ' This is the second identical separator, placed
                                                                                    ' before the interpreter bytes.
                                                                                    ValoreSingoloByte = 59
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 76
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 111
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 103
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 105
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 88
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 76
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 111
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 103
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 105
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 88
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 76
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 111
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 103
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 105
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                    ValoreSingoloByte = 88
                                                                                    ScrittoreBinarioLocale.Write(ValoreSingoloByte)
                                                                                Catch ex As Exception
                                                                                    FileServiceScriptExe = True
                                                                                    ErroriGenerazioneScript = True
                                                                                    MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_scrittura_del_secondo_separatore_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try

                                                                                'Copio lo stream dell'interprete KiXtart nella codifica dello script per il supporto locale
                                                                                LettoreBinarioKiXtart = New BinaryReader(StreamKiXtartLettura)

                                                                                'Copio tutto il terzo stream nello stream dell'eseguibile di uscita
                                                                                For ValoreContatore = 0 To StreamKiXtartLettura.Length - 1
                                                                                    ' The trailing part is the interpreter copy, which
                                                                                    ' stays on disk for the network package built next.
                                                                                    Try
                                                                                        ScrittoreBinarioLocale.Write(LettoreBinarioKiXtart.ReadByte())
                                                                                    Catch ex As Exception
                                                                                        FileServiceScriptExe = True
                                                                                        ErroriGenerazioneScript = True
                                                                                        MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_compressione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                    End Try
                                                                                Next

                                                                                'Chiudo tutti gli stream gestendo le eccezioni
                                                                                Try
                                                                                    ' Closing the writer completes LXScrLcl.exe. Only
                                                                                    ' after this point may the file be copied to the
                                                                                    ' script shares, which happens in the distribution
                                                                                    ' loop of the network branch.
                                                                                    LettoreBinarioKiXtart.Close()
                                                                                    ScrittoreBinarioLocale.Close()
                                                                                    StreamLettura.Close()
                                                                                    StreamSourceScriptLocaleLettura.Close()
                                                                                    StreamKiXtartLettura.Close()
                                                                                Catch ex As Exception
                                                                                    MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_la_chiusura_degli_stream_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try

                                                                            End If

                                                                        End If

                                                                    Else

                                                                        ' This branch is reached when Shell threw. The
                                                                        ' message carries the exception text kept in
                                                                        ' MessaggioRiferimentoErrore. Only
                                                                        ' FileServiceScriptLocaleExe was set, so the network
                                                                        ' script is still generated.
                                                                        ErroriGenerazioneScript = True
                                                                        MessaggioErrore = "(LXLcl) " & My.Resources.Errori_durante_la_compressione_dello_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                                    End If

                                                                Else

                                                                    'Compilazione fallita
                                                                    ErroriGenerazioneScript = True
                                                                    ' Shell returned a nonzero value for the local
                                                                    ' compilation. The value is logged with a warning,
                                                                    ' and the local package is not built.
                                                                    MessaggioErrore = "(LXLcl) " & My.Resources.Errori_durante_l_esecuzione_della_shell_per_comprimere_lo_script_per_il_supporto_locale & ". " & My.Resources.L_istruzione_shell_ha_restituito_il_valore & " " & CStr(ReturnCode)
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                                End If

                                                            End If

                                                        Else

                                                            ' Reached when the test write of CLS failed: the
                                                            ' file opened but could not be written. The
                                                            ' exception text is logged as a warning.
                                                            ErroriGenerazioneScript = True
                                                            MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_l_inizio_della_scrittura_del_file_di_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                        End If

                                                    Else

                                                        ' Reached when the StreamWriter for LXScrLcl.kix
                                                        ' could not be created. The network script is still
                                                        ' attempted, because only the local flag was set.
                                                        ErroriGenerazioneScript = True
                                                        MessaggioErrore = "(LXLcl) " & My.Resources.Errore_durante_l_apertura_in_scrittura_del_file_di_script_per_il_supporto_locale_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                    End If

                                                End If

                                                ' The network script is built unless a local packing
                                                ' step set FileServiceScriptExe. Local failures that
                                                ' set only FileServiceScriptLocaleExe do not stop
                                                ' it.
                                                If Not FileServiceScriptExe Then

                                                    'Iniziamo a scrivere il file di script per l'aggiornamento via rete
                                                    Try
                                                        ' This opens LXScript.kix, truncating any earlier
                                                        ' text. The open and the test write run in sequence,
                                                        ' and each failure sets both flags. The resulting
                                                        ' message is logged by one of the two Else branches
                                                        ' at the end of this block.
                                                        SWScript = New StreamWriter(DirectoryLanleRixConnector & "\" & FileNameScript, False)
                                                    Catch ex As Exception
                                                        ErroriGenerazioneScript = True
                                                        FileServiceScriptExe = True
                                                        MessaggioRiferimentoErrore = ex.Message
                                                    End Try

                                                    'Scrivo il codice generale dello script KixTart
                                                    Try
                                                        SWScript.WriteLine("CLS")
                                                    Catch ex As Exception
                                                        ErroriGenerazioneScript = True
                                                        FileServiceScriptExe = True
                                                        MessaggioRiferimentoErrore = ex.Message
                                                    End Try

                                                    If Not FileServiceScriptExe Then

                                                        ' In the network header, $ReteOutput is not the
                                                        ' current directory as in the local script. It is
                                                        ' chosen from the workstation's address, which the
                                                        ' following lines derive from @IPADDRESS0.
                                                        SWScript.WriteLine("$Apici = CHR(34)")
                                                        SWScript.WriteLine("$FineLinea = CHR(13) + CHR(10)")
                                                        SWScript.WriteLine("$CodificaFileXML = 0")
                                                        SWScript.WriteLine("$Workstation = @WKSTA")
                                                        SWScript.WriteLine("$Conta = 0")
                                                        ' SPLIT on a dot yields the pieces of the address.
                                                        ' The FOR EACH with $Conta assigns them to $IP1 to
                                                        ' $IP4 by position, and VAL turns each piece into a
                                                        ' number, so surrounding spaces are dropped; for
                                                        ' example, a piece ' 10' becomes 10.
                                                        SWScript.WriteLine("$ArrayIP = SPLIT(@IPADDRESS0,""."")")
                                                        SWScript.WriteLine("FOR EACH $Element IN $ArrayIP")
                                                        SWScript.WriteLine("  $Conta = $Conta + 1")
                                                        SWScript.WriteLine("  IF $Conta = 1")
                                                        SWScript.WriteLine("    $IP1 = VAL($Element)")
                                                        SWScript.WriteLine("  ENDIF")
                                                        SWScript.WriteLine("  IF $Conta = 2")
                                                        SWScript.WriteLine("    $IP2 = VAL($Element)")
                                                        SWScript.WriteLine("  ENDIF")
                                                        SWScript.WriteLine("  IF $Conta = 3")
                                                        SWScript.WriteLine("    $IP3 = VAL($Element)")
                                                        SWScript.WriteLine("  ENDIF")
                                                        SWScript.WriteLine("  IF $Conta = 4")
                                                        SWScript.WriteLine("    $IP4 = VAL($Element)")
                                                        SWScript.WriteLine("  ENDIF")
                                                        SWScript.WriteLine("NEXT")
                                                        ' This rebuilds the dotted address from the four
                                                        ' numbers, relying on KiXtart expanding the
                                                        ' variables inside the string. The result, without
                                                        ' padding, is what each CASE passes to IsInSubnet.
                                                        SWScript.WriteLine("$IndirizzoIP = '$IP1.$IP2.$IP3.$IP4'")

                                                        ' At least one collected site has a nonzero Ip1
                                                        ' here, so the network script always gets the
                                                        ' default $ReteOutput line and the SELECT block.
                                                        If SitoValidoTrovato Then

                                                            'Impostazione della variabile ReteOutput sulla share di default
                                                            'Se la share di default non è disponibile uso la share del primo sito
                                                            If LeggiDefaultDataShare(ReteOutputDefault) <> ReturnGestioneDataShare.LETTURA_VALORE_DEFAULT_DATASHARE_ESEGUITA Then
                                                                ' LeggiDefaultDataShare supplies the fallback share.
                                                                ' If it does not report success, the share of the
                                                                ' first stored site is used. ShareSiti has at least
                                                                ' one slot here, because SitoValidoTrovato implies a
                                                                ' first-pass count of at least one.
                                                                ReteOutputDefault = ShareSiti(0).Share
                                                            End If

                                                            'Generazione script di gestione siti
                                                            SWScript.WriteLine("$ReteOutput = """ & ReteOutputDefault & """")
                                                            ' $ReteOutput is assigned before the SELECT, so when
                                                            ' no CASE matches at run time the workstation keeps
                                                            ' the default share.
                                                            SWScript.WriteLine("SELECT")

                                                            ' One CASE is written per stored site, in ShareSiti
                                                            ' order, including sites whose Ip1 is zero.
                                                            ' KiXtart's SELECT runs only the first CASE whose
                                                            ' test is true. When a workstation lies in several
                                                            ' listed subnets, the earliest entry wins: if share
                                                            ' A's site comes before share B's overlapping site,
                                                            ' the workstation writes to share A.
                                                            For IndiceSito = 0 To TotaleSiti - 1

                                                                ' The text from Sito.Stringa() becomes the second
                                                                ' argument of IsInSubnet, and the generated test
                                                                ' compares its result with 1. The share assignment
                                                                ' on the next line is written only for that CASE.
                                                                SWScript.WriteLine("  CASE IsInSubnet($IndirizzoIP, """ & ShareSiti(IndiceSito).Sito.Stringa() & """) = 1")
                                                                SWScript.WriteLine("    $ReteOutput = """ & ShareSiti(IndiceSito).Share & """")

                                                            Next

                                                            ' ENDSELECT closes the block, and the common body is
                                                            ' then appended after it.
                                                            SWScript.WriteLine("ENDSELECT")

                                                        End If

                                                        ' The common body comes after the SELECT, so
                                                        ' $ReteOutput has its final value before any of that
                                                        ' code runs.
                                                        GeneraScriptKixtartComuneXML(SWScript)

                                                        'Chiudo il file di script
                                                        SWScript.Close()

                                                        ' As for the local package, CreateNew below needs
                                                        ' LXScript.exe to be absent. A failed delete is
                                                        ' swallowed here and shows up later as a creation
                                                        ' error.
                                                        If File.Exists(DirectoryLanleRixConnector & "\" & FileServiceScript) Then
                                                            'Se esiste lo script generato precedentemente allora lo cancello
                                                            Try
                                                                File.Delete(DirectoryLanleRixConnector & "\" & FileServiceScript)
                                                            Catch ex As Exception

                                                            End Try
                                                        End If

                                                        ' These are the same two packing modes as for the
                                                        ' local script. In both, the network branch also
                                                        ' deletes the interpreter copy once its package is
                                                        ' complete.
                                                        If Compressione Then

                                                            Try
                                                                ' The four streams are LX.exe, the LXScript.kix
                                                                ' text, the local KIX32.EXE copy, and the new
                                                                ' LXScript.exe opened with CreateNew.
                                                                StreamLettura = New FileStream(DirectoryLanleRixConnector & "\" & FileServiceLauncher, FileMode.Open, FileAccess.Read)
                                                                StreamScriptLettura = New FileStream(DirectoryLanleRixConnector & "\" & FileNameScript, FileMode.Open, FileAccess.Read)
                                                                StreamKiXtartLettura = New FileStream(PercorsoKiXtartCopiaLocale, FileMode.Open, FileAccess.Read)
                                                                StreamScrittura = New FileStream(DirectoryLanleRixConnector & "\" & FileServiceScript, FileMode.CreateNew)
                                                            Catch ex As Exception
                                                                FileServiceScriptExe = True
                                                                ErroriGenerazioneScript = True
                                                                MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_creazione_del_file_eseguibile_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                If Not StreamLettura Is Nothing Then StreamLettura.Close()
                                                                If Not StreamScriptLettura Is Nothing Then StreamScriptLettura.Close()
                                                                If Not StreamKiXtartLettura Is Nothing Then StreamKiXtartLettura.Close()
                                                            End Try

                                                            'Creo l'eseguibile di script
                                                            If Not FileServiceScriptExe Then

                                                                ' LXScript.exe is written in the three-part layout:
                                                                ' LX.exe, separator, script text, separator,
                                                                ' interpreter.
                                                                ScrittoreBinario = New BinaryWriter(StreamScrittura)
                                                                LettoreBinario = New BinaryReader(StreamLettura)

                                                                'Copio il primo stream in quello di output
                                                                For ValoreContatore = 0 To StreamLettura.Length - 1
                                                                    Try
                                                                        ScrittoreBinario.Write(LettoreBinario.ReadByte)
                                                                    Catch ex As Exception
                                                                        FileServiceScriptExe = True
                                                                        ErroriGenerazioneScript = True
                                                                        MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_compressione_del_file_LX_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    End Try
                                                                Next

                                                                LettoreBinario.Close()

                                                                'Scrivo un separatore
                                                                Try
                                                                    ' This is the identical 16-byte separator that comes
                                                                    ' before the script text.
                                                                    ValoreSingoloByte = 59
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 76
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 111
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 103
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 105
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 88
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 76
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 111
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 103
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 105
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 88
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 76
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 111
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 103
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 105
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 88
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                Catch ex As Exception
                                                                    FileServiceScriptExe = True
                                                                    ErroriGenerazioneScript = True
                                                                    MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_scrittura_del_primo_separatore_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                'Copio lo stream dello script di aggiornamento nella codifica dell'eseguibile
                                                                LettoreBinarioScript = New BinaryReader(StreamScriptLettura)

                                                                'Copio il secondo stream in quello di output
                                                                For ValoreContatore = 0 To StreamScriptLettura.Length - 1
                                                                    Try
                                                                        ' The script text is copied verbatim. The .kix file
                                                                        ' is deleted right after its reader closes.
                                                                        ScrittoreBinario.Write(LettoreBinarioScript.ReadByte)
                                                                    Catch ex As Exception
                                                                        FileServiceScriptExe = True
                                                                        ErroriGenerazioneScript = True
                                                                        MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_compressione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    End Try
                                                                Next

                                                                LettoreBinarioScript.Close()

                                                                'Cancello il file .KIX
                                                                Try
                                                                    ' A failed delete of the .kix text is logged only
                                                                    ' and does not mark the package as failed.
                                                                    Kill(DirectoryLanleRixConnector & "\" & FileNameScript)
                                                                Catch ex As Exception
                                                                    MessaggioRiferimentoErrore = ex.Message
                                                                    MessaggioErrore = "(LX) " & My.Resources.Errori_durante_l_eliminazione_del_file_sorgente & " 'LxScript.kix'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                'Scrivo un separatore
                                                                Try
                                                                    ' The second identical separator comes before the
                                                                    ' interpreter part.
                                                                    ValoreSingoloByte = 59
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 76
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 111
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 103
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 105
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 88
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 76
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 111
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 103
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 105
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 88
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 76
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 111
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 103
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 105
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                    ValoreSingoloByte = 88
                                                                    ScrittoreBinario.Write(ValoreSingoloByte)
                                                                Catch ex As Exception
                                                                    FileServiceScriptExe = True
                                                                    ErroriGenerazioneScript = True
                                                                    MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_scrittura_del_secondo_separatore_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                                'Copio lo stream dell'interprete KiXtart nella codifica dell'eseguibile
                                                                LettoreBinarioKiXtart = New BinaryReader(StreamKiXtartLettura)

                                                                'Copio il terzo stream in quello di output
                                                                For ValoreContatore = 0 To StreamKiXtartLettura.Length - 1
                                                                    Try
                                                                        ' The interpreter bytes complete the package.
                                                                        ScrittoreBinario.Write(LettoreBinarioKiXtart.ReadByte)
                                                                    Catch ex As Exception
                                                                        FileServiceScriptExe = True
                                                                        ErroriGenerazioneScript = True
                                                                        MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_compressione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    End Try
                                                                Next

                                                                ' All readers and the writer are closed before Kill,
                                                                ' because the interpreter copy cannot be deleted
                                                                ' while StreamKiXtartLettura still holds it open.
                                                                LettoreBinarioKiXtart.Close()
                                                                ScrittoreBinario.Close()
                                                                StreamLettura.Close()
                                                                StreamScriptLettura.Close()
                                                                StreamKiXtartLettura.Close()

                                                                Try
                                                                    ' This removes KIX32.EXE from the service directory
                                                                    ' now that both packages hold its bytes. A failure
                                                                    ' sets FileServiceScriptExe, which skips the
                                                                    ' distribution below and leads to the cannot-delete
                                                                    ' message in the Else.
                                                                    Kill(PercorsoKiXtartCopiaLocale)
                                                                Catch ex As Exception
                                                                    MessaggioRiferimentoErrore = ex.Message
                                                                    FileServiceScriptExe = True
                                                                    ErroriGenerazioneScript = True
                                                                    MessaggioErrore = "(LX) " & My.Resources.Errore_durante_l_eliminazione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End Try

                                                            End If

                                                            ' Distribution runs only when the network package
                                                            ' was built and the interpreter copy was removed.
                                                            If Not FileServiceScriptExe Then

                                                                'Copia degli script generati nelle share-script definite
                                                                EsitoOverflow = False
                                                                ' EsitoOverflow is cleared because it may still
                                                                ' carry an exception from the share and site passes.
                                                                ' From here on it records only LeggiScriptShare
                                                                ' failures.
                                                                ContatoreShare = 0
                                                                ReturnGestioneScriptShare = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO

                                                                ' A warning is logged once, before the loop, that
                                                                ' LXScrLcl.exe will not be copied. The loop tests
                                                                ' the same flag before each local copy.
                                                                If ScriptLocaleDaGenerare And FileServiceScriptLocaleExe Then

                                                                    ErroriGenerazioneScript = True
                                                                    MessaggioErrore = My.Resources.Sono_stati_rilevati_errori_in_fase_di_generazione_dello_script_per_il_supporto_locale_Lo_script_aggiuntivo_non_sarà_copiato_nelle_cartelle_degli_script & "."
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.OGGETTO_DIRECTORY, DirectoryScriptShared, False)

                                                                End If

                                                                'Ciclo su tutte le share-script definite
                                                                While Not FileServiceScriptExe And Not EsitoOverflow And ReturnGestioneScriptShare = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO
                                                                    ' LeggiScriptShare returns script share number
                                                                    ' ContatoreShare in DirectoryScriptShared. The loop
                                                                    ' ends when it returns any status other than
                                                                    ' success, when it throws, or when a network copy
                                                                    ' fails and sets FileServiceScriptExe.
                                                                    Try
                                                                        ReturnGestioneScriptShare = LeggiScriptShare(ContatoreShare, DirectoryScriptShared)
                                                                    Catch ex As Exception
                                                                        EsitoOverflow = True
                                                                    End Try
                                                                    If Not EsitoOverflow Then
                                                                        If ReturnGestioneScriptShare = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO Then
                                                                            ' This flag is set for the first share returned and
                                                                            ' stays True even if the copies fail. It records
                                                                            ' that a share exists, not that a copy worked.
                                                                            GestioneScriptGeneratiCopiati = True
                                                                            MessaggioErrore = My.Resources.Aggiornamento_directory_script & " " & DirectoryScriptShared
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.OGGETTO_DIRECTORY, DirectoryScriptShared, False)
                                                                            'Sovrascrivo lo script precedente
                                                                            Try
                                                                                ' Overwrite is True, so each share receives the
                                                                                ' package from this run. A failure ends the loop
                                                                                ' after this share, and later shares keep their
                                                                                ' previous package.
                                                                                File.Copy(DirectoryLanleRixConnector & "\" & FileServiceScript, DirectoryScriptShared & "\" & FileServiceScript, True)
                                                                            Catch ex As Exception
                                                                                ErroriGenerazioneScript = True
                                                                                FileServiceScriptExe = True
                                                                                MessaggioRiferimentoErrore = ex.Message
                                                                            End Try

                                                                            If FileServiceScriptExe Then
                                                                                ErroriGenerazioneScript = True
                                                                                MessaggioErrore = My.Resources.Errori_durante_la_copia_dello_script_nella_directory & " " & DirectoryScriptShared & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore & "."
                                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.OGGETTO_DIRECTORY, DirectoryScriptShared, False)
                                                                            End If

                                                                            'Sovrascrivo lo script locale precedente
                                                                            If ScriptLocaleDaGenerare And Not FileServiceScriptLocaleExe Then
                                                                                ' The local package goes to the same share only
                                                                                ' while no local failure has been recorded. After
                                                                                ' one failed copy the flag stays set, so later
                                                                                ' shares receive only LXScript.exe.
                                                                                Try
                                                                                    File.Copy(DirectoryLanleRixConnector & "\" & FileServiceScriptLocale, DirectoryScriptShared & "\" & FileServiceScriptLocale, True)
                                                                                Catch ex As Exception
                                                                                    FileServiceScriptLocaleExe = True
                                                                                    MessaggioRiferimentoErrore = ex.Message
                                                                                End Try

                                                                                If FileServiceScriptLocaleExe Then
                                                                                    ErroriGenerazioneScript = True
                                                                                    MessaggioErrore = My.Resources.Errori_durante_la_copia_dello_script_per_il_supporto_locale_nella_directory & " " & DirectoryScriptShared & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore & "."
                                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.OGGETTO_DIRECTORY, DirectoryScriptShared, False)
                                                                                End If
                                                                            End If
                                                                        End If
                                                                        ' The index advances after every call that did not
                                                                        ' throw, including the one that returned the end
                                                                        ' status. After an exception it is not advanced, but
                                                                        ' the loop ends anyway.
                                                                        ContatoreShare = ContatoreShare + 1
                                                                    Else
                                                                        ' LeggiScriptShare threw. The failing index is
                                                                        ' logged, and the loop ends because EsitoOverflow is
                                                                        ' now True.
                                                                        MessaggioErrore = My.Resources.Errore_durante_la_lettura_della_chiave_ScriptShares_Numero_della_share_richiesta & ": " & CStr(ContatoreShare)
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    End If
                                                                End While

                                                                'Cancello lo script di aggiornamento nella directory di esecuzione del servizio
                                                                Try
                                                                    ' The network package is removed from the service
                                                                    ' directory once the shares have their copies. It is
                                                                    ' removed even when no share received it.
                                                                    Kill(DirectoryLanleRixConnector & "\" & FileServiceScript)
                                                                Catch ex As Exception
                                                                    MessaggioRiferimentoErrore = ex.Message
                                                                    FileServiceScriptExe = True
                                                                    ErroriGenerazioneScript = True
                                                                End Try

                                                                If FileServiceScriptExe Then
                                                                    ErroriGenerazioneScript = True
                                                                    MessaggioErrore = My.Resources.Impossibile_eliminare_un_file_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End If

                                                                'Cancello lo script per il supporto di archiviazione locale
                                                                If ScriptLocaleDaGenerare Then

                                                                    ' The local package is deleted under the same rule
                                                                    ' whenever local generation was requested. A failed
                                                                    ' delete is reported through
                                                                    ' FileServiceScriptLocaleExe.
                                                                    Try
                                                                        Kill(DirectoryLanleRixConnector & "\" & FileServiceScriptLocale)
                                                                    Catch ex As Exception
                                                                        MessaggioRiferimentoErrore = ex.Message
                                                                        FileServiceScriptLocaleExe = True
                                                                    End Try

                                                                    If FileServiceScriptLocaleExe Then
                                                                        ErroriGenerazioneScript = True
                                                                        MessaggioErrore = My.Resources.Impossibile_eliminare_un_file_di_script_per_supporti_di_archiviazione_locale_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    End If

                                                                End If

                                                                'Verifico che sia stata trovata almeno una share-script
                                                                If Not GestioneScriptGeneratiCopiati Then
                                                                    ' No script share was found, so the packages were
                                                                    ' built and then deleted without being copied
                                                                    ' anywhere, and the run is reported as failed.
                                                                    ErroriGenerazioneScript = True
                                                                    MessaggioErrore = My.Resources.Non_esistono_condivisioni_script_Impossibile_copiare_gli_script_generati & "."
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                End If

                                                            Else

                                                                ' Reached when packing or the interpreter delete set
                                                                ' FileServiceScriptExe. The message shows
                                                                ' MessaggioRiferimentoErrore, which holds the most
                                                                ' recently stored exception text.
                                                                ErroriGenerazioneScript = True
                                                                MessaggioErrore = My.Resources.Impossibile_eliminare_un_file_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                            End If

                                                        Else

                                                            ' This is the compile mode for the network script,
                                                            ' mirroring the local one: run KIX32.EXE with /t on
                                                            ' LXScript.kix, check for LXScript.kx, pack it,
                                                            ' delete the interpreter copy, then distribute.
                                                            ReturnCode = 0

                                                            'Lo script viene compilato dall'interprete KiXtart copiato nella directory di esecuzione del servizio
                                                            PercorsoBatchScript = Apici & DirectoryLanleRixConnector & "\" & FileNameScriptDefaultShare & Apici & " /t " & Apici & DirectoryLanleRixConnector & "\" & FileNameScript & Apici
                                                            Try
                                                                ' The program runs in a hidden window with no
                                                                ' timeout. As in the local branch, success is judged
                                                                ' by the .kx file, not by this return value.
                                                                ReturnCode = Shell(PercorsoBatchScript, AppWinStyle.Hide, True, -1)
                                                            Catch ex As Exception
                                                                MessaggioRiferimentoErrore = ex.Message
                                                                FileServiceScriptExe = True
                                                                ErroriGenerazioneScript = True
                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, "(LX) " & My.Resources.Errore_durante_la_generazione_dello_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                            End Try

                                                            ' A nonzero ReturnCode goes straight to the warning
                                                            ' at the end of this block. In that case
                                                            ' LXScript.kix and KIX32.EXE are left in the service
                                                            ' directory.
                                                            If ReturnCode = 0 Then

                                                                If Not FileServiceScriptExe Then

                                                                    'Cancello lo script sorgente non compilato
                                                                    Try
                                                                        ' The text is deleted before the compilation result
                                                                        ' is checked. A failed delete sets
                                                                        ' FileServiceScriptExe and so prevents packing.
                                                                        Kill(DirectoryLanleRixConnector & "\" & FileNameScript)
                                                                    Catch ex As Exception
                                                                        MessaggioRiferimentoErrore = ex.Message
                                                                        FileServiceScriptExe = True
                                                                        ErroriGenerazioneScript = True
                                                                    End Try

                                                                    ' A missing .kx file means the interpreter produced
                                                                    ' no compiled script. FileServiceScriptExe is now
                                                                    ' set, so the run reaches the compression-error
                                                                    ' message further down.
                                                                    If Not File.Exists(DirectoryLanleRixConnector & "\" & FileNameSourceScript) Then
                                                                        'L'interprete KiXtart non è valido o non è stato trovato
                                                                        FileServiceScriptExe = True
                                                                        ErroriGenerazioneScript = True
                                                                        MessaggioErrore = My.Resources.L_interprete_KiXtart_non_è_valido_o_non_è_presente & "."
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                    End If

                                                                    If Not FileServiceScriptExe Then

                                                                        ' The compiled LXScript.kx is the second input. The
                                                                        ' other three streams are the same as in the text
                                                                        ' mode.
                                                                        Try
                                                                            '-Lettura dell'eseguibile compilato da allegare allo script
                                                                            StreamLettura = New FileStream(DirectoryLanleRixConnector & "\" & FileServiceLauncher, FileMode.Open, FileAccess.Read)
                                                                            '-Lettura dello script compilato
                                                                            StreamSourceScriptLettura = New FileStream(DirectoryLanleRixConnector & "\" & FileNameSourceScript, FileMode.Open, FileAccess.Read)
                                                                            '-Lettura dell'interprete KiXtart
                                                                            StreamKiXtartLettura = New FileStream(PercorsoKiXtartCopiaLocale, FileMode.Open, FileAccess.Read)
                                                                            '-Scrittura del nuovo eseguibile comprensivo dello script di aggiornamento
                                                                            StreamScrittura = New FileStream(DirectoryLanleRixConnector & "\" & FileServiceScript, FileMode.CreateNew)
                                                                        Catch ex As Exception
                                                                            FileServiceScriptExe = True
                                                                            ErroriGenerazioneScript = True
                                                                            MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_creazione_del_file_eseguibile_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                            If Not StreamLettura Is Nothing Then StreamLettura.Close()
                                                                            If Not StreamSourceScriptLettura Is Nothing Then StreamSourceScriptLettura.Close()
                                                                            If Not StreamKiXtartLettura Is Nothing Then StreamKiXtartLettura.Close()
                                                                        End Try

                                                                        'Creo l'eseguibile di script
                                                                        If Not FileServiceScriptExe Then

                                                                            ' The package uses the same three-part layout as the
                                                                            ' others, with compiled script as the middle part.
                                                                            ScrittoreBinario = New BinaryWriter(StreamScrittura)
                                                                            LettoreBinario = New BinaryReader(StreamLettura)

                                                                            'Copio tutto il primo stream nello stream dell'eseguibile di uscita
                                                                            For ValoreContatore = 0 To StreamLettura.Length - 1
                                                                                Try
                                                                                    ScrittoreBinario.Write(LettoreBinario.ReadByte)
                                                                                Catch ex As Exception
                                                                                    FileServiceScriptExe = True
                                                                                    ErroriGenerazioneScript = True
                                                                                    MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_compressione_del_file_LX_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try
                                                                            Next

                                                                            LettoreBinario.Close()

                                                                            'Scrivo un separatore
                                                                            Try
                                                                                ' This separator comes before the compiled script
                                                                                ' bytes.
                                                                                ValoreSingoloByte = 59
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 76
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 111
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 103
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 105
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 88
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 76
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 111
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 103
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 105
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 88
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 76
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 111
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 103
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 105
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 88
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                            Catch ex As Exception
                                                                                FileServiceScriptExe = True
                                                                                ErroriGenerazioneScript = True
                                                                                MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_scrittura_del_primo_separatore_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                            End Try

                                                                            'Copio lo stream dello script compilato nella codifica dell'eseguibile
                                                                            LettoreBinarioSourceScript = New BinaryReader(StreamSourceScriptLettura)

                                                                            'Copio tutto il secondo stream nello stream dell'eseguibile di uscita
                                                                            For ValoreContatore = 0 To StreamSourceScriptLettura.Length - 1
                                                                                ' The compiled script bytes are copied whole, one at
                                                                                ' a time.
                                                                                Try
                                                                                    ScrittoreBinario.Write(LettoreBinarioSourceScript.ReadByte())
                                                                                Catch ex As Exception
                                                                                    FileServiceScriptExe = True
                                                                                    ErroriGenerazioneScript = True
                                                                                    MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_compressione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try
                                                                            Next

                                                                            LettoreBinarioSourceScript.Close()

                                                                            'Cancello il file .KX precompilato
                                                                            Try
                                                                                ' The compiled file is removed once its reader is
                                                                                ' closed. A failure is logged but not flagged.
                                                                                Kill(DirectoryLanleRixConnector & "\" & FileNameSourceScript)
                                                                            Catch ex As Exception
                                                                                MessaggioRiferimentoErrore = ex.Message
                                                                                MessaggioErrore = "(LX) " & My.Resources.Errori_durante_l_eliminazione_del_file_sorgente_precompilato & " 'LxScript.lx'. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                            End Try

                                                                            'Scrivo un separatore
                                                                            Try
                                                                                ' This separator comes before the interpreter bytes.
                                                                                ValoreSingoloByte = 59
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 76
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 111
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 103
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 105
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 88
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 76
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 111
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 103
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 105
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 88
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 76
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 111
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 103
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 105
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                                ValoreSingoloByte = 88
                                                                                ScrittoreBinario.Write(ValoreSingoloByte)
                                                                            Catch ex As Exception
                                                                                FileServiceScriptExe = True
                                                                                ErroriGenerazioneScript = True
                                                                                MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_scrittura_del_secondo_separatore_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                            End Try

                                                                            'Copio lo stream dell'interprete KiXtart nella codifica dell'eseguibile
                                                                            LettoreBinarioKiXtart = New BinaryReader(StreamKiXtartLettura)

                                                                            'Copio tutto il terzo stream nello stream dell'eseguibile di uscita
                                                                            For ValoreContatore = 0 To StreamKiXtartLettura.Length - 1
                                                                                ' The interpreter bytes end the package.
                                                                                Try
                                                                                    ScrittoreBinario.Write(LettoreBinarioKiXtart.ReadByte())
                                                                                Catch ex As Exception
                                                                                    FileServiceScriptExe = True
                                                                                    ErroriGenerazioneScript = True
                                                                                    MessaggioErrore = "(LX) " & My.Resources.Errore_durante_la_compressione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                                End Try
                                                                            Next

                                                                            ' Everything is closed before Kill, so the
                                                                            ' interpreter copy is no longer held open when it is
                                                                            ' deleted.
                                                                            LettoreBinarioKiXtart.Close()
                                                                            ScrittoreBinario.Close()
                                                                            StreamLettura.Close()
                                                                            StreamSourceScriptLettura.Close()
                                                                            StreamKiXtartLettura.Close()

                                                                            Try
                                                                                ' This removes KIX32.EXE. A failure blocks
                                                                                ' distribution through FileServiceScriptExe.
                                                                                Kill(PercorsoKiXtartCopiaLocale)
                                                                            Catch ex As Exception
                                                                                MessaggioRiferimentoErrore = ex.Message
                                                                                FileServiceScriptExe = True
                                                                                ErroriGenerazioneScript = True
                                                                                MessaggioErrore = "(LX) " & My.Resources.Errore_durante_l_eliminazione_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message
                                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                            End Try

                                                                        End If

                                                                    End If

                                                                    ' Distribution works as in the text mode: copy
                                                                    ' LXScript.exe, and LXScrLcl.exe when it was
                                                                    ' requested and has not failed, to each script
                                                                    ' share. Then delete both from the service directory
                                                                    ' and require that at least one share was found.
                                                                    If Not FileServiceScriptExe Then

                                                                        'Copia degli script generati nelle share-script definite
                                                                        EsitoOverflow = False
                                                                        ' The share index restarts at zero, and
                                                                        ' EsitoOverflow was just cleared, so only
                                                                        ' LeggiScriptShare exceptions stop the loop through
                                                                        ' that flag.
                                                                        ContatoreShare = 0
                                                                        ReturnGestioneScriptShare = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO

                                                                        If ScriptLocaleDaGenerare And FileServiceScriptLocaleExe Then

                                                                            ErroriGenerazioneScript = True
                                                                            MessaggioErrore = My.Resources.Sono_stati_rilevati_errori_in_fase_di_generazione_dello_script_per_il_supporto_locale_Lo_script_aggiuntivo_non_sarà_copiato_nelle_cartelle_degli_script & "."
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.OGGETTO_DIRECTORY, DirectoryScriptShared, False)

                                                                        End If

                                                                        'Ciclo su tutte le share-script definite
                                                                        While Not FileServiceScriptExe And Not EsitoOverflow And ReturnGestioneScriptShare = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO
                                                                            ' The stop conditions match the other copy loop: a
                                                                            ' non-success status, an exception, or a failed
                                                                            ' network copy.
                                                                            Try
                                                                                ReturnGestioneScriptShare = LeggiScriptShare(ContatoreShare, DirectoryScriptShared)
                                                                            Catch ex As Exception
                                                                                EsitoOverflow = True
                                                                            End Try
                                                                            If Not EsitoOverflow Then
                                                                                If ReturnGestioneScriptShare = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO Then
                                                                                    GestioneScriptGeneratiCopiati = True
                                                                                    MessaggioErrore = My.Resources.Aggiornamento_directory_script & " " & DirectoryScriptShared
                                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.OGGETTO_DIRECTORY, DirectoryScriptShared, False)
                                                                                    'Sovrascrivo lo script precedente
                                                                                    Try
                                                                                        ' The copy overwrites the previous package on the
                                                                                        ' share. A failure ends the loop after this share.
                                                                                        File.Copy(DirectoryLanleRixConnector & "\" & FileServiceScript, DirectoryScriptShared & "\" & FileServiceScript, True)
                                                                                    Catch ex As Exception
                                                                                        ErroriGenerazioneScript = True
                                                                                        FileServiceScriptExe = True
                                                                                        MessaggioRiferimentoErrore = ex.Message
                                                                                    End Try

                                                                                    If FileServiceScriptExe Then
                                                                                        ErroriGenerazioneScript = True
                                                                                        MessaggioErrore = My.Resources.Errori_durante_la_copia_dello_script_nella_directory & " " & DirectoryScriptShared & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore & "."
                                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.OGGETTO_DIRECTORY, DirectoryScriptShared, False)
                                                                                    End If

                                                                                    'Sovrascrivo lo script locale precedente
                                                                                    If ScriptLocaleDaGenerare And Not FileServiceScriptLocaleExe Then
                                                                                        Try
                                                                                            ' The local package is copied here, and this copy is
                                                                                            ' skipped for every later share once one has failed.
                                                                                            File.Copy(DirectoryLanleRixConnector & "\" & FileServiceScriptLocale, DirectoryScriptShared & "\" & FileServiceScriptLocale, True)
                                                                                        Catch ex As Exception
                                                                                            FileServiceScriptLocaleExe = True
                                                                                            MessaggioRiferimentoErrore = ex.Message
                                                                                        End Try

                                                                                        If FileServiceScriptLocaleExe Then
                                                                                            ErroriGenerazioneScript = True
                                                                                            MessaggioErrore = My.Resources.Errori_durante_la_copia_dello_script_per_il_supporto_locale_nella_directory & " " & DirectoryScriptShared & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore & "."
                                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.OGGETTO_DIRECTORY, DirectoryScriptShared, False)
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                                ContatoreShare = ContatoreShare + 1
                                                                            Else
                                                                                MessaggioErrore = My.Resources.Errore_durante_la_lettura_della_chiave_ScriptShares_Numero_della_share_richiesta & ": " & CStr(ContatoreShare)
                                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                            End If
                                                                        End While

                                                                        'Cancello lo script di aggiornamento nella directory di esecuzione del servizio
                                                                        Try
                                                                            ' The network package is removed from the service
                                                                            ' directory after distribution.
                                                                            Kill(DirectoryLanleRixConnector & "\" & FileServiceScript)
                                                                        Catch ex As Exception
                                                                            MessaggioRiferimentoErrore = ex.Message
                                                                            FileServiceScriptExe = True
                                                                            ErroriGenerazioneScript = True
                                                                        End Try

                                                                        If FileServiceScriptExe Then
                                                                            ErroriGenerazioneScript = True
                                                                            MessaggioErrore = My.Resources.Impossibile_eliminare_un_file_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                        End If

                                                                        'Cancello lo script per il supporto di archiviazione locale
                                                                        If ScriptLocaleDaGenerare Then

                                                                            Try
                                                                                ' The local package is removed whenever it was
                                                                                ' requested, including when its generation or copy
                                                                                ' failed.
                                                                                Kill(DirectoryLanleRixConnector & "\" & FileServiceScriptLocale)
                                                                            Catch ex As Exception
                                                                                MessaggioRiferimentoErrore = ex.Message
                                                                                FileServiceScriptLocaleExe = True
                                                                            End Try

                                                                            If FileServiceScriptLocaleExe Then
                                                                                ErroriGenerazioneScript = True
                                                                                MessaggioErrore = My.Resources.Impossibile_eliminare_un_file_di_script_per_supporti_di_archiviazione_locale_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                            End If

                                                                        End If

                                                                        'Verifico che sia stata trovata almeno una share-script
                                                                        If Not GestioneScriptGeneratiCopiati Then
                                                                            ' No script share exists, so nothing was
                                                                            ' distributed, and the run is reported as failed.
                                                                            ErroriGenerazioneScript = True
                                                                            MessaggioErrore = My.Resources.Non_esistono_condivisioni_script_Impossibile_copiare_gli_script_generati & "."
                                                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                                        End If

                                                                    Else

                                                                        ' Packing or the interpreter delete failed in
                                                                        ' compile mode, so nothing was distributed.
                                                                        ErroriGenerazioneScript = True
                                                                        MessaggioErrore = My.Resources.Impossibile_eliminare_un_file_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                                    End If

                                                                Else

                                                                    ' Reached when deleting the .kix text failed or no
                                                                    ' .kx file appeared after the compile run.
                                                                    ErroriGenerazioneScript = True
                                                                    MessaggioErrore = My.Resources.Errori_durante_la_compressione_dello_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                                End If

                                                            Else

                                                                'Compilazione fallita
                                                                ErroriGenerazioneScript = True
                                                                ' Shell returned a nonzero value for the network
                                                                ' compilation. The value is logged with a warning.
                                                                MessaggioErrore = "(LXLcl) " & My.Resources.Errori_durante_l_esecuzione_della_shell_per_comprimere_lo_script & ". " & My.Resources.L_istruzione_shell_ha_restituito_il_valore & " " & CStr(ReturnCode)
                                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                            End If

                                                        End If

                                                    Else

                                                        ' Opening LXScript.kix or its test write failed. The
                                                        ' exception text comes from
                                                        ' MessaggioRiferimentoErrore.
                                                        ErroriGenerazioneScript = True
                                                        MessaggioErrore = My.Resources.Impossibile_scrivere_nel_file_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                    End If

                                                Else

                                                    ' FileServiceScriptExe was already set by the local
                                                    ' packing, so the network script was never started.
                                                    ' MessaggioRiferimentoErrore holds the last
                                                    ' exception text recorded, which may come from the
                                                    ' local steps.
                                                    ErroriGenerazioneScript = True
                                                    MessaggioErrore = My.Resources.Errori_durante_la_creazione_del_file_di_script_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                                End If

                                            Else

                                                'Per generare il costrutto Select Case occorre avere almeno una Share-Archivio con almeno un sito valido associato
                                                ErroriGenerazioneScript = True
                                                ' No site has a nonzero Ip1, so there is no subnet
                                                ' to select on, and no script file is written.
                                                MessaggioErrore = My.Resources.Non_è_stato_trovato_alcun_sito_valido_Impossibile_generare_lo_script_di_aggiornamento & "."
                                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                            End If

                                        Else

                                            ' The interpreter is older than 4.53.0. The message
                                            ' quotes 4.60.0, the recommended version, not the
                                            ' minimum that is accepted.
                                            ErroriGenerazioneScript = True
                                            MessaggioErrore = My.Resources.La_versione_dell_interprete_di_KiXtart_selezionato_è_obsoleta_Per_generare_lo_script_di_KiXtart_occorre_una_versione_più_recente & " (" & My.Resources.è_consigliata_almeno_la_versione & " " & VersioneInterpreteKiXtartObsoleta.ToString & ")."
                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                        End If

                                    Else

                                        ' The file copied as KIX32.EXE reports a different
                                        ' internal name, so it is not used for compilation or
                                        ' packing.
                                        ErroriGenerazioneScript = True
                                        MessaggioErrore = My.Resources.Il_file_selezionato_come_interprete_KiXtart_non_è_corretto & "."
                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                    End If

                                Else

                                    ' GetVersionInfo threw on the copied file, and its exception
                                    ' message is reported here.
                                    ErroriGenerazioneScript = True
                                    MessaggioErrore = My.Resources.Errori_durante_l_analisi_della_correttezza_dell_interprete_KiXtart_Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioRiferimentoErrore
                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                                End If

                            Else

                                ' NomeFile or FileCopy threw, so the configured interpreter path
                                ' could not be used.
                                ErroriGenerazioneScript = True
                                MessaggioErrore = My.Resources.Impossibile_copiare_l_interprete_KiXtart_Il_percorso_dell_interprete_KiXtart_non_è_corretto & "."
                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                            End If

                        Else

                            ' LeggiPercorsoKiXtart did not succeed. The two known failure codes
                            ' each log their own message, while any other non-success code only
                            ' sets the result flag.
                            ErroriGenerazioneScript = True

                            If ReturnGestioneKiXtart <> ReturnGestioneKiXtart.LETTURA_PERCORSO_KIXTART_FALLITA Then

                                If ReturnGestioneKiXtart = ReturnGestioneKiXtart.LETTURA_CHIAVE_CONNETTORE_FALLITA Then
                                    ErroriGenerazioneScript = True
                                    MessaggioErrore = My.Resources.Errori_durante_la_lettura_della_chiave_del_connettore_LanleRix & "."
                                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                End If

                            Else

                                ErroriGenerazioneScript = True
                                MessaggioErrore = My.Resources.Errori_durante_la_lettura_del_percorso_dell_interprete_KiXtart & "."
                                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                            End If

                        End If

                    Else

                        ' Without the service directory none of the working files can be placed,
                        ' so nothing is attempted.
                        ErroriGenerazioneScript = True
                        MessaggioErrore = My.Resources.Impossibile_caricare_la_directory_corrente_del_servizio_La_creazione_degli_script_non_può_avvenire_Provare_a_risolvere_il_problema_reinstallando_il_connettore & "."
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                    End If

                Else

                    ' ControllaDemo returned False, so no file is touched and only the licence
                    ' error is logged.
                    ErroriGenerazioneScript = True
                    MessaggioErrore = My.Resources.La_licenza_di_LanleRix_non_è_valida_Impossibile_generare_gli_script_richiesti & "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                End If

                'Fine delle operazioni di generazione degli script
                MessaggioErrore = My.Resources.Fine_delle_operazioni_di_generazione_automatica_degli_script & "."
                ' This end line is logged on every path past the configuration read, whether
                ' generation succeeded or failed.
                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, MessaggioErrore, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End If

            ' Returns True only if no stage set ErroriGenerazioneScript. Warnings logged along the
            ' way do not change the result.
            Return Not ErroriGenerazioneScript

        End Function

#End Region

    End Class

End Namespace

' Runs one update of the connector's data, called remotely and without waiting, and reports the
' outcome only through the shared StatoServizioAggiornamento value and the log. A shared flag
' guarded by a lock lets only one run proceed at a time; later callers just see the running state.
' The run reads connection settings from the registry, fixes the thread culture, picks the logging
' level and creates LogEventi. It then checks that the connector version meets the database
' minimum, reads the server version from RALBETOData, and hands the rest of the work to the update
' method for that version, whose return value becomes the new state.
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Partial Public Class Metodi : Inherits MarshalByRefObject

    ' Makes the check and the raising of SwServizioAggiornamentoInEsecuzione one step for concurrent calls.
    Private Shared ReadOnly BloccoServizioAggiornamento As New Object

    ''' <summary>
    ''' With the Remoting OneWay attribute the caller gets no return value and no exceptions back,
    ''' so every outcome has to be written to StatoServizioAggiornamento or logged here.
    ''' </summary>
    <System.Runtime.Remoting.Messaging.OneWay()>
    Public Sub EseguiAggiornamentoOneWay(ByVal TipoEsecuzioneAggiornamento As EsecuzioneTipoAggiornamento,
                                         ByVal TipoAggiornamento As TipoAggiornamento,
                                         ByVal SIDOrganizzazioneLimite As Guid,
                                         ByVal SwCreaMacchineNuoveInCarico As Boolean,
                                         ByVal LimiteMacchineNuoveInCarico As Integer,
                                         ByVal DominioWorkGroupLimite As String,
                                         ByVal DataOraProssimoAggiornamento As Date)

        ' Set to True only when ExecuteReader on RALBETOData throws; it then stops the row from
        ' being read and the version method from being chosen.
        Dim RisultatoAccessoServerRALBETO As Boolean = False
        Dim AccessoServerLanleRix As Boolean = False
        Dim Comando As SqlCommand
        Dim Req As String = ""
        Dim DrAnag As SqlDataReader = Nothing
        Dim ConnessioneRALBETO As String = ""
        Dim ConnessioneLanleRix As String = ""
        Dim TimeOutSql As Short = 30
        Dim TimeOutLanleRix As Short = 30
        Dim TimeOutRALBETO As Short = 30
        Dim UtenteSQL As String = ""
        Dim PasswordSQL As String = ""
        ' Handed to the registry reader. If it comes back as Nothing, the code below falls back to
        ' it-IT for both the thread cultures and the log language.
        Dim LinguaLogEventi As New Globalization.CultureInfo("en-US")
        Dim FormatoData As Globalization.DateTimeFormatInfo
        ' Before any use it is replaced by the log culture's long date pattern plus its short time
        ' pattern, so this default pattern never reaches a log line or a version method.
        Dim FormatoCustomData As String = "dddd d MMMM yyyy - HH:mm"
        Dim VersioneRichiestaMinimaDB As Version = New Version(0, 0, 0)
        Dim VersioneMinimaConnettore As Version = New Version(0, 0, 0)
        Dim VersioneCalcoloConnettore As Version = New Version(0, 0, 0)
        Dim Initializing As String = ""

        Dim SP As SP

        Dim IstanzaRegistro As New ChiaviRegistro

        Dim VersioneServer As String = ""
        Dim MajorVersione As Integer = 0
        Dim MinorVersione As Integer = 0
        Dim Riga As String = ""

        ' Nothing here changes it, so the DEBUG suffix in the outer Catch always shows it padded
        ' to four digits.
        Dim Esito As Integer = 0

        Try
            Dim SwAvviaAggiornamento As Boolean
            ' Only the caller that finds the flag clear gets SwAvviaAggiornamento = True. Every
            ' caller leaves the lock with the flag raised, so a second concurrent call cannot also
            ' start a run.
            SyncLock BloccoServizioAggiornamento
                SwAvviaAggiornamento = Not SwServizioAggiornamentoInEsecuzione
                SwServizioAggiornamentoInEsecuzione = True
            End SyncLock
            ' A caller that finds a run already active goes to the Else branch. It writes no log
            ' and only restates the running state.
            If SwAvviaAggiornamento Then

                ' LogEventi does not exist yet at this point, so a failed configuration read is
                ' reported to the Windows event log instead. The flag is still cleared further
                ' down.
                If Not IstanzaRegistro.LeggiChiaveLMGarbevoConnettoriBrariDex(ConnessioneRALBETO, ConnessioneLanleRix, TimeOutSql, TimeOutLanleRix, TimeOutRALBETO, UtenteSQL, PasswordSQL, LinguaLogEventi) Then
                    EventLog.WriteEntry(My.Resources.Resources.LanleRix_Connector_per_Microsoft_SCCM, My.Resources.Resources.Impossibile_leggere_i_parametri_di_configurazione_del_connettore_Il_processo_di_aggiornamento_richiesto_non_può_essere_eseguito, EventLogEntryType.Error)
                Else
                    ' The culture set here decides the language of the resource strings and the
                    ' date formats used in all later log lines.
                    If LinguaLogEventi IsNot Nothing Then
                        System.Threading.Thread.CurrentThread.CurrentUICulture = LinguaLogEventi
                        System.Threading.Thread.CurrentThread.CurrentCulture = LinguaLogEventi
                    Else
                        LinguaLogEventi = New Globalization.CultureInfo("it-IT")
                        System.Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("it-IT")
                        System.Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
                    End If
                    ' SP is built with the SQL timeout and later supplies the connection string
                    ' for the RALBETO connection.
                    SP = New LanleRix.StoredProcedures.SP(TimeOutSql)

                    ' The state is marked as running before any logging or database work, so a
                    ' status query made during the run sees it as active.
                    StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ESECUZIONE


                    'Lettura tipo log che definisce cosa deve essere scritto nei log
                    If LeggiTipoLogging(TipoLogEventi, GiorniCancellazioneLog) <> ReturnGestioneTipoLogging.LETTURA_TIPO_LOGGING_ESEGUITA Then
                        ' If the logging type cannot be read, only critical and system entries are
                        ' logged.
                        TipoLogEventi = TipoLogging.TIPO_CRITICAL_SYSTEM
                    End If

                    ' LogEventi is shared with the version-specific methods and the outer Catch,
                    ' so it has to exist before any of them write to it.
                    LogEventi = New LogEventi(ConnessioneRALBETO, ConnessioneLanleRix, TimeOutSql, System.Environment.MachineName, TipoLogEventi)

                    ' Any other value of TipoEsecuzioneAggiornamento leaves Initializing empty, so
                    ' the log line shows "()".
                    Select Case TipoEsecuzioneAggiornamento
                        Case EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE
                            Initializing = My.Resources.Resources.completo
                        Case EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE
                            Initializing = My.Resources.Resources.incrementale
                    End Select

                    Riga = My.Resources.Resources.Inizio_processo_di_aggiornamento_automatico & " (" & Initializing & ")."

                    LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", True)

                    'Verifica compatibilità tra versione connettore e versione DB. 
                    'La compatibilità deve essere verificata prima che venga avviata una procedura di aggiornamento.
                    VersioneMinimaConnettore = RecuperaVersioneMinimaConnettore(ConnessioneRALBETO, ConnessioneLanleRix, TimeOutSql, "select dbo.FNVersioneMinimaBrariDex()")
                    VersioneCalcoloConnettore = VersioneConnettore()

                    If VersioneCalcoloConnettore.Revision <> 0 Then
                        VersioneRichiestaMinimaDB = New Version(VersioneCalcoloConnettore.Major, VersioneCalcoloConnettore.Minor, VersioneCalcoloConnettore.Build + 1)
                    Else
                        VersioneRichiestaMinimaDB = VersioneCalcoloConnettore
                    End If

                    ' When the server's minimum connector version is above the derived value, no
                    ' connection is opened and the Else branch logs the incompatibility.
                    If VersioneRichiestaMinimaDB >= VersioneMinimaConnettore Then

                        System.Threading.Thread.CurrentThread.CurrentUICulture = LinguaLogEventi
                        System.Threading.Thread.CurrentThread.CurrentCulture = LinguaLogEventi

                        FormatoData = LinguaLogEventi.DateTimeFormat
                        Dim FormatoShortData As String = FormatoData.ShortDatePattern
                        Dim FormatoLongData As String = FormatoData.LongDatePattern
                        Dim FormatoShortTime As String = FormatoData.ShortDatePattern & " - " & FormatoData.ShortTimePattern
                        ' Example for en-US: "dddd, MMMM d, yyyy" & " - " & "h:mm tt". This
                        ' pattern formats the next-run date and is passed to each version method.
                        FormatoCustomData = FormatoData.LongDatePattern & " - " & FormatoData.ShortTimePattern


                        Riga = My.Resources.Resources.La_lingua_del_log_eventi_è_impostata_su & " (" & LinguaLogEventi.ToString & ")."
                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                        ' The connection uses the SQL user and password read from the registry,
                        ' through the connection string that SP builds.
                        Dim ConnRALBETO As New SqlConnection(SP.StringaConnessione(UtenteSQL, PasswordSQL))

                        Try
                            ' On failure the state becomes interrupted and the connection is never
                            ' used. The Finally block below is also skipped, because it only runs
                            ' inside the If that follows.
                            ConnRALBETO.Open()
                        Catch Err As Exception
                            ' Despite its name, a True value here means the open failed, and the
                            ' RALBETOData query is skipped.
                            AccessoServerLanleRix = True
                            Riga = My.Resources.Resources.Impossibile_stabilire_una_connessione_con_il_server & " " & UtenteSQL & "." & " " & My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Err.Message & "."
                            LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                            StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                        End Try

                        If Not AccessoServerLanleRix Then
                            ' The Try/Finally has no Catch. An exception from GetString, GetInt32
                            ' or a version method still closes the reader and connection, then
                            ' reaches the outer Catch, which clears the running flag.
                            Try

                            ' RALBETOData is expected to hold a single row. Only the first row is
                            ' read.
                            Req = "Select RALBETOVersion, RALBETOBuildNumber, RALBETOMinBuildNumber"
                            Req += " from RALBETOData"
                            Comando = New SqlCommand(Req, ConnRALBETO)

                            Try
                                ' The reader must stay open until the version is read. The version
                                ' method runs while it is still open, on the same connection.
                                DrAnag = Comando.ExecuteReader
                            Catch Err As Exception
                                RisultatoAccessoServerRALBETO = True
                                Riga = My.Resources.Resources.Errori_riscontrati_durante_la_lettura_della_versione_del_server_RALBETO_Il_sistema_ha_risposto_con_il_messaggio & ": " & Err.Message & ". " & My.Resources.Resources.Impossibile_completare_l_aggiornamento
                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                            End Try

                            If Not RisultatoAccessoServerRALBETO Then

                                With DrAnag
                                    If .HasRows Then
                                        .Read()
                                        'Ogni versione viene gestita da un metodo
                                        VersioneServer = Trim(.GetString(0))
                                        ' Columns 1 and 2 are RALBETOBuildNumber and
                                        ' RALBETOMinBuildNumber. They are shown after the version,
                                        ' so 2.5 with 1234 and 1000 is logged as "2.5.1234.1000".
                                        MajorVersione = .GetInt32(1)
                                        MinorVersione = .GetInt32(2)

                                        ' Only one leading V or v is removed, after trimming: "
                                        ' v4.0 " becomes "4.0".
                                        If UCase(Left$(VersioneServer, 1)) = "V" Then VersioneServer = Right$(VersioneServer, Len(VersioneServer) - 1)

                                        ' The match is on the exact string, so "4", "4.00" or
                                        ' "4.0.1" fall to Case Else and the run is marked as
                                        ' interrupted.
                                        Select Case VersioneServer
                                            Case "2.0"
                                                Riga = My.Resources.Resources.La_versione_del_sito_RALBETO_è & " " & VersioneServer & "." & MajorVersione.ToString & "." & MinorVersione.ToString
                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                ' Each version method returns the final state of the
                                                ' run, which overwrites the running state set
                                                ' earlier.
                                                StatoServizioAggiornamento = EseguiAggiornamentoRALBETO20(ConnessioneRALBETO, ConnessioneLanleRix, TimeOutSql, TimeOutLanleRix, TimeOutRALBETO, UtenteSQL, PasswordSQL, TipoEsecuzioneAggiornamento, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, FormatoCustomData)
                                            Case "2.5"
                                                Riga = My.Resources.Resources.La_versione_del_sito_RALBETO_è & " " & VersioneServer & "." & MajorVersione.ToString & "." & MinorVersione.ToString
                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                StatoServizioAggiornamento = EseguiAggiornamentoRALBETO25(ConnessioneRALBETO, ConnessioneLanleRix, TimeOutSql, TimeOutLanleRix, TimeOutRALBETO, UtenteSQL, PasswordSQL, TipoEsecuzioneAggiornamento, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, FormatoCustomData)
                                            Case "4.0"
                                                Riga = My.Resources.Resources.La_versione_del_sito_SCCM_è & " " & VersioneServer & "." & MajorVersione.ToString & "." & MinorVersione.ToString
                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                StatoServizioAggiornamento = EseguiAggiornamentoRALBETO40(ConnessioneRALBETO, ConnessioneLanleRix, TimeOutSql, TimeOutLanleRix, TimeOutRALBETO, UtenteSQL, PasswordSQL, TipoEsecuzioneAggiornamento, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, FormatoCustomData)
                                            Case "5.0"
                                                Riga = My.Resources.Resources.La_versione_del_sito_SCCM_è & " " & VersioneServer & "." & MajorVersione.ToString & "." & MinorVersione.ToString
                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_INFO, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                StatoServizioAggiornamento = EseguiAggiornamentoRALBETO50(ConnessioneRALBETO, ConnessioneLanleRix, TimeOutSql, TimeOutLanleRix, TimeOutRALBETO, UtenteSQL, PasswordSQL, TipoEsecuzioneAggiornamento, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, FormatoCustomData)
                                            Case Else
                                                Riga = My.Resources.Resources.Il_sito_RALBETO_SCCM_ha_un_numero_di_versione & " " & VersioneServer & " " & My.Resources.Resources.non_supportato_da_questo_connettore_Impossibile_completare_l_aggiornamento
                                                LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                                StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                        End Select
                                        ' DATA_DUMMY marks that no next run is scheduled, so the
                                        ' next-run line is written only for a real date.
                                        If DataOraProssimoAggiornamento <> DATA_DUMMY Then
                                            Riga = My.Resources.Resources.Prossimo_aggiornamento & " " & Initializing & " " & My.Resources.Resources.pianificato_per & " " & Format(DataOraProssimoAggiornamento, FormatoCustomData) & "."
                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        End If

                                    Else
                                        ' An empty RALBETOData table is treated as a version read
                                        ' failure and interrupts the run.
                                        Riga = My.Resources.Resources.Errori_riscontrati_durante_la_lettura_della_versione_del_server_RALBETO_SCCM_Impossibile_completare_l_aggiornamento
                                        LogEventi.ScriviRigaLog(1, TipoRigaLog.TIPO_CRITICAL, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                    End If
                                    .Close()
                                End With

                            End If

                            Finally
                                ' DrAnag is still Nothing if ExecuteReader threw, which is why it
                                ' is checked before Close.
                                If DrAnag IsNot Nothing Then DrAnag.Close()
                                ConnRALBETO.Close()
                            End Try
                        End If

                    Else
                        'se la versione minima del connettore richiesta dal server è maggiore
                        'di quella corrente il connettore è incompatibile
                        Riga = My.Resources.Resources.La_versione_minima_del_connettore_richiesta_dal_server_è & " (" & VersioneMinimaConnettore.ToString & ")."
                        ' This path ends with "completed with errors" rather than "interrupted",
                        ' because the stop is a detected incompatibility and not a failure.
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        Riga = My.Resources.Resources.La_versione_del_connettore_è & " (" & VersioneCalcoloConnettore.ToString & ")."
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        Riga = My.Resources.Resources.Questo_connettore_è_incompatibile_con_il_database_di_LanleRix_perchè_il_suo_numero_di_versione_è_inferiore_alla_versione_minima_richiesta_dal_database_Impossibile_eseguire_l_aggiornamento
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        Riga = My.Resources.Resources.Il_processo_di_aggiornamento_è_terminato_prima_della_fine_con_un_errore_di_incompatibilità
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CON_ERRORI
                    End If

                End If
                ' This is reached after every normal path, including a failed registry read, so
                ' the next call can start a new run.
                SwServizioAggiornamentoInEsecuzione = False
            Else
                ' The losing caller reports the running state of the run already active; the state
                ' that run sets is left alone.
                StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ESECUZIONE
            End If

        Catch Err As Exception

            ' The flag must be cleared here as well, or one exception would block every later
            ' update.
            SwServizioAggiornamentoInEsecuzione = False

            ' With Esito at 0, Right("0000" & "0", 4) gives "0000", so the suffix reads "(DEBUG:
            ' 0000)".
            Riga = My.Resources.Resources.Il_processo_di_aggiornamento_è_terminato_inaspettatamente_con_l_errore & ": " & Err.Message & ". (DEBUG: " & Right("0000" & Esito.ToString, 4) & ")"
            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, Riga, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            StatoServizioAggiornamento = ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE

        End Try

    End Sub


End Class

' Sends a machine's hardware inventory to the BrariDex database through SP and maps the
' procedure's numeric outcome to a ReturnGestioneAggiornamento value plus one log line. Two
' readers fetch the site code, site name and server Version from the RALBETOData table, using
' server and database names taken from the connector registry key. Three setters write logging and
' timeout values back into that same key. Each method builds its own SP or ChiaviRegistro and
' keeps no state between calls. Metodi inherits MarshalByRefObject, so other application domains
' call it through a proxy.
Imports LanleRix.Registry
Imports Microsoft.Win32
Imports System.Data
Imports LanleRix.StoredProcedures
Imports System.Globalization
Imports System.Text

Partial Public Class Metodi
    Inherits MarshalByRefObject


#Region "Dichiarazioni"
    'Registro

    'Log Event
#End Region

#Region "Routines Private"


    ''' <summary>
    ''' Aggiorna la classe e le proprietà nel database con la versione &lt;= 3.5.40
    ''' </summary>
    Public Function AggiornaInformazioniNelDatabase350(NomeServerLanleRix As String,
                                                       NomeDataBaseLanleRix As String,
                                                       ConnectionTimeOut As Int16,
                                                       OggettoHardware As OggettoHardware,
                                                       SIDOrganizzazioneLimite As Guid,
                                                       SwCreaMacchineNuoveInCarico As Boolean,
                                                       LimiteMacchineNuoveInCarico As Integer,
                                                       DominioWorkGroupLimite As String) As ReturnGestioneAggiornamento

        ' Builds the "domain\NetBIOS" label used in most log messages below; for example
        ' DominioWorkgroup "UFFICIO" and NomeNetBIOS "PC01" give "UFFICIO\PC01". The messages for
        ' codes -8, -5, -4, -3, -56, -148 and -146 do not include it.
        Dim DescrizioneOggetto As String = OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS

        Dim DescrizioneLog As String
        Dim ErroreInfo As System.Exception

        'Creazione dell'oggetto SP
        Dim SPazione As New SP(NomeServerLanleRix,
                                NomeDataBaseLanleRix,
                                ConnectionTimeOut)


        Dim DataRilevazione As DateTime
        DataRilevazione = OggettoHardware.OraRilevazione
        Try
            DataRilevazione = DateAdd(DateInterval.Year, OggettoHardware.AnnoRilevazione - DataRilevazione.Year, DataRilevazione)
            DataRilevazione = DateAdd(DateInterval.Month, OggettoHardware.MeseRilevazione - DataRilevazione.Month, DataRilevazione)
            DataRilevazione = DateAdd(DateInterval.Day, OggettoHardware.GiornoRilevazione - DataRilevazione.Day, DataRilevazione)
        Catch ErroreInfo
            DataRilevazione = DATA_DUMMY
        End Try

        If Trim(OggettoHardware.TipoCPU) <> "" Then
            Dim Tipo As String = OggettoHardware.TipoCPU
            Dim Velocita As String = OggettoHardware.VelocitàCPU
        End If

        'aggiornamento delle informazioni tramite la routine del connettore
        SPazione.SPBrariDexHardwareCreaOModifica_ASYNC(NomeServerLanleRix,
                               NomeDataBaseLanleRix,
                               False,
                               INTERNAL_CONNECTOR_GUID,
                               Environment.MachineName,
                               SIDOrganizzazioneLimite,
                               SwCreaMacchineNuoveInCarico,
                               LimiteMacchineNuoveInCarico,
                               DominioWorkGroupLimite,
                               TipoAggiornamento.TIPO_AGGIORNAMENTO_SOLO_PER_AGGIORNAMENTO_CON_DETTAGLI_HARDWARE_XMLNODE,
                               "",
                               DATA_DUMMY,
                               "",
                               "", "", "", "", "", "", 0, 0, 0, 0, "", 0, "", "", "", "", DATA_DUMMY, "", "", GUID_NULLO, "", "",
                                OggettoHardware.MainXElement)


        ' The stored procedure call above sends the hardware data as OggettoHardware.MainXElement
        ' with the detailed-hardware XML update type, and reports back through ErroreProcedura and
        ' NumeroErroreProcedura. With ErroreProcedura False only codes 1 and 2 are mapped; any
        ' other code in this branch writes no log line, and the function returns the default value
        ' of ReturnGestioneAggiornamento.
        If SPazione.ErroreProcedura = False Then

            'Parsifica il numero di errore
            Select Case SPazione.NumeroErroreProcedura

                ' Success outcomes are logged as TIPO_INFO, and every outcome in the error branch
                ' below is logged as TIPO_CRITICAL, all at level 2 with no object attached.
                Case 1 'Macchina correttamente creata

                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE
                    DescrizioneLog = My.Resources.Oggetto & " " & DescrizioneOggetto & " " & My.Resources.creato_correttamente
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case 2 'Macchina correttamente aggiornata

                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE
                    DescrizioneLog = My.Resources.Oggetto & " " & DescrizioneOggetto & " " & My.Resources.aggiornato_correttamente
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End Select

        Else

            ' With ErroreProcedura True the code picks the result. Every listed code is negative
            ' except 1001, and an unlisted code falls to Case Else.
            Select Case SPazione.NumeroErroreProcedura

                Case -8 'Macchina non trovata

                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.OGGETTO_NON_TROVATO
                    DescrizioneLog = My.Resources.L_oggetto_non_è_stato_trovato
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -6 'Organizzazione in sola lettura

                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.ORGANIZZAZIONE_SOLA_LETTURA
                    DescrizioneLog = My.Resources.L_oggetto & " " & DescrizioneOggetto & " " & My.Resources.è_presente_ma_l_organizzazione_è_di_sola_lettura
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                ' The missing organization is identified by appending SIDOrganizzazioneLimite in
                ' parentheses, in Guid.ToString's default hyphenated 36-character form, instead of
                ' the object label.
                Case -5 'SIDOrganizzazioneLimite Inesistente
                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.ORGANIZZAZIONE_INESISTENTE
                    DescrizioneLog = My.Resources.L_organizzazione_specificata_non_esiste_Impossibile_aggiornare_l_oggetto & " (" & SIDOrganizzazioneLimite.ToString() & ")"
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -4 'in update

                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.DATABASE_IN_FASE_DI_AGGIORNAMENTO
                    DescrizioneLog = My.Resources.Il_database_è_in_fase_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -3 'Database scaduto

                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.DEMO_SCADUTA
                    DescrizioneLog = My.Resources.Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                ' Codes 1001 and -1 share one result, and the message adds the procedure's own
                ' DescrizioneErrore after the object label, so the log carries the database-side
                ' error text.
                Case 1001, -1

                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.ERRORI_DURANTE_CREAZIONE_OGGETTO
                    DescrizioneLog = My.Resources.Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto & " " & DescrizioneOggetto & ": " & SPazione.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -56 'Oggetto non presente nel Log
                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.LOG_HARDWARE_ATTIVATO_MA_SERVER_MODIFICHE_DIVERSO
                    DescrizioneLog = My.Resources.Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoco_è_diverso
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -152 'Oggetto non unico nel contesto
                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.OGGETTO_NON_UNICO_NEL_CONTESTO
                    DescrizioneLog = My.Resources.L_oggetto & " " & DescrizioneOggetto & " " & My.Resources.non_è_unico_nel_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -151 'PostazioneOltreLimiti
                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.POSTAZIONE_DI_CARICO_OLTRE_I_LIMITI_SPECIFICATI
                    DescrizioneLog = My.Resources.L_oggetto & " " & DescrizioneOggetto & " " & My.Resources.non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -150 'Oggetto non presente nel contesto
                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.OGGETTO_NON_PRESENTE_NEL_CONTESTO
                    DescrizioneLog = My.Resources.L_oggetto & " " & DescrizioneOggetto & " " & My.Resources.non_è_presente_nel_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -149 'Oggetto fuori dai requisiti del contesto
                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
                    DescrizioneLog = My.Resources.L_oggetto & " " & DescrizioneOggetto & " " & My.Resources.è_fuori_dai_requisiti_del_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -148 'Organizzazione Limite di Sola Lettura
                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_DI_SOLA_LETTURA
                    DescrizioneLog = My.Resources.L_organizzazione_limite_specificata_è_di_sola_lettura_Impossibile_aggiornare_l_oggetto
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -147 'Organizzazione Limite Inesistente
                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_INESISTENTE
                    DescrizioneLog = My.Resources.L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto & " " & DescrizioneOggetto & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                ' For code -146 the message names which key value is missing. For example
                ' NomeNetBIOS "" with DominioWorkgroup "UFFICIO" selects the NetBIOS-only message.
                ' Whenever NomeNetBIOS is not empty, the last branch is taken and the
                ' domain/workgroup message is logged.
                Case -146 'Valori insufficienti per aggiornamento

                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.VALORI_INSUFFICIENTI_PER_AGGIORNAMENTO
                    ' VB string equality treats Nothing as equal to "", so a property left as
                    ' Nothing also counts as missing here.
                    If OggettoHardware.NomeNetBIOS = "" And OggettoHardware.DominioWorkgroup = "" Then
                        DescrizioneLog = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS
                    ElseIf OggettoHardware.NomeNetBIOS = "" Then
                        DescrizioneLog = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_NetBIOS
                    Else
                        DescrizioneLog = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_dominio_o_nome_workgroup
                    End If
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -145 'Macchina non abilitata per aggiornamento

                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.OGGETTO_PRESENTE_NEL_CONTESTO_MA_NON_ABILITATO_PER_AGGIORNAMENTO
                    DescrizioneLog = My.Resources.L_oggetto & " " & DescrizioneOggetto & " " & My.Resources.è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                ' An unlisted code is written into the message text. For example, code -99 for
                ' UFFICIO\PC01 logs the unexpected-error text with "(-99)", then the object label
                ' and DescrizioneErrore, and returns ERRORE_INASPETTATO.
                Case Else
                    AggiornaInformazioniNelDatabase350 = ReturnGestioneAggiornamento.ERRORE_INASPETTATO
                    DescrizioneLog = My.Resources.Errore_inatteso & " (" & SPazione.NumeroErroreProcedura & ") " & My.Resources.durante_l_aggiornamento_dell_oggetto & " " & DescrizioneOggetto & ": " & SPazione.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, DescrizioneLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End Select

        End If

    End Function

    ''' <summary>
    ''' Returns the trimmed text that follows the second double quote in Stringa, using 1-based Mid
    ''' positions. For example, with the 12-character input "abc" Driver (quotes included), the
    ''' first scan stops at 1 and the second at 5. Right then takes the last 7 characters, "
    ''' Driver", and the method returns "Driver". Fewer than two quotes, or a second quote in the
    ''' last position, give "".
    ''' </summary>
    Public Function EstraiDescrizioneDriver(Stringa As String) As String

        Dim i As Integer
        EstraiDescrizioneDriver = ""

        ' Each scan stops on a double quote (Chr(34)) or when i reaches Len(Stringa), so neither
        ' loop moves i past the length.
        i = 1
        'Cerca il primo apice
        Do While Mid(Stringa, i, 1) <> Chr(34) And i < Len(Stringa)
            i = i + 1
        Loop
        ' Steps past the first quote so the second scan does not stop on it again. After a first
        ' scan that found no quote, this leaves i at Len(Stringa) + 1.
        i = i + 1
        'Cerca il secondo apice (ci gira attorno!).
        Do While Mid(Stringa, i, 1) <> Chr(34) And i < Len(Stringa)
            i = i + 1
        Loop

        'Se Len(Stringa) è >= i allora può leggere la stringa finale, altrimenti errore
        If Len(Stringa) >= i Then
            ' Right takes the Len(Stringa) - i characters after position i, which leaves out the
            ' second quote itself.
            EstraiDescrizioneDriver = Trim(Right(Stringa, Len(Stringa) - i))
        Else
            ' Reached when i was left at Len(Stringa) + 1, that is when the first scan found no
            ' quote or Stringa is empty.
            EstraiDescrizioneDriver = ""
        End If

    End Function

    ''' <summary>
    ''' eseguita su sito primario
    ''' </summary>
    Public Function VersioneRALBETOServer(ByRef NomeServerRALBETORestituito As String, ByRef CodiceSito As String, ByRef DescrizioneSito As String, ByRef VersioneServer As Version) As Boolean

        ' Returns True only when the connector registry key is read, the connection opens and
        ' RALBETOData has a row. If the registry read fails, no ByRef argument is assigned.
        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaQuery As String
        Dim StringaVersione As String
        Dim RALBETOVersion As String
        ' Declared Long but filled by GetInt32, so the values are widened and then written as
        ' plain decimal digits when the version string is built.
        Dim RALBETOBuildNumber As Long
        Dim RALBETOMinBuildNumber As Long

        ' Starts False, so every path that does not complete the read returns False.
        Dim Risultato As Boolean = False
        Dim ChiaveLM As New ChiaviRegistro

        'Stringhe di connessione al database BrariDex
        Dim NomeServerRALBETOOneTrust As String = ""
        Dim NomeDatabaseRALBETOOneTrust As String = ""
        ' Starts at 30 seconds and is passed to the registry reader before SP is constructed from
        ' it. The connection and sleep-thread timeouts are passed to the same call.
        Dim QueryTimeOutRALBETO As Int16 = 30 'secondi
        Dim ConnectionTimeOutRALBETO As Int16
        Dim SleepThreadTimeOutRALBETO As Int16
        Dim TipoLogging As String = ""
        Dim GiorniCancellazioneLog As String = ""
        Dim CultureInfo As CultureInfo = New CultureInfo("en-US")

        'Legge la stringa di connessione a RALBETO
        If ChiaveLM.LeggiChiaveLMGarbevoConnettoriBrariDex(TipoLogging, GiorniCancellazioneLog, QueryTimeOutRALBETO, ConnectionTimeOutRALBETO, SleepThreadTimeOutRALBETO, NomeServerRALBETOOneTrust, NomeDatabaseRALBETOOneTrust, CultureInfo) Then

            'Costruisce la classe StoredProcedures
            Dim sp As New SP(QueryTimeOutRALBETO)

            ' The connection string comes from SP.StringaConnessione using the server and database
            ' names read from the connector registry key, not from any argument of this method.
            cn = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServerRALBETOOneTrust, NomeDatabaseRALBETOOneTrust))
            'Apre la connessione
            Try
                ' An open failure sets Errore, and its message stays in a local, so the caller
                ' only sees False. VersioneRALBETOServer20 returns that message instead.
                cn.Open()
            Catch ex As Exception
                Errore = True
                Dim DescrizioneErroreSQL As String
                DescrizioneErroreSQL = ex.Message
            End Try

            If Errore = False Then
                ' This Try/Finally starts only after the open succeeded, so Close runs on every
                ' later path. Exceptions from GetString, GetInt32 or New Version are not caught
                ' here: the connection is closed and then the exception reaches the caller.
                Try

                'Costruisce la query per la lettura della versione di RALBETO
                StringaQuery = "Select ThisSiteCode, ThisSiteName, RALBETOVersion,"
                StringaQuery &= " RALBETOBuildNumber, RALBETOMinBuildNumber"
                StringaQuery &= " from RALBETOData"

                'Esegue la query per la lettura della versione
                cmd = New SqlClient.SqlCommand(StringaQuery, cn)

                Try
                    ' A failing ExecuteReader sets Errore, which skips the read and leaves
                    ' Risultato False.
                    rdr = cmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim DescrizioneErroreSQL As String
                    DescrizioneErroreSQL = ex.Message
                End Try

                If Errore = False Then

                    With rdr

                        ' HasRows is checked before Read, so an empty RALBETOData returns False
                        ' with CodiceSito, DescrizioneSito and VersioneServer unchanged.
                        If .HasRows Then
                            .Read()

                            ' Only the first row of RALBETOData is used. GetString and GetInt32
                            ' throw on a NULL column, and GetInt32 also needs RALBETOBuildNumber
                            ' and RALBETOMinBuildNumber to be SQL int columns.
                            CodiceSito = Trim(.GetString(0))
                            DescrizioneSito = Trim(.GetString(1))
                            RALBETOVersion = TogliLettere(Trim(.GetString(2)))
                            RALBETOBuildNumber = .GetInt32(3)
                            RALBETOMinBuildNumber = .GetInt32(4)

                            ' Builds a four-part version from the stripped RALBETOVersion and the
                            ' two build numbers. For example, "5.00", 7958 and 7958 give
                            ' "5.00.7958.7958", which is Version 5.0.7958.7958. New Version
                            ' accepts two to four parts, so RALBETOVersion must reduce to one or
                            ' two dot-separated numbers, otherwise it throws.
                            StringaVersione = RALBETOVersion & "." & RALBETOBuildNumber & "." & RALBETOMinBuildNumber

                            VersioneServer = New Version(StringaVersione)

                            ' Set only after CodiceSito, DescrizioneSito and VersioneServer have
                            ' all been assigned and the Version has parsed.
                            Risultato = True

                        Else

                            Risultato = False

                        End If

                    End With

                Else

                    Risultato = False

                End If

                Finally
                    'Chiude la connessione, e con essa il reader
                    cn.Close()
                End Try

            Else

                ' Open failed. On this path, as on the empty-table and query-failure paths,
                ' NomeServerRALBETORestituito still receives the server name read from the
                ' registry.
                Risultato = False

            End If

            'Memorizza il server RALBETO letto 
            NomeServerRALBETORestituito = NomeServerRALBETOOneTrust

        End If

        'Restituisce il risultato della lettura
        VersioneRALBETOServer = Risultato

    End Function

    ''' <summary>
    ''' Same reads as VersioneRALBETOServer, but the exception message from opening the connection
    ''' or running the query is returned through DescrizioneErroreSQL. It is assigned only on
    ''' those failures, so callers must initialize it.
    ''' </summary>
    Public Function VersioneRALBETOServer20(ByRef NomeServerRALBETORestituito As String, ByRef CodiceSito As String, ByRef DescrizioneSito As String, ByRef VersioneServer As Version, ByRef DescrizioneErroreSQL As String) As Boolean

        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaQuery As String
        Dim StringaVersione As String
        Dim RALBETOVersion As String
        Dim RALBETOBuildNumber As Long
        Dim RALBETOMinBuildNumber As Long

        Dim Risultato As Boolean = False
        Dim ChiaveLM As New ChiaviRegistro

        'Stringhe di connessione al database BrariDex
        Dim NomeServerRALBETOOneTrust As String = ""
        Dim NomeDatabaseRALBETOOneTrust As String = ""
        Dim QueryTimeOutRALBETO As Int16 = 30 'secondi
        Dim ConnectionTimeOutRALBETO As Int16
        Dim SleepThreadTimeOutRALBETO As Int16
        Dim TipoLogging As String = ""
        Dim GiorniCancellazioneLog As String = ""
        Dim CultureInfo As CultureInfo = New CultureInfo("en-US")

        'Legge la stringa di connessione a RALBETO
        If ChiaveLM.LeggiChiaveLMGarbevoConnettoriBrariDex(TipoLogging, GiorniCancellazioneLog, QueryTimeOutRALBETO, ConnectionTimeOutRALBETO, SleepThreadTimeOutRALBETO, NomeServerRALBETOOneTrust, NomeDatabaseRALBETOOneTrust, CultureInfo) Then

            'Costruisce la classe StoredProcedures
            Dim sp As New SP(QueryTimeOutRALBETO)

            cn = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServerRALBETOOneTrust, NomeDatabaseRALBETOOneTrust))
            'Apre la connessione
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                ' The open failure message is returned through DescrizioneErroreSQL; on success
                ' the argument keeps whatever the caller passed in.
                DescrizioneErroreSQL = ex.Message
            End Try

            If Errore = False Then
                ' Same Try/Finally shape as the first reader. Only open and ExecuteReader failures
                ' are captured in DescrizioneErroreSQL; an exception while reading the row or
                ' parsing the version propagates after Close and leaves DescrizioneErroreSQL
                ' untouched.
                Try

                'Costruisce la query per la lettura della versione di RALBETO
                StringaQuery = "Select ThisSiteCode, ThisSiteName, RALBETOVersion, RALBETOBuildNumber, RALBETOMinBuildNumber"
                StringaQuery = StringaQuery & " from RALBETOData"

                'Esegue la query per la lettura della versione
                cmd = New SqlClient.SqlCommand(StringaQuery, cn)

                Try
                    rdr = cmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    ' A query failure, for example a RALBETOData table that does not exist,
                    ' returns its SqlException message the same way.
                    DescrizioneErroreSQL = ex.Message
                End Try

                If Errore = False Then

                    With rdr

                        If .HasRows Then

                            ' HasRows was checked first, so an empty table returns False without
                            ' setting any message.
                            .Read()

                            CodiceSito = Trim(.GetString(0))
                            DescrizioneSito = Trim(.GetString(1))
                            RALBETOVersion = TogliLettere(Trim(.GetString(2)))
                            RALBETOBuildNumber = .GetInt32(3)
                            RALBETOMinBuildNumber = .GetInt32(4)

                            StringaVersione = RALBETOVersion & "." & RALBETOBuildNumber & "." & RALBETOMinBuildNumber

                            VersioneServer = New Version(StringaVersione)

                            Risultato = True

                        Else

                            Risultato = False

                        End If

                    End With

                Else

                    Risultato = False

                End If

                Finally
                    'Chiude la connessione, e con essa il reader
                    cn.Close()
                End Try

            Else

                ' Open failed. The message was already stored in DescrizioneErroreSQL, and the
                ' registry server name is still returned below.
                Risultato = False

            End If

            'Memorizza il server RALBETO letto 
            NomeServerRALBETORestituito = NomeServerRALBETOOneTrust

        End If

        'Restituisce il risultato della lettura
        VersioneRALBETOServer20 = Risultato

    End Function

    ''' <summary>
    ''' Keeps only the characters 0 to 9 and the dot from Stringa, in their original order, and
    ''' drops everything else. For example "v5.00b" gives "5.00". Digits that follow letters are
    ''' kept too, so "5.00 R2" gives "5.002". An empty string gives "".
    ''' </summary>
    Public Function TogliLettere(Stringa As String) As String

        Dim i As Integer
        TogliLettere = ""
        For i = 1 To Len(Stringa)
            ' Mid(Stringa, i, 1) is a one-character string, so this is a string range test, not a
            ' numeric one.
            If (Mid(Stringa, i, 1) >= "0" And Mid(Stringa, i, 1) <= "9") Or Mid(Stringa, i, 1) = "." Then
                TogliLettere = TogliLettere & Mid(Stringa, i, 1)
            End If
        Next
    End Function

    ''' <summary>
    ''' Writes the logging type and the log-deletion day count into the connector registry key.
    ''' Returns LETTURA_CHIAVE_CONNETTORE_FALLITA when opening the key threw,
    ''' MODIFICA_TIPO_LOGGING_FALLITA when a write threw, and otherwise
    ''' MODIFICA_TIPO_LOGGING_ESEGUITA.
    ''' </summary>
    Public Function ImpostaTipoLogging(TipoLogging As TipoLogging, NumeroGiorni As Short) As ReturnGestioneTipoLogging

        Dim Errore As Boolean = False
        Dim ErroreScrittura As Boolean = False
        Dim Ex As System.Exception
        ' Starts as Registry.LocalMachine and is replaced by the opened subkey; it is used only
        ' when opening did not throw.
        Dim ChiavelLMBrariDex As RegistryKey
        Dim ChiaveLM As New ChiaviRegistro

        Dim ValoreTipoLogging As Byte

        'Scrive il valore del tipo di logging nella chiave relativa.

        ChiavelLMBrariDex = Registry.LocalMachine
        Try
            ' The base key from ChiaveLocalMachineSoftware32Bit(True) is disposed at End Using.
            ' The subkey returned by OpenSubKey is a separate RegistryKey and stays open for the
            ' writes below.
            Using ChiaveBase As RegistryKey = ChiaveLM.ChiaveLocalMachineSoftware32Bit(True)
                ' True asks for write access. For a missing subkey OpenSubKey returns Nothing
                ' without throwing, so Errore stays False, the first SetValue then throws, and the
                ' result is MODIFICA_TIPO_LOGGING_FALLITA.
                ChiavelLMBrariDex = ChiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, True)
            End Using
        Catch Ex
            Errore = True
        End Try

        If Errore = False Then

            ' CByte sits outside any Try, so an enum value outside 0 to 255 raises
            ' OverflowException to the caller.
            ValoreTipoLogging = CByte(TipoLogging)


            'Imposta i valori.

            If NumeroGiorni < 1 Then NumeroGiorni = 1

            ' NumeroGiorni below 1 was raised to 1 just above, so 0 or -5 is stored as 1. Both
            ' writes share one Try, so if the first throws, the day count is not written.
            Try
                ' Without a RegistryValueKind, SetValue stores an Int32 as DWORD and other numeric
                ' types, such as this Byte and the Short below, as strings.
                ChiavelLMBrariDex.SetValue(REGISTRY_VALUE_TipoLogging, ValoreTipoLogging)
                ChiavelLMBrariDex.SetValue(REGISTRY_VALUE_GiorniCancellazioneLog, NumeroGiorni)
            Catch Ex
                ErroreScrittura = True
            End Try
            ' Closes the subkey whether or not the writes succeeded; the guard covers the Nothing
            ' returned for a missing subkey.
            If ChiavelLMBrariDex IsNot Nothing Then ChiavelLMBrariDex.Close()

            If ErroreScrittura = False Then
                ImpostaTipoLogging = ReturnGestioneTipoLogging.MODIFICA_TIPO_LOGGING_ESEGUITA
            Else
                ImpostaTipoLogging = ReturnGestioneTipoLogging.MODIFICA_TIPO_LOGGING_FALLITA
            End If

        Else

            ' Opening the base key or the subkey threw, so nothing was written.
            ImpostaTipoLogging = ReturnGestioneTipoLogging.LETTURA_CHIAVE_CONNETTORE_FALLITA

        End If

    End Function

    ''' <summary>
    ''' Writes the connection, async-query and sleep-thread timeouts as DWORD values into the
    ''' connector key. Each write has its own Try, so one failure does not stop the others. The
    ''' result is MODIFICA_INFORMAZIONI_FALLITA if any write threw, even when some values were
    ''' stored. The ByRef arguments are only read.
    ''' </summary>
    Public Function ImpostaInformazioniAvanzate20(ByRef ConnectionTO As Integer, ByRef AsyncQueryTO As Integer, ByRef SleepThreadTO As Integer) As ReturnGestioneInformazioniAvanzate

        Dim Errore As Boolean = False
        Dim ErroreScrittura As Boolean = False
        Dim Ex As System.Exception
        Dim ChiavelLMBrariDex As RegistryKey
        Dim ChiaveLM As New ChiaviRegistro

        'Apre la chiave del connettore.

        ChiavelLMBrariDex = Registry.LocalMachine
        Try
            Using ChiaveBase As RegistryKey = ChiaveLM.ChiaveLocalMachineSoftware32Bit(True)
                ' A missing subkey gives Nothing here, not an exception. Each SetValue then
                ' throws, and the result is MODIFICA_INFORMAZIONI_FALLITA.
                ChiavelLMBrariDex = ChiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, True)
            End Using
        Catch Ex
            Errore = True
        End Try

        If Errore = False Then

            'Imposta i valori.
            Try
                ' The explicit DWord kind stores the Integer as a 32-bit registry value.
                ChiavelLMBrariDex.SetValue(REGISTRY_VALUE_ConnectionTimeOut, ConnectionTO, RegistryValueKind.DWord)
            Catch Ex
                ErroreScrittura = True
            End Try

            Try
                ChiavelLMBrariDex.SetValue(REGISTRY_VALUE_AsyncQueryTimeOut, AsyncQueryTO, RegistryValueKind.DWord)
            Catch Ex
                ErroreScrittura = True
            End Try

            Try
                ChiavelLMBrariDex.SetValue(REGISTRY_VALUE_SleepThreadTimeOut, SleepThreadTO, RegistryValueKind.DWord)
            Catch Ex
                ErroreScrittura = True
            End Try
            If ChiavelLMBrariDex IsNot Nothing Then ChiavelLMBrariDex.Close()

            If ErroreScrittura = False Then
                ImpostaInformazioniAvanzate20 = ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_ESEGUITA
            Else
                ImpostaInformazioniAvanzate20 = ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_FALLITA
            End If


        Else

            ' Opening the keys threw, so no value was written.
            ImpostaInformazioniAvanzate20 = ReturnGestioneInformazioniAvanzate.LETTURA_CHIAVE_CONNETTORE_FALLITA

        End If

    End Function

    ''' <summary>
    ''' Same steps as ImpostaInformazioniAvanzate20 but writes only the connection timeout, so the
    ''' result depends on that single SetValue.
    ''' </summary>
    Public Function ImpostaInformazioniAvanzate(ByRef ConnectionTO As Integer) As ReturnGestioneInformazioniAvanzate

        Dim Errore As Boolean = False
        Dim ErroreScrittura As Boolean = False
        Dim Ex As System.Exception
        Dim ChiavelLMBrariDex As RegistryKey
        Dim ChiaveLM As New ChiaviRegistro

        'Apre la chiave del connettore.

        ChiavelLMBrariDex = Registry.LocalMachine
        Try
            Using ChiaveBase As RegistryKey = ChiaveLM.ChiaveLocalMachineSoftware32Bit(True)
                ChiavelLMBrariDex = ChiaveBase.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_BrariDex, True)
            End Using
        Catch Ex
            Errore = True
        End Try

        If Errore = False Then

            'Imposta i valori.
            Try
                ChiavelLMBrariDex.SetValue(REGISTRY_VALUE_ConnectionTimeOut, ConnectionTO, RegistryValueKind.DWord)
            Catch Ex
                ErroreScrittura = True
            End Try
            If ChiavelLMBrariDex IsNot Nothing Then ChiavelLMBrariDex.Close()

            If ErroreScrittura = False Then
                ImpostaInformazioniAvanzate = ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_ESEGUITA
            Else
                ImpostaInformazioniAvanzate = ReturnGestioneInformazioniAvanzate.MODIFICA_INFORMAZIONI_FALLITA
            End If


        Else

            ImpostaInformazioniAvanzate = ReturnGestioneInformazioniAvanzate.LETTURA_CHIAVE_CONNETTORE_FALLITA

        End If

    End Function

#End Region

End Class

' Creates or updates one hardware record through a stored-procedure wrapper, then rebuilds that
' machine's software and hardware component lists, logging each outcome. The method first rebuilds
' the detection date and sets the CPU defaults. It then maps the caller's update mode onto the
' wrapper's mode and calls the create-or-modify procedure. On success it opens its own connection
' and looks the record up again by NetBIOS name or MAC address to get its organisation and
' hardware SIDs, then deletes the existing components and adds new ones from the XML elements on
' the input object. On failure it turns the procedure's numeric error code into a
' ReturnGestioneAggiornamento value and a log line; component errors are only logged and never
' change the returned value.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Security.Cryptography
Imports System.Windows.Forms

Imports LanleRix.StoredProcedures
Imports LanleRix.Configurazione
Imports LanleRix.Registry
Imports LanleRix.Cron

#End Region

Partial Public Class Metodi
    Inherits MarshalByRefObject

#Region "Dichiarazioni"

#End Region

    ''' <summary>
    ''' Aggiorna le informazioni nel database
    ''' </summary>
    ''' <param name="NomeServerLanleRix">Nome del Server LanleRix</param>
    ''' <param name="NomeDataBaseLanleRix">Nome del Database LanleRix</param>
    ''' <param name="ConnectionTimeOut">Connection Time Out, espresso in secondi</param>
    ''' <param name="OggettoHardware">Informazioni da aggiornare sotto forma di oggetto ManagedObject o InstrumentedComponent</param>
    ''' <param name="TipoAggiornamento">Tipo di oggetto che si vuole aggiornare nel database. Questo oggetto reperisce informazioni nel database secondo diverse dinamiche. Aggiorna per nome NetBios o per MAC Address</param>
    ''' <param name="SIDOrganizzazioneLimite">SID dell'organizzazione limite per il reperimento degli oggetti nel database</param>
    ''' <param name="SwCreaMacchineNuoveInCarico">Specifica se l'oggetto hardware può essere modificato oppure no in base al limite di velcoità di creazione</param>
    ''' <param name="LimiteMacchineNuoveInCarico">Limite numerico di oggetti creabili al giorno nel database</param>
    ''' <param name="DominioWorkGroupLimite">Dominio limite all'interno del quale valutare l'unicità del NetBios name. Questo è un filtro umentativo</param>
    ''' <returns>>Dei codici che esprimeno lo stato in cui ci si trova al momento dell'aggiornamento</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function AggiornaInformazioniNelDatabase303(ByVal NomeServerLanleRix As String, ByVal NomeDataBaseLanleRix As String, ByVal ConnectionTimeOut As Short, ByVal OggettoHardware As LanleRix.StoredProcedures.OggettoHardware, ByVal TipoAggiornamento As TipoAggiornamento, _
    ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String) As ReturnGestioneAggiornamento

#Region "Dichiarazioni"

        ' Result returned to the caller; it is assigned only for success codes 1 and 2 and in the
        ' error-code cases, so any other success code leaves it at the enum's zero value.
        Dim insOggettoHardware As ReturnGestioneAggiornamento

        ' Separate connection used only to look up the record's SIDs after the create-or-modify
        ' call; the stored-procedure wrapper is given server and database names instead.
        Dim SQLConnectionMaster As SqlConnection
        Dim SQLCommand As SqlCommand
        ' Starts as Nothing because it is assigned inside a Try and is used later only when no
        ' read error was flagged.
        Dim SQLDataReader As SqlDataReader = Nothing
        ' Holds the exception message from the connection open, command setup or execute step, and
        ' is placed in the critical log line when one of them fails.
        Dim stcError As String = ""
        Dim stcStrSQL As String = ""
        ' Set when the connection cannot be opened; it gates the whole lookup and component phase.
        Dim bolErrore As Boolean
        ' Set when building or executing the lookup command fails; it gates reading the result and
        ' writing components.
        Dim bolErroreLettura As Boolean
        ' Keys of the record found by the lookup and passed to the delete and add procedures; they
        ' are meaningful only when bolOggettoTrovato is True.
        Dim SIDHadware As Guid
        Dim SIDOrganizzazione As Guid
        ' CPU type and speed default to an empty string and 0 and are replaced only when the input
        ' carries a non-blank CPU type.
        Dim ComponentiHardwareVelocita As Short = 0
        Dim ComponentiHardwareTipo As String = ""
        Dim bolOggettoTrovato As Boolean
        ' Bracketed label used in log lines, such as [WORKGROUP\PC01] in NetBIOS mode or
        ' [PC01\00-11-22-33-44-55] in MAC mode.
        Dim Oggetto As String = ""
        Dim TipoAggiorna As LanleRix.StoredProcedures.TipoAggiornamento

        ' Stored-procedure wrapper; after each call this method reads its ErroreProcedura,
        ' NumeroErroreProcedura and DescrizioneErrore properties to decide what happened.
        Dim insSP As New LanleRix.StoredProcedures.SP(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut)
        Dim StringaRigaLog As String

        ' Starts from the time-of-detection value so its time of day is kept, then has its year,
        ' month and day replaced by the separate detection fields.
        Dim GiornoRilevazione As Date = OggettoHardware.OraRilevazione

#End Region

        Try

            ' Each step adds the difference between the wanted field and the current one, working
            ' from the value the previous step already shifted. Example: current month 3 and
            ' MeseRilevazione 7 adds 4 months. Month addition clamps to the last day, so day 31
            ' moved into a 30-day month becomes 30, and the day step then adds GiornoRilevazione
            ' minus 30, so the final day still matches.
            GiornoRilevazione = DateAdd(DateInterval.Year, CInt((OggettoHardware.AnnoRilevazione - GiornoRilevazione.Year)), GiornoRilevazione)
            GiornoRilevazione = DateAdd(DateInterval.Month, CInt((OggettoHardware.MeseRilevazione - GiornoRilevazione.Month)), GiornoRilevazione)
            GiornoRilevazione = DateAdd(DateInterval.Day, CInt((OggettoHardware.GiornoRilevazione - GiornoRilevazione.Day)), GiornoRilevazione)

        Catch ex As Exception
            ' DateAdd throws only if a step leaves the Date range; a field such as month 13 does
            ' not throw but rolls over into the next year. On an exception the whole date becomes
            ' DATA_DUMMY rather than a partly adjusted value.
            GiornoRilevazione = DATA_DUMMY

        End Try

        '*************************************************************
        'Do i default al componente hardware
        '*************************************************************
        If Trim(OggettoHardware.TipoCPU) <> "" Then
            ' Both values come from the input only when TipoCPU is non-blank after trimming;
            ' otherwise the procedure receives an empty type and speed 0, even if VelocitàCPU is
            ' set.
            ComponentiHardwareTipo = OggettoHardware.TipoCPU
            ComponentiHardwareVelocita = OggettoHardware.VelocitàCPU
        End If

        ' Maps the caller's mode onto the wrapper's mode and builds the log label. A mode matching
        ' neither case leaves TipoAggiorna at its zero value, Oggetto empty and, later on, the
        ' lookup query text empty.
        Select Case TipoAggiornamento
            Case BrariDex.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                ' NetBIOS mode identifies the record by the pair of domain/workgroup and NetBIOS
                ' name.
                TipoAggiorna = LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                Oggetto = "[" & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & "]"
            Case BrariDex.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                ' MAC mode identifies the record by MAC address alone; the label pairs the NetBIOS
                ' name with the MAC address.
                TipoAggiorna = LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                Oggetto = "[" & OggettoHardware.NomeNetBIOS & "\" & OggettoHardware.IndirizzoMAC & "]"
        End Select

        '*************************************************************
        'Creo o modifico l'oggetto
        '*************************************************************
        insSP.SPBrariDexHardwareCreaOModifica_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix, False, _
        GUID_NULLO, "", _
        SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, _
        TipoAggiorna, OggettoHardware.NomeNetBIOS, _
        GiornoRilevazione, OggettoHardware.LoginUtente, OggettoHardware.NomeUtente, _
        OggettoHardware.DominioWorkgroup, OggettoHardware.NomeSistemaOperativo, OggettoHardware.VersioneSistemaOperativo, OggettoHardware.ServicePackSistemaOperativo, OggettoHardware.LinguaSistemaOperativo, OggettoHardware.RAM, OggettoHardware.NumeroCPU, OggettoHardware.NumeroCore, OggettoHardware.NumeroVCPU, _
        ComponentiHardwareTipo, ComponentiHardwareVelocita, OggettoHardware.IndirizzoMAC, _
        OggettoHardware.IndirizzoIPv4, OggettoHardware.IndirizzoIPv6, OggettoHardware.VersioneBIOS, OggettoHardware.DataBIOS, _
        OggettoHardware.Matricola, OggettoHardware.SerialNumber, OggettoHardware.UUID, _
        OggettoHardware.DescrizioneProduttore, OggettoHardware.DescrizioneModello, Nothing)


        ' ErroreProcedura False means the create-or-modify call succeeded; NumeroErroreProcedura
        ' then reports 1 for a new record and 2 for an updated one.
        If Not insSP.ErroreProcedura Then

            ' Any other success code writes no log line and leaves the return at its default, yet
            ' the component update below still runs.
            Select Case insSP.NumeroErroreProcedura
                Case 1
                    '*************************************************************
                    'Invio modifica ok
                    '*************************************************************
                    insOggettoHardware = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE
                    StringaRigaLog = My.Resources.Oggetto & " " & Oggetto & " " & My.Resources.creato_correttamente
                    ' Entries for the main create/update outcome use level 2, while failures in
                    ' the component phase below use level 3.
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case 2
                    '*************************************************************
                    'Invio modifica ok
                    '*************************************************************
                    insOggettoHardware = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE
                    StringaRigaLog = My.Resources.Oggetto & " " & Oggetto & " " & My.Resources.aggiornato_correttamente
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End Select

            '*************************************************************
            'Aperttura connessione
            '*************************************************************
            SQLConnectionMaster = New SqlConnection(insSP.StringaConnessione(NomeServerLanleRix, NomeDataBaseLanleRix))

            '*************************************************************
            'Apro la connessione
            '*************************************************************
            Try
                ' The open is guarded on its own, so a failure is only logged and the
                ' create/update result already assigned is still returned.
                SQLConnectionMaster.Open()

            Catch e As Exception
                bolErrore = True
                stcError = e.Message
            End Try

            '*************************************************************
            'Se non ci sono errori devo scrivere gli hard-software
            '*************************************************************
            If Not bolErrore Then
                ' This Try has only a Finally, so an exception not caught by the inner blocks,
                ' such as one from a missing XML attribute, leaves the method after the connection
                ' is closed.
                Try
                '*************************************************************
                'Cerco l'oggetto
                '*************************************************************
                Select Case TipoAggiornamento
                    ' The NetBIOS lookup compares upper-cased columns with parameters upper-cased
                    ' through UCase, so the match ignores case whatever the column collation is.
                    Case BrariDex.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                        stcStrSQL = "Select SIDOrganizzazione, SIDHardware"
                        stcStrSQL += " from Hardware"
                        stcStrSQL = stcStrSQL & " where upper(DominioWorkGroup) = @DominioWorkgroup"
                        stcStrSQL = stcStrSQL & "   and upper(NomeNetBIOS) = @NomeNetBIOS"

                        ' The organisation filter is added only when the limit SID differs from
                        ' GUID_NULLO, with both compared as strings; with GUID_NULLO the search
                        ' has no organisation filter.
                        If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                            stcStrSQL = stcStrSQL & "   and SIDOrganizzazione = @SIDOrganizzazioneLimite"
                        End If

                        ' An empty domain limit adds no filter. A non-empty one narrows the search
                        ' to that domain or workgroup, again ignoring case, and in this mode it is
                        ' a second condition on the same column.
                        If DominioWorkGroupLimite <> "" Then
                            stcStrSQL = stcStrSQL & "   and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                        End If

                    Case BrariDex.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                        stcStrSQL = "Select SIDOrganizzazione, SIDHardware"
                        stcStrSQL += " from Hardware"
                        ' The MAC lookup compares the column as stored, with no upper-casing, so
                        ' only an exact text match of the address finds the record.
                        stcStrSQL = stcStrSQL & " where IndirizzoMAC = @IndirizzoMAC"

                        If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                            stcStrSQL = stcStrSQL & "   and SIDOrganizzazione = @SIDOrganizzazioneLimite"
                        End If

                        If DominioWorkGroupLimite <> "" Then
                            stcStrSQL = stcStrSQL & "   and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                        End If

                End Select

                Try
                    ' All five parameters are added whatever the query text uses, so each mode's
                    ' text can refer to any subset of them.
                    SQLCommand = New SqlCommand(stcStrSQL, SQLConnectionMaster)
                    SQLCommand.Parameters.AddWithValue("@DominioWorkgroup", UCase(OggettoHardware.DominioWorkgroup))
                    SQLCommand.Parameters.AddWithValue("@NomeNetBIOS", UCase(OggettoHardware.NomeNetBIOS))
                    ' Appending an empty string turns a Nothing MAC address into an empty string
                    ' before it reaches AddWithValue.
                    SQLCommand.Parameters.AddWithValue("@IndirizzoMAC", OggettoHardware.IndirizzoMAC & "")
                    SQLCommand.Parameters.AddWithValue("@SIDOrganizzazioneLimite", SIDOrganizzazioneLimite)
                    ' Upper-cased here to match the upper(DominioWorkgroup) comparison in the
                    ' query.
                    SQLCommand.Parameters.AddWithValue("@DominioWorkGroupLimite", UCase(DominioWorkGroupLimite))

                Catch e As Exception
                    bolErroreLettura = True
                    stcError = e.Message
                End Try

                '*************************************************************
                'Eseguo la lista degli hard-software presenti e procedo
                'all'eliminazione dei vecchi hard-software non coinvolti
                '*************************************************************
                If Not bolErroreLettura Then
                    Try
                        ' An empty query text, left when the mode matched neither case, or any SQL
                        ' error lands in the Catch and is logged below as a read failure.
                        SQLDataReader = SQLCommand.ExecuteReader()

                    Catch e As Exception
                        bolErroreLettura = True
                        stcError = e.Message
                    End Try
                End If

                If Not bolErroreLettura Then
                    With SQLDataReader
                        '*************************************************************
                        'Se ci sono rows procedo con la lettura dei dati identificativi 
                        'degli hard-software sul database
                        '*************************************************************
                        If .HasRows Then
                            ' Only the first row is read; if the filters leave several matching
                            ' records, the others are ignored.
                            .Read()
                            bolOggettoTrovato = True

                            Try
                                ' A NULL or non-GUID column makes GetGuid throw, which marks the
                                ' record as not found instead of aborting the method.
                                SIDOrganizzazione = .GetGuid(0)

                            Catch ex As Exception
                                bolOggettoTrovato = False
                            End Try

                            Try
                                SIDHadware = .GetGuid(1)

                            Catch ex As Exception
                                bolOggettoTrovato = False
                            End Try

                        Else
                            bolOggettoTrovato = False
                        End If

                        ' Closed before the component procedures run, and before the connection
                        ' itself is closed in Finally.
                        .Close()

                    End With

                    ' True only when a row came back and both GUID reads succeeded.
                    If bolOggettoTrovato Then
                        ' Components are replaced, not merged: the existing ones are deleted
                        ' first, and the add loops run only if the delete reports no error.
                        insSP.SPBrariDexComponentiHardwareSoftwareElimina_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix, SIDOrganizzazione, SIDHadware)

                        If insSP.ErroreProcedura Then
                            '*************************************************************
                            'Errore nel processo di aggiornamento
                            '*************************************************************
                            StringaRigaLog = My.Resources.Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_per_l_oggetto & " " & Oggetto & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & insSP.DescrizioneErrore & "."
                            ' A failed delete is logged and both add loops are skipped.
                            LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                        Else
                            '*************************************************************
                            'Scrivo componenti software
                            '*************************************************************
                            For Each ComponenteSoftware As XElement In OggettoHardware.ComponentiSoftwareXElement.Elements

                                With ComponenteSoftware
                                    ' A new object is built for each element from its attributes
                                    ' alone, so no values carry over between iterations.
                                    Dim CompSoftware As New LanleRix.StoredProcedures.OggettoHardwareComponenteSoftware
                                    ' Each software element needs SoftwareProvider, Descrizione,
                                    ' Patch and SystemComponent attributes; Attribute returns
                                    ' Nothing for a missing one, so reading Value throws.
                                    CompSoftware.SoftwareProvider = .Attribute("SoftwareProvider").Value
                                    CompSoftware.Descrizione = .Attribute("Descrizione").Value
                                    ' CBool accepts True/False text or numeric text, so "1" gives
                                    ' True and "0" gives False; any other text throws.
                                    CompSoftware.Aggiornamento = CBool(.Attribute("Patch").Value())
                                    CompSoftware.SystemComponent = CBool(.Attribute("SystemComponent").Value())

                                    ' Entries whose description is blank after trimming are
                                    ' skipped without logging.
                                    If Trim(CompSoftware.Descrizione) <> "" Then
                                        insSP.SPBrariDexComponenteSoftwareAggiungi_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix, SIDOrganizzazione, SIDHadware, CompSoftware)

                                        If insSP.ErroreProcedura Then
                                            '*************************************************************
                                            'Errore nel processo di aggiornamento
                                            '*************************************************************
                                            If insSP.NumeroErroreProcedura <> -43 Then
                                                StringaRigaLog = My.Resources.Errore_durante_la_scrittura_dell_applicazione & " [" & CompSoftware.Descrizione & "] " & My.Resources.per_l_oggetto & " " & Oggetto & ": " & insSP.DescrizioneErrore & "."
                                                LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                            End If

                                        End If
                                    End If

                                End With

                            Next

                            '*************************************************************
                            'Scrivo componenti hardware
                            '*************************************************************
                            For Each ComponenteHardware As XElement In OggettoHardware.ComponentiHardwareXElement.Elements
                                With ComponenteHardware
                                    Dim CompHardware As New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                    ' Hardware elements need DriverClass and Descrizione
                                    ' attributes, and unlike the software loop every failed add is
                                    ' logged, with no code left out.
                                    CompHardware.DriverClass = .Attribute("DriverClass").Value
                                    CompHardware.Descrizione = .Attribute("Descrizione").Value

                                    If Trim(CompHardware.Descrizione) <> "" Then
                                        insSP.SPBrariDexComponenteHardwareAggiungi_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix, SIDOrganizzazione, SIDHadware, CompHardware)

                                        If insSP.ErroreProcedura Then
                                            '*************************************************************
                                            'Errore nel processo di aggiornamento
                                            '*************************************************************
                                            StringaRigaLog = My.Resources.Errore_durante_la_scrittura_del_componente_hardware & " [" & CompHardware.Descrizione & "] " & My.Resources.per_l_oggetto & " " & Oggetto & ": " & insSP.DescrizioneErrore & "."

                                            LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        End If
                                    End If

                                End With
                            Next

                        End If

                    Else
                        '*************************************************************
                        'Errore impossibile trovare l'oggetto che ho appena creato/aggiornato
                        '*************************************************************
                        StringaRigaLog = My.Resources.Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_aggiornato_non_è_stato_trovato_nel_database

                        ' Reached when the lookup returned no row or a SID could not be read, even
                        ' though the create-or-modify call just reported success; nothing is
                        ' deleted or added.
                        LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                    End If

                Else
                    '*************************************************************
                    'Errore nella lettura delle info nel database dell'OggettoHardware
                    '*************************************************************
                    StringaRigaLog = My.Resources.Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & stcError & "."
                    ' Covers failures while preparing or executing the lookup command; stcError
                    ' holds the exception message.
                    LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                End If

                '*************************************************************
                'Chiudo la connessione
                '*************************************************************
                Finally
                    ' Runs on every exit from the block, including exceptions thrown inside the
                    ' component loops.
                    SQLConnectionMaster.Close()
                End Try

            Else
                '*************************************************************
                'Errore nella connessione al database
                '*************************************************************
                StringaRigaLog = My.Resources.Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & stcError & "."
                ' The connection could not be opened, so no lookup or component work is done, but
                ' the return already set from the success code is kept.
                LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End If

        Else
            ' Failure path: each known code maps to its own return value and a critical log line,
            ' and no component work is attempted.
            Select Case insSP.NumeroErroreProcedura
                Case -8
                    '*************************************************************
                    'Errore l'oggetto non è stato trovato, che cavolo è successo?
                    '*************************************************************
                    insOggettoHardware = ReturnGestioneAggiornamento.OGGETTO_NON_TROVATO
                    StringaRigaLog = My.Resources.L_oggetto_non_è_stato_trovato
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -6
                    '*************************************************************
                    'Errore l'organizzazione non può creare o modificare
                    '*************************************************************
                    insOggettoHardware = ReturnGestioneAggiornamento.ORGANIZZAZIONE_SOLA_LETTURA
                    StringaRigaLog = My.Resources.L_oggetto & " " & Oggetto & " " & My.Resources.è_presente_ma_l_organizzazione_è_di_sola_lettura
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -5
                    '*************************************************************
                    'Organizzazione non esiste, c'è un errore o è stato passato un SID sbagliato
                    '*************************************************************
                    insOggettoHardware = ReturnGestioneAggiornamento.ORGANIZZAZIONE_INESISTENTE
                    ' The message includes the limit SID that was passed, since that SID is what
                    ' the procedure could not resolve.
                    StringaRigaLog = My.Resources.L_organizzazione_specificata_non_esiste_Impossibile_aggiornare_l_oggetto & " (" & SIDOrganizzazioneLimite.ToString & ")"
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -4
                    '*************************************************************
                    'Il database è in fase di aggiornamento per cui inibisce le modifiche
                    '*************************************************************
                    insOggettoHardware = ReturnGestioneAggiornamento.DATABASE_IN_FASE_DI_AGGIORNAMENTO
                    StringaRigaLog = My.Resources.Il_database_è_in_fase_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -3
                    '*************************************************************
                    'Il database è in versione demo, e non può più essere aggiornato
                    '*************************************************************
                    insOggettoHardware = ReturnGestioneAggiornamento.DEMO_SCADUTA
                    StringaRigaLog = My.Resources.Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                ' Codes -1 and 1001 share the generic creation-error result, and the message
                ' carries the wrapper's error description.
                Case -1, 1001
                    '*************************************************************
                    'Qualsiasi problema generico
                    '*************************************************************
                    insOggettoHardware = ReturnGestioneAggiornamento.ERRORI_DURANTE_CREAZIONE_OGGETTO
                    StringaRigaLog = My.Resources.Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto & " " & Oggetto & ": " & insSP.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -56
                    insOggettoHardware = ReturnGestioneAggiornamento.LOG_HARDWARE_ATTIVATO_MA_SERVER_MODIFICHE_DIVERSO
                    StringaRigaLog = My.Resources.Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoco_è_diverso

                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -152
                    insOggettoHardware = ReturnGestioneAggiornamento.OGGETTO_NON_UNICO_NEL_CONTESTO
                    StringaRigaLog = My.Resources.L_oggetto & " " & Oggetto & " " & My.Resources.non_è_unico_nel_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -151
                    insOggettoHardware = ReturnGestioneAggiornamento.POSTAZIONE_DI_CARICO_OLTRE_I_LIMITI_SPECIFICATI
                    StringaRigaLog = My.Resources.L_oggetto & " " & Oggetto & " " & My.Resources.non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -150
                    insOggettoHardware = ReturnGestioneAggiornamento.OGGETTO_NON_PRESENTE_NEL_CONTESTO
                    StringaRigaLog = My.Resources.L_oggetto & " " & Oggetto & " " & My.Resources.non_è_presente_nel_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -149
                    insOggettoHardware = ReturnGestioneAggiornamento.OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
                    StringaRigaLog = My.Resources.L_oggetto & " " & Oggetto & " " & My.Resources.è_fuori_dai_requisiti_del_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -148
                    insOggettoHardware = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_DI_SOLA_LETTURA
                    StringaRigaLog = My.Resources.L_organizzazione_limite_specificata_è_di_sola_lettura_Impossibile_aggiornare_l_oggetto
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -147
                    insOggettoHardware = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_INESISTENTE
                    StringaRigaLog = My.Resources.L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto & " " & Oggetto & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -146
                    insOggettoHardware = ReturnGestioneAggiornamento.VALORI_INSUFFICIENTI_PER_AGGIORNAMENTO
                    ' For -146 the message names the missing key. In NetBIOS mode it checks which
                    ' of name and domain are empty; in any other mode it reports the MAC address
                    ' as missing.
                    If TipoAggiornamento = BrariDex.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        ' Example: an empty NomeNetBIOS with DominioWorkgroup "WORKGROUP" fails
                        ' this test and takes the NetBIOS-name message; if both are filled, the
                        ' domain message is used.
                        If OggettoHardware.NomeNetBIOS = "" And OggettoHardware.DominioWorkgroup = "" Then
                            StringaRigaLog = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS
                        ElseIf OggettoHardware.NomeNetBIOS = "" Then
                            StringaRigaLog = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_NetBIOS
                        Else
                            StringaRigaLog = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_dominio_o_nome_workgroup
                        End If
                    Else
                        StringaRigaLog = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_MAC_address
                    End If
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -145
                    insOggettoHardware = ReturnGestioneAggiornamento.OGGETTO_PRESENTE_NEL_CONTESTO_MA_NON_ABILITATO_PER_AGGIORNAMENTO
                    StringaRigaLog = My.Resources.L_oggetto & " " & Oggetto & " " & My.Resources.è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case Else
                    ' Any code not listed maps to ERRORE_INASPETTATO, and the numeric code is put
                    ' in parentheses in the message, such as "(-77)".
                    insOggettoHardware = ReturnGestioneAggiornamento.ERRORE_INASPETTATO
                    StringaRigaLog = My.Resources.Errore_inatteso & " (" & CType(insSP.NumeroErroreProcedura, String) & ") " & My.Resources.durante_l_aggiornamento_dell_oggetto & " " & Oggetto & ": " & insSP.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, StringaRigaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End Select

        End If

        ' On the success path this is the create/update result even if the lookup or component
        ' writes failed; those outcomes appear only in the log.
        Return insOggettoHardware

    End Function

End Class

' Saves one machine's inventory snapshot. It normalises the detection date and CPU fields, then
' passes the machine's key and attributes to a create-or-modify stored procedure. It maps the
' procedure's outcome code to a ReturnGestioneAggiornamento value and writes a log line. On
' success, a direct query on Hardware recovers the organisation and hardware SIDs using the same
' key and limits. With those SIDs it deletes the machine's stored components and re-adds those
' listed in the object's XML elements. Every call on the shared SP wrapper is followed at once by
' reads of ErroreProcedura, NumeroErroreProcedura and DescrizioneErrore.
Imports System.Data.SqlClient

Partial Public Class Metodi
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Modifica un elemento esistente oppure lo crea e restituisce un codice per identificare se l'ogetto è interno al contesto oppure è allocato in altro luogo
    ''' </summary>
    ''' <param name="NomeServerLanleRix">Nome del Server di LanleRix RALBETO</param>
    ''' <param name="NomeDataBaseLanleRix">Nome del database di LanleRix RALBETO</param>
    ''' <param name="ConnectionTimeOut">Timeout di connessione in secondi</param>
    ''' <param name="OggettoHardware">Oggetto Hardware da modificare e aggiornare</param>
    ''' <param name="TipoAggiornamento">Tipo di aggiornamento (via Netbios o Mac Address)</param>
    ''' <param name="SIDOrganizzazioneLimite">SID dell'organizzazione di nidificazione (per la gestione distribuita)</param>
    ''' <param name="SwCreaMacchineNuoveInCarico">Flag per definire se le macchine nuove vengono aggiunte in archivio (FALSE) o vengono messe in carico alla postazione di gestione distribuita (TRUE)</param>
    ''' <param name="LimiteMacchineNuoveInCarico">Definisce il limite delle macchine nuove che possono stare in carico alla postazione di gestione distribuita</param>
    ''' <param name="DominioWorkGroupLimite">Elenco separato da virgole dei dominio o workgroups: se impostato permette di effettuarela registrazione solo se il dominio o il workgroup del nuovo oggetto è presente nella licenza</param>
    ''' <returns>ReturnCode della procedura. Restituisce un codice per identificare se l'oggetto è appena stato creato, aggiornato, 
    ''' oppure se è presente (anche con un'altro nome) ma non è gestito dal contesto dell'Organizzazione
    ''' </returns>
    Public Function AggiornaInformazioniNelDatabase300(ByVal NomeServerLanleRix As String, ByVal NomeDataBaseLanleRix As String, ByVal ConnectionTimeOut As Int16,
                                                       ByVal OggettoHardware As LanleRix.StoredProcedures.OggettoHardware,
                                                       ByVal TipoAggiornamento As TipoAggiornamento,
                                                       ByVal SIDOrganizzazioneLimite As Guid,
                                                       ByVal SwCreaMacchineNuoveInCarico As Boolean,
                                                       ByVal LimiteMacchineNuoveInCarico As Integer,
                                                       ByVal DominioWorkGroupLimite As String) As ReturnGestioneAggiornamento

        Dim Stringa As String
        Dim StringaErrore As String = ""
        Dim SqlCommand As SqlCommand
        ' Starts as Nothing and is assigned only when ExecuteReader succeeds, so the reader block
        ' below runs only behind the ErroreSelect check.
        Dim Dr As SqlDataReader = Nothing

        Dim StringaSQL As String = ""
        ' Both flags start False and are set True only in a Catch, so a single failure anywhere in
        ' the lookup stops the later steps and keeps its message in StringaErrore.
        Dim ErroreSelect As Boolean
        Dim ErroreConnessione As Boolean
        Dim SIDOrganizzazione As Guid
        Dim SIDHardware As Guid

        ' Becomes True only when a row exists and both of its GUID columns can be read; any read
        ' failure turns it back to False.
        Dim HardwareTrovato As Boolean
        ' Assigned only in the result mapping that follows the create-or-modify call; it is the
        ' value the caller receives.
        Dim ret As ReturnGestioneAggiornamento
        Dim HardwareType As LanleRix.StoredProcedures.TipoAggiornamento

        Dim DataRilevazione As DateTime

        Dim TipoCPU As String = ""
        Dim VelocitàCPU As Int16 = 0

        Dim SottoSopra As String = ""

        'Prepara la stringa per la connessione
        Dim SPWriteDati As New LanleRix.StoredProcedures.SP(NomeServerLanleRix, NomeDataBaseLanleRix, ConnectionTimeOut)

        'Compone la data della rilevazione
        DataRilevazione = OggettoHardware.OraRilevazione

        'Corregge le date vecchio sistema
        Try
            ' Each DateAdd moves one component of OraRilevazione to the separate year, month and
            ' day fields by adding their difference. Example: a stored month of 5 and a
            ' MeseRilevazione of 2 gives a DateAdd of -3 months. The time of day is kept
            ' throughout.
            DataRilevazione = DateAdd(DateInterval.Year, OggettoHardware.AnnoRilevazione - DataRilevazione.Year, DataRilevazione)
            DataRilevazione = DateAdd(DateInterval.Month, OggettoHardware.MeseRilevazione - DataRilevazione.Month, DataRilevazione)
            DataRilevazione = DateAdd(DateInterval.Day, OggettoHardware.GiornoRilevazione - DataRilevazione.Day, DataRilevazione)
        Catch Eccez As Exception
            ' Any exception from the adjustments, such as a result outside the DateTime range,
            ' replaces the whole date with the DATA_DUMMY constant.
            DataRilevazione = DATA_DUMMY
        End Try

        'Stringa della CPU
        If Trim(OggettoHardware.TipoCPU) <> "" Then
            ' The speed is copied only together with a non-blank CPU type; otherwise the procedure
            ' receives an empty type and a speed of 0.
            TipoCPU = OggettoHardware.TipoCPU
            VelocitàCPU = OggettoHardware.VelocitàCPU
        End If

        ' Chooses the procedure's matching mode and builds SottoSopra, the bracketed label used in
        ' every log line. If neither case matches, both keep their defaults and the label stays
        ' empty.
        Select Case TipoAggiornamento

            Case TipoAggiornamento.AGGIORNA_NET_BIOS
                HardwareType = LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                ' Example: a DominioWorkgroup of UFFICIO and a NomeNetBIOS of PC01 give the label
                ' [UFFICIO\PC01].
                SottoSopra = "[" & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & "]"

            Case TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                HardwareType = LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                ' In MAC mode the label pairs the NetBIOS name with the MAC address instead of the
                ' domain.
                SottoSopra = "[" & OggettoHardware.NomeNetBIOS & "\" & OggettoHardware.IndirizzoMAC & "]"

        End Select

        '=================================
        'Scrittura Dati
        '=================================

        'Effettua l'aggiornamento
        VersioneDataBase = SPWriteDati.VersioneRidottaDatabase(NomeServerLanleRix, NomeDataBaseLanleRix)

        ' The organisation limit, the flag and cap for machines taken in charge, and the
        ' domain/workgroup limit are forwarded unchanged. The procedure applies them, and any
        ' refusal comes back as one of the negative codes handled in the Else branch.
        SPWriteDati.SPBrariDexHardwareCreaOModifica_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix,
                                                          False, GUID_NULLO, "",
                                                          SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite,
                                                          HardwareType,
                                                          OggettoHardware.NomeNetBIOS, DataRilevazione, OggettoHardware.LoginUtente, OggettoHardware.NomeUtente, OggettoHardware.DominioWorkgroup, OggettoHardware.NomeSistemaOperativo, OggettoHardware.VersioneSistemaOperativo, OggettoHardware.ServicePackSistemaOperativo, OggettoHardware.LinguaSistemaOperativo,
                                                          OggettoHardware.RAM, OggettoHardware.NumeroCPU, OggettoHardware.NumeroCore, OggettoHardware.NumeroVCPU, TipoCPU, VelocitàCPU,
                                                          OggettoHardware.IndirizzoMAC, OggettoHardware.IndirizzoIPv4, OggettoHardware.IndirizzoIPv6,
                                                          OggettoHardware.VersioneBIOS, OggettoHardware.DataBIOS, OggettoHardware.Matricola, OggettoHardware.SerialNumber, OggettoHardware.UUID, OggettoHardware.DescrizioneProduttore, OggettoHardware.DescrizioneModello,
                                                          Nothing)

        ' Success path: the outcome is logged first, then the components are refreshed. A failure
        ' in the component refresh is only logged and does not change ret.
        If Not SPWriteDati.ErroreProcedura Then

            Select Case SPWriteDati.NumeroErroreProcedura

                ' Code 1 means the record was newly created.
                Case 1
                    ret = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE
                    Stringa = My.Resources.Oggetto & " " & SottoSopra & " " & My.Resources.creato_correttamente
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                ' Code 2 means an existing record was updated.
                Case 2
                    ret = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE
                    Stringa = My.Resources.Oggetto & " " & SottoSopra & " " & My.Resources.aggiornato_correttamente
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_INFO, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End Select

            ' The SIDs needed by the component procedures are read back with a query on a separate
            ' connection, built from the same server and database names.
            Dim Connessione As New SqlConnection(
                SPWriteDati.StringaConnessione(NomeServerLanleRix, NomeDataBaseLanleRix)
            )

            Try
                ' A failed Open is recorded instead of thrown, so the function still returns the
                ' create/update result and only logs that components were not refreshed.
                Connessione.Open()
            Catch Exp As Exception
                ErroreConnessione = True
                StringaErrore = Exp.Message
            End Try

            If Not ErroreConnessione Then
                ' The Finally of this Try closes the connection on every path, including
                ' exceptions raised while the components are being written.
                Try

                Select Case TipoAggiornamento

                    Case TipoAggiornamento.AGGIORNA_NET_BIOS

                        StringaSQL = "Select SIDOrganizzazione, SIDHardware"
                        StringaSQL = StringaSQL & " from Hardware"
                        ' Both sides are upper-cased: the columns in SQL and the parameter values
                        ' when they are added. This makes the match case-insensitive, so pc01 in
                        ' workgroup ufficio finds PC01 in UFFICIO.
                        StringaSQL = StringaSQL & " where upper(DominioWorkGroup) = @DominioWorkgroup"
                        StringaSQL = StringaSQL & "   and upper(NomeNetBIOS) = @NomeNetBIOS"
                        ' A limit equal to GUID_NULLO means no organisation filter. Any other
                        ' value restricts the lookup to that organisation, as the procedure call
                        ' was restricted.
                        If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                            StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                        End If
                        ' An empty limit string adds no filter; otherwise the row's
                        ' domain/workgroup must equal the upper-cased limit value as a whole.
                        If DominioWorkGroupLimite <> "" Then
                            StringaSQL = StringaSQL & "   and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                        End If

                    Case TipoAggiornamento.AGGIORNA_MAC_ADDRESS

                        StringaSQL = "Select SIDOrganizzazione, SIDHardware"
                        StringaSQL = StringaSQL & " from Hardware"
                        ' The MAC address is compared exactly, with no upper-casing on either
                        ' side, so its case must match the stored value.
                        StringaSQL = StringaSQL & " where IndirizzoMAC = @IndirizzoMAC"

                        If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                            StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                        End If

                        If DominioWorkGroupLimite <> "" Then
                            StringaSQL = StringaSQL & "   and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                        End If

                End Select

                Try
                    ' All four parameters are added whichever query was built, so one block serves
                    ' both modes. The query simply does not reference the ones its mode does not
                    ' use.
                    SqlCommand = New SqlCommand(StringaSQL, Connessione)
                    ' The If fallback turns a Nothing value into an empty string, so no parameter
                    ' is passed without a value.
                    SqlCommand.Parameters.AddWithValue("@DominioWorkgroup", If(UCase(OggettoHardware.DominioWorkgroup), ""))
                    SqlCommand.Parameters.AddWithValue("@NomeNetBIOS", If(UCase(OggettoHardware.NomeNetBIOS), ""))
                    SqlCommand.Parameters.AddWithValue("@IndirizzoMAC", If(OggettoHardware.IndirizzoMAC, ""))
                    SqlCommand.Parameters.AddWithValue("@DominioWorkGroupLimite", If(UCase(DominioWorkGroupLimite), ""))
                Catch Exp As Exception
                    ErroreSelect = True
                    StringaErrore = Exp.Message
                End Try

                If Not ErroreSelect Then

                    Try
                        ' Only execution failures are caught here; an empty result is handled
                        ' below through HasRows.
                        Dr = SqlCommand.ExecuteReader
                    Catch Exp As Exception
                        ErroreSelect = True
                        StringaErrore = Exp.Message
                    End Try

                End If

                If Not ErroreSelect Then

                    With Dr

                        ' Only the first matching row is read. If the key and limits match several
                        ' records, the first one returned supplies the SIDs.
                        If .HasRows Then

                            .Read()

                            HardwareTrovato = True

                            Try
                                ' GetGuid raises on a NULL or non-GUID column; that case is
                                ' treated as the machine not being found rather than as an error.
                                SIDOrganizzazione = .GetGuid(0)
                            Catch Exp As Exception
                                HardwareTrovato = False
                            End Try

                            Try
                                SIDHardware = .GetGuid(1)
                            Catch Exp As Exception
                                HardwareTrovato = False
                            End Try

                        Else

                            HardwareTrovato = False

                        End If

                        ' The reader is closed before the component procedures run, but the
                        ' connection stays open until the Finally.
                        .Close()

                    End With

                    ' Components are replaced wholesale: everything stored for the SIDs is
                    ' deleted, then the current lists are written.
                    If HardwareTrovato Then

                        'Elimina tutti i componenti 
                        SPWriteDati.SPBrariDexComponentiHardwareSoftwareElimina_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix, SIDOrganizzazione, SIDHardware)

                        ' If the deletion fails, nothing is rewritten, so the new lists are not
                        ' added on top of components that may still be stored.
                        If SPWriteDati.ErroreProcedura Then
                            Stringa = My.Resources.Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_per_l_oggetto & " " & SottoSopra & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & SPWriteDati.DescrizioneErrore & "."
                            LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        Else

                            'Scrive o rescrive tutti i componenti software
                            Dim ComponenteSoftware As LanleRix.StoredProcedures.OggettoHardwareComponenteSoftware
                            ' Each child element of the software XML becomes one component. If an
                            ' element lacks one of the four attributes, Attribute returns Nothing
                            ' and .Value raises. That exception leaves the function through the
                            ' Finally.
                            For Each ElementoComponiSoftware As Xml.Linq.XElement In OggettoHardware.ComponentiSoftwareXElement.Elements
                                ComponenteSoftware = New LanleRix.StoredProcedures.OggettoHardwareComponenteSoftware
                                ComponenteSoftware.SoftwareProvider = ElementoComponiSoftware.Attribute("SoftwareProvider").Value
                                ComponenteSoftware.Descrizione = ElementoComponiSoftware.Attribute("Descrizione").Value
                                ComponenteSoftware.Aggiornamento = ElementoComponiSoftware.Attribute("Patch").Value
                                ComponenteSoftware.SystemComponent = ElementoComponiSoftware.Attribute("SystemComponent").Value
                                ' Elements with a blank description are skipped without a log
                                ' line.
                                If Trim(ComponenteSoftware.Descrizione) <> "" Then
                                    SPWriteDati.SPBrariDexComponenteSoftwareAggiungi_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix, SIDOrganizzazione, SIDHardware, ComponenteSoftware)
                                    If SPWriteDati.ErroreProcedura Then
                                        ' Error number -43 from the add procedure is not logged.
                                        ' Any other failure is logged as critical, and the loop
                                        ' goes on with the next element.
                                        If SPWriteDati.NumeroErroreProcedura <> -43 Then
                                            Stringa = My.Resources.Errore_durante_la_scrittura_dell_applicazione & " [" & ComponenteSoftware.Descrizione & "] " & My.Resources.per_l_oggetto & " " & SottoSopra & ": " & SPWriteDati.DescrizioneErrore & "."
                                            LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        End If
                                    End If
                                End If
                            Next
                            'Scrive o rescrive tutti i componenti hardware
                            Dim ComponenteHardware As LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                            ' Hardware components read only DriverClass and Descrizione from each
                            ' child element.
                            For Each ElementoComponiHardware As Xml.Linq.XElement In OggettoHardware.ComponentiHardwareXElement.Elements
                                ComponenteHardware = New LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
                                ComponenteHardware.DriverClass = ElementoComponiHardware.Attribute("DriverClass").Value
                                ComponenteHardware.Descrizione = ElementoComponiHardware.Attribute("Descrizione").Value
                                If Trim(ComponenteHardware.Descrizione) <> "" Then
                                    SPWriteDati.SPBrariDexComponenteHardwareAggiungi_ASYNC(NomeServerLanleRix, NomeDataBaseLanleRix, SIDOrganizzazione, SIDHardware, ComponenteHardware)
                                    ' Unlike the software loop, every failure from the hardware
                                    ' add procedure is logged, with no code excluded.
                                    If SPWriteDati.ErroreProcedura Then
                                        Stringa = My.Resources.Errore_durante_la_scrittura_del_componente_hardware & " [" & ComponenteHardware.Descrizione & "] " & My.Resources.per_l_oggetto & " " & SottoSopra & ": " & SPWriteDati.DescrizioneErrore & "."
                                        LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    End If
                                End If
                            Next

                        End If

                    Else

                        ' Reached when the procedure reported success but the lookup with the same
                        ' key and limits returned no row, or returned a row without readable SIDs.
                        ' No components are written.
                        Stringa = My.Resources.Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_aggiornato_non_è_stato_trovato_nel_database
                        LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                    End If

                Else

                    ' Covers failures while building the command or running the query; the stored
                    ' message from the Catch is appended.
                    Stringa = My.Resources.Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & StringaErrore & "."
                    LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                End If

                Finally
                    Connessione.Close()
                End Try


            Else

                ' Logged when the connection could not be opened; ret still holds the
                ' create/update outcome.
                Stringa = My.Resources.Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & StringaErrore & "."
                LogEventi.ScriviRigaLog(3, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End If

        Else

            ' Failure path: each negative code from the procedure maps to one
            ' ReturnGestioneAggiornamento value and one critical log line. No component work is
            ' attempted.
            Select Case SPWriteDati.NumeroErroreProcedura

                Case -11
                    ' Code -11 means the machine would be taken in charge beyond
                    ' LimiteMacchineNuoveInCarico.
                    ret = ReturnGestioneAggiornamento.POSTAZIONE_DI_CARICO_OLTRE_I_LIMITI_SPECIFICATI
                    Stringa = My.Resources.L_oggetto & " " & SottoSopra & " " & My.Resources.non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -10
                    ret = ReturnGestioneAggiornamento.OGGETTO_PRESENTE_NEL_CONTESTO_MA_NON_ABILITATO_PER_AGGIORNAMENTO
                    Stringa = My.Resources.L_oggetto & " " & SottoSopra & " " & My.Resources.è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -9
                    ' Code -9 means more than one record matches the key within the update
                    ' context.
                    ret = ReturnGestioneAggiornamento.OGGETTO_NON_UNICO_NEL_CONTESTO
                    Stringa = My.Resources.L_oggetto & " " & SottoSopra & " " & My.Resources.non_è_unico_nel_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -8
                    ret = ReturnGestioneAggiornamento.OGGETTO_NON_PRESENTE_NEL_CONTESTO
                    Stringa = My.Resources.L_oggetto & " " & SottoSopra & " " & My.Resources.non_è_presente_nel_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -7
                    ret = ReturnGestioneAggiornamento.OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
                    Stringa = My.Resources.L_oggetto & " " & SottoSopra & " " & My.Resources.è_fuori_dai_requisiti_del_contesto_di_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -6
                    ret = ReturnGestioneAggiornamento.ORGANIZZAZIONE_SOLA_LETTURA
                    Stringa = My.Resources.L_oggetto & " " & SottoSopra & " " & My.Resources.è_presente_ma_l_organizzazione_è_di_sola_lettura
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -5
                    ' Code -5 means SIDOrganizzazioneLimite does not name an existing
                    ' organisation.
                    ret = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_INESISTENTE
                    Stringa = My.Resources.L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto & " " & SottoSopra & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -4
                    ' Code -4 means the key values are insufficient. The message is chosen from
                    ' the object's fields according to the update mode.
                    ret = ReturnGestioneAggiornamento.VALORI_INSUFFICIENTI_PER_AGGIORNAMENTO
                    Select Case TipoAggiornamento

                        Case TipoAggiornamento.AGGIORNA_NET_BIOS

                            ' And evaluates both tests. If both names are empty the combined
                            ' message is used; if only the NetBIOS name is empty, that message is
                            ' used; otherwise the domain/workgroup is the missing value.
                            If OggettoHardware.NomeNetBIOS = "" And OggettoHardware.DominioWorkgroup = "" Then
                                Stringa = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS
                            ElseIf OggettoHardware.NomeNetBIOS = "" Then
                                Stringa = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_NetBIOS
                            Else
                                Stringa = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_nome_dominio_o_nome_workgroup
                            End If

                        ' Any mode other than NetBIOS is reported as a missing MAC address.
                        Case Else

                            Stringa = My.Resources.L_oggetto_non_è_aggiornabile_perché_sprovvisto_di_MAC_address

                    End Select
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -3
                    ' Code -3 is reported with the licence-limits message and does not include the
                    ' object label.
                    ret = ReturnGestioneAggiornamento.DEMO_SCADUTA
                    Stringa = My.Resources.Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -2
                    ret = ReturnGestioneAggiornamento.ERRORI_DURANTE_AGGIORNAMENTO_OGGETTO
                    ' Codes -2 and -1 append the procedure's own error description after the
                    ' object label.
                    Stringa = My.Resources.Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto & " " & SottoSopra & ": " & SPWriteDati.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case -1
                    ret = ReturnGestioneAggiornamento.ERRORI_DURANTE_CREAZIONE_OGGETTO
                    Stringa = My.Resources.Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto & " " & SottoSopra & ": " & SPWriteDati.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                Case Else
                    ret = ReturnGestioneAggiornamento.ERRORE_INASPETTATO
                    ' Unmapped codes are shown in the message together with the description, for
                    ' example "(-12)" for a code of -12.
                    Stringa = My.Resources.Errore_inatteso & " (" & SPWriteDati.NumeroErroreProcedura & ") " & My.Resources.durante_l_aggiornamento_dell_oggetto & " " & SottoSopra & ": " & SPWriteDati.DescrizioneErrore & "."
                    LogEventi.ScriviRigaLog(2, TipoRigaLog.TIPO_CRITICAL, Stringa, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End Select

        End If

        ' Returns the value set in the result mapping; nothing in the component refresh changes
        ' it.
        Return ret

    End Function

End Class

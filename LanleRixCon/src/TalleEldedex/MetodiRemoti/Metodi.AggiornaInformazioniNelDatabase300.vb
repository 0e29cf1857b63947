' Creates or updates one hardware record through a stored-procedure call, then rebuilds that
' record's hardware and software components from the XML held in OggettoHardware. The sighting
' date is rebuilt first. The update type is then mapped to the stored-procedure enum and passed,
' with the organization and domain/workgroup limits, to SPLanleRixConHardwareCreaOModifica. If
' that call reports an error, its number selects a return value and a critical log line, and the
' method returns at once. Otherwise a separate SqlConnection looks up the record's organization
' and hardware GUIDs with the same limits, deletes its automatic components and adds each
' non-blank software and hardware entry. StringaLog always ends up holding the last message built,
' and every message also goes to LogEventi.
Imports System.Xml
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.Registry.Registry
Imports System.Data.SqlClient

Namespace LanleRixCon.MetodiRemoti
Partial Public Class Metodi
    Inherits MarshalByRefObject


#Region "Metodi pubblici"

    ''' <summary>
    ''' SIDOrganizzazioneLimite and DominioWorkGroupLimite narrow both the stored-procedure call and
    ''' the later lookup; GUID_NULLO and "" turn each limit off. The return value is fixed only by
    ''' the outcome of the create/modify call. Failures in the component phase are logged but never
    ''' change it. On the non-error path, only codes 1 and 2 assign it, so any other code returns
    ''' the enum's default value.
    ''' </summary>
    Public Function AggiornaInformazioniNelDatabase300(ByRef StringaLog As String, ByVal NomeServerSQL As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal NomeFileTesto As String, ByVal OggettoHardware As LanleRix.StoredProcedures.OggettoHardware, ByVal TipoAggiornamento As TipoAggiornamento, ByVal SIDOrganizzazioneLimite As GUID, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String) As ReturnGestioneAggiornamento
        'Questo metodo è delegato alla effettuazione delle modifiche all'interno dello schema del database TalleEldedex. 
        'Le modifiche comprendono : aggiornamento/creazione dell'oggetto in database e creazione/aggiornamento dei componenti hardware e software.

        'Il parametro OggettoHardware, deve contenere solo i componenti hardware e software che hanno superato il processo di filtro. Dunque deve contenere solo i componenti che l'amministratore ha deciso siano utili al sistema.

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServerSQL, NomeDataBase, ConnectionTimeOut)
        Dim Connessione As SqlConnection
        ' Set only inside the Catch around Connessione.Open. It decides whether the lookup and
        ' component phase runs at all.
        Dim ErroreConnessione As Boolean
        Dim Comando As SqlCommand
        ' Set only when ExecuteReader throws. It leaves Reader as Nothing, so the With Reader
        ' block must be skipped.
        Dim ErroreComando As Boolean
        ' Prefix that identifies the machine in component-phase log lines, either
        ' "Domain\NetBIOS->" or "MAC:address->". It is set while the lookup SQL is built.
        Dim ValoreComando As String = ""
        Dim Reader As SqlDataReader = Nothing
        Dim SelectSQL As String = ""

        ' Both GUIDs are filled only from the first lookup row. They key every component delete
        ' and add call.
        Dim SIDOrganizzazioneFinale As GUID
        Dim SIDHardwareFinale As GUID

        Dim OggettoOttenuto As Boolean

        Dim ComponenteHardware As LanleRix.StoredProcedures.OggettoHardwareComponenteHardware
        Dim ComponenteSoftware As LanleRix.StoredProcedures.OggettoHardwareComponenteSoftware

        Dim DescrizioneOggetto As String = ""

        Dim OraDellaRilevazioneCorretta As Date

        Dim TipoAggiornamentoSP As LanleRix.StoredProcedures.TipoAggiornamento

        Dim ReturnGestioneAggiornamento As ReturnGestioneAggiornamento

        ' Starting from OraRilevazione keeps its time of day; the three DateAdd steps below
        ' replace only year, month and day.
        OraDellaRilevazioneCorretta = OggettoHardware.OraRilevazione

        Try
            ' Each step adds the difference between the wanted part and the current one. Example:
            ' month 1 day 31, with MeseRilevazione 4 and GiornoRilevazione 15. The month step adds
            ' 3 and clamps to day 30. The day step then adds 15 - 30 = -15, giving day 15. A month
            ' of 13 rolls into the next year instead of failing.
            OraDellaRilevazioneCorretta = DateAdd(DateInterval.Year, OggettoHardware.AnnoRilevazione - OraDellaRilevazioneCorretta.Year, OraDellaRilevazioneCorretta)
            OraDellaRilevazioneCorretta = DateAdd(DateInterval.Month, OggettoHardware.MeseRilevazione - OraDellaRilevazioneCorretta.Month, OraDellaRilevazioneCorretta)
            OraDellaRilevazioneCorretta = DateAdd(DateInterval.Day, OggettoHardware.GiornoRilevazione - OraDellaRilevazioneCorretta.Day, OraDellaRilevazioneCorretta)
        Catch ex As Exception
            ' Reached only when a DateAdd result leaves the Date range, for example
            ' AnnoRilevazione 0. The whole value, including time of day, becomes DATA_DUMMY.
            OraDellaRilevazioneCorretta = DATA_DUMMY
        End Try
        ' Only the two listed values are mapped; any other value leaves TipoAggiornamentoSP at its
        ' default.
        Select Case TipoAggiornamento
            Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                TipoAggiornamentoSP = LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
            Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                TipoAggiornamentoSP = LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
        End Select
        ' The outcome of this call is read only afterwards, through ErroreProcedura,
        ' NumeroErroreProcedura and DescrizioneErrore. Every other step depends on those three
        ' members.
        SP.SPLanleRixConHardwareCreaOModifica(NomeServerSQL, NomeDataBase, False, GUID_NULLO, "", SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, TipoAggiornamentoSP, OggettoHardware.NomeNetBIOS, OraDellaRilevazioneCorretta, OggettoHardware.LoginUtente, OggettoHardware.NomeUtente, OggettoHardware.DominioWorkgroup, OggettoHardware.NomeSistemaOperativo, OggettoHardware.VersioneSistemaOperativo, OggettoHardware.ServicePackSistemaOperativo, OggettoHardware.LinguaSistemaOperativo, OggettoHardware.RAM, OggettoHardware.NumeroCPU, OggettoHardware.NumeroCore, OggettoHardware.NumeroVCPU, OggettoHardware.TipoCPU, OggettoHardware.VelocitàCPU, OggettoHardware.IndirizzoMAC, OggettoHardware.IndirizzoIPv4, OggettoHardware.IndirizzoIPv6, OggettoHardware.VersioneBIOS, OggettoHardware.DataBIOS, OggettoHardware.Matricola, OggettoHardware.SerialNumber, OggettoHardware.UUID, OggettoHardware.DescrizioneProduttore, OggettoHardware.DescrizioneModello, Nothing)
        ' With the error flag set, every branch below ends at the Return after the Select. No
        ' connection is opened and no component is touched.
        If SP.ErroreProcedura Then
            Select Case SP.NumeroErroreProcedura
                Case -11
                    'La postazione di carico è piena. 
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.POSTAZIONE_DI_CARICO_OLTRE_I_LIMITI_SPECIFICATI
                    ' This pattern repeats in each error case: NetBIOS mode names the object as
                    ' DominioWorkgroup\NomeNetBIOS, while every other mode names it by
                    ' IndirizzoMAC.
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & " " & My.Resources.non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico & "."
                    End If
                    ' Every error outcome is written as TIPO_CRITICAL with NESSUN_OGGETTO, so the
                    ' object is identifiable only from the message text.
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -10
                    'L'oggetto è presente nel contesto ma non è abilitato all'aggiornamento. 
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.OGGETTO_PRESENTE_NEL_CONTESTO_MA_NON_ABILITATO_PER_AGGIORNAMENTO
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & " " & My.Resources.è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -9
                    'L'oggetto non è unico nel contesto. 
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.OGGETTO_NON_UNICO_NEL_CONTESTO
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.non_è_unico_nel_contesto_di_aggiornamento & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & " " & My.Resources.non_è_unico_nel_contesto_di_aggiornamento & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -8
                    'L'oggetto non è presente nel contesto. 
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.OGGETTO_NON_PRESENTE_NEL_CONTESTO
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.non_è_presente_nel_contesto_di_aggiornamento & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & " " & My.Resources.non_è_presente_nel_contesto_di_aggiornamento & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -7
                    'L'oggetto non rientra nei requisiti del contesto di aggiornamento. 
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.è_fuori_dai_requisiti_di_aggiornamento_del_contesto & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & " " & My.Resources.è_fuori_dai_requisiti_di_aggiornamento_del_contesto & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -6
                    'L'organizzazione che contiene il dominio/Workgroup è specificata come Organizzazione di sola lettura. 
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.ORGANIZZAZIONE_SOLA_LETTURA
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.è_presente_in_una_organizzazione_di_sola_lettura & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & " " & My.Resources.è_presente_in_una_organizzazione_di_sola_lettura & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -5
                    'L'organizzazione che contiene il dominio/Workgroup non esiste. 
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_INESISTENTE
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto_con_MAC_address & " " & OggettoHardware.IndirizzoMAC & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -4
                    ' I dati inviati dal client non sono sufficienti a rilevare l'oggetto. 
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.VALORI_INSUFFICIENTI_PER_AGGIORNAMENTO
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        ' In Visual Basic a Nothing string compares equal to "", so a missing
                        ' value counts as empty here. And evaluates both sides, which is harmless
                        ' for plain comparisons.
                        If OggettoHardware.NomeNetBIOS = "" And OggettoHardware.DominioWorkgroup = "" Then
                            StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS & "."
                        ElseIf OggettoHardware.NomeNetBIOS = "" Then
                            StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_NetBIOS & "."
                        Else
                            ' Reached whenever NomeNetBIOS is not empty, so the message always
                            ' blames the domain/workgroup in that case.
                            StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_dominio_workgroup & "."
                        End If
                    Else
                        ' In MAC mode there is a single message, since the MAC address is the only
                        ' key.
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_MAC_address & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -3
                    'Demo finita per scadenza della licenza. 
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.DEMO_SCADUTA
                    ' No object identifier is added here; the message carries only the file name
                    ' and the licence text.
                    StringaLog = NomeFileTesto & "->" & My.Resources.Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento & "."
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -2
                    'Errore durante l'aggiornamento dell'oggetto. 
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.ERRORI_DURANTE_AGGIORNAMENTO_OGGETTO
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & ": " & SP.DescrizioneErrore & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & ": " & SP.DescrizioneErrore & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -1
                    'Errore durante la creazione dell'oggetto. 
                    StringaLog = My.Resources.Versione_database & " = " & VersioneDataBaseInterna.ToString
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.ERRORI_DURANTE_CREAZIONE_OGGETTO
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & ": " & SP.DescrizioneErrore & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & ": " & SP.DescrizioneErrore & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -100
                    'Il servizio sta girando con un account privo di privilegi sufficienti per consentire l'aggiornamento.
                    StringaLog = My.Resources.Versione_database & " = " & VersioneDataBaseInterna.ToString
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.DIRITTI_INSUFFICIENTI_ACCOUNT_SERVIZIO
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso_100_durante_l_aggiornamento_dell_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & ": " & SP.DescrizioneErrore & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso_100_durante_l_aggiornamento_dell_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & ": " & SP.DescrizioneErrore & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case Else
                    StringaLog = My.Resources.Versione_database & " = " & VersioneDataBaseInterna.ToString
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.ERRORE_INASPETTATO
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        ' The raw procedure number is embedded in parentheses, so an unlisted code
                        ' such as -12 appears as "(-12)" in the text.
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso & " (" & SP.NumeroErroreProcedura & ") " & My.Resources.durante_l_aggiornamento_dell_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & ": " & SP.DescrizioneErrore & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso & " (" & SP.NumeroErroreProcedura & ") " & My.Resources.durante_l_aggiornamento_dell_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & ": " & SP.DescrizioneErrore & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Select
            ' Early exit for every error code. The component phase below runs only when the error
            ' flag is clear.
            Return ReturnGestioneAggiornamento
        Else
            ' 1 means created and 2 means updated. Any other number without the error flag writes
            ' no log line, but still goes on to rebuild the components.
            Select Case SP.NumeroErroreProcedura
                Case 1
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.creato_correttamente & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & " " & My.Resources.creato_correttamente & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case 2
                    ReturnGestioneAggiornamento = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE
                    If TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.aggiornato_correttamente & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & " " & My.Resources.aggiornato_correttamente & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Select

            ' This connection is used only for the lookup query; the component procedures further
            ' down receive server and database names instead.
            Connessione = New SqlConnection(SP.StringaConnessione(NomeServerSQL, NomeDataBase))
            Try
                ' If Open fails, its exception message is logged here. The Else branch at the end
                ' then logs a second line.
                Connessione.Open()
            Catch ex As Exception
                ErroreConnessione = True
                StringaLog = ex.Message
                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Try

            If Not ErroreConnessione Then
                Try
                ' Only the two known update types build a query. The lookup must run after the
                ' create/modify call so that a freshly created record can be found.
                Select Case TipoAggiornamento
                    Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                        'Recuperare il GUID dell'oggetto appena creato e salvato.
                        'Ora si procede con le istruzioni SQL dirette. Dichiarazione dei comandi da eseguire.
                        'Definizione dell'indirizzo primario della macchina 

                        ValoreComando = OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & "->"

                        ' Both columns are upper-cased and compared with parameters upper-cased
                        ' below. The match is therefore case-insensitive whatever the column
                        ' collation.
                        SelectSQL =
                             "Select SIDOrganizzazione, SIDHardware"
                        SelectSQL = SelectSQL & _
                             " from Hardware"
                        SelectSQL = SelectSQL & _
                             " where upper(DominioWorkGroup) = @DominioWorkgroup"
                        SelectSQL = SelectSQL & _
                             "   and upper(NomeNetBIOS) = @NomeNetBIOS"

                        ' GUIDs are compared through their string form. When a limit is set, its
                        ' text is written into the SQL as a literal rather than passed as a
                        ' parameter.
                        If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                            SelectSQL = SelectSQL & _
                                 "   and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                        End If

                        ' A Nothing limit equals "" here, so it adds no filter. A limit different
                        ' from the object's own domain makes the lookup return no rows. For
                        ' example, object domain A with limit B leads to the "not found" message.
                        If DominioWorkGroupLimite <> "" Then
                            SelectSQL = SelectSQL & _
                                 "   and upper(DominioWorkgroup) = @DominioWorkgroupLimite"
                        End If


                    ' MAC mode uses no case folding, so IndirizzoMAC must match the stored text
                    ' exactly.
                    Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                        'Dichiarazione dei comandi da eseguire.
                        'Definizione dell'indirizzo primario della macchina 

                        ValoreComando = "MAC:" & OggettoHardware.IndirizzoMAC & "->"

                        SelectSQL =
                            "Select SIDOrganizzazione, SIDHardware"
                        SelectSQL = SelectSQL & _
                            " from Hardware"
                        ' Exact equality on the raw MAC text, unlike the upper-cased NetBIOS
                        ' lookup.
                        SelectSQL = SelectSQL & _
                            " where IndirizzoMAC = @IndirizzoMAC"

                        If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                            SelectSQL = SelectSQL & _
                                "   and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                        End If

                        If DominioWorkGroupLimite <> "" Then
                            SelectSQL = SelectSQL & _
                                "   and upper(DominioWorkgroup) = @DominioWorkgroupLimite"
                        End If

                End Select

                'Recupero del GUID del computer appena inserito
                Comando = New SqlCommand(SelectSQL, Connessione)
                ' All four parameters are added in both modes. If(x, "") turns a Nothing property
                ' into "" before UCase, so no parameter value is ever Nothing.
                Comando.Parameters.AddWithValue("@DominioWorkgroup", UCase(If(OggettoHardware.DominioWorkgroup, "")))
                Comando.Parameters.AddWithValue("@NomeNetBIOS", UCase(If(OggettoHardware.NomeNetBIOS, "")))
                Comando.Parameters.AddWithValue("@IndirizzoMAC", If(OggettoHardware.IndirizzoMAC, ""))
                Comando.Parameters.AddWithValue("@DominioWorkgroupLimite", UCase(If(DominioWorkGroupLimite, "")))
                Try
                    ' On failure Reader stays Nothing and control goes to the "cannot execute
                    ' command" branch.
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreComando = True
                    StringaLog = ex.Message
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                End Try

                If Not ErroreComando Then
                    With Reader
                        ' Only the first row is read. With several matching rows and no ORDER BY,
                        ' the row used is whichever the server returns first.
                        If .HasRows Then
                            .Read()
                            OggettoOttenuto = True
                            ' Ordinals 0 and 1 follow the SELECT list; GetGuid requires both
                            ' columns to hold non-null uniqueidentifier values.
                            SIDOrganizzazioneFinale = .GetGuid(0)
                            SIDHardwareFinale = .GetGuid(1)
                        Else
                            OggettoOttenuto = False
                        End If
                        .Close()
                    End With
                    ' Components are touched only when the record was found, so they always attach
                    ' to the GUIDs just read.
                    If OggettoOttenuto Then
                        StringaLog = NomeFileTesto & "->" & ValoreComando & My.Resources.Eliminazione_dei_componenti_automatici & "."
                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        ' Existing automatic components are deleted before any are added. If the
                        ' delete reports an error, none are added, and the record keeps whatever
                        ' survived the delete.
                        SP.SPLanleRixConComponentiHardwareSoftwareElimina(NomeServerSQL, NomeDataBase, SIDOrganizzazioneFinale, SIDHardwareFinale)
                        If SP.ErroreProcedura Then
                            StringaLog = NomeFileTesto & "->" & ValoreComando & My.Resources.Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & SP.DescrizioneErrore & "."
                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        Else
                            ' Attribute(...).Value throws when an attribute is missing, and CBool
                            ' throws on text it cannot convert. Either exception leaves the
                            ' method, because this Try has only a Finally. Entries already written
                            ' stay written.
                            For Each XML As System.Xml.Linq.XElement In OggettoHardware.ComponentiSoftwareXElement.Elements
                                ComponenteSoftware = New OggettoHardwareComponenteSoftware
                                ComponenteSoftware.SoftwareProvider = XML.Attribute("SoftwareProvider").Value
                                ComponenteSoftware.Descrizione = XML.Attribute("Descrizione").Value
                                ComponenteSoftware.Aggiornamento = CBool(XML.Attribute("Patch").Value)
                                ComponenteSoftware.SystemComponent = CBool(XML.Attribute("SystemComponent").Value)
                                ' Blank or whitespace-only descriptions are skipped without a call
                                ' or a log line.
                                If Trim(ComponenteSoftware.Descrizione) <> "" Then
                                    SP.SPLanleRixConComponenteSoftwareAggiungi(NomeServerSQL, NomeDataBase, SIDOrganizzazioneFinale, SIDHardwareFinale, ComponenteSoftware)
                                    If SP.ErroreProcedura Then
                                        ' Software error -8 is left out of the log; every other
                                        ' software error is logged with its number.
                                        If SP.NumeroErroreProcedura <> -8 Then
                                            ' The number in parentheses and the component
                                            ' description let a single failing entry be traced
                                            ' among many.
                                            StringaLog = NomeFileTesto & "->" & ValoreComando & My.Resources.Errore_durante_il_processo_automatico_di_scrittura_del_componente_software_Il_sistema_ha_risposto_con_il_messaggio & ": (" & SP.NumeroErroreProcedura & ")" & SP.DescrizioneErrore & ". (" & ComponenteSoftware.Descrizione & ")"
                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        End If
                                    End If
                                End If
                            Next
                            ' Only DriverClass and Descrizione are read for hardware; a missing
                            ' attribute throws as in the software loop.
                            For Each XML As System.Xml.Linq.XElement In OggettoHardware.ComponentiHardwareXElement.Elements
                                ComponenteHardware = New OggettoHardwareComponenteHardware
                                ComponenteHardware.DriverClass = XML.Attribute("DriverClass").Value
                                ComponenteHardware.Descrizione = XML.Attribute("Descrizione").Value
                                If Trim(ComponenteHardware.Descrizione) <> "" Then
                                    SP.SPLanleRixConComponenteHardwareAggiungi(NomeServerSQL, NomeDataBase, SIDOrganizzazioneFinale, SIDHardwareFinale, ComponenteHardware)
                                    ' Unlike the software loop, every hardware error is logged,
                                    ' including -8.
                                    If SP.ErroreProcedura Then
                                        StringaLog = NomeFileTesto & "->" & ValoreComando & My.Resources.Errore_durante_il_processo_automatico_di_scrittura_del_componente_hardware_Il_sistema_ha_risposto_con_il_messaggio & ": " & SP.DescrizioneErrore & ". (" & ComponenteHardware.Descrizione & ")"
                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    End If
                                End If
                            Next
                        End If
                    Else
                        ' The create/modify call succeeded, yet the lookup found nothing with the
                        ' current limits. Components are left unchanged and the return value stays
                        ' the one already chosen.
                        StringaLog = NomeFileTesto & "->" & ValoreComando & My.Resources.Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_aggiornato_non_è_stato_trovato_nel_database & "."
                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    End If
                Else
                    ' The exception text was already logged when ExecuteReader failed; this line
                    ' adds the file and object context.
                    StringaLog = NomeFileTesto & "->" & ValoreComando & My.Resources.Impossibile_eseguire_il_comando_Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & DescrizioneOggetto & "."
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                End If
                ' The reader was closed above, so closing the connection here releases everything
                ' opened in this branch, also when a component entry throws.
                Finally
                    Connessione.Close()
                End Try
            Else
                ' Second log line for a failed Open, following the exception message logged in the
                ' Catch above.
                StringaLog = NomeFileTesto & "->" & ValoreComando & My.Resources.Impossibile_connettersi_al_server_SQL_Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & DescrizioneOggetto & "."
                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End If
        End If
        ' Success-path return. It carries the value chosen from codes 1 or 2, whatever happened in
        ' the lookup and component steps.
        Return ReturnGestioneAggiornamento
    End Function

#End Region

End Class
End Namespace

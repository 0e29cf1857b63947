' Records one machine's inventory snapshot in the SQL database, then rebuilds that machine's
' hardware and software component lists. It first rebuilds the detection timestamp from the
' object's separate year, month and day fields. It then calls a create-or-modify stored procedure
' through an SP helper, and the helper's error flag and code select both a return status and a log
' line. When that call succeeds, the method opens its own SqlConnection and looks the machine up
' again to get its two identifying GUIDs. The lookup uses the MAC address or the domain/workgroup
' and NetBIOS name, optionally narrowed by organization and domain limits. It then deletes the
' machine's components and re-adds each software and hardware entry from the object's XML
' elements, logging through LogEventi and handing the last message back in StringaLog.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports System.Xml
Imports System.Xml.Linq
Namespace LanleRixCon.MetodiRemoti
Partial Public Class Metodi
    Inherits MarshalByRefObject
    ''' <summary>
    ''' Returns a ReturnGestioneAggiornamento status chosen only from the result code of the
    ''' create-or-modify procedure; the later component phase never assigns it again, it only logs.
    ''' StringaLog is ByRef and is reassigned at every log step, so the caller receives the last
    ''' line written, which after a successful save may be a component message rather than the
    ''' created/updated line. TipoAggiornamento decides both how the machine is named in messages
    ''' and which lookup query is built later.
    ''' </summary>
    Public Function AggiornaInformazioniNelDatabase250(ByRef StringaLog As String, _
                                                        ByVal NomeServerSQL As String, _
                                                        ByVal NomeDataBase As String, _
                                                        ByVal ConnectionTimeOut As Short, _
                                                        ByVal NomeFileTesto As String, _
                                                        ByVal OggettoHardware As OggettoHardware, _
                                                        ByVal TipoAggiornamento As TipoAggiornamento, _
                                                        ByVal SIDOrganizzazioneLimite As System.Guid, _
                                                        ByVal SwCreaMacchineNuoveInCarico As Boolean, _
                                                        ByVal LimiteMacchineNuoveInCarico As Integer, _
                                                        ByVal DominioWorkGroupLimite As String) As ReturnGestioneAggiornamento
        Dim Errore As Boolean
        Dim ErroreDBStringaConnessione As Boolean
        Dim ErroreDBComando As Boolean
        Dim SqlConnessione As SqlConnection
        Dim SqlComando As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim Continua As Boolean
        Dim StringaSQL As String
        Dim TestoErroreDB As String
        TestoErroreDB = ""
        StringaSQL = ""
        Dim MessaggioErrore As String = ""
        Dim SIDOrganizzazione As Guid
        Dim SIDHardware As Guid
        Dim NuovoComponenteHardware As OggettoHardwareComponenteHardware
        Dim NuovoComponenteSoftware As OggettoHardwareComponenteSoftware
        Dim TipoAggiornamentoSP As LanleRix.StoredProcedures.TipoAggiornamento
        Dim OraRilevazione As Date
        Dim SPLanleRix As SP
        Dim PrefissoStringa As String = ""
        ' One SP instance serves every stored-procedure call in the method. After each call the
        ' code reads ErroreProcedura, NumeroErroreProcedura and DescrizioneErrore as the result of
        ' that call, so each check has to come right after the call it refers to and before the
        ' next call on the same instance.
        SPLanleRix = New SP(NomeServerSQL, _
                         NomeDataBase, _
                         ConnectionTimeOut)
        ' The timestamp starts from OraRilevazione, keeping its time of day. Each DateAdd below
        ' then shifts one part by the difference to the matching separate field, e.g. a year of Y
        ' with AnnoRilevazione Y+2 adds 2 years.
        OraRilevazione = OggettoHardware.OraRilevazione
        Try
            ' Order matters: year, then month, then day. If the month step clamps day 31 to day 30
            ' in a 30-day month, the day step measures from 30 and adds GiornoRilevazione minus
            ' 30, so the final day is still the requested one. A day beyond the month's length
            ' does not throw: with day 30 in a 30-day month and GiornoRilevazione 31, the step
            ' adds 1 and lands on day 1 of the following month.
            OraRilevazione = DateAdd(DateInterval.Year, _
                                     OggettoHardware.AnnoRilevazione - OraRilevazione.Year, _
                                     OraRilevazione)
            OraRilevazione = DateAdd(DateInterval.Month, _
                                     OggettoHardware.MeseRilevazione - OraRilevazione.Month, _
                                     OraRilevazione)
            OraRilevazione = DateAdd(DateInterval.Day, _
                                     OggettoHardware.GiornoRilevazione - OraRilevazione.Day, _
                                     OraRilevazione)
        Catch ex As System.Exception
            ' Any exception in the three steps, such as a DateAdd result outside the Date range,
            ' replaces the whole timestamp with DATA_DUMMY rather than keeping a partly adjusted
            ' value.
            OraRilevazione = DATA_DUMMY
        End Try
        ' Translates this class's update kind into the stored-procedure library's enum: the
        ' NetBIOS kind matches by domain/workgroup plus NetBIOS name, and the MAC kind matches by
        ' MAC address.
        Select Case TipoAggiornamento
            Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                TipoAggiornamentoSP = LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
            Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                TipoAggiornamentoSP = LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
        End Select

        ' Creates or updates the machine row. It passes the organization limit, the switch and
        ' count limit for new machines in charge, the domain/workgroup limit, the translated
        ' update kind and the properties collected in OggettoHardware, with OraRilevazione as
        ' rebuilt above. Its outcome drives everything below: an error leads to the negative
        ' codes, and success leads to codes 1 and 2 and then to the component phase.
        SPLanleRix.SPLanleRixConHardwareCreaOModifica(NomeServerSQL, _
                                                NomeDataBase, _
                                                False, _
                                                GUID_NULLO, "", _
                                                SIDOrganizzazioneLimite, _
                                                SwCreaMacchineNuoveInCarico, _
                                                LimiteMacchineNuoveInCarico, _
                                                DominioWorkGroupLimite, _
                                                TipoAggiornamentoSP, _
                                                OggettoHardware.NomeNetBIOS, _
                                                OraRilevazione, _
                                                OggettoHardware.LoginUtente, _
                                                OggettoHardware.NomeUtente, _
                                                OggettoHardware.DominioWorkgroup, _
                                                OggettoHardware.NomeSistemaOperativo, _
                                                OggettoHardware.VersioneSistemaOperativo, _
                                                OggettoHardware.ServicePackSistemaOperativo, _
                                                OggettoHardware.LinguaSistemaOperativo, _
                                                OggettoHardware.RAM, _
                                                OggettoHardware.NumeroCPU, _
                                                OggettoHardware.NumeroCore, _
                                                OggettoHardware.NumeroVCPU, _
                                                OggettoHardware.TipoCPU, _
                                                OggettoHardware.VelocitàCPU, _
                                                OggettoHardware.IndirizzoMAC, _
                                                OggettoHardware.IndirizzoIPv4, _
                                                "", _
                                                OggettoHardware.VersioneBIOS, _
                                                OggettoHardware.DataBIOS, _
                                                "", _
                                                "", _
                                                GUID_NULLO, "", "", Nothing)
        ' On error, each known negative code maps to one status and one critical log line. Most
        ' messages name the machine as domain\NetBIOS in NetBIOS mode and by MAC address in MAC
        ' mode. Nothing else runs in this branch, so no component is deleted or added when the
        ' save fails.
        If SPLanleRix.ErroreProcedura Then
            Select Case SPLanleRix.NumeroErroreProcedura
                Case -11 'Limite di licenza per la gestione delle postazioni di carico raggiunto
                    ' Messages are built as file name, "->", resource text, machine key and a
                    ' closing period. For example, NomeFileTesto "a.txt", domain "W" and name
                    ' "PC1" give "a.txt->" then the resource text, " W\PC1 " and the limit text
                    ' followed by ".".
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.POSTAZIONE_DI_CARICO_OLTRE_I_LIMITI_SPECIFICATI
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto + " " + _
                                                            OggettoHardware.DominioWorkgroup + "\" + _
                                                            OggettoHardware.NomeNetBIOS + " " + _
                                                            My.Resources.non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico + _
                                                            "."
                    Else
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto_con_MAC_Address + " " + _
                                                                OggettoHardware.IndirizzoMAC + " " + _
                                                                My.Resources.non_può_essere_creato_a_causa_del_raggiungimento_del_limite_della_postazione_di_carico + _
                                                                "."
                    End If
                    LogEventi.ScriviRigaLog(0, _
                                            TipoRigaLog.TIPO_CRITICAL, _
                                            StringaLog, _
                                            TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -10 'Diritti insufficienti per aggiornare l'oggetto
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.OGGETTO_PRESENTE_NEL_CONTESTO_MA_NON_ABILITATO_PER_AGGIORNAMENTO
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto + " " + _
                                                                              OggettoHardware.DominioWorkgroup + "\" + _
                                                                              OggettoHardware.NomeNetBIOS + " " + _
                                                                              My.Resources.è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto + _
                                                                              "."

                    Else
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto_con_MAC_Address + " " + _
                                                        OggettoHardware.IndirizzoMAC + " " + _
                                                        My.Resources.è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto + _
                                                        "."
                    End If
                    LogEventi.ScriviRigaLog(0, _
                                                  TipoRigaLog.TIPO_CRITICAL, _
                                                  StringaLog, _
                                                  TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -9
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.OGGETTO_NON_UNICO_NEL_CONTESTO
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto + " " + OggettoHardware.DominioWorkgroup + "\" + _
                                    OggettoHardware.NomeNetBIOS + " " + _
                                    My.Resources.non_è_unico_nel_contesto_di_aggiornamento + _
                                    "."
                    Else
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto_con_MAC_Address + " " + _
                                                              OggettoHardware.IndirizzoMAC + " " + _
                                                              My.Resources.non_è_unico_nel_contesto_di_aggiornamento + _
                                                              "."
                    End If
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, _
                                            StringaLog, _
                                            TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -8
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.OGGETTO_NON_PRESENTE_NEL_CONTESTO
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto + " " + OggettoHardware.DominioWorkgroup + "\" + _
                                     OggettoHardware.NomeNetBIOS + " " + _
                                     My.Resources.non_è_presente_nel_contesto_di_aggiornamento + _
                                     "."
                    Else
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto_con_MAC_Address + " " + _
                                                                              OggettoHardware.IndirizzoMAC + " " + _
                                                                              My.Resources.non_è_presente_nel_contesto_di_aggiornamento + _
                                                                              "."
                    End If
                    LogEventi.ScriviRigaLog(0 _
                                                  , TipoRigaLog.TIPO_CRITICAL, _
                                            StringaLog, _
                                            TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -7
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto + " " + OggettoHardware.DominioWorkgroup + "\" + _
                                OggettoHardware.NomeNetBIOS + " " + _
                                My.Resources.è_fuori_dai_requisiti_di_aggiornamento_del_contesto + _
                                "."
                    Else
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto_con_MAC_Address + " " + _
                                                         OggettoHardware.IndirizzoMAC + " " + _
                                                         My.Resources.è_fuori_dai_requisiti_di_aggiornamento_del_contesto + _
                                                         "."
                    End If
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, _
                                            StringaLog, _
                                            TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -6
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.ORGANIZZAZIONE_SOLA_LETTURA
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto + " " + OggettoHardware.DominioWorkgroup + "\" + _
                                       OggettoHardware.NomeNetBIOS + " " + _
                                       My.Resources.è_presente_in_una_organizzazione_di_sola_lettura + _
                                       "."
                    Else
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_oggetto_con_MAC_Address + " " + _
                                                                              OggettoHardware.IndirizzoMAC + " " + _
                                                                              My.Resources.è_presente_in_una_organizzazione_di_sola_lettura + _
                                                                              "."
                    End If
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, _
                                            StringaLog, _
                                            TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -5
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_INESISTENTE
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        ' Code -5 reverses the usual order: the resource text comes first and the
                        ' machine key closes the message. MAC mode uses its own resource string
                        ' rather than sharing one with NetBIOS mode.
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto + " " + _
                                                                               OggettoHardware.DominioWorkgroup + "\" + _
                                                                               OggettoHardware.NomeNetBIOS + _
                                                                               "."
                    Else
                        StringaLog = NomeFileTesto + "->" + My.Resources.L_organizzazione_limite_specificata_non_esiste_Impossibile_aggiornare_l_oggetto_con_MAC_address + " " + _
                                                                               OggettoHardware.IndirizzoMAC + _
                                                                               "."
                    End If
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, _
                                            StringaLog, _
                                            TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -4
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.VALORI_INSUFFICIENTI_PER_AGGIORNAMENTO
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        ' In NetBIOS mode the message says which key is blank. VB's = treats
                        ' Nothing as equal to "", so a missing value counts as blank too. Both
                        ' blank gives the combined message and only the name blank gives the
                        ' NetBIOS message. Every other combination, including both filled in,
                        ' reports the domain/workgroup as missing.
                        If OggettoHardware.NomeNetBIOS = "" And OggettoHardware.DominioWorkgroup = "" Then
                            'sprovvisto dei valori chiave: Dominio/Workgroup e nome NetBIOS
                            StringaLog = NomeFileTesto + "->" + _
                                            My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS + _
                                            "."
                        ElseIf OggettoHardware.NomeNetBIOS = "" Then
                            'sprovvisto di Nome NetBIOS
                            StringaLog = NomeFileTesto + "->" + My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_NetBIOS + _
                                            "."
                        Else
                            'sprovvisto di Dominio/Workgroup
                            StringaLog = NomeFileTesto + "->" + My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_dominio_workgroup + _
                                        "."
                        End If
                    Else
                        ' MAC mode has a single message, since the MAC address is the only key
                        ' that mode uses.
                        StringaLog = NomeFileTesto + "->" + My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_MAC_address + _
                                        "."
                    End If
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, _
                    StringaLog, _
                    TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -3
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.DEMO_SCADUTA
                    ' Code -3 names no machine; the message carries only the file name and the
                    ' resource text.
                    StringaLog = NomeFileTesto + _
                        "->" + My.Resources.Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento + _
                        "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -2
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.ERRORI_DURANTE_AGGIORNAMENTO_OGGETTO
                    ' Codes -2, -1, -100 and unknown codes name the machine by both keys, NetBIOS
                    ' name and MAC address joined by "/", whatever the mode. They also append the
                    ' procedure's DescrizioneErrore after a colon.
                    StringaLog = NomeFileTesto + _
                        "->" + My.Resources.Errore_inatteso_2_durante_l_aggiornamento_dell_oggetto + " " + _
                        OggettoHardware.NomeNetBIOS + "/" + OggettoHardware.IndirizzoMAC + _
                        ": " + SPLanleRix.DescrizioneErrore + _
                        "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -1
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.ERRORI_DURANTE_CREAZIONE_OGGETTO
                    StringaLog = NomeFileTesto + _
                        "->" + My.Resources.Errore_inatteso_1_durante_l_aggiornamento_dell_oggetto + " " + _
                        OggettoHardware.NomeNetBIOS + "/" + OggettoHardware.IndirizzoMAC + _
                        ": " + SPLanleRix.DescrizioneErrore + _
                        "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -100 'Diritti insufficienti dell'account del servizio 
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.DIRITTI_INSUFFICIENTI_ACCOUNT_SERVIZIO
                    'All'utente di dominio che esegue il servizio sono stati rimossi i diritti su SQL e quindi lo stesso è impossibilitato a eseguire 
                    'operazioni sul database. E' necessario ripristinare i diritti o abilitare manualmente l'account 'userDB_CalsaRoadmin
                    StringaLog = NomeFileTesto + "->" + My.Resources.Errore_inatteso_100_durante_l_aggiornamento_dell_oggetto + " " + OggettoHardware.NomeNetBIOS + "/" + OggettoHardware.IndirizzoMAC + _
                                 ": " + SPLanleRix.DescrizioneErrore + _
                                 "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case Else
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.ERRORE_INASPETTATO
                    ' An unlisted error code is written in parentheses between the two resource
                    ' texts, e.g. code -12 gives " (-12) ", so the exact code can still be read
                    ' from the log.
                    StringaLog = NomeFileTesto + "->" + My.Resources.Errore_inatteso + " (" + CStr(SPLanleRix.NumeroErroreProcedura) + ") " + My.Resources.durante_l_aggiornamento_dell_oggetto + " " + OggettoHardware.NomeNetBIOS + "/" + OggettoHardware.IndirizzoMAC + _
                                 ": " + SPLanleRix.DescrizioneErrore + _
                                 "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

            End Select
        Else
            ' On success, code 1 is logged as created and code 2 as updated, both at info level.
            ' The component phase below sits after this Select, so it runs for any success code.
            Select Case SPLanleRix.NumeroErroreProcedura
                Case 1
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto + "->" + My.Resources.Oggetto + " " + OggettoHardware.DominioWorkgroup + "\" + _
                                      OggettoHardware.NomeNetBIOS + " " + _
                                      My.Resources.creato_correttamente + _
                                      "."
                    Else
                        StringaLog = NomeFileTesto + "->" + My.Resources.Oggetto_con_MAC_Address + " " + _
                                                                           OggettoHardware.IndirizzoMAC + " " + _
                                                                           My.Resources.creato_correttamente + _
                                                                           "."
                    End If
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case 2
                    AggiornaInformazioniNelDatabase250 = LanleRixCon.MetodiRemoti.ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto + "->" + My.Resources.Oggetto + " " + OggettoHardware.DominioWorkgroup + "\" + _
                                                              OggettoHardware.NomeNetBIOS + " " + _
                                                              My.Resources.aggiornato_correttamente + _
                                                              "."
                    Else
                        StringaLog = NomeFileTesto + "->" + My.Resources.Oggetto_con_MAC_Address + " " + _
                                                       OggettoHardware.IndirizzoMAC + " " + _
                                                       My.Resources.aggiornato_correttamente + _
                                                       "."
                    End If
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Select
            'Scrive le informazioni dell'hardware contenute nella LL in XML
            'Apre una connessione al database
            SqlConnessione = New SqlConnection(SPLanleRix.StringaConnessione(NomeServerSQL, _
                                                                          NomeDataBase))
            ' The component phase uses its own connection, built from SP's connection string for
            ' the same server and database. A failed Open is not rethrown: the flag and
            ' TestoErroreDB carry the message to the final else branch, which logs it again with
            ' the component-specific text.
            Try
                SqlConnessione.Open()
            Catch ex As Exception
                ErroreDBStringaConnessione = True
                TestoErroreDB = ex.Message
                StringaLog = ex.Message
                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, _
                    StringaLog, _
                    TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Try
            If Not ErroreDBStringaConnessione Then
                Try
                ' The lookup finds the machine again by the same key as the chosen mode, so the
                ' saved row's two GUIDs can be read back. Example: MAC mode with an organization
                ' limit set and an empty domain limit builds "Select SIDOrganizzazione,
                ' SIDHardware from Hardware where IndirizzoMAC = @IndirizzoMAC and
                ' SIDOrganizzazione = @SIDOrganizzazione".
                If TipoAggiornamento = TipoAggiornamento.AGGIORNA_MAC_ADDRESS Then
                    ' PrefissoStringa tags every later component message with the machine key. It
                    ' is set only here and in the NetBIOS branch, so it is still empty when the
                    ' connection could not be opened.
                    PrefissoStringa = "MAC:" + OggettoHardware.IndirizzoMAC + "->"
                    StringaSQL = "Select SIDOrganizzazione, SIDHardware"
                    StringaSQL = StringaSQL + " from Hardware"
                    StringaSQL = StringaSQL + " where IndirizzoMAC = @IndirizzoMAC"
                    ' The organization filter is added only when the limit differs from
                    ' GUID_NULLO, and the two are compared through their string forms.
                    If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                        StringaSQL = StringaSQL + "   and SIDOrganizzazione = @SIDOrganizzazione"
                    End If

                    If DominioWorkGroupLimite <> "" Then
                        ' Domain/workgroup columns are compared upper-cased against parameters
                        ' upper-cased with UCase, so matching ignores letter case: a limit
                        ' "Office" matches a stored "OFFICE" or "office".
                        StringaSQL = StringaSQL + "   and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                    End If
                ElseIf TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                    PrefissoStringa = OggettoHardware.DominioWorkgroup + "\" + OggettoHardware.NomeNetBIOS + "->"
                    StringaSQL = "Select SIDOrganizzazione, SIDHardware"
                    StringaSQL = StringaSQL + " from Hardware"
                    ' Both key columns are upper-cased the same way in this mode. When a domain
                    ' limit is also given, the domain column must equal both the object's domain
                    ' and the limit.
                    StringaSQL = StringaSQL + " where upper(DominioWorkGroup) = @DominioWorkgroup"
                    StringaSQL = StringaSQL + "   and upper(NomeNetBIOS) = @NomeNetBIOS"

                    If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                        StringaSQL = StringaSQL + "   and SIDOrganizzazione = @SIDOrganizzazione"
                    End If
                    If DominioWorkGroupLimite <> "" Then
                        StringaSQL = StringaSQL + "   and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                    End If
                End If
                SqlComando = New SqlCommand(StringaSQL, SqlConnessione)
                ' All five parameters are added whatever text was built; those the query does not
                ' reference are sent but unused. Coalescing Nothing to "" matters because
                ' SqlClient treats a parameter whose value is Nothing as not supplied, and the
                ' command would fail.
                SqlComando.Parameters.AddWithValue("@IndirizzoMAC", If(OggettoHardware.IndirizzoMAC, ""))
                SqlComando.Parameters.AddWithValue("@DominioWorkgroup", UCase(If(OggettoHardware.DominioWorkgroup, "")))
                SqlComando.Parameters.AddWithValue("@NomeNetBIOS", UCase(If(OggettoHardware.NomeNetBIOS, "")))
                SqlComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazioneLimite)
                SqlComando.Parameters.AddWithValue("@DominioWorkGroupLimite", UCase(If(DominioWorkGroupLimite, "")))
                Try
                    ' A failing query is logged at once and flagged. SqlDataReader then stays
                    ' Nothing, which is why the reader is touched only under the flag check below.
                    SqlDataReader = SqlComando.ExecuteReader()
                Catch ex As Exception
                    ErroreDBComando = True
                    TestoErroreDB = ex.Message
                    StringaLog = ex.Message
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, _
                        StringaLog, _
                        TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                End Try
                If Not ErroreDBComando Then
                    With SqlDataReader
                        ' Only the first row is read, so if the filters match several machines the
                        ' others are ignored. The GUID columns are taken by position, 0 for
                        ' organization and 1 for hardware, which must match the order of the
                        ' select list.
                        If .HasRows Then
                            .Read()
                            'Esegue le operazioni per ottenere i valori ottenuti dal servizio
                            Continua = True
                            SIDOrganizzazione = .GetGuid(0)
                            SIDHardware = .GetGuid(1)
                        Else
                            Continua = False
                        End If
                        ' The reader is closed before any of the stored procedures below run and
                        ' before the Finally closes the connection.
                        .Close()
                    End With
                    If Continua Then

                        'Elimina tutti i componenti automatici in modo tale che se il responso del sistema di analisi intelligente conterrà ESCLUSIONI,
                        ' i componenti cancellati non verranno aggiornati nel database di TalleEldedex
                        StringaLog = NomeFileTesto + "->" + PrefissoStringa + My.Resources.Eliminazione_dei_componenti_automatici + "."
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        SPLanleRix.SPLanleRixConComponentiHardwareSoftwareElimina(NomeServerSQL, _
                                                                            NomeDataBase, _
                                                                            SIDOrganizzazione, _
                                                                            SIDHardware)
                        ' If the deletion fails, nothing is re-added and only the error is logged.
                        If SPLanleRix.ErroreProcedura Then
                            StringaLog = NomeFileTesto + "->" + PrefissoStringa + My.Resources.Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio + ": " + SPLanleRix.DescrizioneErrore + "."
                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)

                        Else


                            'Aggiorna il  dataset SOFTWARE
                            '-----------------------------
                            For Each Riga In OggettoHardware.ComponentiSoftwareXElement.Elements()
                                'cicla tutti i componenti 
                                NuovoComponenteSoftware = New OggettoHardwareComponenteSoftware
                                ' Each software element must carry the SoftwareProvider,
                                ' Descrizione, Patch and SystemComponent attributes. Attribute
                                ' returns Nothing for a missing one, and reading .Value then
                                ' throws, ending the loop and the method.
                                NuovoComponenteSoftware.SoftwareProvider = Riga.Attribute("SoftwareProvider").Value
                                NuovoComponenteSoftware.Descrizione = Riga.Attribute("Descrizione").Value
                                ' CBool accepts "True"/"False" in any letter case and numeric
                                ' strings, with "0" giving False and any other number True; any
                                ' other text throws InvalidCastException.
                                NuovoComponenteSoftware.Aggiornamento = CBool(Riga.Attribute("Patch").Value)
                                NuovoComponenteSoftware.SystemComponent = CBool(Riga.Attribute("SystemComponent").Value)

                                ' Blank or space-only descriptions are skipped without a call,
                                ' e.g. "   " trims to "" and that element is not stored.
                                If Trim(NuovoComponenteSoftware.Descrizione) <> "" Then
                                    SPLanleRix.SPLanleRixConComponenteSoftwareAggiungi(NomeServerSQL, NomeDataBase, SIDOrganizzazione, _
                                                                                  SIDHardware, NuovoComponenteSoftware)
                                    If SPLanleRix.ErroreProcedura Then
                                        'Se viene restituito il codice -8 significa che il componente è stato escluso in quanto amministravilmente è stato
                                        ' marcato come componente di rimuovere
                                        If SPLanleRix.NumeroErroreProcedura <> -8 Then
                                            ' A failed component is logged and the loop moves on,
                                            ' so one bad entry does not stop the others. The
                                            ' message carries the code in parentheses, the
                                            ' procedure's text and the component description.
                                            StringaLog = NomeFileTesto + "->" + PrefissoStringa + My.Resources.Errore_durante_il_processo_automatico_di_scrittura_del_componente_software_Il_sistema_ha_risposto_con_il_messaggio + ": (" + CStr(SPLanleRix.NumeroErroreProcedura) + ")" + SPLanleRix.DescrizioneErrore + ". (" + NuovoComponenteSoftware.Descrizione + ")"
                                            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        End If
                                    End If
                                End If
                            Next

                            'Aggiorna il  dataset HARDWARE
                            '-----------------------------
                            For Each Riga In OggettoHardware.ComponentiHardwareXElement.Elements()

                                'cicla tutti i componenti 
                                NuovoComponenteHardware = New OggettoHardwareComponenteHardware
                                ' Hardware elements need only DriverClass and Descrizione, and the
                                ' same missing-attribute rule applies.
                                NuovoComponenteHardware.DriverClass = Riga.Attribute("DriverClass").Value
                                NuovoComponenteHardware.Descrizione = Riga.Attribute("Descrizione").Value
                                If Trim(NuovoComponenteHardware.Descrizione) <> "" Then
                                    SPLanleRix.SPLanleRixConComponenteHardwareAggiungi(NomeServerSQL, NomeDataBase, SIDOrganizzazione, SIDHardware, NuovoComponenteHardware)
                                    ' Unlike the software loop, no error code is ignored here:
                                    ' every failed hardware insert is logged.
                                    If SPLanleRix.ErroreProcedura Then
                                        StringaLog = NomeFileTesto + "->" + PrefissoStringa + My.Resources.Errore_durante_il_processo_automatico_di_scrittura_del_componente_hardware_Il_sistema_ha_risposto_con_il_messaggio + ": " + SPLanleRix.DescrizioneErrore + ". (" + NuovoComponenteHardware.Descrizione + ")"
                                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    End If
                                End If
                            Next

                        End If
                    Else
                        ' Reached when the read-back query found no row, so components are neither
                        ' deleted nor re-added.
                        StringaLog = NomeFileTesto + "->" + PrefissoStringa + My.Resources.Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_aggiornato_non_è_stato_trovato_nel_database + "."
                        LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    End If
                Else
                    ' The query error text saved in TestoErroreDB is repeated here together with
                    ' the component-phase message.
                    StringaLog = NomeFileTesto + "->" + PrefissoStringa + My.Resources.Impossibile_eseguire_il_comando_Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio + ": " + TestoErroreDB + "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                End If
                ' The connection is closed on this path whether or not the query succeeded, also
                ' when a component entry throws. When the open failed there is nothing to close.
                Finally
                    SqlConnessione.Close()
                End Try
            Else
                ' PrefissoStringa is still empty on this path, so the message shows only the file
                ' name before the resource text.
                StringaLog = NomeFileTesto + "->" + PrefissoStringa + My.Resources.Impossibile_connettersi_al_server_SQL_Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio + ": " + TestoErroreDB + "."
                LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End If

        End If
    End Function
End Class
End Namespace

' Creates or updates one inventoried machine from a collected hardware object, then rewrites its
' automatic software and hardware components. First it rebuilds the detection date and calls the
' create-or-modify procedure through SP, matching the machine by domain/workgroup plus NetBIOS
' name or by MAC address. Only if that call succeeds does it open its own SqlConnection and look
' up the machine's SIDOrganizzazione and SIDHardware with the same key and limit filters. It then
' deletes the automatic components and adds each one found in the object's XElement collections.
' Every outcome is logged through Me.LogEventi, and StringaLog is left holding the last message
' written.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Namespace LanleRixCon.MetodiRemoti
Partial Public Class Metodi
    Inherits MarshalByRefObject
    ''' <summary>
    ''' Shared by all Metodi instances in the process. This method only reads it, to log the
    ''' database version before the -1/1001 and unknown-error messages.
    ''' </summary>
    Private Shared VersioneDataBaseInterna As System.Version
    ''' <summary>
    ''' The return value is assigned only in the create-or-modify branches, so failures later in the
    ''' component rewrite do not change it. If SP reports success with a number other than 1 or 2,
    ''' nothing is assigned and the enum's default value is returned. StringaLog is ByRef and is
    ''' overwritten at each log step, so the caller sees only the last message.
    ''' </summary>
    Public Function AggiornaInformazioniNelDatabase303(ByRef StringaLog As String, ByVal NomeServerSQL As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal NomeFileTesto As String, ByVal OggettoHardware As LanleRix.StoredProcedures.OggettoHardware, ByVal TipoAggiornamento As TipoAggiornamento, ByVal SIDOrganizzazioneLimite As System.Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String) As ReturnGestioneAggiornamento
        ' Set only when opening the direct connection fails; it routes control to the
        ' connection-error log at the end of the success branch.
        Dim SWErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim StringaSQL As String = ""
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        ' Set only when ExecuteReader throws. It skips reading the result and leads to the
        ' command-failure message.
        Dim SWErroreDettaglio As Boolean
        ' True only when a row was returned and both GUID columns could be read from it. Any other
        ' outcome blocks the component rewrite.
        Dim SWOggettoTrovato As Boolean
        Dim IDOrganizzazione As System.Guid
        Dim IDOggetto As System.Guid
        Dim ComponenteHardware As OggettoHardwareComponenteHardware
        Dim ComponenteSoftware As OggettoHardwareComponenteSoftware
        ' Stays at its enum default if TipoAggiornamento is neither AGGIORNA_NET_BIOS nor
        ' AGGIORNA_MAC_ADDRESS, because the Select Case below has no Case Else.
        Dim TipoAggiornamentoInterno As LanleRix.StoredProcedures.TipoAggiornamento
        Dim DataRilevazione As Date
        Dim LabelOggetto As String
        ' ErroreProcedura, NumeroErroreProcedura and DescrizioneErrore on this instance are
        ' checked after the create-or-modify, delete and add calls. Each check comes immediately
        ' after its call, before SP is called again.
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServerSQL, NomeDataBase, ConnectionTimeOut)
        'crea una stringa che identifica l'oggetto da aggiornare
        LabelOggetto = ""
        'Trasforma la DataRilevazione da dd/mm/yyyy
        DataRilevazione = OggettoHardware.OraRilevazione
        ' Any exception from the three DateAdd steps, such as a result outside the Date range,
        ' replaces the whole value with DATA_DUMMY rather than keeping a partly adjusted date.
        Try
            ' Keeps the time of day from OraRilevazione and shifts the year, month and day by
            ' their differences from the separate date parts. For example, with a starting month 1
            ' and day 1, MeseRilevazione 5 and GiornoRilevazione 17, the month step adds 4 and the
            ' day step adds 16. The day step runs last because a month shift can clamp the day to
            ' the end of a shorter month. The day difference is then measured from that clamped
            ' day, so the target day is still reached.
            DataRilevazione = DateAdd(DateInterval.Year, OggettoHardware.AnnoRilevazione - DataRilevazione.Year, DataRilevazione)
            DataRilevazione = DateAdd(DateInterval.Month, OggettoHardware.MeseRilevazione - DataRilevazione.Month, DataRilevazione)
            DataRilevazione = DateAdd(DateInterval.Day, OggettoHardware.GiornoRilevazione - DataRilevazione.Day, DataRilevazione)
        Catch ex As Exception
            DataRilevazione = ModuloFunzioni.DATA_DUMMY
        End Try
        ' Translates the public update kind into the stored-procedure enum. Domain/workgroup plus
        ' NetBIOS name and MAC address are the only two keys handled.
        Select Case TipoAggiornamento
            Case MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                TipoAggiornamentoInterno = LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
            Case MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                TipoAggiornamentoInterno = LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
        End Select
        ' The organization limit, the new-machine flag and count, and the domain limit are
        ' forwarded so that the procedure itself decides whether the object may be created or
        ' updated. The result comes back only through SP's properties, which are read next.
        SP.SPLanleRixConHardwareCreaOModifica(NomeServerSQL, NomeDataBase, False, ModuloFunzioni.GUID_NULLO, "", _
                            SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, _
                            TipoAggiornamentoInterno, OggettoHardware.NomeNetBIOS, DataRilevazione, OggettoHardware.LoginUtente, OggettoHardware.NomeUtente, _
                            OggettoHardware.DominioWorkgroup, OggettoHardware.NomeSistemaOperativo, OggettoHardware.VersioneSistemaOperativo, _
                            OggettoHardware.ServicePackSistemaOperativo, OggettoHardware.LinguaSistemaOperativo, _
                            OggettoHardware.RAM, OggettoHardware.NumeroCPU, OggettoHardware.NumeroCore, OggettoHardware.NumeroVCPU, OggettoHardware.TipoCPU, OggettoHardware.VelocitàCPU, _
                            OggettoHardware.IndirizzoMAC, OggettoHardware.IndirizzoIPv4, OggettoHardware.IndirizzoIPv6, OggettoHardware.VersioneBIOS, OggettoHardware.DataBIOS, _
                            OggettoHardware.Matricola, OggettoHardware.SerialNumber, OggettoHardware.UUID, _
                            OggettoHardware.DescrizioneProduttore, OggettoHardware.DescrizioneModello, Nothing)
        If SP.ErroreProcedura = False Then
            ' On success, 1 means the object was created and 2 means it was updated. Both are
            ' logged as info with the object's key.
            Select Case SP.NumeroErroreProcedura
                Case 1
                    'oggetto creato correttamente
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.OGGETTO_CREATO_CORRETTAMENTE
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        ' For a file "a.txt", workgroup "WG" and name "PC1", the line reads
                        ' "a.txt->" followed by the resource text, then " WG\PC1 ", the
                        ' created-correctly text and a final period.
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.creato_correttamente & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & " " & My.Resources.creato_correttamente & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case 2
                    'oggetto aggiornato correttamente
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.OGGETTO_AGGIORNATO_CORRETTAMENTE
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & " " & My.Resources.aggiornato_correttamente & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & " " & My.Resources.aggiornato_correttamente & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Select
            'crea la connessione
            Connessione = New SqlConnection(SP.StringaConnessione(NomeServerSQL, NomeDataBase))
            Try
                'apre la connessione
                Connessione.Open()

            Catch ex As Exception
                'errore di connessione con il DB
                'imposta lo stato della funzione
                SWErrore = True
                ' The driver's message becomes both the critical log line and DescrizioneErrore.
                ' DescrizioneErrore is repeated later in the connection-failure summary at the end
                ' of this branch.
                StringaLog = ex.Message
                DescrizioneErrore = ex.Message
                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Try
            ' Try/Finally guarantees that Connessione is closed even if reading the XML components
            ' or any SP call throws. Such an exception still propagates to the caller after the
            ' close.
            If Not SWErrore Then
                Try
                If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                    ' Prefix added to every later component log line. Before this point
                    ' LabelOggetto is still "", so the connection-failure message carries no
                    ' object label.
                    LabelOggetto = OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & "->"
                    'crea la stringa SQL per recuperare i componeneti hardware e software
                    StringaSQL = "Select SIDOrganizzazione, SIDHardware"
                    StringaSQL = StringaSQL & " from Hardware"
                    ' Both the column and the parameter are upper-cased, so the match ignores case
                    ' whatever the column's collation.
                    StringaSQL = StringaSQL & " where upper(DominioWorkGroup) = @DominioWorkGroup"
                    StringaSQL = StringaSQL & "   and upper(NomeNetBIOS) = @NomeNetBIOS"
                    ' The organization filter is appended only when a limit other than GUID_NULLO
                    ' was given. The two GUIDs are compared through their string forms.
                    If SIDOrganizzazioneLimite.ToString <> ModuloFunzioni.GUID_NULLO.ToString Then
                        StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                    End If
                    ' An empty domain limit adds no filter. A non-empty one restricts the match to
                    ' that domain/workgroup without regard to case.
                    If DominioWorkGroupLimite <> "" Then
                        StringaSQL = StringaSQL & "   and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                    End If
                ElseIf TipoAggiornamento = TipoAggiornamento.AGGIORNA_MAC_ADDRESS Then
                    LabelOggetto = "MAC:" & OggettoHardware.IndirizzoMAC & "->"
                    'crea la stringa SQL per recuperare i componeneti hardware e software
                    StringaSQL = "Select SIDOrganizzazione, SIDHardware"
                    StringaSQL = StringaSQL & " from Hardware"
                    ' Unlike the name-based branch, the MAC address is compared as stored, with no
                    ' upper-casing on either side.
                    StringaSQL = StringaSQL & " where IndirizzoMAC = @IndirizzoMAC"
                    If SIDOrganizzazioneLimite.ToString <> ModuloFunzioni.GUID_NULLO.ToString Then
                        StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                    End If
                    If DominioWorkGroupLimite <> "" Then
                        StringaSQL = StringaSQL & "   and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                    End If
                End If
                'Crea il comando
                Comando = New SqlCommand(StringaSQL, Connessione)
                ' All four parameters are added whichever query was built. Values the chosen SQL
                ' text does not reference are simply not used, so a single code path serves both
                ' query shapes.
                Comando.Parameters.AddWithValue("@DominioWorkGroup", UCase(OggettoHardware.DominioWorkgroup))
                Comando.Parameters.AddWithValue("@NomeNetBIOS", UCase(OggettoHardware.NomeNetBIOS))
                ' A Nothing MAC address is replaced with "", so the parameter always carries a
                ' value.
                Comando.Parameters.AddWithValue("@IndirizzoMAC", If(OggettoHardware.IndirizzoMAC, ""))
                Comando.Parameters.AddWithValue("@DominioWorkGroupLimite", UCase(DominioWorkGroupLimite))
                Try
                    ' A failure here is logged as critical and recorded in DescrizioneErrore.
                    ' Control then goes to the command-failure message, and no components are
                    ' touched.
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    'messaggio di errore
                    SWErroreDettaglio = True
                    StringaLog = ex.Message
                    DescrizioneErrore = ex.Message
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                End Try
                ' Only the first returned row is read. If several machines match the filters, the
                ' one the server returns first is used, because the query has no ORDER BY.
                If Not SWErroreDettaglio Then
                    'ok, lettore eseguito correttamente
                    With Lettore
                        'legge le informazioni
                        If .HasRows Then
                            'legge la riga
                            .Read()
                            'oggetto trovato
                            SWOggettoTrovato = True
                            Try
                                ' GetGuid throws if the column is NULL or not a uniqueidentifier.
                                ' Each column is guarded separately so that either failure marks
                                ' the object as not found.
                                IDOrganizzazione = .GetGuid(0)
                            Catch ex As Exception
                                SWOggettoTrovato = False
                            End Try
                            Try
                                IDOggetto = .GetGuid(1)
                            Catch ex As Exception
                                SWOggettoTrovato = False
                            End Try
                        Else
                            'oggetto non trovato
                            SWOggettoTrovato = False
                        End If
                    End With
                    'chiude il lettore
                    Lettore.Close()
                    Lettore = Nothing
                    'crea il comando 
                    If SWOggettoTrovato Then
                        ' Logged before the delete so the log shows the rewrite starting even if
                        ' the delete fails.
                        StringaLog = NomeFileTesto & "->" & LabelOggetto & My.Resources.Eliminazione_dei_componenti_automatici & "."
                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        'elimina i componenti automatici software e hardware
                        SP.SPLanleRixConComponentiHardwareSoftwareElimina(NomeServerSQL, NomeDataBase, IDOrganizzazione, IDOggetto)
                        If SP.ErroreProcedura Then
                            'errore durante l'aggiornamento
                            StringaLog = NomeFileTesto & "->" & LabelOggetto & My.Resources.Errore_durante_il_processo_di_rimozione_automatica_dei_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & SP.DescrizioneErrore & "."
                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                        Else
                            'scrive i componenti software dell'oggetto
                            For Each XEleNodo As XElement In OggettoHardware.ComponentiSoftwareXElement.Elements
                                'creazione componente
                                ComponenteSoftware = New OggettoHardwareComponenteSoftware
                                ComponenteSoftware.SoftwareProvider = XEleNodo.Attribute("SoftwareProvider").Value
                                ComponenteSoftware.Descrizione = XEleNodo.Attribute("Descrizione").Value
                                ComponenteSoftware.Aggiornamento = CBool(XEleNodo.Attribute("Patch").Value)
                                ComponenteSoftware.SystemComponent = CBool(XEleNodo.Attribute("SystemComponent").Value)
                                ' Components whose description is blank or only spaces are skipped
                                ' and never reach the database.
                                If Trim(ComponenteSoftware.Descrizione) <> "" Then
                                    'scrittura del componente nel database
                                    SP.SPLanleRixConComponenteSoftwareAggiungi(NomeServerSQL, NomeDataBase, IDOrganizzazione, IDOggetto, ComponenteSoftware)
                                    If SP.ErroreProcedura Then
                                        ' An error numbered -43 is passed over silently. Any other
                                        ' error is logged as critical together with its number and
                                        ' the component's description. In both cases the loop
                                        ' continues with the next component.
                                        If SP.NumeroErroreProcedura <> -43 Then
                                            'errore durante l'aggiornamento del componente software
                                            StringaLog = NomeFileTesto & "->" & LabelOggetto & My.Resources.Errore_durante_il_processo_automatico_di_scrittura_del_componente_software_Il_sistema_ha_risposto_con_il_messaggio & ": (" & SP.NumeroErroreProcedura & ") " & SP.DescrizioneErrore & ". (" & ComponenteSoftware.Descrizione & ")"
                                            Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                        End If
                                    End If
                                End If
                            Next
                            ' Each hardware child element must carry DriverClass and Descrizione.
                            ' As with software, a failed add is logged and the loop moves on.
                            For Each XEleNodo As XElement In OggettoHardware.ComponentiHardwareXElement.Elements
                                'creazione componente
                                ComponenteHardware = New OggettoHardwareComponenteHardware
                                ComponenteHardware.DriverClass = XEleNodo.Attribute("DriverClass").Value
                                ComponenteHardware.Descrizione = XEleNodo.Attribute("Descrizione").Value
                                If Trim(ComponenteHardware.Descrizione) <> "" Then
                                    'scrive l'hardware software dell'oggetto
                                    SP.SPLanleRixConComponenteHardwareAggiungi(NomeServerSQL, NomeDataBase, IDOrganizzazione, IDOggetto, ComponenteHardware)
                                    If SP.ErroreProcedura Then
                                        'errore durante l'aggiornamento del componente hardware
                                        StringaLog = NomeFileTesto & "->" & LabelOggetto & My.Resources.Errore_durante_il_processo_automatico_di_scrittura_del_componente_hardware_Il_sistema_ha_risposto_con_il_messaggio & ": " & SP.DescrizioneErrore & ". (" & ComponenteHardware.Descrizione & ")"
                                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                                    End If
                                End If
                            Next
                        End If
                    Else
                        'errore durante l'aggiornamento informazioni hardware e software, l'oggetto non è stato ricercato
                        StringaLog = NomeFileTesto & "->" & LabelOggetto & My.Resources.Errore_durante_il_processo_di_aggiornamento_hardware_software_L_oggetto_appena_creato_aggiornato_non_è_stato_trovato_nel_database & "."
                        Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    End If
                Else
                    'errore durante l'aggiornamento informazioni hardware e software
                    StringaLog = NomeFileTesto & "->" & LabelOggetto & My.Resources.Impossibile_eseguire_il_comando_Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & DescrizioneErrore & "."
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                End If
                'chiude la connessione
                Finally
                    Connessione.Close()
                End Try
            Else
                'chiusura dovuta ad errore di connessione
                StringaLog = NomeFileTesto & "->" & LabelOggetto & My.Resources.Impossibile_connettersi_al_server_SQL_Impossibile_aggiornare_i_componenti_hardware_e_software_Il_sistema_ha_risposto_con_il_messaggio & ": " & DescrizioneErrore & "."
                Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End If
        Else
            ' The create-or-modify call failed. Each known procedure number maps to a
            ' ReturnGestioneAggiornamento value and a critical log line naming the source file.
            Select Case SP.NumeroErroreProcedura
                Case -8
                    'oggetto non presente nel contesto di aggiornamento
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.OGGETTO_NON_PRESENTE_NEL_CONTESTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_non_è_presente_nel_contesto_di_aggiornamento
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -6
                    'organizzazione di sola lettura
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.ORGANIZZAZIONE_SOLA_LETTURA
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_è_presente_in_una_organizzazione_di_sola_lettura
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -5
                    'organizzazione specificata inesistente
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.ORGANIZZAZIONE_SOLA_LETTURA
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_organizzazione_specificata_non_esiste
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -4
                    'database in fase di aggiornamento
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.DATABASE_IN_FASE_DI_AGGIORNAMENTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.Il_database_è_in_fase_di_aggiornamento
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -3
                    'operazione fuori dai limiti della licenza
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.DEMO_SCADUTA
                    StringaLog = NomeFileTesto & "->" & My.Resources.Operazione_fuori_dai_limiti_della_licenza_del_software_Impossibile_completare_l_aggiornamento
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                ' For these two numbers the database version is logged as info first, followed by
                ' a critical line with SP's description and the object's key.
                Case -1, 1001
                    StringaLog = My.Resources.Versione_database & " = " & VersioneDataBaseInterna.ToString()
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    'errore durante la creazione dell'oggetto
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.ERRORI_DURANTE_CREAZIONE_OGGETTO
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_durante_l_aggiornamento_dell_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & ": " & SP.DescrizioneErrore
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_durante_l_aggiornamento_dell_oggetto_con_MAC_address & " " & OggettoHardware.IndirizzoMAC & ": " & SP.DescrizioneErrore
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -56
                    'log delle modifiche attivo ma server delle modifiche diverso
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.LOG_HARDWARE_ATTIVATO_MA_SERVER_MODIFICHE_DIVERSO
                    StringaLog = NomeFileTesto & "->" & My.Resources.Il_log_delle_modifiche_è_attivo_ma_il_server_per_ottenere_l_ID_di_modifica_univoco_è_diverso
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -152
                    'abbinamento oggetto non unico
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.OGGETTO_NON_UNICO_NEL_CONTESTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_non_è_unico_nel_contesto_di_aggiornamento & "."
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -151
                    'macchine in carico oltre i limiti specificati
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.POSTAZIONE_DI_CARICO_OLTRE_I_LIMITI_SPECIFICATI
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_non_può_essere_creato_a_causa_del_raggiungimento_dei_limiti_della_postazione_di_carico
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -150
                    'abbinamento non  idoneo per requisiti del gruppo
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_non_è_presente_nel_contesto_di_aggiornamento & "."
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -149
                    'abbinamento non  idoneo per requisiri dell'organizzazione
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.OGGETTO_SENZA_REQUISITI_DEL_CONTESTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_è_fuori_dai_requisiti_di_aggiornamento_del_contesto
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -148
                    'postazione di carico in sola lettura
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_DI_SOLA_LETTURA
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_organizzazione_limite_specificata_è_di_sola_lettura
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -147
                    'postazione di carico inesistente
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.ORGANIZZAZIONE_LIMITE_INESISTENTE
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_organizzazione_limite_specificata_non_esiste
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -146
                    'oggetto privo dei valori chiave per l'aggiornamento
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.VALORI_INSUFFICIENTI_PER_AGGIORNAMENTO
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        ' Picks the message for the key that is missing. VB's = treats a Nothing
                        ' string as equal to "", so an absent value counts as empty. For example,
                        ' NomeNetBIOS "PC1" with an empty DominioWorkgroup falls through to the
                        ' domain/workgroup message.
                        If OggettoHardware.NomeNetBIOS = "" And OggettoHardware.DominioWorkgroup = "" Then
                            StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_dei_valori_chiave_dominio_workgroup_e_nome_NetBIOS & "."
                        ElseIf OggettoHardware.NomeNetBIOS = "" Then
                            StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_NetBIOS & "."
                        Else
                            StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_nome_dominio_workgroup & "."
                        End If
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Oggetto_non_aggiornabile_perché_sprovvisto_di_MAC_address & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                Case -145
                    'oggetto presente ma non idoneo agli aggiornamenti e non abilitato alle nuove generazioni
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.OGGETTO_PRESENTE_NEL_CONTESTO_MA_NON_ABILITATO_PER_AGGIORNAMENTO
                    StringaLog = NomeFileTesto & "->" & My.Resources.L_oggetto_è_presente_ma_non_è_abilitato_all_aggiornamento_nel_contesto & "."
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                ' Any number not listed above logs the database version and returns
                ' ERRORE_INASPETTATO. The unexpected number appears in parentheses in the message
                ' so it can be traced.
                Case Else
                    StringaLog = My.Resources.Versione_database & " = " & VersioneDataBaseInterna.ToString()
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_INFO, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
                    'errore sconosciuto
                    AggiornaInformazioniNelDatabase303 = ReturnGestioneAggiornamento.ERRORE_INASPETTATO
                    If TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS Then
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso & " (" & SP.NumeroErroreProcedura & ") " & My.Resources.durante_l_aggiornamento_dell_oggetto & " " & OggettoHardware.DominioWorkgroup & "\" & OggettoHardware.NomeNetBIOS & ": " & SP.DescrizioneErrore & "."
                    Else
                        StringaLog = NomeFileTesto & "->" & My.Resources.Errore_inatteso & " (" & SP.NumeroErroreProcedura & ") " & My.Resources.durante_l_aggiornamento_dell_oggetto_con_MAC_Address & " " & OggettoHardware.IndirizzoMAC & ": " & SP.DescrizioneErrore & "."
                    End If
                    Me.LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, StringaLog, TipoOggettoRigaLog.NESSUN_OGGETTO, "", False)
            End Select
        End If
    End Function
End Class
End Namespace

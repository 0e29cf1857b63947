' Queues notification mails for two creation events: a new hardware object and a new support
' ticket. Each entry point stores the key of the new record in class fields and loads its current
' data through the class's loaders. It then fills the matching VP fields with neutral values
' (empty string, GUID_NULLO, DATA_DUMMY, zero or False) before any template is resolved. A
' template is then looked up by event, object kind and send mode. When one is found and is neither
' blocked nor ignored, its subject and body are expanded with EspandiTemplate and passed to
' Esegui_SPMailAggiungiMessaggioACodaInUscita. A missing, blocked or ignored template counts as
' success, so a method returns False only when an enqueue call reports failure.
Imports LanleRix.Utilità

Partial Friend Class OggettoMail
#Region "Struttura"


#Region "Variabili locali dati di OggettoHardware"
    ''' <summary>
    ''' InviaMessaggi_OggettoHardwareCreazione sets this to True after CaricaDatiOggettoHardware has
    ''' run; the methods here only ever set it to True, never back to False.
    ''' </summary>
    Private HO_SwDatiOggettoHardwareCaricati As Boolean

    ''' <summary>
    ''' Companion flag for the HO_VP_ fields below; the hardware creation path sets it to True after
    ''' overwriting those fields with neutral values rather than loading them.
    ''' </summary>
    Private HO_VP_SwDatiOggettoHardwareCaricati As Boolean
    Private HO_VP_SIDHardware_internal As SqlTypes.SqlGuid
    Private HO_VP_DominioWorkgroup_internal As SqlTypes.SqlString
    Private HO_VP_NomeNetBIOS_internal As SqlTypes.SqlString
    Private HO_VP_SIDTipoHardware_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDProduttoreHardware_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDModelloHardware_internal As SqlTypes.SqlGuid
    Private HO_VP_EreditaProprietarioDaPostazione_internal As SqlTypes.SqlBoolean
    Private HO_VP_EreditaCentriCostoDaProprietario_internal As SqlTypes.SqlBoolean
    Private HO_VP_SIDCentroCosto_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDCentroSubCosto_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDCentroSubSubCosto_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDFornitoreSupporto_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDContratto_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDPriorità_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDCopertura_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDTipoGruppoSupporto1_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDTipoGruppoSupporto2_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDGruppoSupporto_internal As SqlTypes.SqlGuid
    Private HO_VP_SIDFornitoreAcquisto_internal As SqlTypes.SqlGuid
    Private HO_VP_NumeroBolla_internal As SqlTypes.SqlString
    Private HO_VP_DataBolla_internal As SqlTypes.SqlDateTime
    Private HO_VP_DataDecorrenzaGaranzia_internal As SqlTypes.SqlDateTime
    ''' <summary>
    ''' SqlByte limits the warranty length to 0 to 255 months; the hardware creation path resets it
    ''' to 0.
    ''' </summary>
    Private HO_VP_DurataGaranziaMesi_internal As SqlTypes.SqlByte
    Private HO_VP_DescrizioneHardware_internal As SqlTypes.SqlString
    Private HO_VP_DataUltimoAggiornamentoAutomatico_internal As SqlTypes.SqlDateTime
    Private HO_VP_DataUltimaLogin_internal As SqlTypes.SqlDateTime
    Private HO_VP_LoginUtente_internal As SqlTypes.SqlString
    Private HO_VP_NomeUtente_internal As SqlTypes.SqlString
    Private HO_VP_AttivaAssistenza_internal As SqlTypes.SqlBoolean
    Private HO_VP_AttivaAggiornamentoAutomatico_internal As SqlTypes.SqlBoolean
    Private HO_VP_NomeSistemaOperativo_internal As SqlTypes.SqlString
    Private HO_VP_VersioneSistemaOperativo_internal As SqlTypes.SqlString
    Private HO_VP_ServicePackSistemaOperativo_internal As SqlTypes.SqlString
    Private HO_VP_LinguaSistemaOperativo_internal As SqlTypes.SqlString
    Private HO_VP_RAM_internal As SqlTypes.SqlInt64
    Private HO_VP_TipoCPU_internal As SqlTypes.SqlString
    Private HO_VP_NumeroCPU_internal As SqlTypes.SqlInt16
    Private HO_VP_NumeroCore_internal As SqlTypes.SqlInt16
    Private HO_VP_NumeroVCPU_internal As SqlTypes.SqlInt16
    Private HO_VP_VelocitàCPU_internal As SqlTypes.SqlInt16
    Private HO_VP_SerialNumber_internal As SqlTypes.SqlString
    Private HO_VP_SerialNumberRilevato_internal As SqlTypes.SqlString
    Private HO_VP_SerialNumber2_internal As SqlTypes.SqlString
    Private HO_VP_VersioneBIOS_internal As SqlTypes.SqlString
    Private HO_VP_DataBIOS_internal As SqlTypes.SqlDateTime
    Private HO_VP_Matricola_internal As SqlTypes.SqlString
    Private HO_VP_MatricolaRilevata_internal As SqlTypes.SqlString
    Private HO_VP_Note_internal As SqlTypes.SqlString
    Private HO_VP_UUID_internal As SqlTypes.SqlGuid
    Private HO_VP_UUIDRilevato_internal As SqlTypes.SqlGuid
    Private HO_VP_DescrizioneProduttoreRilevata_internal As SqlTypes.SqlString
    Private HO_VP_DescrizioneModelloRilevata_internal As SqlTypes.SqlString
    Private HO_VP_SIDFlag1Hardware_internal As SqlTypes.SqlGuid
    Private HO_VP_NoteFlag1Hardware_internal As SqlTypes.SqlString
    Private HO_VP_SIDFlag2Hardware_internal As SqlTypes.SqlGuid
    Private HO_VP_NoteFlag2Hardware_internal As SqlTypes.SqlString
    Private HO_VP_SIDFlag3Hardware_internal As SqlTypes.SqlGuid
    Private HO_VP_NoteFlag3Hardware_internal As SqlTypes.SqlString
    Private HO_VP_IMEI_internal As SqlTypes.SqlString
    Private HO_VP_IMEI2_internal As SqlTypes.SqlString
    Private HO_VP_PUK_internal As SqlTypes.SqlString
    Private HO_VP_PIN_internal As SqlTypes.SqlString
    Private HO_VP_MSISDN_internal As SqlTypes.SqlString
    Private HO_VP_LoginOperatoreModifica_internal As SqlTypes.SqlString
    Private HO_VP_DataModifica_internal As SqlTypes.SqlDateTime
#End Region

#Region "Variabili locali interne"
    ' Dati aggiuntivi oggetto principale
    Private HOO_VP_SIDPostazioneProprietario_internal As SqlTypes.SqlGuid
    ''' <summary>
    ''' Receives ST_SIDOggetto_internal when the ticket's object kind is POSTAZIONE; it keeps its
    ''' previous value for any other kind.
    ''' </summary>
    Private WS_SIDPostazione_internal As SqlTypes.SqlGuid
    Private WS_VP_SIDPostazione_internal As SqlTypes.SqlGuid
    ''' <summary>
    ''' Receives ST_SIDOggetto_internal when the ticket's object kind is SERVIZIO_ENTERPRISE; it
    ''' keeps its previous value for any other kind.
    ''' </summary>
    Private ES_SIDServizioEnterprise_internal As SqlTypes.SqlGuid
    Private ES_VP_SIDServizioEnterprise_internal As SqlTypes.SqlGuid
    ''' <summary>
    ''' Reset to GUID_NULLO by the ticket creation path together with the ST_VP_ fields, even though
    ''' it carries the STC_ prefix.
    ''' </summary>
    Private STC_VP_SIDPostazioneContatto_internal As SqlTypes.SqlGuid
#End Region

#Region "Variabili locali ticket corrente"
    ''' <summary>
    ''' Type, year and number together identify the ticket; InviaMessaggi_TicketCreazione stores all
    ''' three before calling CaricaDatiCorrentiTicketSupporto.
    ''' </summary>
    Private ST_SIDTipoChiamata_internal As SqlTypes.SqlGuid
    Private ST_AnnoRiferimento_internal As SqlTypes.SqlInt16
    Private ST_NumeroChiamata_internal As SqlTypes.SqlInt32

    ''' <summary>
    ''' The Select in InviaMessaggi_TicketCreazione reads ST_TipoOggetto_internal and then copies
    ''' this id into the hardware, workstation or enterprise-service field that matches that kind.
    ''' </summary>
    Private ST_SIDOggetto_internal As SqlTypes.SqlGuid
    Private ST_VP_SIDOggetto_internal As SqlTypes.SqlGuid
    Private ST_TipoOggetto_internal As TipoOggettoChiamata
    Private ST_VP_TipoOggetto_internal As TipoOggettoChiamata

    Private ST_VP_NomeContattoAlternativo_internal As SqlTypes.SqlString
    Private ST_VP_TelefonoContattoAlternativo_internal As SqlTypes.SqlString
    Private ST_VP_EmailContattoAlternativo_internal As SqlTypes.SqlString
    Private ST_VP_IndirizzoContattoAlternativo_internal As SqlTypes.SqlString
    Private ST_VP_NoteContattoAlternativo_internal As SqlTypes.SqlString
    Private ST_VP_SIDFornitoreSupporto_internal As SqlTypes.SqlGuid
    Private ST_VP_SIDContratto_internal As SqlTypes.SqlGuid
    Private ST_VP_SIDPriorità_internal As SqlTypes.SqlGuid
    Private ST_VP_SIDCopertura_internal As SqlTypes.SqlGuid
    Private ST_VP_CodiceChiamataEsterna_internal As SqlTypes.SqlString
    Private ST_VP_DataScadenzaAttività_internal As SqlTypes.SqlDateTime
    ''' <summary>
    ''' A plain Byte, not an SqlTypes value, so it has no null state; the ticket creation path sets
    ''' it to 0.
    ''' </summary>
    Private ST_VP_PercentualeCompletamento_internal As Byte
    Private ST_VP_SIDTipoProblema1_internal As SqlTypes.SqlGuid
    Private ST_VP_SIDTipoProblema2_internal As SqlTypes.SqlGuid
    Private ST_VP_SIDTipoProblema3_internal As SqlTypes.SqlGuid
    Private ST_VP_TitoloProblema_internal As SqlTypes.SqlString
    Private ST_VP_NoteProblema_internal As SqlTypes.SqlString
    Private ST_VP_SIDTipoGruppoSupporto1_internal As SqlTypes.SqlGuid
    Private ST_VP_SIDTipoGruppoSupporto2_internal As SqlTypes.SqlGuid
    Private ST_VP_SIDGruppoSupporto_internal As SqlTypes.SqlGuid
    Private ST_VP_LoginOperatoreSospensione_internal As SqlTypes.SqlString
    Private ST_VP_DataSospensione_internal As SqlTypes.SqlDateTime
    Private ST_VP_SIDSospensione_internal As SqlTypes.SqlGuid
    Private ST_VP_SIDFlag1_internal As SqlTypes.SqlGuid
    Private ST_VP_NoteFlag1_internal As SqlTypes.SqlString
    Private ST_VP_SIDFlag2_internal As SqlTypes.SqlGuid
    Private ST_VP_NoteFlag2_internal As SqlTypes.SqlString
    Private ST_VP_SIDFlag3_internal As SqlTypes.SqlGuid
    Private ST_VP_NoteFlag3_internal As SqlTypes.SqlString
    Private ST_VP_LoginOperatoreModifica_internal As SqlTypes.SqlString
    Private ST_VP_DataModifica_internal As SqlTypes.SqlDateTime
#End Region

#End Region


#Region "Metodi di aggiunta eventi"

    ''' <summary>
    ''' Inserisce nella coda tutti i messaggi da inviare al seguito della creazione del nuovo oggetto hardware indicato.
    ''' </summary>
    Public Function InviaMessaggi_OggettoHardwareCreazione(ByVal GUIDConnettore As Guid, ByVal SIDHardware As Guid) As Boolean
        ' Fixed event key for the template lookup below; the object kind for that lookup is always
        ' OGGETTO_HARDWARE.
        Const TipoEvento As MailTipoEvento = MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE
        ' Starts as False, but every branch of the template check assigns it before the return.
        Dim EsitoTutti As Boolean = False
        Dim DestinatariA As String = ""
        Dim DestinatariW As String = ""
        Dim DestinatariP As String = ""
        Dim Bloccato As Boolean
        Dim Ignorato As Boolean
        Dim Rimuovibile As Boolean = False
        Dim Oggetto As String = ""
        Dim Corpo As String = ""
        Dim Oggetto_ConMacro As String = ""
        Dim Corpo_ConMacro As String = ""
        Dim ParametroTemplate1 As String = ""
        Dim ParametroTemplate2 As String = ""
        Dim InviaSubito As Boolean
        ' Read once, so the immediate-send choice is fixed for the single enqueue this method can
        ' make.
        InviaSubito = InviaMailSubito()
        ' Stored before CaricaDatiOggettoHardware is called, so the loader runs with the new
        ' hardware's id already in place.
        HO_SIDHardware_internal = SIDHardware
        ' Carico dati oggetto hardware
        CaricaDatiOggettoHardware()
        ' Carico valori predefiniti
        HO_VP_DominioWorkgroup_internal = ""
        ' Every HO_VP_ field, plus HOO_VP_SIDPostazioneProprietario_internal, gets a neutral value
        ' instead of loaded data. Fields persist on the instance between calls, so this stops
        ' values from an earlier call on the same object from reaching template expansion.
        HO_VP_NomeNetBIOS_internal = ""
        HO_VP_SIDTipoHardware_internal = GUID_NULLO
        HO_VP_SIDProduttoreHardware_internal = GUID_NULLO
        HO_VP_SIDModelloHardware_internal = GUID_NULLO
        HO_VP_EreditaProprietarioDaPostazione_internal = False
        HO_VP_EreditaCentriCostoDaProprietario_internal = False
        HOO_VP_SIDPostazioneProprietario_internal = GUID_NULLO
        HO_VP_SIDCentroCosto_internal = GUID_NULLO
        HO_VP_SIDCentroSubCosto_internal = GUID_NULLO
        HO_VP_SIDCentroSubSubCosto_internal = GUID_NULLO
        HO_VP_SIDFornitoreSupporto_internal = GUID_NULLO
        HO_VP_SIDContratto_internal = GUID_NULLO
        HO_VP_SIDPriorità_internal = GUID_NULLO
        HO_VP_SIDCopertura_internal = GUID_NULLO
        HO_VP_SIDTipoGruppoSupporto1_internal = GUID_NULLO
        HO_VP_SIDTipoGruppoSupporto2_internal = GUID_NULLO
        HO_VP_SIDGruppoSupporto_internal = GUID_NULLO
        HO_VP_SIDFornitoreAcquisto_internal = GUID_NULLO
        HO_VP_NumeroBolla_internal = ""
        ' Date fields get DATA_DUMMY rather than SqlDateTime.Null, the same placeholder the ticket
        ' path uses for its dates.
        HO_VP_DataBolla_internal = DATA_DUMMY
        HO_VP_DataDecorrenzaGaranzia_internal = DATA_DUMMY
        HO_VP_DurataGaranziaMesi_internal = 0
        HO_VP_DescrizioneHardware_internal = ""
        HO_VP_DataUltimoAggiornamentoAutomatico_internal = DATA_DUMMY
        HO_VP_AttivaAssistenza_internal = False
        HO_VP_AttivaAggiornamentoAutomatico_internal = False
        HO_VP_DominioWorkgroup_internal = ""
        HO_VP_NomeNetBIOS_internal = ""
        HO_VP_DataUltimaLogin_internal = DATA_DUMMY
        HO_VP_LoginUtente_internal = ""
        HO_VP_NomeUtente_internal = ""
        HO_VP_NomeSistemaOperativo_internal = ""
        HO_VP_VersioneSistemaOperativo_internal = ""
        HO_VP_ServicePackSistemaOperativo_internal = ""
        HO_VP_LinguaSistemaOperativo_internal = ""
        HO_VP_RAM_internal = 0
        HO_VP_TipoCPU_internal = ""
        HO_VP_NumeroCPU_internal = 0
        HO_VP_NumeroCore_internal = 0
        HO_VP_NumeroVCPU_internal = 0
        HO_VP_VelocitàCPU_internal = 0
        HO_VP_Matricola_internal = ""
        HO_VP_MatricolaRilevata_internal = ""
        HO_VP_SerialNumber_internal = ""
        HO_VP_SerialNumberRilevato_internal = ""
        HO_VP_SerialNumber2_internal = ""
        HO_VP_UUID_internal = GUID_NULLO
        HO_VP_UUIDRilevato_internal = GUID_NULLO
        HO_VP_Note_internal = ""
        HO_VP_VersioneBIOS_internal = ""
        HO_VP_DataBIOS_internal = DATA_DUMMY
        HO_VP_DescrizioneProduttoreRilevata_internal = ""
        HO_VP_DescrizioneModelloRilevata_internal = ""
        HO_VP_SIDFlag1Hardware_internal = GUID_NULLO
        HO_VP_NoteFlag1Hardware_internal = ""
        HO_VP_SIDFlag2Hardware_internal = GUID_NULLO
        HO_VP_NoteFlag2Hardware_internal = ""
        HO_VP_SIDFlag3Hardware_internal = GUID_NULLO
        HO_VP_NoteFlag3Hardware_internal = ""
        HO_VP_IMEI_internal = ""
        HO_VP_IMEI2_internal = ""
        HO_VP_PUK_internal = ""
        HO_VP_PIN_internal = ""
        HO_VP_MSISDN_internal = ""
        HO_VP_LoginOperatoreModifica_internal = ""
        HO_VP_DataModifica_internal = DATA_DUMMY
        ' Considera dati come caricati
        HO_SwDatiOggettoHardwareCaricati = True
        ' Both flags are set before CalcolaTemplateAssetCorrente, so any check of them during
        ' template calculation finds the current and VP hardware fields already filled.
        HO_VP_SwDatiOggettoHardwareCaricati = True
        ' Carico template messaggio
        If CalcolaTemplateAssetCorrente(TipoEvento, TipoOggettoChiamata.OGGETTO_HARDWARE, MailTipoInvio.INVIO_PERSONALIZZATO, Bloccato, Ignorato, Rimuovibile, DestinatariA, DestinatariW, DestinatariP, Oggetto, Corpo, ParametroTemplate1, ParametroTemplate2) Then
            ' Messaggio trovato
            If Not Bloccato And Not Ignorato Then
                ' Non deve essere bloccato o ignorato ==> Aggiungilo alla coda della posta uscita
                Oggetto_ConMacro = EspandiTemplate(Oggetto, ParametroTemplate1, ParametroTemplate2, Rimuovibile)
                ' Subject and body are expanded separately, with the same two template parameters
                ' and Rimuovibile, then enqueued with the recipient lists from the lookup. Because
                ' Not binds tighter than And, a template is used only when Bloccato and Ignorato
                ' are both False.
                Corpo_ConMacro = EspandiTemplate(Corpo, ParametroTemplate1, ParametroTemplate2, Rimuovibile)
                ' The result comes straight from the enqueue, so a failed enqueue is the only way
                ' this method returns False.
                EsitoTutti = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, DestinatariA, DestinatariW, DestinatariP, Oggetto_ConMacro, Corpo_ConMacro, Rimuovibile, InviaSubito)
            Else
                ' Messaggio bloccato o ignorato ==> Esito positivo in quanto ignorato volutamente.
                EsitoTutti = True
            End If
        Else
            ' Messaggio non trovato ==> Esito positivo.
            EsitoTutti = True
        End If
        Return EsitoTutti
    End Function

    ''' <summary>
    ''' Inserisce nella coda tutti i messaggi da inviare al seguito della creazione del nuovo ticket di supporto indicato.
    ''' </summary>
    Public Function InviaMessaggi_TicketCreazione(ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As Boolean
        ' One event key, TICKET_APERTURA, serves all four template lookups below; they differ only
        ' in the MailTipoInvio mode.
        Const TipoEvento As MailTipoEvento = MailTipoEvento.TICKET_APERTURA
        Dim EsitoTutti As Boolean = False
        ' These output variables are shared by the four lookups, so each lookup reuses the same
        ' locals for its flags, recipients, subject and body.
        Dim Bloccato As Boolean = False
        Dim Ignorato As Boolean = False
        Dim Rimuovibile As Boolean = False
        Dim DestinatariA As String = ""
        Dim DestinatariW As String = ""
        Dim DestinatariP As String = ""
        Dim Oggetto As String = ""
        Dim Corpo As String = ""
        Dim ParametroTemplate1 As String = ""
        Dim ParametroTemplate2 As String = ""
        Dim Oggetto_ConMacro As String = ""
        Dim Corpo_ConMacro As String = ""
        ' One outcome per send mode, combined at the end; each starts False, but every branch
        ' assigns it.
        Dim EsitoMessaggioAdmin As Boolean = False
        Dim EsitoMessaggioUtente As Boolean = False
        Dim EsitoMessaggioGruppo As Boolean = False
        Dim EsitoMessaggioCondivisione As Boolean = False
        Dim InviaSubito As Boolean
        Dim Condivisioni As String
        ' Read once and reused for all four enqueues, so every message of this ticket uses the
        ' same immediate-send choice.
        InviaSubito = InviaMailSubito()
        Condivisioni = ""
        ' Carico dati ticket
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        ' Runs after the three key fields are stored, so the loader works with the new ticket's
        ' key.
        CaricaDatiCorrentiTicketSupporto()
        ' Carico i dati del precedente generico
        ST_VP_TipoOggetto_internal = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' The ST_VP_ fields and STC_VP_SIDPostazioneContatto_internal are reset to neutral values,
        ' and the VP object kind is set to OGGETTO_PREDEFINITO_O_NESSUNO. This keeps earlier calls
        ' on this instance from leaving data behind.
        ST_VP_SIDOggetto_internal = GUID_NULLO
        STC_VP_SIDPostazioneContatto_internal = GUID_NULLO
        ST_VP_NomeContattoAlternativo_internal = ""
        ST_VP_TelefonoContattoAlternativo_internal = ""
        ST_VP_EmailContattoAlternativo_internal = ""
        ST_VP_IndirizzoContattoAlternativo_internal = ""
        ST_VP_NoteContattoAlternativo_internal = ""
        ST_VP_SIDTipoProblema1_internal = GUID_NULLO
        ST_VP_SIDTipoProblema2_internal = GUID_NULLO
        ST_VP_SIDTipoProblema3_internal = GUID_NULLO
        ST_VP_TitoloProblema_internal = ""
        ST_VP_NoteProblema_internal = ""
        ST_VP_SIDFornitoreSupporto_internal = GUID_NULLO
        ST_VP_SIDContratto_internal = GUID_NULLO
        ST_VP_SIDPriorità_internal = GUID_NULLO
        ST_VP_SIDCopertura_internal = GUID_NULLO
        ST_VP_CodiceChiamataEsterna_internal = ""
        ST_VP_DataScadenzaAttività_internal = DATA_DUMMY
        ' Zero is the neutral completion value; the field is a Byte, so there is no null to use
        ' instead.
        ST_VP_PercentualeCompletamento_internal = 0
        ST_VP_SIDTipoGruppoSupporto1_internal = GUID_NULLO
        ST_VP_SIDTipoGruppoSupporto2_internal = GUID_NULLO
        ST_VP_SIDGruppoSupporto_internal = GUID_NULLO
        ST_VP_DataSospensione_internal = DATA_DUMMY
        ST_VP_LoginOperatoreSospensione_internal = ""
        ST_VP_SIDSospensione_internal = GUID_NULLO
        ST_VP_SIDFlag1_internal = GUID_NULLO
        ST_VP_NoteFlag1_internal = ""
        ST_VP_SIDFlag2_internal = GUID_NULLO
        ST_VP_NoteFlag2_internal = ""
        ST_VP_SIDFlag3_internal = GUID_NULLO
        ST_VP_NoteFlag3_internal = ""
        ST_VP_LoginOperatoreModifica_internal = ""
        ST_VP_DataModifica_internal = DATA_DUMMY
        ' Dispatches on the object kind loaded with the ticket. A hardware object has its id
        ' copied and its data loaded. Any kind not listed leaves the object fields unchanged,
        ' because the Select has no Case Else.
        Select Case ST_TipoOggetto_internal
            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                ' As in the hardware creation path, the id must be in HO_SIDHardware_internal
                ' before CaricaDatiOggettoHardware runs.
                HO_SIDHardware_internal = ST_SIDOggetto_internal
                CaricaDatiOggettoHardware()
            Case TipoOggettoChiamata.POSTAZIONE
                ' For a workstation or an enterprise service only the id is recorded here.
                WS_SIDPostazione_internal = ST_SIDOggetto_internal

            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                ES_SIDServizioEnterprise_internal = ST_SIDOggetto_internal

        End Select
        Select Case ST_VP_TipoOggetto_internal
            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                HO_VP_SIDHardware_internal = ST_VP_SIDOggetto_internal
                CaricaDatiOggettoHardware_ValoriPrecedenti()
            Case TipoOggettoChiamata.POSTAZIONE
                WS_VP_SIDPostazione_internal = ST_VP_SIDOggetto_internal

            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                ES_VP_SIDServizioEnterprise_internal = ST_VP_SIDOggetto_internal

        End Select
        ' First send mode, INVIO_PERSONALIZZATO. Me.ST_TipoOggetto passes the ticket's object
        ' kind, so the template found can vary with the kind of object the ticket refers to.
        If CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, MailTipoInvio.INVIO_PERSONALIZZATO, Bloccato, Ignorato, Rimuovibile, DestinatariA, DestinatariW, DestinatariP, Oggetto, Corpo, ParametroTemplate1, ParametroTemplate2) Then
            ' Messaggio trovato
            If Not Bloccato And Not Ignorato Then
                ' Non deve essere bloccato o ignorato ==> Aggiungilo alla coda della posta uscita
                Oggetto_ConMacro = EspandiTemplate(Oggetto, ParametroTemplate1, ParametroTemplate2, Rimuovibile)
                Corpo_ConMacro = EspandiTemplate(Corpo, ParametroTemplate1, ParametroTemplate2, Rimuovibile)
                ' Recipients come only from the template lookup; this mode adds no addresses from
                ' the ticket.
                EsitoMessaggioAdmin = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, DestinatariA, DestinatariW, DestinatariP, Oggetto_ConMacro, Corpo_ConMacro, Rimuovibile, InviaSubito)
            Else
                ' Messaggio bloccato o ignorato ==> Esito positivo in quanto ignorato volutamente.
                EsitoMessaggioAdmin = True
            End If
        Else
            ' Messaggio non trovato ==> Esito positivo.
            EsitoMessaggioAdmin = True
        End If
        ' Messaggio all'utente
        If CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, MailTipoInvio.INVIO_A_UTENTE, Bloccato, Ignorato, Rimuovibile, DestinatariA, DestinatariW, DestinatariP, Oggetto, Corpo, ParametroTemplate1, ParametroTemplate2) Then
            ' Messaggio trovato
            If Not Bloccato And Not Ignorato Then
                ' Non deve essere bloccato o ignorato ==> Aggiungilo alla coda della posta uscita
                Oggetto_ConMacro = EspandiTemplate(Oggetto, ParametroTemplate1, ParametroTemplate2, Rimuovibile)
                ' The user message adds ticket-specific addresses to the front of the template's
                ' To list after expanding the text, so the expansion itself does not depend on
                ' these extra addresses.
                Corpo_ConMacro = EspandiTemplate(Corpo, ParametroTemplate1, ParametroTemplate2, Rimuovibile)
                ' Aggiungo contatto alternativo indicato nel ticket
                If ST_EmailContattoAlternativo.Trim <> "" Then
                    ' Only the trimmed alternative e-mail is added. With template list "T" and
                    ' alternative e-mail " C ", the result is "C; T". If the template list is
                    ' empty, the result is "C; " with a trailing separator.
                    DestinatariA = ST_EmailContattoAlternativo.Trim & "; " & DestinatariA
                End If
                ' Aggiungo la persona corrispondente alla postazione indicata nel ticket
                If STC_SIDPostazioneContatto <> GUID_NULLO Then
                    ' Runs after the alternative contact is added, so the workstation contact ends
                    ' up first, for example "P; C; T". It is skipped when the ticket has no
                    ' contact workstation, meaning STC_SIDPostazioneContatto equals GUID_NULLO.
                    DestinatariA = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & DestinatariA
                End If
                ' Enqueued whatever the recipient lists hold; unlike the shared-notification mode,
                ' there is no blank check here.
                EsitoMessaggioUtente = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, DestinatariA, DestinatariW, DestinatariP, Oggetto_ConMacro, Corpo_ConMacro, Rimuovibile, InviaSubito)
            Else
                ' Messaggio bloccato o ignorato ==> Esito positivo in quanto ignorato volutamente.
                EsitoMessaggioUtente = True
            End If
        Else
            ' Messaggio non trovato ==> Esito positivo.
            EsitoMessaggioUtente = True
        End If
        ' Messaggio al gruppo di supporto
        If CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO, Bloccato, Ignorato, Rimuovibile, DestinatariA, DestinatariW, DestinatariP, Oggetto, Corpo, ParametroTemplate1, ParametroTemplate2) Then
            ' Messaggio trovato
            If Not Bloccato And Not Ignorato Then
                ' Non deve essere bloccato o ignorato ==> Aggiungilo alla coda della posta uscita
                Oggetto_ConMacro = EspandiTemplate(Oggetto, ParametroTemplate1, ParametroTemplate2, Rimuovibile)
                ' Group addresses come from the ticket's current support group fields and the
                ' organisation in GB_SIDOrganizzazione. They are added to the front without a
                ' blank check, so an empty expansion with template list "T" gives "; T".
                Corpo_ConMacro = EspandiTemplate(Corpo, ParametroTemplate1, ParametroTemplate2, Rimuovibile)
                ' Aggiungo gli indirizzi Email del gruppo supporto
                DestinatariA = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & DestinatariA
                ' Group outcome; a failure here does not stop the shared-notification step that
                ' follows.
                EsitoMessaggioGruppo = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, DestinatariA, DestinatariW, DestinatariP, Oggetto_ConMacro, Corpo_ConMacro, Rimuovibile, InviaSubito)
            Else
                ' Messaggio bloccato o ignorato ==> Esito positivo in quanto ignorato volutamente.
                EsitoMessaggioGruppo = True
            End If
        Else
            ' Messaggio non trovato ==> Esito positivo.
            EsitoMessaggioGruppo = True
        End If
        ' Messaggio al gruppo delle notifiche condivise
        If CalcolaTemplateTicketCorrente(TipoEvento, Me.ST_TipoOggetto, MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE, Bloccato, Ignorato, Rimuovibile, DestinatariA, DestinatariW, DestinatariP, Oggetto, Corpo, ParametroTemplate1, ParametroTemplate2) Then
            ' Messaggio trovato
            If Not Bloccato And Not Ignorato Then
                ' Non deve essere bloccato o ignorato ==> Aggiungilo alla coda della posta uscita
                Oggetto_ConMacro = EspandiTemplate(Oggetto, ParametroTemplate1, ParametroTemplate2, Rimuovibile)
                ' The share list comes from AggiungiCondivisioniChiamataACampoInvio, which is
                ' called only when this mode has a usable template.
                Corpo_ConMacro = EspandiTemplate(Corpo, ParametroTemplate1, ParametroTemplate2, Rimuovibile)
                ' Aggiungo le persone in condivisione indicate
                Condivisioni = AggiungiCondivisioniChiamataACampoInvio()
                ' A blank share list leaves the template recipients unchanged; otherwise it goes
                ' in front, as in "S; T".
                If Condivisioni.Trim <> "" Then
                    DestinatariA = Condivisioni & "; " & DestinatariA
                End If
                ' Only this mode checks that at least one of the To, W or P lists is non-blank
                ' before enqueueing; all three blank means nothing is queued.
                If DestinatariA.Trim <> "" Or DestinatariW.Trim <> "" Or DestinatariP.Trim <> "" Then
                    EsitoMessaggioCondivisione = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, DestinatariA, DestinatariW, DestinatariP, Oggetto_ConMacro, Corpo_ConMacro, Rimuovibile, InviaSubito)
                Else
                    ' No recipients counts as success, just like a missing or suppressed template.
                    EsitoMessaggioCondivisione = True
                End If
            Else
                ' Messaggio bloccato o ignorato ==> Esito positivo in quanto ignorato volutamente.
                EsitoMessaggioCondivisione = True
            End If
        Else
            ' Messaggio non trovato ==> Esito positivo.
            EsitoMessaggioCondivisione = True
        End If
        ' Esito positivo solo se tutti gli invii sono andati a buon fine
        If EsitoMessaggioAdmin And EsitoMessaggioUtente And EsitoMessaggioGruppo And EsitoMessaggioCondivisione Then
            ' All four enqueues have already been attempted whatever the earlier results were, so
            ' one False makes the whole call return False even though the other messages were
            ' already handed to the queue.
            EsitoTutti = True
        Else
            EsitoTutti = False
        End If
        ' True means every mode either enqueued successfully or had nothing to send.
        Return EsitoTutti
    End Function


#End Region

End Class

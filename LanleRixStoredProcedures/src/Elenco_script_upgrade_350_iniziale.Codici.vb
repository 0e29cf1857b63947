''' <summary>
''' Codes the 3.5.0 initial upgrade steps write into the tables. The mail settings of 3.0 become
''' rows of ConfigurazioneMailModelliMessaggio, whose TipoEvento, TipoInvio and TipoOggetto columns
''' hold MailTipoEvento, MailTipoInvio and TipoOggettoChiamata values. The log rows written for the
''' old suspension notes still carry the 3.0 field codes (CodiceCampoModificatoInChiamata250); the
''' final step TraduciCodiciModificaChiamata turns them into the 3.5 codes.
''' </summary>
Partial Module Elenco_script_upgrade_350_iniziale

    Private Const TipoEventoEmailInfo_EventoInserimentoCarico As Byte = MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE
    Private Const TipoEventoEmailInfo_EventoAperturaChiamata As Byte = MailTipoEvento.TICKET_APERTURA
    Private Const TipoEventoEmailInfo_EventoAssegnazioneChiamata As Byte = MailTipoEvento.TICKET_ASSEGNAZIONE_A_OPERATORE
    Private Const TipoEventoEmailInfo_EventoSospensioneChiamata As Byte = MailTipoEvento.TICKET_SOSPENSIONE
    Private Const TipoEventoEmailInfo_EventoRiattivazioneChiamata As Byte = MailTipoEvento.TICKET_RIATTIVAZIONE
    Private Const TipoEventoEmailInfo_EventoChiusuraChiamata As Byte = MailTipoEvento.TICKET_CHIUSURA

    Private Const TipoInvioMessaggioEmail_SuIndirizzoFisso As Byte = MailTipoInvio.INVIO_PERSONALIZZATO
    Private Const TipoInvioMessaggioEmail_All_Utente As Byte = MailTipoInvio.INVIO_A_UTENTE
    Private Const TipoInvioMessaggioEmail_All_Operatori As Byte = MailTipoInvio.INVIO_A_OPERATORE
    Private Const TipoInvioMessaggioEmail_All_GruppoSupporto As Byte = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO

    Private Const TipoOggettoMessaggioEmail_InfoApertura As Byte = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO

    Private Const CodiceCampoStoricoChiamataSospensioneSID As Byte = CodiceCampoModificatoInChiamata250.CampoSIDSospensione
    Private Const CodiceCampoStoricoChiamataSospensioneNote As Byte = CodiceCampoModificatoInChiamata250.CampoNoteSospensione

End Module

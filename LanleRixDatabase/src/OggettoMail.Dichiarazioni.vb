''' <summary>
''' The declarations of OggettoMail: group prefixes and separators of the template tokens, the
''' TOKEN_ names (each the group code followed by the field name, as EspandiToken and its handlers
''' compare them), the connection state and the backing fields of the properties (X_internal for
''' property X, with its Sw..._internal loaded flags).
''' </summary>
Partial Friend Class OggettoMail
    ''' <summary>
    ''' Group codes that open every token name of their group. The text after the code is the field
    ''' name: "ST_" plus "NumeroChiamata" gives the token ST_NumeroChiamata. Each code ends in an
    ''' underscore, and that underscore is what keeps the codes apart when a name is tested against
    ''' them.
    ''' </summary>
    Private Const GB As String = "GB_"
    ''' <summary>
    ''' "ES_" and "ESO_" share their first two letters. Because of the underscore,
    ''' "ESO_DataCreazione" does not start with "ES_": its third character is "O", not "_". If the
    ''' underscore were dropped from either constant, every ESO_ name would also match the ES code.
    ''' </summary>
    Private Const ES As String = "ES_"
    Private Const ESO As String = "ESO_"
    ''' <summary>
    ''' The same rule holds for WS and WSM. "WSM_Telefono" does not begin with "WS_", because its
    ''' third character is "M". A test on the WS code therefore never captures a WSM name, whatever
    ''' order the tests run in.
    ''' </summary>
    Private Const WS As String = "WS_"
    Private Const WSM As String = "WSM_"
    ''' <summary>
    ''' "HOO_" against "HO_": the third character of "HOO_SIDPiano" is "O", so the name matches only
    ''' the HOO code and never HO.
    ''' </summary>
    Private Const HO As String = "HO_"
    Private Const HOO As String = "HOO_"
    ''' <summary>
    ''' "ST_", "STC_" and "STS_" all begin with "ST". Still, "STC_Ruolo" and "STS_EMail" fail a test
    ''' for "ST_" because their third character is a letter, not the underscore. The three groups
    ''' stay separate only while each constant keeps its underscore.
    ''' </summary>
    Private Const ST As String = "ST_"
    Private Const STC As String = "STC_"
    Private Const STS As String = "STS_"
    ''' <summary>
    ''' Opening and closing marks of a token in a template: two characters each.
    ''' </summary>
    Private ReadOnly SEPARATORE_INIZIALE As String = "[["
    ''' <summary>
    ''' Both marks are instance fields set at declaration, so each OggettoMail holds its own copy
    ''' from construction on. With two characters on each side, the name inside a token is the token
    ''' text minus four characters. For example, "[[GB_SIDOrganizzazione]]" is 24 characters, and
    ''' the name starts at index 2 and runs for 20. Changing either mark to a different length
    ''' shifts every such offset.
    ''' </summary>
    Private ReadOnly SEPARATORE_FINALE As String = "]]"

    ''' <summary>
    ''' Texts of ST_DescrizioneTipoOggetto for each TipoOggettoChiamata.
    ''' </summary>
    Private Const DESCRIZIONE_TIPO_OGGETTO_OGGETTO_PREDEFINITO As String = "Oggetto predefinito"
    ''' <summary>
    ''' These are Const rather than ReadOnly, so the compiler puts the text in place at each use.
    ''' Being Private, the four texts cannot be reached by any code outside OggettoMail.
    ''' </summary>
    Private Const DESCRIZIONE_TIPO_OGGETTO_OGGETTO_HARDWARE As String = "Oggetto hardware"
    Private Const DESCRIZIONE_TIPO_OGGETTO_POSTAZIONE As String = "Postazione"
    Private Const DESCRIZIONE_TIPO_OGGETTO_SERVIZIO_ENTERPRISE As String = "Servizio enterprise"

    ''' <summary>
    ''' Token names are Public ReadOnly instance fields, not Const, so they can be assigned only at
    ''' declaration or in a constructor, and every instance carries its own copies. Each value
    ''' equals the field name without "TOKEN_": TOKEN_ES_Note holds "ES_Note". A new token should
    ''' keep that match, so the name a template carries and the string a handler compares against
    ''' stay the same. Entries run by group code in alphabetical order, ignoring case inside each
    ''' group, and the _VP_ names of a group follow its plain ones.
    ''' </summary>
    Public ReadOnly TOKEN_ES_AttivaAssistenza As String = "ES_AttivaAssistenza"
    Public ReadOnly TOKEN_ES_DataCreazione As String = "ES_DataCreazione"
    Public ReadOnly TOKEN_ES_DataModifica As String = "ES_DataModifica"
    Public ReadOnly TOKEN_ES_DataScadenzaContratto As String = "ES_DataScadenzaContratto"
    Public ReadOnly TOKEN_ES_DescrizioneCentroCosto As String = "ES_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_ES_DescrizioneCentroSubCosto As String = "ES_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_ES_DescrizioneCentroSubSubCosto As String = "ES_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_ES_DescrizioneContratto As String = "ES_DescrizioneContratto"
    Public ReadOnly TOKEN_ES_DescrizioneCopertura As String = "ES_DescrizioneCopertura"
    Public ReadOnly TOKEN_ES_DescrizioneEstesaServizioEnterprise As String = "ES_DescrizioneEstesaServizioEnterprise"
    Public ReadOnly TOKEN_ES_DescrizioneFlag1ServizioEnterprise As String = "ES_DescrizioneFlag1ServizioEnterprise"
    Public ReadOnly TOKEN_ES_DescrizioneFlag2ServizioEnterprise As String = "ES_DescrizioneFlag2ServizioEnterprise"
    Public ReadOnly TOKEN_ES_DescrizioneFlag3ServizioEnterprise As String = "ES_DescrizioneFlag3ServizioEnterprise"
    Public ReadOnly TOKEN_ES_DescrizioneFornitoreSupporto As String = "ES_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_ES_DescrizioneGruppoDiServizi As String = "ES_DescrizioneGruppoDiServizi"
    Public ReadOnly TOKEN_ES_DescrizioneGruppoSupporto As String = "ES_DescrizioneGruppoSupporto"
    ''' <summary>
    ''' The name contains the accented letter "à". "ES_DescrizionePriorita" with a plain "a" is a
    ''' different string, so a template must carry the accented form. The same holds for every
    ''' Priorità, VelocitàCPU and DataScadenzaAttività name in this list.
    ''' </summary>
    Public ReadOnly TOKEN_ES_DescrizionePriorità As String = "ES_DescrizionePriorità"
    Public ReadOnly TOKEN_ES_DescrizioneServizioEnterprise As String = "ES_DescrizioneServizioEnterprise"
    Public ReadOnly TOKEN_ES_DescrizioneTipoGruppoSupporto1 As String = "ES_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_ES_DescrizioneTipoGruppoSupporto2 As String = "ES_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_ES_eMailFornitoreSupporto As String = "ES_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_ES_eMailGruppoSupporto As String = "ES_eMailGruppoSupporto"
    ''' <summary>
    ''' ES_Health is the start of ES_HealthDescription and ES_HealthThreshold. The name between the
    ''' marks must therefore be compared whole: a test that only checks how the text begins would
    ''' take "ES_HealthThreshold" for ES_Health.
    ''' </summary>
    Public ReadOnly TOKEN_ES_Health As String = "ES_Health"
    Public ReadOnly TOKEN_ES_HealthDescription As String = "ES_HealthDescription"
    Public ReadOnly TOKEN_ES_HealthThreshold As String = "ES_HealthThreshold"
    ''' <summary>
    ''' "_Immagine64" is part of the name itself. The token a template must contain is
    ''' "ES_IconaServizioEnterprise_Immagine64", suffix included. Its backing field has the same
    ''' form with "_internal" appended.
    ''' </summary>
    Public ReadOnly TOKEN_ES_IconaServizioEnterprise_Immagine64 As String = "ES_IconaServizioEnterprise_Immagine64"
    Public ReadOnly TOKEN_ES_IndirizzoFornitoreSupporto As String = "ES_IndirizzoFornitoreSupporto"
    ''' <summary>
    ''' Each operator login comes as three names: plain, _Descrizione and _Immagine64. Each is a
    ''' separate token, and the two suffixed ones have their own backing field and loaded flag, so a
    ''' template may use any of them alone. As with Health, the plain name is the beginning of the
    ''' other two, so only a whole-name comparison tells them apart.
    ''' </summary>
    Public ReadOnly TOKEN_ES_LoginOperatoreCreazione As String = "ES_LoginOperatoreCreazione"
    Public ReadOnly TOKEN_ES_LoginOperatoreCreazione_Descrizione As String = "ES_LoginOperatoreCreazione_Descrizione"
    Public ReadOnly TOKEN_ES_LoginOperatoreCreazione_Immagine64 As String = "ES_LoginOperatoreCreazione_Immagine64"
    Public ReadOnly TOKEN_ES_LoginOperatoreModifica As String = "ES_LoginOperatoreModifica"
    Public ReadOnly TOKEN_ES_LoginOperatoreModifica_Descrizione As String = "ES_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_ES_LoginOperatoreModifica_Immagine64 As String = "ES_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_ES_MinutiChiusura As String = "ES_MinutiChiusura"
    Public ReadOnly TOKEN_ES_MinutiPrimaAssegnazione As String = "ES_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_ES_MinutiPrimaLavorazione As String = "ES_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_ES_Note As String = "ES_Note"
    Public ReadOnly TOKEN_ES_NoteContratto As String = "ES_NoteContratto"
    Public ReadOnly TOKEN_ES_NoteFlag1ServizioEnterprise As String = "ES_NoteFlag1ServizioEnterprise"
    Public ReadOnly TOKEN_ES_NoteFlag2ServizioEnterprise As String = "ES_NoteFlag2ServizioEnterprise"
    Public ReadOnly TOKEN_ES_NoteFlag3ServizioEnterprise As String = "ES_NoteFlag3ServizioEnterprise"
    Public ReadOnly TOKEN_ES_NoteFornitoreSupporto As String = "ES_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_ES_NumeroTicketMax As String = "ES_NumeroTicketMax"
    Public ReadOnly TOKEN_ES_NumeroTicketResidui As String = "ES_NumeroTicketResidui"
    Public ReadOnly TOKEN_ES_NumeroTicketUsati As String = "ES_NumeroTicketUsati"
    ''' <summary>
    ''' The SID names stand beside the Descrizione names of the same item, for example
    ''' ES_SIDContratto next to ES_DescrizioneContratto. Their backing fields, such as
    ''' ES_SIDContratto_internal, are SqlGuid, while the descriptions are text fields.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDCentroCosto As String = "ES_SIDCentroCosto"
    Public ReadOnly TOKEN_ES_SIDCentroSubCosto As String = "ES_SIDCentroSubCosto"
    Public ReadOnly TOKEN_ES_SIDCentroSubSubCosto As String = "ES_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_ES_SIDContratto As String = "ES_SIDContratto"
    Public ReadOnly TOKEN_ES_SIDCopertura As String = "ES_SIDCopertura"
    Public ReadOnly TOKEN_ES_SIDFlag1ServizioEnterprise As String = "ES_SIDFlag1ServizioEnterprise"
    Public ReadOnly TOKEN_ES_SIDFlag2ServizioEnterprise As String = "ES_SIDFlag2ServizioEnterprise"
    Public ReadOnly TOKEN_ES_SIDFlag3ServizioEnterprise As String = "ES_SIDFlag3ServizioEnterprise"
    Public ReadOnly TOKEN_ES_SIDFornitoreSupporto As String = "ES_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_ES_SIDGruppoDiServizi As String = "ES_SIDGruppoDiServizi"
    Public ReadOnly TOKEN_ES_SIDGruppoSupporto As String = "ES_SIDGruppoSupporto"
    Public ReadOnly TOKEN_ES_SIDPriorità As String = "ES_SIDPriorità"
    Public ReadOnly TOKEN_ES_SIDServizioEnterprise As String = "ES_SIDServizioEnterprise"
    Public ReadOnly TOKEN_ES_SIDTipoGruppoSupporto1 As String = "ES_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_ES_SIDTipoGruppoSupporto2 As String = "ES_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_ES_SitoWebFornitoreSupporto As String = "ES_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_ES_TelefonoFornitoreSupporto As String = "ES_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_ES_TelefonoGruppoSupporto As String = "ES_TelefonoGruppoSupporto"
    ''' <summary>
    ''' ESO opens the groups that describe a postazione. It shares the place names Area, Building,
    ''' Piano, Room and Sito, each with a Descrizione and a SID form, with HOO, STC, STS, WS and
    ''' WSM. The groups differ mainly in the name of the SID that identifies the postazione itself.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_AttivaAggiornamentoAutomatico As String = "ESO_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_ESO_AttivaAssistenza As String = "ESO_AttivaAssistenza"
    Public ReadOnly TOKEN_ESO_DataCreazione As String = "ESO_DataCreazione"
    Public ReadOnly TOKEN_ESO_DataModifica As String = "ESO_DataModifica"
    Public ReadOnly TOKEN_ESO_DataScadenzaContratto As String = "ESO_DataScadenzaContratto"
    Public ReadOnly TOKEN_ESO_DataUltimoAggiornamentoAutomatico As String = "ESO_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_ESO_DescrizioneArea As String = "ESO_DescrizioneArea"
    Public ReadOnly TOKEN_ESO_DescrizioneBuilding As String = "ESO_DescrizioneBuilding"
    Public ReadOnly TOKEN_ESO_DescrizioneCentroCosto As String = "ESO_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_ESO_DescrizioneCentroSubCosto As String = "ESO_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_ESO_DescrizioneCentroSubSubCosto As String = "ESO_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_ESO_DescrizioneContratto As String = "ESO_DescrizioneContratto"
    Public ReadOnly TOKEN_ESO_DescrizioneCopertura As String = "ESO_DescrizioneCopertura"
    Public ReadOnly TOKEN_ESO_DescrizioneEstesaPostazione As String = "ESO_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_ESO_DescrizioneFlag1Postazione As String = "ESO_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_ESO_DescrizioneFlag2Postazione As String = "ESO_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_ESO_DescrizioneFlag3Postazione As String = "ESO_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_ESO_DescrizioneFornitoreSupporto As String = "ESO_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_DescrizioneGruppoSupporto As String = "ESO_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_ESO_DescrizionePiano As String = "ESO_DescrizionePiano"
    Public ReadOnly TOKEN_ESO_DescrizionePostazione As String = "ESO_DescrizionePostazione"
    Public ReadOnly TOKEN_ESO_DescrizionePriorità As String = "ESO_DescrizionePriorità"
    Public ReadOnly TOKEN_ESO_DescrizioneRoom As String = "ESO_DescrizioneRoom"
    Public ReadOnly TOKEN_ESO_DescrizioneSito As String = "ESO_DescrizioneSito"
    Public ReadOnly TOKEN_ESO_DescrizioneTipoGruppoSupporto1 As String = "ESO_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_ESO_DescrizioneTipoGruppoSupporto2 As String = "ESO_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_ESO_DescrizioneTipoPostazione As String = "ESO_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_ESO_Dipartimento As String = "ESO_Dipartimento"
    ''' <summary>
    ''' ESO_EMail writes "EMail" with a capital E, while ESO_eMailFornitoreSupporto and
    ''' ESO_eMailGruppoSupporto begin with a lower-case e. Each string is fixed as written, and
    ''' these are three unrelated tokens.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_EMail As String = "ESO_EMail"
    Public ReadOnly TOKEN_ESO_eMailFornitoreSupporto As String = "ESO_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_eMailGruppoSupporto As String = "ESO_eMailGruppoSupporto"
    Public ReadOnly TOKEN_ESO_IconaPostazione_Immagine64 As String = "ESO_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_ESO_ImmagineUtente_Immagine64 As String = "ESO_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_ESO_IndirizzoFornitoreSupporto As String = "ESO_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_LoginOperatoreCreazione As String = "ESO_LoginOperatoreCreazione"
    Public ReadOnly TOKEN_ESO_LoginOperatoreCreazione_Descrizione As String = "ESO_LoginOperatoreCreazione_Descrizione"
    Public ReadOnly TOKEN_ESO_LoginOperatoreCreazione_Immagine64 As String = "ESO_LoginOperatoreCreazione_Immagine64"
    Public ReadOnly TOKEN_ESO_LoginOperatoreModifica As String = "ESO_LoginOperatoreModifica"
    Public ReadOnly TOKEN_ESO_LoginOperatoreModifica_Descrizione As String = "ESO_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_ESO_LoginOperatoreModifica_Immagine64 As String = "ESO_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_ESO_LoginUtenteDominioAssociato As String = "ESO_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_ESO_MatricolaAziendale As String = "ESO_MatricolaAziendale"
    Public ReadOnly TOKEN_ESO_MinutiChiusura As String = "ESO_MinutiChiusura"
    Public ReadOnly TOKEN_ESO_MinutiPrimaAssegnazione As String = "ESO_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_ESO_MinutiPrimaLavorazione As String = "ESO_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_ESO_NoteContratto As String = "ESO_NoteContratto"
    Public ReadOnly TOKEN_ESO_NoteFlag1Postazione As String = "ESO_NoteFlag1Postazione"
    Public ReadOnly TOKEN_ESO_NoteFlag2Postazione As String = "ESO_NoteFlag2Postazione"
    Public ReadOnly TOKEN_ESO_NoteFlag3Postazione As String = "ESO_NoteFlag3Postazione"
    Public ReadOnly TOKEN_ESO_NoteFornitoreSupporto As String = "ESO_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_NotePostazione As String = "ESO_NotePostazione"
    Public ReadOnly TOKEN_ESO_NumeroTicketMax As String = "ESO_NumeroTicketMax"
    Public ReadOnly TOKEN_ESO_NumeroTicketResidui As String = "ESO_NumeroTicketResidui"
    Public ReadOnly TOKEN_ESO_NumeroTicketUsati As String = "ESO_NumeroTicketUsati"
    Public ReadOnly TOKEN_ESO_Prefisso As String = "ESO_Prefisso"
    Public ReadOnly TOKEN_ESO_Ruolo As String = "ESO_Ruolo"
    Public ReadOnly TOKEN_ESO_SIDArea As String = "ESO_SIDArea"
    Public ReadOnly TOKEN_ESO_SIDBuilding As String = "ESO_SIDBuilding"
    Public ReadOnly TOKEN_ESO_SIDCentroCosto As String = "ESO_SIDCentroCosto"
    Public ReadOnly TOKEN_ESO_SIDCentroSubCosto As String = "ESO_SIDCentroSubCosto"
    Public ReadOnly TOKEN_ESO_SIDCentroSubSubCosto As String = "ESO_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_ESO_SIDContratto As String = "ESO_SIDContratto"
    Public ReadOnly TOKEN_ESO_SIDCopertura As String = "ESO_SIDCopertura"
    Public ReadOnly TOKEN_ESO_SIDFlag1Postazione As String = "ESO_SIDFlag1Postazione"
    Public ReadOnly TOKEN_ESO_SIDFlag2Postazione As String = "ESO_SIDFlag2Postazione"
    Public ReadOnly TOKEN_ESO_SIDFlag3Postazione As String = "ESO_SIDFlag3Postazione"
    Public ReadOnly TOKEN_ESO_SIDFornitoreSupporto As String = "ESO_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_SIDGruppoSupporto As String = "ESO_SIDGruppoSupporto"
    Public ReadOnly TOKEN_ESO_SIDPiano As String = "ESO_SIDPiano"
    ''' <summary>
    ''' In ESO the postazione SID is named SIDPostazioneProprietario, and HOO uses the same suffix.
    ''' WS uses SIDPostazione, WSM uses SIDPostazioneManager, STC uses SIDPostazioneContatto and STS
    ''' uses SIDPostazioneUltimaCondivisione. This one name is where the otherwise parallel
    ''' postazione groups part ways.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDPostazioneProprietario As String = "ESO_SIDPostazioneProprietario"
    Public ReadOnly TOKEN_ESO_SIDPriorità As String = "ESO_SIDPriorità"
    Public ReadOnly TOKEN_ESO_SIDRoom As String = "ESO_SIDRoom"
    Public ReadOnly TOKEN_ESO_SIDSito As String = "ESO_SIDSito"
    Public ReadOnly TOKEN_ESO_SIDTipoGruppoSupporto1 As String = "ESO_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_ESO_SIDTipoGruppoSupporto2 As String = "ESO_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_ESO_SIDTipoPostazione As String = "ESO_SIDTipoPostazione"
    Public ReadOnly TOKEN_ESO_SitoWebFornitoreSupporto As String = "ESO_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_Telefono As String = "ESO_Telefono"
    Public ReadOnly TOKEN_ESO_Telefono2 As String = "ESO_Telefono2"
    Public ReadOnly TOKEN_ESO_TelefonoAbitazione As String = "ESO_TelefonoAbitazione"
    Public ReadOnly TOKEN_ESO_TelefonoAbitazione2 As String = "ESO_TelefonoAbitazione2"
    Public ReadOnly TOKEN_ESO_TelefonoFax As String = "ESO_TelefonoFax"
    Public ReadOnly TOKEN_ESO_TelefonoFornitoreSupporto As String = "ESO_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_TelefonoGruppoSupporto As String = "ESO_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_ESO_TelefonoMobile As String = "ESO_TelefonoMobile"
    ''' <summary>
    ''' VP names keep the group code first and put VP after it. "ESO_VP_Ruolo" begins with "ESO_",
    ''' so a test on the group code alone sends VP names to the ESO group as well. Only a comparison
    ''' of the whole name tells "ESO_VP_Ruolo" from "ESO_Ruolo".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_VP_AttivaAggiornamentoAutomatico As String = "ESO_VP_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_ESO_VP_AttivaAssistenza As String = "ESO_VP_AttivaAssistenza"
    Public ReadOnly TOKEN_ESO_VP_DataModifica As String = "ESO_VP_DataModifica"
    Public ReadOnly TOKEN_ESO_VP_DataScadenzaContratto As String = "ESO_VP_DataScadenzaContratto"
    Public ReadOnly TOKEN_ESO_VP_DataUltimoAggiornamentoAutomatico As String = "ESO_VP_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneArea As String = "ESO_VP_DescrizioneArea"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneBuilding As String = "ESO_VP_DescrizioneBuilding"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneCentroCosto As String = "ESO_VP_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneCentroSubCosto As String = "ESO_VP_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneCentroSubSubCosto As String = "ESO_VP_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneContratto As String = "ESO_VP_DescrizioneContratto"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneCopertura As String = "ESO_VP_DescrizioneCopertura"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneEstesaPostazione As String = "ESO_VP_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneFlag1Postazione As String = "ESO_VP_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneFlag2Postazione As String = "ESO_VP_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneFlag3Postazione As String = "ESO_VP_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneFornitoreSupporto As String = "ESO_VP_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneGruppoSupporto As String = "ESO_VP_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_ESO_VP_DescrizionePiano As String = "ESO_VP_DescrizionePiano"
    Public ReadOnly TOKEN_ESO_VP_DescrizionePostazione As String = "ESO_VP_DescrizionePostazione"
    Public ReadOnly TOKEN_ESO_VP_DescrizionePriorità As String = "ESO_VP_DescrizionePriorità"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneRoom As String = "ESO_VP_DescrizioneRoom"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneSito As String = "ESO_VP_DescrizioneSito"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneTipoGruppoSupporto1 As String = "ESO_VP_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneTipoGruppoSupporto2 As String = "ESO_VP_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_ESO_VP_DescrizioneTipoPostazione As String = "ESO_VP_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_ESO_VP_Dipartimento As String = "ESO_VP_Dipartimento"
    Public ReadOnly TOKEN_ESO_VP_EMail As String = "ESO_VP_EMail"
    Public ReadOnly TOKEN_ESO_VP_eMailFornitoreSupporto As String = "ESO_VP_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_VP_eMailGruppoSupporto As String = "ESO_VP_eMailGruppoSupporto"
    Public ReadOnly TOKEN_ESO_VP_IconaPostazione_Immagine64 As String = "ESO_VP_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_ESO_VP_ImmagineUtente_Immagine64 As String = "ESO_VP_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_ESO_VP_IndirizzoFornitoreSupporto As String = "ESO_VP_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_VP_LoginOperatoreModifica As String = "ESO_VP_LoginOperatoreModifica"
    Public ReadOnly TOKEN_ESO_VP_LoginOperatoreModifica_Descrizione As String = "ESO_VP_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_ESO_VP_LoginOperatoreModifica_Immagine64 As String = "ESO_VP_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_ESO_VP_LoginUtenteDominioAssociato As String = "ESO_VP_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_ESO_VP_MatricolaAziendale As String = "ESO_VP_MatricolaAziendale"
    Public ReadOnly TOKEN_ESO_VP_MinutiChiusura As String = "ESO_VP_MinutiChiusura"
    Public ReadOnly TOKEN_ESO_VP_MinutiPrimaAssegnazione As String = "ESO_VP_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_ESO_VP_MinutiPrimaLavorazione As String = "ESO_VP_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_ESO_VP_NoteContratto As String = "ESO_VP_NoteContratto"
    Public ReadOnly TOKEN_ESO_VP_NoteFlag1Postazione As String = "ESO_VP_NoteFlag1Postazione"
    Public ReadOnly TOKEN_ESO_VP_NoteFlag2Postazione As String = "ESO_VP_NoteFlag2Postazione"
    Public ReadOnly TOKEN_ESO_VP_NoteFlag3Postazione As String = "ESO_VP_NoteFlag3Postazione"
    Public ReadOnly TOKEN_ESO_VP_NoteFornitoreSupporto As String = "ESO_VP_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_VP_NotePostazione As String = "ESO_VP_NotePostazione"
    Public ReadOnly TOKEN_ESO_VP_NumeroTicketMax As String = "ESO_VP_NumeroTicketMax"
    Public ReadOnly TOKEN_ESO_VP_NumeroTicketResidui As String = "ESO_VP_NumeroTicketResidui"
    Public ReadOnly TOKEN_ESO_VP_NumeroTicketUsati As String = "ESO_VP_NumeroTicketUsati"
    Public ReadOnly TOKEN_ESO_VP_Prefisso As String = "ESO_VP_Prefisso"
    Public ReadOnly TOKEN_ESO_VP_Ruolo As String = "ESO_VP_Ruolo"
    Public ReadOnly TOKEN_ESO_VP_SIDArea As String = "ESO_VP_SIDArea"
    Public ReadOnly TOKEN_ESO_VP_SIDBuilding As String = "ESO_VP_SIDBuilding"
    Public ReadOnly TOKEN_ESO_VP_SIDCentroCosto As String = "ESO_VP_SIDCentroCosto"
    Public ReadOnly TOKEN_ESO_VP_SIDCentroSubCosto As String = "ESO_VP_SIDCentroSubCosto"
    Public ReadOnly TOKEN_ESO_VP_SIDCentroSubSubCosto As String = "ESO_VP_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_ESO_VP_SIDContratto As String = "ESO_VP_SIDContratto"
    Public ReadOnly TOKEN_ESO_VP_SIDCopertura As String = "ESO_VP_SIDCopertura"
    Public ReadOnly TOKEN_ESO_VP_SIDFlag1Postazione As String = "ESO_VP_SIDFlag1Postazione"
    Public ReadOnly TOKEN_ESO_VP_SIDFlag2Postazione As String = "ESO_VP_SIDFlag2Postazione"
    Public ReadOnly TOKEN_ESO_VP_SIDFlag3Postazione As String = "ESO_VP_SIDFlag3Postazione"
    Public ReadOnly TOKEN_ESO_VP_SIDFornitoreSupporto As String = "ESO_VP_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_VP_SIDGruppoSupporto As String = "ESO_VP_SIDGruppoSupporto"
    Public ReadOnly TOKEN_ESO_VP_SIDPiano As String = "ESO_VP_SIDPiano"
    Public ReadOnly TOKEN_ESO_VP_SIDPostazioneProprietario As String = "ESO_VP_SIDPostazioneProprietario"
    Public ReadOnly TOKEN_ESO_VP_SIDPriorità As String = "ESO_VP_SIDPriorità"
    Public ReadOnly TOKEN_ESO_VP_SIDRoom As String = "ESO_VP_SIDRoom"
    Public ReadOnly TOKEN_ESO_VP_SIDSito As String = "ESO_VP_SIDSito"
    Public ReadOnly TOKEN_ESO_VP_SIDTipoGruppoSupporto1 As String = "ESO_VP_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_ESO_VP_SIDTipoGruppoSupporto2 As String = "ESO_VP_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_ESO_VP_SIDTipoPostazione As String = "ESO_VP_SIDTipoPostazione"
    Public ReadOnly TOKEN_ESO_VP_SitoWebFornitoreSupporto As String = "ESO_VP_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_VP_Telefono As String = "ESO_VP_Telefono"
    Public ReadOnly TOKEN_ESO_VP_Telefono2 As String = "ESO_VP_Telefono2"
    Public ReadOnly TOKEN_ESO_VP_TelefonoAbitazione As String = "ESO_VP_TelefonoAbitazione"
    Public ReadOnly TOKEN_ESO_VP_TelefonoAbitazione2 As String = "ESO_VP_TelefonoAbitazione2"
    Public ReadOnly TOKEN_ESO_VP_TelefonoFax As String = "ESO_VP_TelefonoFax"
    Public ReadOnly TOKEN_ESO_VP_TelefonoFornitoreSupporto As String = "ESO_VP_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_ESO_VP_TelefonoGruppoSupporto As String = "ESO_VP_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_ESO_VP_TelefonoMobile As String = "ESO_VP_TelefonoMobile"
    ''' <summary>
    ''' GB has only two names, the description and the SID of the organization. The constructor
    ''' stores its SIDOrganizzazione argument in GB_SIDOrganizzazione_internal, which is the value
    ''' behind the second of these names.
    ''' </summary>
    Public ReadOnly TOKEN_GB_DescrizioneOrganizzazione As String = "GB_DescrizioneOrganizzazione"
    Public ReadOnly TOKEN_GB_SIDOrganizzazione As String = "GB_SIDOrganizzazione"
    ''' <summary>
    ''' HO names describe a hardware object. Besides the support, contract, cost-centre and ticket
    ''' names that the other object groups share, HO adds a purchase supplier (FornitoreAcquisto),
    ''' warranty dates and length, BIOS, operating system, CPU and device identifier names.
    ''' </summary>
    Public ReadOnly TOKEN_HO_AttivaAggiornamentoAutomatico As String = "HO_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_HO_AttivaAssistenza As String = "HO_AttivaAssistenza"
    Public ReadOnly TOKEN_HO_DataBIOS As String = "HO_DataBIOS"
    Public ReadOnly TOKEN_HO_DataBolla As String = "HO_DataBolla"
    Public ReadOnly TOKEN_HO_DataCreazione As String = "HO_DataCreazione"
    Public ReadOnly TOKEN_HO_DataDecorrenzaGaranzia As String = "HO_DataDecorrenzaGaranzia"
    Public ReadOnly TOKEN_HO_DataModifica As String = "HO_DataModifica"
    Public ReadOnly TOKEN_HO_DataScadenzaContratto As String = "HO_DataScadenzaContratto"
    Public ReadOnly TOKEN_HO_DataScadenzaGaranzia As String = "HO_DataScadenzaGaranzia"
    Public ReadOnly TOKEN_HO_DataUltimaLogin As String = "HO_DataUltimaLogin"
    Public ReadOnly TOKEN_HO_DataUltimoAggiornamentoAutomatico As String = "HO_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_HO_DescrizioneCentroCosto As String = "HO_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_HO_DescrizioneCentroSubCosto As String = "HO_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_HO_DescrizioneCentroSubSubCosto As String = "HO_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_HO_DescrizioneContratto As String = "HO_DescrizioneContratto"
    Public ReadOnly TOKEN_HO_DescrizioneCopertura As String = "HO_DescrizioneCopertura"
    Public ReadOnly TOKEN_HO_DescrizioneEstesaHardware As String = "HO_DescrizioneEstesaHardware"
    Public ReadOnly TOKEN_HO_DescrizioneFlag1Hardware As String = "HO_DescrizioneFlag1Hardware"
    Public ReadOnly TOKEN_HO_DescrizioneFlag2Hardware As String = "HO_DescrizioneFlag2Hardware"
    Public ReadOnly TOKEN_HO_DescrizioneFlag3Hardware As String = "HO_DescrizioneFlag3Hardware"
    Public ReadOnly TOKEN_HO_DescrizioneFornitoreAcquisto As String = "HO_DescrizioneFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_DescrizioneFornitoreSupporto As String = "HO_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_HO_DescrizioneGruppoSupporto As String = "HO_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_HO_DescrizioneHardware As String = "HO_DescrizioneHardware"
    Public ReadOnly TOKEN_HO_DescrizioneModello As String = "HO_DescrizioneModello"
    Public ReadOnly TOKEN_HO_DescrizioneModelloRilevata As String = "HO_DescrizioneModelloRilevata"
    Public ReadOnly TOKEN_HO_DescrizionePriorità As String = "HO_DescrizionePriorità"
    Public ReadOnly TOKEN_HO_DescrizioneProduttore As String = "HO_DescrizioneProduttore"
    Public ReadOnly TOKEN_HO_DescrizioneProduttoreRilevata As String = "HO_DescrizioneProduttoreRilevata"
    Public ReadOnly TOKEN_HO_DescrizioneTipoGruppoSupporto1 As String = "HO_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_HO_DescrizioneTipoGruppoSupporto2 As String = "HO_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_HO_DescrizioneTipoHardware As String = "HO_DescrizioneTipoHardware"
    Public ReadOnly TOKEN_HO_DominioWorkgroup As String = "HO_DominioWorkgroup"
    ''' <summary>
    ''' The backing field of this name is a SqlByte. It holds 0 to 255 or Null, so 36 fits while 300
    ''' does not.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DurataGaranziaMesi As String = "HO_DurataGaranziaMesi"
    Public ReadOnly TOKEN_HO_eMailFornitoreAcquisto As String = "HO_eMailFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_eMailFornitoreSupporto As String = "HO_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_HO_eMailGruppoSupporto As String = "HO_eMailGruppoSupporto"
    Public ReadOnly TOKEN_HO_EreditaCentriCostoDaProprietario As String = "HO_EreditaCentriCostoDaProprietario"
    Public ReadOnly TOKEN_HO_EreditaProprietarioDaPostazione As String = "HO_EreditaProprietarioDaPostazione"
    Public ReadOnly TOKEN_HO_IconaOggettoHardware_Immagine64 As String = "HO_IconaOggettoHardware_Immagine64"
    ''' <summary>
    ''' HO_IMEI is the beginning of HO_IMEI2, as HO_SerialNumber is of HO_SerialNumber2 and, in the
    ''' postazione groups, Telefono of Telefono2. Names ending in a digit are separate tokens, which
    ''' only a whole-name comparison keeps apart.
    ''' </summary>
    Public ReadOnly TOKEN_HO_IMEI As String = "HO_IMEI"
    Public ReadOnly TOKEN_HO_IMEI2 As String = "HO_IMEI2"
    Public ReadOnly TOKEN_HO_IndirizzoFornitoreAcquisto As String = "HO_IndirizzoFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_IndirizzoFornitoreSupporto As String = "HO_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_HO_LinguaSistemaOperativo As String = "HO_LinguaSistemaOperativo"
    Public ReadOnly TOKEN_HO_LoginOperatoreCreazione As String = "HO_LoginOperatoreCreazione"
    Public ReadOnly TOKEN_HO_LoginOperatoreCreazione_Descrizione As String = "HO_LoginOperatoreCreazione_Descrizione"
    Public ReadOnly TOKEN_HO_LoginOperatoreCreazione_Immagine64 As String = "HO_LoginOperatoreCreazione_Immagine64"
    Public ReadOnly TOKEN_HO_LoginOperatoreModifica As String = "HO_LoginOperatoreModifica"
    Public ReadOnly TOKEN_HO_LoginOperatoreModifica_Descrizione As String = "HO_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_HO_LoginOperatoreModifica_Immagine64 As String = "HO_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_HO_LoginUtente As String = "HO_LoginUtente"
    ''' <summary>
    ''' HO_Matricola and HO_MatricolaRilevata are two tokens with two backing fields, and the same
    ''' pairing holds for SerialNumber, UUID, DescrizioneModello and DescrizioneProduttore. The
    ''' plain name is the start of its Rilevata or Rilevato partner, so a prefix test would confuse
    ''' them.
    ''' </summary>
    Public ReadOnly TOKEN_HO_Matricola As String = "HO_Matricola"
    Public ReadOnly TOKEN_HO_MatricolaRilevata As String = "HO_MatricolaRilevata"
    Public ReadOnly TOKEN_HO_MinutiChiusura As String = "HO_MinutiChiusura"
    Public ReadOnly TOKEN_HO_MinutiPrimaAssegnazione As String = "HO_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_HO_MinutiPrimaLavorazione As String = "HO_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_HO_MSISDN As String = "HO_MSISDN"
    Public ReadOnly TOKEN_HO_NomeNetBIOS As String = "HO_NomeNetBIOS"
    Public ReadOnly TOKEN_HO_NomeSistemaOperativo As String = "HO_NomeSistemaOperativo"
    Public ReadOnly TOKEN_HO_NomeUtente As String = "HO_NomeUtente"
    Public ReadOnly TOKEN_HO_Note As String = "HO_Note"
    Public ReadOnly TOKEN_HO_NoteContratto As String = "HO_NoteContratto"
    Public ReadOnly TOKEN_HO_NoteFlag1Hardware As String = "HO_NoteFlag1Hardware"
    Public ReadOnly TOKEN_HO_NoteFlag2Hardware As String = "HO_NoteFlag2Hardware"
    Public ReadOnly TOKEN_HO_NoteFlag3Hardware As String = "HO_NoteFlag3Hardware"
    Public ReadOnly TOKEN_HO_NoteFornitoreAcquisto As String = "HO_NoteFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_NoteFornitoreSupporto As String = "HO_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_HO_NoteModello As String = "HO_NoteModello"
    Public ReadOnly TOKEN_HO_NumeroBolla As String = "HO_NumeroBolla"
    Public ReadOnly TOKEN_HO_NumeroCore As String = "HO_NumeroCore"
    Public ReadOnly TOKEN_HO_NumeroCPU As String = "HO_NumeroCPU"
    Public ReadOnly TOKEN_HO_NumeroTicketMax As String = "HO_NumeroTicketMax"
    Public ReadOnly TOKEN_HO_NumeroTicketResidui As String = "HO_NumeroTicketResidui"
    Public ReadOnly TOKEN_HO_NumeroTicketUsati As String = "HO_NumeroTicketUsati"
    Public ReadOnly TOKEN_HO_NumeroVCPU As String = "HO_NumeroVCPU"
    Public ReadOnly TOKEN_HO_PartNumber As String = "HO_PartNumber"
    Public ReadOnly TOKEN_HO_PasswordBIOS As String = "HO_PasswordBIOS"
    Public ReadOnly TOKEN_HO_PIN As String = "HO_PIN"
    Public ReadOnly TOKEN_HO_PUK As String = "HO_PUK"
    ''' <summary>
    ''' The backing field of HO_RAM is a SqlInt64. It can hold values above 2,147,483,647, which a
    ''' SqlInt32 could not.
    ''' </summary>
    Public ReadOnly TOKEN_HO_RAM As String = "HO_RAM"
    Public ReadOnly TOKEN_HO_SerialNumber As String = "HO_SerialNumber"
    Public ReadOnly TOKEN_HO_SerialNumber2 As String = "HO_SerialNumber2"
    Public ReadOnly TOKEN_HO_SerialNumberRilevato As String = "HO_SerialNumberRilevato"
    Public ReadOnly TOKEN_HO_ServicePackSistemaOperativo As String = "HO_ServicePackSistemaOperativo"
    Public ReadOnly TOKEN_HO_SIDCentroCosto As String = "HO_SIDCentroCosto"
    Public ReadOnly TOKEN_HO_SIDCentroSubCosto As String = "HO_SIDCentroSubCosto"
    Public ReadOnly TOKEN_HO_SIDCentroSubSubCosto As String = "HO_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_HO_SIDContratto As String = "HO_SIDContratto"
    Public ReadOnly TOKEN_HO_SIDCopertura As String = "HO_SIDCopertura"
    Public ReadOnly TOKEN_HO_SIDFlag1Hardware As String = "HO_SIDFlag1Hardware"
    Public ReadOnly TOKEN_HO_SIDFlag2Hardware As String = "HO_SIDFlag2Hardware"
    Public ReadOnly TOKEN_HO_SIDFlag3Hardware As String = "HO_SIDFlag3Hardware"
    Public ReadOnly TOKEN_HO_SIDFornitoreAcquisto As String = "HO_SIDFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_SIDFornitoreSupporto As String = "HO_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_HO_SIDGruppoSupporto As String = "HO_SIDGruppoSupporto"
    Public ReadOnly TOKEN_HO_SIDHardware As String = "HO_SIDHardware"
    Public ReadOnly TOKEN_HO_SIDModelloHardware As String = "HO_SIDModelloHardware"
    Public ReadOnly TOKEN_HO_SIDPriorità As String = "HO_SIDPriorità"
    Public ReadOnly TOKEN_HO_SIDProduttoreHardware As String = "HO_SIDProduttoreHardware"
    Public ReadOnly TOKEN_HO_SIDTipoGruppoSupporto1 As String = "HO_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_HO_SIDTipoGruppoSupporto2 As String = "HO_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_HO_SIDTipoHardware As String = "HO_SIDTipoHardware"
    Public ReadOnly TOKEN_HO_SitoWebFornitoreAcquisto As String = "HO_SitoWebFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_SitoWebFornitoreSupporto As String = "HO_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_HO_TelefonoFornitoreAcquisto As String = "HO_TelefonoFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_TelefonoFornitoreSupporto As String = "HO_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_HO_TelefonoGruppoSupporto As String = "HO_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_HO_TipoCPU As String = "HO_TipoCPU"
    Public ReadOnly TOKEN_HO_UUID As String = "HO_UUID"
    Public ReadOnly TOKEN_HO_UUIDRilevato As String = "HO_UUIDRilevato"
    Public ReadOnly TOKEN_HO_VelocitàCPU As String = "HO_VelocitàCPU"
    Public ReadOnly TOKEN_HO_VersioneBIOS As String = "HO_VersioneBIOS"
    Public ReadOnly TOKEN_HO_VersioneSistemaOperativo As String = "HO_VersioneSistemaOperativo"
    ''' <summary>
    ''' The HO_VP names parallel the HO list with VP after the group code. "HO_VP_RAM" starts with
    ''' "HO_", so it reaches the HO group and must be told apart from "HO_RAM" by its full text.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_AttivaAggiornamentoAutomatico As String = "HO_VP_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_HO_VP_AttivaAssistenza As String = "HO_VP_AttivaAssistenza"
    Public ReadOnly TOKEN_HO_VP_DataBIOS As String = "HO_VP_DataBIOS"
    Public ReadOnly TOKEN_HO_VP_DataBolla As String = "HO_VP_DataBolla"
    Public ReadOnly TOKEN_HO_VP_DataDecorrenzaGaranzia As String = "HO_VP_DataDecorrenzaGaranzia"
    Public ReadOnly TOKEN_HO_VP_DataModifica As String = "HO_VP_DataModifica"
    Public ReadOnly TOKEN_HO_VP_DataScadenzaContratto As String = "HO_VP_DataScadenzaContratto"
    Public ReadOnly TOKEN_HO_VP_DataScadenzaGaranzia As String = "HO_VP_DataScadenzaGaranzia"
    Public ReadOnly TOKEN_HO_VP_DataUltimaLogin As String = "HO_VP_DataUltimaLogin"
    Public ReadOnly TOKEN_HO_VP_DataUltimoAggiornamentoAutomatico As String = "HO_VP_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_HO_VP_DescrizioneCentroCosto As String = "HO_VP_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_HO_VP_DescrizioneCentroSubCosto As String = "HO_VP_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_HO_VP_DescrizioneCentroSubSubCosto As String = "HO_VP_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_HO_VP_DescrizioneContratto As String = "HO_VP_DescrizioneContratto"
    Public ReadOnly TOKEN_HO_VP_DescrizioneCopertura As String = "HO_VP_DescrizioneCopertura"
    Public ReadOnly TOKEN_HO_VP_DescrizioneEstesaHardware As String = "HO_VP_DescrizioneEstesaHardware"
    Public ReadOnly TOKEN_HO_VP_DescrizioneFlag1Hardware As String = "HO_VP_DescrizioneFlag1Hardware"
    Public ReadOnly TOKEN_HO_VP_DescrizioneFlag2Hardware As String = "HO_VP_DescrizioneFlag2Hardware"
    Public ReadOnly TOKEN_HO_VP_DescrizioneFlag3Hardware As String = "HO_VP_DescrizioneFlag3Hardware"
    Public ReadOnly TOKEN_HO_VP_DescrizioneFornitoreAcquisto As String = "HO_VP_DescrizioneFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_VP_DescrizioneFornitoreSupporto As String = "HO_VP_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_HO_VP_DescrizioneGruppoSupporto As String = "HO_VP_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_HO_VP_DescrizioneHardware As String = "HO_VP_DescrizioneHardware"
    Public ReadOnly TOKEN_HO_VP_DescrizioneModello As String = "HO_VP_DescrizioneModello"
    ''' <summary>
    ''' Unlike HO_DescrizioneModelloRilevata, this value writes "modello" with a lower-case m. Any
    ''' change to its case changes the string that templates are compared against.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_DescrizionemodelloRilevata As String = "HO_VP_DescrizionemodelloRilevata"
    Public ReadOnly TOKEN_HO_VP_DescrizionePriorità As String = "HO_VP_DescrizionePriorità"
    Public ReadOnly TOKEN_HO_VP_DescrizioneProduttore As String = "HO_VP_DescrizioneProduttore"
    Public ReadOnly TOKEN_HO_VP_DescrizioneProduttoreRilevata As String = "HO_VP_DescrizioneProduttoreRilevata"
    Public ReadOnly TOKEN_HO_VP_DescrizioneTipoGruppoSupporto1 As String = "HO_VP_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_HO_VP_DescrizioneTipoGruppoSupporto2 As String = "HO_VP_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_HO_VP_DescrizioneTipoHardware As String = "HO_VP_DescrizioneTipoHardware"
    Public ReadOnly TOKEN_HO_VP_DominioWorkgroup As String = "HO_VP_DominioWorkgroup"
    Public ReadOnly TOKEN_HO_VP_DurataGaranziaMesi As String = "HO_VP_DurataGaranziaMesi"
    Public ReadOnly TOKEN_HO_VP_eMailFornitoreAcquisto As String = "HO_VP_eMailFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_VP_eMailFornitoreSupporto As String = "HO_VP_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_HO_VP_eMailGruppoSupporto As String = "HO_VP_eMailGruppoSupporto"
    Public ReadOnly TOKEN_HO_VP_EreditaCentriCostoDaProprietario As String = "HO_VP_EreditaCentriCostoDaProprietario"
    Public ReadOnly TOKEN_HO_VP_EreditaProprietarioDaPostazione As String = "HO_VP_EreditaProprietarioDaPostazione"
    Public ReadOnly TOKEN_HO_VP_IconaOggettoHardware_Immagine64 As String = "HO_VP_IconaOggettoHardware_Immagine64"
    Public ReadOnly TOKEN_HO_VP_IMEI As String = "HO_VP_IMEI"
    Public ReadOnly TOKEN_HO_VP_IMEI2 As String = "HO_VP_IMEI2"
    Public ReadOnly TOKEN_HO_VP_IndirizzoFornitoreAcquisto As String = "HO_VP_IndirizzoFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_VP_IndirizzoFornitoreSupporto As String = "HO_VP_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_HO_VP_LinguaSistemaOperativo As String = "HO_VP_LinguaSistemaOperativo"
    Public ReadOnly TOKEN_HO_VP_LoginOperatoreModifica As String = "HO_VP_LoginOperatoreModifica"
    Public ReadOnly TOKEN_HO_VP_LoginOperatoreModifica_Descrizione As String = "HO_VP_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_HO_VP_LoginOperatoreModifica_Immagine64 As String = "HO_VP_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_HO_VP_LoginUtente As String = "HO_VP_LoginUtente"
    Public ReadOnly TOKEN_HO_VP_Matricola As String = "HO_VP_Matricola"
    Public ReadOnly TOKEN_HO_VP_MatricolaRilevata As String = "HO_VP_MatricolaRilevata"
    Public ReadOnly TOKEN_HO_VP_MinutiChiusura As String = "HO_VP_MinutiChiusura"
    Public ReadOnly TOKEN_HO_VP_MinutiPrimaAssegnazione As String = "HO_VP_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_HO_VP_MinutiPrimaLavorazione As String = "HO_VP_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_HO_VP_MSISDN As String = "HO_VP_MSISDN"
    Public ReadOnly TOKEN_HO_VP_NomeNetBIOS As String = "HO_VP_NomeNetBIOS"
    Public ReadOnly TOKEN_HO_VP_NomeSistemaOperativo As String = "HO_VP_NomeSistemaOperativo"
    Public ReadOnly TOKEN_HO_VP_NomeUtente As String = "HO_VP_NomeUtente"
    Public ReadOnly TOKEN_HO_VP_Note As String = "HO_VP_Note"
    Public ReadOnly TOKEN_HO_VP_NoteContratto As String = "HO_VP_NoteContratto"
    Public ReadOnly TOKEN_HO_VP_NoteFlag1Hardware As String = "HO_VP_NoteFlag1Hardware"
    Public ReadOnly TOKEN_HO_VP_NoteFlag2Hardware As String = "HO_VP_NoteFlag2Hardware"
    Public ReadOnly TOKEN_HO_VP_NoteFlag3Hardware As String = "HO_VP_NoteFlag3Hardware"
    Public ReadOnly TOKEN_HO_VP_NoteFornitoreAcquisto As String = "HO_VP_NoteFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_VP_NoteFornitoreSupporto As String = "HO_VP_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_HO_VP_NoteModello As String = "HO_VP_NoteModello"
    Public ReadOnly TOKEN_HO_VP_NumeroBolla As String = "HO_VP_NumeroBolla"
    Public ReadOnly TOKEN_HO_VP_NumeroCore As String = "HO_VP_NumeroCore"
    Public ReadOnly TOKEN_HO_VP_NumeroCPU As String = "HO_VP_NumeroCPU"
    Public ReadOnly TOKEN_HO_VP_NumeroTicketMax As String = "HO_VP_NumeroTicketMax"
    Public ReadOnly TOKEN_HO_VP_NumeroTicketResidui As String = "HO_VP_NumeroTicketResidui"
    Public ReadOnly TOKEN_HO_VP_NumeroTicketUsati As String = "HO_VP_NumeroTicketUsati"
    Public ReadOnly TOKEN_HO_VP_NumeroVCPU As String = "HO_VP_NumeroVCPU"
    Public ReadOnly TOKEN_HO_VP_PartNumber As String = "HO_VP_PartNumber"
    Public ReadOnly TOKEN_HO_VP_PasswordBIOS As String = "HO_VP_PasswordBIOS"
    Public ReadOnly TOKEN_HO_VP_PIN As String = "HO_VP_PIN"
    Public ReadOnly TOKEN_HO_VP_PUK As String = "HO_VP_PUK"
    Public ReadOnly TOKEN_HO_VP_RAM As String = "HO_VP_RAM"
    Public ReadOnly TOKEN_HO_VP_SerialNumber As String = "HO_VP_SerialNumber"
    Public ReadOnly TOKEN_HO_VP_SerialNumber2 As String = "HO_VP_SerialNumber2"
    Public ReadOnly TOKEN_HO_VP_SerialNumberRilevato As String = "HO_VP_SerialNumberRilevato"
    Public ReadOnly TOKEN_HO_VP_ServicePackSistemaOperativo As String = "HO_VP_ServicePackSistemaOperativo"
    Public ReadOnly TOKEN_HO_VP_SIDCentroCosto As String = "HO_VP_SIDCentroCosto"
    Public ReadOnly TOKEN_HO_VP_SIDCentroSubCosto As String = "HO_VP_SIDCentroSubCosto"
    Public ReadOnly TOKEN_HO_VP_SIDCentroSubSubCosto As String = "HO_VP_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_HO_VP_SIDContratto As String = "HO_VP_SIDContratto"
    Public ReadOnly TOKEN_HO_VP_SIDCopertura As String = "HO_VP_SIDCopertura"
    Public ReadOnly TOKEN_HO_VP_SIDFlag1Hardware As String = "HO_VP_SIDFlag1Hardware"
    Public ReadOnly TOKEN_HO_VP_SIDFlag2Hardware As String = "HO_VP_SIDFlag2Hardware"
    Public ReadOnly TOKEN_HO_VP_SIDFlag3Hardware As String = "HO_VP_SIDFlag3Hardware"
    Public ReadOnly TOKEN_HO_VP_SIDFornitoreAcquisto As String = "HO_VP_SIDFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_VP_SIDFornitoreSupporto As String = "HO_VP_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_HO_VP_SIDGruppoSupporto As String = "HO_VP_SIDGruppoSupporto"
    Public ReadOnly TOKEN_HO_VP_SIDHardware As String = "HO_VP_SIDHardware"
    Public ReadOnly TOKEN_HO_VP_SIDModelloHardware As String = "HO_VP_SIDModelloHardware"
    Public ReadOnly TOKEN_HO_VP_SIDPriorità As String = "HO_VP_SIDPriorità"
    Public ReadOnly TOKEN_HO_VP_SIDProduttoreHardware As String = "HO_VP_SIDProduttoreHardware"
    Public ReadOnly TOKEN_HO_VP_SIDTipoGruppoSupporto1 As String = "HO_VP_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_HO_VP_SIDTipoGruppoSupporto2 As String = "HO_VP_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_HO_VP_SIDTipoHardware As String = "HO_VP_SIDTipoHardware"
    Public ReadOnly TOKEN_HO_VP_SitoWebFornitoreAcquisto As String = "HO_VP_SitoWebFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_VP_SitoWebFornitoreSupporto As String = "HO_VP_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_HO_VP_TelefonoFornitoreAcquisto As String = "HO_VP_TelefonoFornitoreAcquisto"
    Public ReadOnly TOKEN_HO_VP_TelefonoFornitoreSupporto As String = "HO_VP_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_HO_VP_TelefonoGruppoSupporto As String = "HO_VP_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_HO_VP_TipoCPU As String = "HO_VP_TipoCPU"
    Public ReadOnly TOKEN_HO_VP_UUID As String = "HO_VP_UUID"
    Public ReadOnly TOKEN_HO_VP_UUIDRilevato As String = "HO_VP_UUIDRilevato"
    Public ReadOnly TOKEN_HO_VP_VelocitàCPU As String = "HO_VP_VelocitàCPU"
    Public ReadOnly TOKEN_HO_VP_VersioneBIOS As String = "HO_VP_VersioneBIOS"
    Public ReadOnly TOKEN_HO_VP_VersioneSistemaOperativo As String = "HO_VP_VersioneSistemaOperativo"
    ''' <summary>
    ''' HOO names describe a postazione, with the same place, contract, support and contact names as
    ''' ESO. Its postazione SID also uses the Proprietario suffix.
    ''' </summary>
    Public ReadOnly TOKEN_HOO_AttivaAggiornamentoAutomatico As String = "HOO_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_HOO_AttivaAssistenza As String = "HOO_AttivaAssistenza"
    Public ReadOnly TOKEN_HOO_DataCreazione As String = "HOO_DataCreazione"
    Public ReadOnly TOKEN_HOO_DataModifica As String = "HOO_DataModifica"
    Public ReadOnly TOKEN_HOO_DataScadenzaContratto As String = "HOO_DataScadenzaContratto"
    Public ReadOnly TOKEN_HOO_DataUltimoAggiornamentoAutomatico As String = "HOO_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_HOO_DescrizioneArea As String = "HOO_DescrizioneArea"
    Public ReadOnly TOKEN_HOO_DescrizioneBuilding As String = "HOO_DescrizioneBuilding"
    Public ReadOnly TOKEN_HOO_DescrizioneCentroCosto As String = "HOO_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_HOO_DescrizioneCentroSubCosto As String = "HOO_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_HOO_DescrizioneCentroSubSubCosto As String = "HOO_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_HOO_DescrizioneContratto As String = "HOO_DescrizioneContratto"
    Public ReadOnly TOKEN_HOO_DescrizioneCopertura As String = "HOO_DescrizioneCopertura"
    Public ReadOnly TOKEN_HOO_DescrizioneEstesaPostazione As String = "HOO_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_HOO_DescrizioneFlag1Postazione As String = "HOO_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_HOO_DescrizioneFlag2Postazione As String = "HOO_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_HOO_DescrizioneFlag3Postazione As String = "HOO_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_HOO_DescrizioneFornitoreSupporto As String = "HOO_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_DescrizioneGruppoSupporto As String = "HOO_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_HOO_DescrizionePiano As String = "HOO_DescrizionePiano"
    Public ReadOnly TOKEN_HOO_DescrizionePostazione As String = "HOO_DescrizionePostazione"
    Public ReadOnly TOKEN_HOO_DescrizionePriorità As String = "HOO_DescrizionePriorità"
    Public ReadOnly TOKEN_HOO_DescrizioneRoom As String = "HOO_DescrizioneRoom"
    Public ReadOnly TOKEN_HOO_DescrizioneSito As String = "HOO_DescrizioneSito"
    Public ReadOnly TOKEN_HOO_DescrizioneTipoGruppoSupporto1 As String = "HOO_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_HOO_DescrizioneTipoGruppoSupporto2 As String = "HOO_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_HOO_DescrizioneTipoPostazione As String = "HOO_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_HOO_Dipartimento As String = "HOO_Dipartimento"
    Public ReadOnly TOKEN_HOO_EMail As String = "HOO_EMail"
    Public ReadOnly TOKEN_HOO_eMailFornitoreSupporto As String = "HOO_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_eMailGruppoSupporto As String = "HOO_eMailGruppoSupporto"
    Public ReadOnly TOKEN_HOO_IconaPostazione_Immagine64 As String = "HOO_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_HOO_ImmagineUtente_Immagine64 As String = "HOO_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_HOO_IndirizzoFornitoreSupporto As String = "HOO_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_LoginOperatoreCreazione As String = "HOO_LoginOperatoreCreazione"
    Public ReadOnly TOKEN_HOO_LoginOperatoreCreazione_Descrizione As String = "HOO_LoginOperatoreCreazione_Descrizione"
    Public ReadOnly TOKEN_HOO_LoginOperatoreCreazione_Immagine64 As String = "HOO_LoginOperatoreCreazione_Immagine64"
    Public ReadOnly TOKEN_HOO_LoginOperatoreModifica As String = "HOO_LoginOperatoreModifica"
    Public ReadOnly TOKEN_HOO_LoginOperatoreModifica_Descrizione As String = "HOO_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_HOO_LoginOperatoreModifica_Immagine64 As String = "HOO_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_HOO_LoginUtenteDominioAssociato As String = "HOO_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_HOO_MatricolaAziendale As String = "HOO_MatricolaAziendale"
    Public ReadOnly TOKEN_HOO_MinutiChiusura As String = "HOO_MinutiChiusura"
    Public ReadOnly TOKEN_HOO_MinutiPrimaAssegnazione As String = "HOO_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_HOO_MinutiPrimaLavorazione As String = "HOO_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_HOO_NoteContratto As String = "HOO_NoteContratto"
    Public ReadOnly TOKEN_HOO_NoteFlag1Postazione As String = "HOO_NoteFlag1Postazione"
    Public ReadOnly TOKEN_HOO_NoteFlag2Postazione As String = "HOO_NoteFlag2Postazione"
    Public ReadOnly TOKEN_HOO_NoteFlag3Postazione As String = "HOO_NoteFlag3Postazione"
    Public ReadOnly TOKEN_HOO_NoteFornitoreSupporto As String = "HOO_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_NotePostazione As String = "HOO_NotePostazione"
    Public ReadOnly TOKEN_HOO_NumeroTicketMax As String = "HOO_NumeroTicketMax"
    Public ReadOnly TOKEN_HOO_NumeroTicketResidui As String = "HOO_NumeroTicketResidui"
    Public ReadOnly TOKEN_HOO_NumeroTicketUsati As String = "HOO_NumeroTicketUsati"
    Public ReadOnly TOKEN_HOO_Prefisso As String = "HOO_Prefisso"
    Public ReadOnly TOKEN_HOO_Ruolo As String = "HOO_Ruolo"
    Public ReadOnly TOKEN_HOO_SIDArea As String = "HOO_SIDArea"
    Public ReadOnly TOKEN_HOO_SIDBuilding As String = "HOO_SIDBuilding"
    Public ReadOnly TOKEN_HOO_SIDCentroCosto As String = "HOO_SIDCentroCosto"
    Public ReadOnly TOKEN_HOO_SIDCentroSubCosto As String = "HOO_SIDCentroSubCosto"
    Public ReadOnly TOKEN_HOO_SIDCentroSubSubCosto As String = "HOO_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_HOO_SIDContratto As String = "HOO_SIDContratto"
    Public ReadOnly TOKEN_HOO_SIDCopertura As String = "HOO_SIDCopertura"
    Public ReadOnly TOKEN_HOO_SIDFlag1Postazione As String = "HOO_SIDFlag1Postazione"
    Public ReadOnly TOKEN_HOO_SIDFlag2Postazione As String = "HOO_SIDFlag2Postazione"
    Public ReadOnly TOKEN_HOO_SIDFlag3Postazione As String = "HOO_SIDFlag3Postazione"
    Public ReadOnly TOKEN_HOO_SIDFornitoreSupporto As String = "HOO_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_SIDGruppoSupporto As String = "HOO_SIDGruppoSupporto"
    Public ReadOnly TOKEN_HOO_SIDPiano As String = "HOO_SIDPiano"
    ''' <summary>
    ''' This is the HOO counterpart of ESO_SIDPostazioneProprietario. The two differ only in group
    ''' code, so each reaches a different handler.
    ''' </summary>
    Public ReadOnly TOKEN_HOO_SIDPostazioneProprietario As String = "HOO_SIDPostazioneProprietario"
    Public ReadOnly TOKEN_HOO_SIDPriorità As String = "HOO_SIDPriorità"
    Public ReadOnly TOKEN_HOO_SIDRoom As String = "HOO_SIDRoom"
    Public ReadOnly TOKEN_HOO_SIDSito As String = "HOO_SIDSito"
    Public ReadOnly TOKEN_HOO_SIDTipoGruppoSupporto1 As String = "HOO_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_HOO_SIDTipoGruppoSupporto2 As String = "HOO_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_HOO_SIDTipoPostazione As String = "HOO_SIDTipoPostazione"
    Public ReadOnly TOKEN_HOO_SitoWebFornitoreSupporto As String = "HOO_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_Telefono As String = "HOO_Telefono"
    Public ReadOnly TOKEN_HOO_Telefono2 As String = "HOO_Telefono2"
    Public ReadOnly TOKEN_HOO_TelefonoAbitazione As String = "HOO_TelefonoAbitazione"
    Public ReadOnly TOKEN_HOO_TelefonoAbitazione2 As String = "HOO_TelefonoAbitazione2"
    Public ReadOnly TOKEN_HOO_TelefonoFax As String = "HOO_TelefonoFax"
    Public ReadOnly TOKEN_HOO_TelefonoFornitoreSupporto As String = "HOO_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_TelefonoGruppoSupporto As String = "HOO_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_HOO_TelefonoMobile As String = "HOO_TelefonoMobile"
    ''' <summary>
    ''' HOO_VP names begin with "HOO_" and so share the HOO code. Neither "HO_" nor "HO_VP_" is the
    ''' start of any of them, since the third character is "O".
    ''' </summary>
    Public ReadOnly TOKEN_HOO_VP_AttivaAggiornamentoAutomatico As String = "HOO_VP_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_HOO_VP_AttivaAssistenza As String = "HOO_VP_AttivaAssistenza"
    Public ReadOnly TOKEN_HOO_VP_DataModifica As String = "HOO_VP_DataModifica"
    Public ReadOnly TOKEN_HOO_VP_DataScadenzaContratto As String = "HOO_VP_DataScadenzaContratto"
    Public ReadOnly TOKEN_HOO_VP_DataUltimoAggiornamentoAutomatico As String = "HOO_VP_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneArea As String = "HOO_VP_DescrizioneArea"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneBuilding As String = "HOO_VP_DescrizioneBuilding"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneCentroCosto As String = "HOO_VP_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneCentroSubCosto As String = "HOO_VP_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneCentroSubSubCosto As String = "HOO_VP_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneContratto As String = "HOO_VP_DescrizioneContratto"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneCopertura As String = "HOO_VP_DescrizioneCopertura"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneEstesaPostazione As String = "HOO_VP_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneFlag1Postazione As String = "HOO_VP_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneFlag2Postazione As String = "HOO_VP_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneFlag3Postazione As String = "HOO_VP_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneFornitoreSupporto As String = "HOO_VP_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneGruppoSupporto As String = "HOO_VP_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_HOO_VP_DescrizionePiano As String = "HOO_VP_DescrizionePiano"
    Public ReadOnly TOKEN_HOO_VP_DescrizionePostazione As String = "HOO_VP_DescrizionePostazione"
    Public ReadOnly TOKEN_HOO_VP_DescrizionePriorità As String = "HOO_VP_DescrizionePriorità"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneRoom As String = "HOO_VP_DescrizioneRoom"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneSito As String = "HOO_VP_DescrizioneSito"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneTipoGruppoSupporto1 As String = "HOO_VP_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneTipoGruppoSupporto2 As String = "HOO_VP_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_HOO_VP_DescrizioneTipoPostazione As String = "HOO_VP_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_HOO_VP_Dipartimento As String = "HOO_VP_Dipartimento"
    Public ReadOnly TOKEN_HOO_VP_EMail As String = "HOO_VP_EMail"
    Public ReadOnly TOKEN_HOO_VP_eMailFornitoreSupporto As String = "HOO_VP_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_VP_eMailGruppoSupporto As String = "HOO_VP_eMailGruppoSupporto"
    Public ReadOnly TOKEN_HOO_VP_IconaPostazione_Immagine64 As String = "HOO_VP_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_HOO_VP_ImmagineUtente_Immagine64 As String = "HOO_VP_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_HOO_VP_IndirizzoFornitoreSupporto As String = "HOO_VP_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_VP_LoginOperatoreModifica As String = "HOO_VP_LoginOperatoreModifica"
    Public ReadOnly TOKEN_HOO_VP_LoginOperatoreModifica_Descrizione As String = "HOO_VP_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_HOO_VP_LoginOperatoreModifica_Immagine64 As String = "HOO_VP_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_HOO_VP_LoginUtenteDominioAssociato As String = "HOO_VP_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_HOO_VP_MatricolaAziendale As String = "HOO_VP_MatricolaAziendale"
    Public ReadOnly TOKEN_HOO_VP_MinutiChiusura As String = "HOO_VP_MinutiChiusura"
    Public ReadOnly TOKEN_HOO_VP_MinutiPrimaAssegnazione As String = "HOO_VP_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_HOO_VP_MinutiPrimaLavorazione As String = "HOO_VP_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_HOO_VP_NoteContratto As String = "HOO_VP_NoteContratto"
    Public ReadOnly TOKEN_HOO_VP_NoteFlag1Postazione As String = "HOO_VP_NoteFlag1Postazione"
    Public ReadOnly TOKEN_HOO_VP_NoteFlag2Postazione As String = "HOO_VP_NoteFlag2Postazione"
    Public ReadOnly TOKEN_HOO_VP_NoteFlag3Postazione As String = "HOO_VP_NoteFlag3Postazione"
    Public ReadOnly TOKEN_HOO_VP_NoteFornitoreSupporto As String = "HOO_VP_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_VP_NotePostazione As String = "HOO_VP_NotePostazione"
    Public ReadOnly TOKEN_HOO_VP_NumeroTicketMax As String = "HOO_VP_NumeroTicketMax"
    Public ReadOnly TOKEN_HOO_VP_NumeroTicketResidui As String = "HOO_VP_NumeroTicketResidui"
    Public ReadOnly TOKEN_HOO_VP_NumeroTicketUsati As String = "HOO_VP_NumeroTicketUsati"
    Public ReadOnly TOKEN_HOO_VP_Prefisso As String = "HOO_VP_Prefisso"
    Public ReadOnly TOKEN_HOO_VP_Ruolo As String = "HOO_VP_Ruolo"
    Public ReadOnly TOKEN_HOO_VP_SIDArea As String = "HOO_VP_SIDArea"
    Public ReadOnly TOKEN_HOO_VP_SIDBuilding As String = "HOO_VP_SIDBuilding"
    Public ReadOnly TOKEN_HOO_VP_SIDCentroCosto As String = "HOO_VP_SIDCentroCosto"
    Public ReadOnly TOKEN_HOO_VP_SIDCentroSubCosto As String = "HOO_VP_SIDCentroSubCosto"
    Public ReadOnly TOKEN_HOO_VP_SIDCentroSubSubCosto As String = "HOO_VP_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_HOO_VP_SIDContratto As String = "HOO_VP_SIDContratto"
    Public ReadOnly TOKEN_HOO_VP_SIDCopertura As String = "HOO_VP_SIDCopertura"
    Public ReadOnly TOKEN_HOO_VP_SIDFlag1Postazione As String = "HOO_VP_SIDFlag1Postazione"
    Public ReadOnly TOKEN_HOO_VP_SIDFlag2Postazione As String = "HOO_VP_SIDFlag2Postazione"
    Public ReadOnly TOKEN_HOO_VP_SIDFlag3Postazione As String = "HOO_VP_SIDFlag3Postazione"
    Public ReadOnly TOKEN_HOO_VP_SIDFornitoreSupporto As String = "HOO_VP_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_VP_SIDGruppoSupporto As String = "HOO_VP_SIDGruppoSupporto"
    Public ReadOnly TOKEN_HOO_VP_SIDPiano As String = "HOO_VP_SIDPiano"
    Public ReadOnly TOKEN_HOO_VP_SIDPostazioneProprietario As String = "HOO_VP_SIDPostazioneProprietario"
    Public ReadOnly TOKEN_HOO_VP_SIDPriorità As String = "HOO_VP_SIDPriorità"
    Public ReadOnly TOKEN_HOO_VP_SIDRoom As String = "HOO_VP_SIDRoom"
    Public ReadOnly TOKEN_HOO_VP_SIDSito As String = "HOO_VP_SIDSito"
    Public ReadOnly TOKEN_HOO_VP_SIDTipoGruppoSupporto1 As String = "HOO_VP_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_HOO_VP_SIDTipoGruppoSupporto2 As String = "HOO_VP_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_HOO_VP_SIDTipoPostazione As String = "HOO_VP_SIDTipoPostazione"
    Public ReadOnly TOKEN_HOO_VP_SitoWebFornitoreSupporto As String = "HOO_VP_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_VP_Telefono As String = "HOO_VP_Telefono"
    Public ReadOnly TOKEN_HOO_VP_Telefono2 As String = "HOO_VP_Telefono2"
    Public ReadOnly TOKEN_HOO_VP_TelefonoAbitazione As String = "HOO_VP_TelefonoAbitazione"
    Public ReadOnly TOKEN_HOO_VP_TelefonoAbitazione2 As String = "HOO_VP_TelefonoAbitazione2"
    Public ReadOnly TOKEN_HOO_VP_TelefonoFax As String = "HOO_VP_TelefonoFax"
    Public ReadOnly TOKEN_HOO_VP_TelefonoFornitoreSupporto As String = "HOO_VP_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_HOO_VP_TelefonoGruppoSupporto As String = "HOO_VP_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_HOO_VP_TelefonoMobile As String = "HOO_VP_TelefonoMobile"
    ''' <summary>
    ''' ST names describe the call record itself rather than a linked object. They cover the dates
    ''' of its steps, the operator logins for each step, the current-processing durations, problem
    ''' and solution types, and the last document, workinfo, share and accessory service added or
    ''' removed.
    ''' </summary>
    Public ReadOnly TOKEN_ST_AnnoRiferimento As String = "ST_AnnoRiferimento"
    Public ReadOnly TOKEN_ST_AnnoRiferimentoPianoOperativo As String = "ST_AnnoRiferimentoPianoOperativo"
    Public ReadOnly TOKEN_ST_CodiceChiamataEsterna As String = "ST_CodiceChiamataEsterna"
    Public ReadOnly TOKEN_ST_CodiceTipoChiamata As String = "ST_CodiceTipoChiamata"
    Public ReadOnly TOKEN_ST_DataAnnullamento As String = "ST_DataAnnullamento"
    Public ReadOnly TOKEN_ST_DataApertura As String = "ST_DataApertura"
    Public ReadOnly TOKEN_ST_DataApprovazione As String = "ST_DataApprovazione"
    Public ReadOnly TOKEN_ST_DataAssegnazioneCorrente As String = "ST_DataAssegnazioneCorrente"
    Public ReadOnly TOKEN_ST_DataChiusura As String = "ST_DataChiusura"
    Public ReadOnly TOKEN_ST_DataLavorazioneCorrente As String = "ST_DataLavorazioneCorrente"
    ''' <summary>
    ''' Each DataMax name has a Status companion, for example ST_DataMaxChiusura and
    ''' ST_DataMaxChiusuraStatus. Their backing fields are a Date and a String, and they share one
    ''' Caricata flag per date. The plain name is the start of its Status partner.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataMaxChiusura As String = "ST_DataMaxChiusura"
    Public ReadOnly TOKEN_ST_DataMaxChiusuraStatus As String = "ST_DataMaxChiusuraStatus"
    Public ReadOnly TOKEN_ST_DataMaxPrimaAssegnazione As String = "ST_DataMaxPrimaAssegnazione"
    Public ReadOnly TOKEN_ST_DataMaxPrimaAssegnazioneStatus As String = "ST_DataMaxPrimaAssegnazioneStatus"
    Public ReadOnly TOKEN_ST_DataMaxPrimaLavorazione As String = "ST_DataMaxPrimaLavorazione"
    Public ReadOnly TOKEN_ST_DataMaxPrimaLavorazioneStatus As String = "ST_DataMaxPrimaLavorazioneStatus"
    Public ReadOnly TOKEN_ST_DataModifica As String = "ST_DataModifica"
    Public ReadOnly TOKEN_ST_DataPrimaAssegnazione As String = "ST_DataPrimaAssegnazione"
    Public ReadOnly TOKEN_ST_DataPrimaLavorazione As String = "ST_DataPrimaLavorazione"
    Public ReadOnly TOKEN_ST_DataRiattivazione As String = "ST_DataRiattivazione"
    Public ReadOnly TOKEN_ST_DataScadenzaAttività As String = "ST_DataScadenzaAttività"
    Public ReadOnly TOKEN_ST_DataScadenzaContratto As String = "ST_DataScadenzaContratto"
    Public ReadOnly TOKEN_ST_DataSospensione As String = "ST_DataSospensione"
    Public ReadOnly TOKEN_ST_DataValutazione As String = "ST_DataValutazione"
    Public ReadOnly TOKEN_ST_DescrizioneContratto As String = "ST_DescrizioneContratto"
    Public ReadOnly TOKEN_ST_DescrizioneCopertura As String = "ST_DescrizioneCopertura"
    Public ReadOnly TOKEN_ST_DescrizioneEstesaOggetto As String = "ST_DescrizioneEstesaOggetto"
    Public ReadOnly TOKEN_ST_DescrizioneFlag1 As String = "ST_DescrizioneFlag1"
    Public ReadOnly TOKEN_ST_DescrizioneFlag2 As String = "ST_DescrizioneFlag2"
    Public ReadOnly TOKEN_ST_DescrizioneFlag3 As String = "ST_DescrizioneFlag3"
    Public ReadOnly TOKEN_ST_DescrizioneFornitoreSupporto As String = "ST_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_ST_DescrizioneGruppoSupporto As String = "ST_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_ST_DescrizioneOggetto As String = "ST_DescrizioneOggetto"
    Public ReadOnly TOKEN_ST_DescrizioneOperatoreAssegnato As String = "ST_DescrizioneOperatoreAssegnato"
    Public ReadOnly TOKEN_ST_DescrizionePriorità As String = "ST_DescrizionePriorità"
    Public ReadOnly TOKEN_ST_DescrizioneSospensione As String = "ST_DescrizioneSospensione"
    Public ReadOnly TOKEN_ST_DescrizioneTipoChiamata As String = "ST_DescrizioneTipoChiamata"
    Public ReadOnly TOKEN_ST_DescrizioneTipoGruppoSupporto1 As String = "ST_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_ST_DescrizioneTipoGruppoSupporto2 As String = "ST_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_ST_DescrizioneTipoOggetto As String = "ST_DescrizioneTipoOggetto"
    Public ReadOnly TOKEN_ST_DescrizioneTipoProblema1 As String = "ST_DescrizioneTipoProblema1"
    Public ReadOnly TOKEN_ST_DescrizioneTipoProblema2 As String = "ST_DescrizioneTipoProblema2"
    Public ReadOnly TOKEN_ST_DescrizioneTipoProblema3 As String = "ST_DescrizioneTipoProblema3"
    Public ReadOnly TOKEN_ST_DescrizioneTipoSoluzione1 As String = "ST_DescrizioneTipoSoluzione1"
    Public ReadOnly TOKEN_ST_DescrizioneTipoSoluzione2 As String = "ST_DescrizioneTipoSoluzione2"
    Public ReadOnly TOKEN_ST_DescrizioneTipoSoluzione3 As String = "ST_DescrizioneTipoSoluzione3"
    ''' <summary>
    ''' There are eight duration names: Giorni, Ore, Minuti and Secondi, each alone and with
    ''' "Totali". "..._Giorni" is the beginning of "..._GiorniTotali", so a prefix test would take
    ''' the total for the plain value.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Giorni As String = "ST_DurataPeriodoLavorazioneCorrente_Giorni"
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_GiorniTotali As String = "ST_DurataPeriodoLavorazioneCorrente_GiorniTotali"
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Minuti As String = "ST_DurataPeriodoLavorazioneCorrente_Minuti"
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_MinutiTotali As String = "ST_DurataPeriodoLavorazioneCorrente_MinutiTotali"
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Ore As String = "ST_DurataPeriodoLavorazioneCorrente_Ore"
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_OreTotali As String = "ST_DurataPeriodoLavorazioneCorrente_OreTotali"
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Secondi As String = "ST_DurataPeriodoLavorazioneCorrente_Secondi"
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_SecondiTotali As String = "ST_DurataPeriodoLavorazioneCorrente_SecondiTotali"
    Public ReadOnly TOKEN_ST_eMailContattoAlternativo As String = "ST_eMailContattoAlternativo"
    Public ReadOnly TOKEN_ST_eMailFornitoreSupporto As String = "ST_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_ST_eMailGruppoSupporto As String = "ST_eMailGruppoSupporto"
    Public ReadOnly TOKEN_ST_IconaOggetto_Immagine64 As String = "ST_IconaOggetto_Immagine64"
    Public ReadOnly TOKEN_ST_IndirizzoContattoAlternativo As String = "ST_IndirizzoContattoAlternativo"
    Public ReadOnly TOKEN_ST_IndirizzoFornitoreSupporto As String = "ST_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_ST_LoginOperatoreAnnullamento As String = "ST_LoginOperatoreAnnullamento"
    Public ReadOnly TOKEN_ST_LoginOperatoreAnnullamento_Descrizione As String = "ST_LoginOperatoreAnnullamento_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreAnnullamento_Immagine64 As String = "ST_LoginOperatoreAnnullamento_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreApertura As String = "ST_LoginOperatoreApertura"
    Public ReadOnly TOKEN_ST_LoginOperatoreApertura_Descrizione As String = "ST_LoginOperatoreApertura_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreApertura_Immagine64 As String = "ST_LoginOperatoreApertura_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreApprovazione As String = "ST_LoginOperatoreApprovazione"
    Public ReadOnly TOKEN_ST_LoginOperatoreApprovazione_Descrizione As String = "ST_LoginOperatoreApprovazione_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreApprovazione_Immagine64 As String = "ST_LoginOperatoreApprovazione_Immagine64"
    ''' <summary>
    ''' Unlike the other operator logins in ST, the assigned operator has only an _Immagine64
    ''' companion and no _Descrizione one. Its description is the separate name
    ''' ST_DescrizioneOperatoreAssegnato, backed by ST_DescrizioneOperatoreAssegnato_internal.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnato As String = "ST_LoginOperatoreAssegnato"
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnato_Immagine64 As String = "ST_LoginOperatoreAssegnato_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnazioneCorrente As String = "ST_LoginOperatoreAssegnazioneCorrente"
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnazioneCorrente_Descrizione As String = "ST_LoginOperatoreAssegnazioneCorrente_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnazioneCorrente_Immagine64 As String = "ST_LoginOperatoreAssegnazioneCorrente_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreChiusura As String = "ST_LoginOperatoreChiusura"
    Public ReadOnly TOKEN_ST_LoginOperatoreChiusura_Descrizione As String = "ST_LoginOperatoreChiusura_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreChiusura_Immagine64 As String = "ST_LoginOperatoreChiusura_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreEliminazione As String = "ST_LoginOperatoreEliminazione"
    Public ReadOnly TOKEN_ST_LoginOperatoreEliminazione_Descrizione As String = "ST_LoginOperatoreEliminazione_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreEliminazione_Immagine64 As String = "ST_LoginOperatoreEliminazione_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreLavorazioneCorrente As String = "ST_LoginOperatoreLavorazioneCorrente"
    Public ReadOnly TOKEN_ST_LoginOperatoreLavorazioneCorrente_Descrizione As String = "ST_LoginOperatoreLavorazioneCorrente_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreLavorazioneCorrente_Immagine64 As String = "ST_LoginOperatoreLavorazioneCorrente_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreModifica As String = "ST_LoginOperatoreModifica"
    Public ReadOnly TOKEN_ST_LoginOperatoreModifica_Descrizione As String = "ST_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreModifica_Immagine64 As String = "ST_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaAssegnazione As String = "ST_LoginOperatorePrimaAssegnazione"
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaAssegnazione_Descrizione As String = "ST_LoginOperatorePrimaAssegnazione_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaAssegnazione_Immagine64 As String = "ST_LoginOperatorePrimaAssegnazione_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaLavorazione As String = "ST_LoginOperatorePrimaLavorazione"
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaLavorazione_Descrizione As String = "ST_LoginOperatorePrimaLavorazione_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaLavorazione_Immagine64 As String = "ST_LoginOperatorePrimaLavorazione_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreRiapertura As String = "ST_LoginOperatoreRiapertura"
    Public ReadOnly TOKEN_ST_LoginOperatoreRiapertura_Descrizione As String = "ST_LoginOperatoreRiapertura_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreRiapertura_Immagine64 As String = "ST_LoginOperatoreRiapertura_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreRiattivazione As String = "ST_LoginOperatoreRiattivazione"
    Public ReadOnly TOKEN_ST_LoginOperatoreRiattivazione_Descrizione As String = "ST_LoginOperatoreRiattivazione_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreRiattivazione_Immagine64 As String = "ST_LoginOperatoreRiattivazione_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreRipristino As String = "ST_LoginOperatoreRipristino"
    Public ReadOnly TOKEN_ST_LoginOperatoreRipristino_Descrizione As String = "ST_LoginOperatoreRipristino_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreRipristino_Immagine64 As String = "ST_LoginOperatoreRipristino_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreSospensione As String = "ST_LoginOperatoreSospensione"
    Public ReadOnly TOKEN_ST_LoginOperatoreSospensione_Descrizione As String = "ST_LoginOperatoreSospensione_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreSospensione_Immagine64 As String = "ST_LoginOperatoreSospensione_Immagine64"
    Public ReadOnly TOKEN_ST_LoginOperatoreValutazione As String = "ST_LoginOperatoreValutazione"
    Public ReadOnly TOKEN_ST_LoginOperatoreValutazione_Descrizione As String = "ST_LoginOperatoreValutazione_Descrizione"
    Public ReadOnly TOKEN_ST_LoginOperatoreValutazione_Immagine64 As String = "ST_LoginOperatoreValutazione_Immagine64"
    Public ReadOnly TOKEN_ST_MinutiChiusura As String = "ST_MinutiChiusura"
    Public ReadOnly TOKEN_ST_MinutiPrimaAssegnazione As String = "ST_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_ST_MinutiPrimaLavorazione As String = "ST_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_ST_NomeContattoAlternativo As String = "ST_NomeContattoAlternativo"
    Public ReadOnly TOKEN_ST_NoteContattoAlternativo As String = "ST_NoteContattoAlternativo"
    Public ReadOnly TOKEN_ST_NoteContratto As String = "ST_NoteContratto"
    Public ReadOnly TOKEN_ST_NoteFlag1 As String = "ST_NoteFlag1"
    Public ReadOnly TOKEN_ST_NoteFlag2 As String = "ST_NoteFlag2"
    Public ReadOnly TOKEN_ST_NoteFlag3 As String = "ST_NoteFlag3"
    Public ReadOnly TOKEN_ST_NoteFornitoreSupporto As String = "ST_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_ST_NoteProblema As String = "ST_NoteProblema"
    Public ReadOnly TOKEN_ST_NoteSoluzione As String = "ST_NoteSoluzione"
    Public ReadOnly TOKEN_ST_NoteValutazione As String = "ST_NoteValutazione"
    Public ReadOnly TOKEN_ST_NumeroChiamata As String = "ST_NumeroChiamata"
    Public ReadOnly TOKEN_ST_NumeroPassoPianoOperativo As String = "ST_NumeroPassoPianoOperativo"
    Public ReadOnly TOKEN_ST_NumeroPianoOperativo As String = "ST_NumeroPianoOperativo"
    Public ReadOnly TOKEN_ST_NumeroTicketMax As String = "ST_NumeroTicketMax"
    Public ReadOnly TOKEN_ST_NumeroTicketResidui As String = "ST_NumeroTicketResidui"
    Public ReadOnly TOKEN_ST_NumeroTicketUsati As String = "ST_NumeroTicketUsati"
    Public ReadOnly TOKEN_ST_PercentualeCompletamento As String = "ST_PercentualeCompletamento"
    Public ReadOnly TOKEN_ST_SIDContratto As String = "ST_SIDContratto"
    Public ReadOnly TOKEN_ST_SIDCopertura As String = "ST_SIDCopertura"
    Public ReadOnly TOKEN_ST_SIDFlag1 As String = "ST_SIDFlag1"
    Public ReadOnly TOKEN_ST_SIDFlag2 As String = "ST_SIDFlag2"
    Public ReadOnly TOKEN_ST_SIDFlag3 As String = "ST_SIDFlag3"
    Public ReadOnly TOKEN_ST_SIDFornitoreSupporto As String = "ST_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_ST_SIDGruppoSupporto As String = "ST_SIDGruppoSupporto"
    Public ReadOnly TOKEN_ST_SIDOggetto As String = "ST_SIDOggetto"
    Public ReadOnly TOKEN_ST_SIDPriorità As String = "ST_SIDPriorità"
    Public ReadOnly TOKEN_ST_SIDSospensione As String = "ST_SIDSospensione"
    Public ReadOnly TOKEN_ST_SIDTipoChiamata As String = "ST_SIDTipoChiamata"
    Public ReadOnly TOKEN_ST_SIDTipoGruppoSupporto1 As String = "ST_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_ST_SIDTipoGruppoSupporto2 As String = "ST_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_ST_SIDTipoProblema1 As String = "ST_SIDTipoProblema1"
    Public ReadOnly TOKEN_ST_SIDTipoProblema2 As String = "ST_SIDTipoProblema2"
    Public ReadOnly TOKEN_ST_SIDTipoProblema3 As String = "ST_SIDTipoProblema3"
    Public ReadOnly TOKEN_ST_SIDTipoSoluzione1 As String = "ST_SIDTipoSoluzione1"
    Public ReadOnly TOKEN_ST_SIDTipoSoluzione2 As String = "ST_SIDTipoSoluzione2"
    Public ReadOnly TOKEN_ST_SIDTipoSoluzione3 As String = "ST_SIDTipoSoluzione3"
    Public ReadOnly TOKEN_ST_SitoWebFornitoreSupporto As String = "ST_SitoWebFornitoreSupporto"
    ''' <summary>
    ''' This name is written in capitals with underscores between words, as ST_TIPO_OGGETTO is,
    ''' unlike the mixed-case names around it. A template must use this form where the comparison
    ''' respects case.
    ''' </summary>
    Public ReadOnly TOKEN_ST_STATUS_CHIAMATA As String = "ST_STATUS_CHIAMATA"
    Public ReadOnly TOKEN_ST_TelefonoContattoAlternativo As String = "ST_TelefonoContattoAlternativo"
    Public ReadOnly TOKEN_ST_TelefonoFornitoreSupporto As String = "ST_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_ST_TelefonoGruppoSupporto As String = "ST_TelefonoGruppoSupporto"
    ''' <summary>
    ''' ST_TIPO_OGGETTO is a different token from ST_DescrizioneTipoOggetto, the one whose text
    ''' comes from the four DESCRIZIONE_TIPO_OGGETTO_ constants. Neither name is the beginning of
    ''' the other.
    ''' </summary>
    Public ReadOnly TOKEN_ST_TIPO_OGGETTO As String = "ST_TIPO_OGGETTO"
    Public ReadOnly TOKEN_ST_TitoloProblema As String = "ST_TitoloProblema"
    ''' <summary>
    ''' The Ultima and Ultimo names carry data about the last share, workinfo, document or accessory
    ''' service inserted or removed. Each operator login among them again comes with _Descrizione
    ''' and _Immagine64 companions.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore As String = "ST_UltimaCondivisioneInseritaORimossaLoginOperatore"
    Public ReadOnly TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione As String = "ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione"
    Public ReadOnly TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64 As String = "ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64"
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInserita As String = "ST_UltimaWorkinfoInserita"
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore As String = "ST_UltimaWorkinfoInseritaLoginOperatore"
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione As String = "ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione"
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64 As String = "ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64"
    ''' <summary>
    ''' The file extension of the last document has its own _Immagine64 companion, with a loaded
    ''' flag separate from the operator image of the same document.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoEstensioneFile As String = "ST_UltimoDocumentoInseritoORimossoEstensioneFile"
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64 As String = "ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64"
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore As String = "ST_UltimoDocumentoInseritoORimossoLoginOperatore"
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione As String = "ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione"
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64 As String = "ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64"
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoNomeFile As String = "ST_UltimoDocumentoInseritoORimossoNomeFile"
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoSIDDocumento As String = "ST_UltimoDocumentoInseritoORimossoSIDDocumento"
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio As String = "ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio"
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore As String = "ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore"
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione As String = "ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione"
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64 As String = "ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64"
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoSIDServizio As String = "ST_UltimoServizioAccessorioInseritoORimossoSIDServizio"
    Public ReadOnly TOKEN_ST_Valutazione As String = "ST_Valutazione"
    ''' <summary>
    ''' ST_VP names begin with "ST_" and therefore share the ST code, not the STC or STS code. They
    ''' are told from the plain ST names only by their full text.
    ''' </summary>
    Public ReadOnly TOKEN_ST_VP_CodiceChiamataEsterna As String = "ST_VP_CodiceChiamataEsterna"
    Public ReadOnly TOKEN_ST_VP_DataAnnullamento As String = "ST_VP_DataAnnullamento"
    Public ReadOnly TOKEN_ST_VP_DataApprovazione As String = "ST_VP_DataApprovazione"
    Public ReadOnly TOKEN_ST_VP_DataAssegnazioneCorrente As String = "ST_VP_DataAssegnazioneCorrente"
    Public ReadOnly TOKEN_ST_VP_DataChiusura As String = "ST_VP_DataChiusura"
    Public ReadOnly TOKEN_ST_VP_DataMaxChiusura As String = "ST_VP_DataMaxChiusura"
    Public ReadOnly TOKEN_ST_VP_DataMaxChiusuraStatus As String = "ST_VP_DataMaxChiusuraStatus"
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaAssegnazione As String = "ST_VP_DataMaxPrimaAssegnazione"
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaAssegnazioneStatus As String = "ST_VP_DataMaxPrimaAssegnazioneStatus"
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaLavorazione As String = "ST_VP_DataMaxPrimaLavorazione"
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaLavorazioneStatus As String = "ST_VP_DataMaxPrimaLavorazioneStatus"
    Public ReadOnly TOKEN_ST_VP_DataModifica As String = "ST_VP_DataModifica"
    Public ReadOnly TOKEN_ST_VP_DataScadenzaAttività As String = "ST_VP_DataScadenzaAttività"
    Public ReadOnly TOKEN_ST_VP_DataScadenzaContratto As String = "ST_VP_DataScadenzaContratto"
    Public ReadOnly TOKEN_ST_VP_DataSospensione As String = "ST_VP_DataSospensione"
    Public ReadOnly TOKEN_ST_VP_DataValutazione As String = "ST_VP_DataValutazione"
    Public ReadOnly TOKEN_ST_VP_DescrizioneContratto As String = "ST_VP_DescrizioneContratto"
    Public ReadOnly TOKEN_ST_VP_DescrizioneCopertura As String = "ST_VP_DescrizioneCopertura"
    Public ReadOnly TOKEN_ST_VP_DescrizioneEstesaOggetto As String = "ST_VP_DescrizioneEstesaOggetto"
    Public ReadOnly TOKEN_ST_VP_DescrizioneFlag1 As String = "ST_VP_DescrizioneFlag1"
    Public ReadOnly TOKEN_ST_VP_DescrizioneFlag2 As String = "ST_VP_DescrizioneFlag2"
    Public ReadOnly TOKEN_ST_VP_DescrizioneFlag3 As String = "ST_VP_DescrizioneFlag3"
    Public ReadOnly TOKEN_ST_VP_DescrizioneFornitoreSupporto As String = "ST_VP_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_ST_VP_DescrizioneGruppoSupporto As String = "ST_VP_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_ST_VP_DescrizioneOggetto As String = "ST_VP_DescrizioneOggetto"
    Public ReadOnly TOKEN_ST_VP_DescrizioneOperatoreAssegnato As String = "ST_VP_DescrizioneOperatoreAssegnato"
    Public ReadOnly TOKEN_ST_VP_DescrizionePriorità As String = "ST_VP_DescrizionePriorità"
    Public ReadOnly TOKEN_ST_VP_DescrizioneSospensione As String = "ST_VP_DescrizioneSospensione"
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoGruppoSupporto1 As String = "ST_VP_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoGruppoSupporto2 As String = "ST_VP_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoOggetto As String = "ST_VP_DescrizioneTipoOggetto"
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoProblema1 As String = "ST_VP_DescrizioneTipoProblema1"
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoProblema2 As String = "ST_VP_DescrizioneTipoProblema2"
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoProblema3 As String = "ST_VP_DescrizioneTipoProblema3"
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoSoluzione1 As String = "ST_VP_DescrizioneTipoSoluzione1"
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoSoluzione2 As String = "ST_VP_DescrizioneTipoSoluzione2"
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoSoluzione3 As String = "ST_VP_DescrizioneTipoSoluzione3"
    Public ReadOnly TOKEN_ST_VP_eMailContattoAlternativo As String = "ST_VP_eMailContattoAlternativo"
    Public ReadOnly TOKEN_ST_VP_eMailFornitoreSupporto As String = "ST_VP_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_ST_VP_eMailGruppoSupporto As String = "ST_VP_eMailGruppoSupporto"
    Public ReadOnly TOKEN_ST_VP_IconaOggetto_Immagine64 As String = "ST_VP_IconaOggetto_Immagine64"
    Public ReadOnly TOKEN_ST_VP_IndirizzoContattoAlternativo As String = "ST_VP_IndirizzoContattoAlternativo"
    Public ReadOnly TOKEN_ST_VP_IndirizzoFornitoreSupporto As String = "ST_VP_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAnnullamento As String = "ST_VP_LoginOperatoreAnnullamento"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAnnullamento_Descrizione As String = "ST_VP_LoginOperatoreAnnullamento_Descrizione"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAnnullamento_Immagine64 As String = "ST_VP_LoginOperatoreAnnullamento_Immagine64"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreApprovazione As String = "ST_VP_LoginOperatoreApprovazione"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreApprovazione_Descrizione As String = "ST_VP_LoginOperatoreApprovazione_Descrizione"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreApprovazione_Immagine64 As String = "ST_VP_LoginOperatoreApprovazione_Immagine64"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnato As String = "ST_VP_LoginOperatoreAssegnato"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnato_Immagine64 As String = "ST_VP_LoginOperatoreAssegnato_Immagine64"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente As String = "ST_VP_LoginOperatoreAssegnazioneCorrente"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente_Descrizione As String = "ST_VP_LoginOperatoreAssegnazioneCorrente_Descrizione"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente_Immagine64 As String = "ST_VP_LoginOperatoreAssegnazioneCorrente_Immagine64"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreChiusura As String = "ST_VP_LoginOperatoreChiusura"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreChiusura_Descrizione As String = "ST_VP_LoginOperatoreChiusura_Descrizione"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreChiusura_Immagine64 As String = "ST_VP_LoginOperatoreChiusura_Immagine64"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreModifica As String = "ST_VP_LoginOperatoreModifica"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreModifica_Descrizione As String = "ST_VP_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreModifica_Immagine64 As String = "ST_VP_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreSospensione As String = "ST_VP_LoginOperatoreSospensione"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreSospensione_Descrizione As String = "ST_VP_LoginOperatoreSospensione_Descrizione"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreSospensione_Immagine64 As String = "ST_VP_LoginOperatoreSospensione_Immagine64"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreValutazione As String = "ST_VP_LoginOperatoreValutazione"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreValutazione_Descrizione As String = "ST_VP_LoginOperatoreValutazione_Descrizione"
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreValutazione_Immagine64 As String = "ST_VP_LoginOperatoreValutazione_Immagine64"
    Public ReadOnly TOKEN_ST_VP_MinutiChiusura As String = "ST_VP_MinutiChiusura"
    Public ReadOnly TOKEN_ST_VP_MinutiPrimaAssegnazione As String = "ST_VP_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_ST_VP_MinutiPrimaLavorazione As String = "ST_VP_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_ST_VP_NomeContattoAlternativo As String = "ST_VP_NomeContattoAlternativo"
    Public ReadOnly TOKEN_ST_VP_NoteContattoAlternativo As String = "ST_VP_NoteContattoAlternativo"
    Public ReadOnly TOKEN_ST_VP_NoteContratto As String = "ST_VP_NoteContratto"
    Public ReadOnly TOKEN_ST_VP_NoteFlag1 As String = "ST_VP_NoteFlag1"
    Public ReadOnly TOKEN_ST_VP_NoteFlag2 As String = "ST_VP_NoteFlag2"
    Public ReadOnly TOKEN_ST_VP_NoteFlag3 As String = "ST_VP_NoteFlag3"
    Public ReadOnly TOKEN_ST_VP_NoteFornitoreSupporto As String = "ST_VP_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_ST_VP_NoteProblema As String = "ST_VP_NoteProblema"
    Public ReadOnly TOKEN_ST_VP_NoteSoluzione As String = "ST_VP_NoteSoluzione"
    Public ReadOnly TOKEN_ST_VP_NoteValutazione As String = "ST_VP_NoteValutazione"
    Public ReadOnly TOKEN_ST_VP_NumeroTicketMax As String = "ST_VP_NumeroTicketMax"
    Public ReadOnly TOKEN_ST_VP_NumeroTicketResidui As String = "ST_VP_NumeroTicketResidui"
    Public ReadOnly TOKEN_ST_VP_NumeroTicketUsati As String = "ST_VP_NumeroTicketUsati"
    Public ReadOnly TOKEN_ST_VP_PercentualeCompletamento As String = "ST_VP_PercentualeCompletamento"
    Public ReadOnly TOKEN_ST_VP_SIDContratto As String = "ST_VP_SIDContratto"
    Public ReadOnly TOKEN_ST_VP_SIDCopertura As String = "ST_VP_SIDCopertura"
    Public ReadOnly TOKEN_ST_VP_SIDFlag1 As String = "ST_VP_SIDFlag1"
    Public ReadOnly TOKEN_ST_VP_SIDFlag2 As String = "ST_VP_SIDFlag2"
    Public ReadOnly TOKEN_ST_VP_SIDFlag3 As String = "ST_VP_SIDFlag3"
    Public ReadOnly TOKEN_ST_VP_SIDFornitoreSupporto As String = "ST_VP_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_ST_VP_SIDGruppoSupporto As String = "ST_VP_SIDGruppoSupporto"
    Public ReadOnly TOKEN_ST_VP_SIDOggetto As String = "ST_VP_SIDOggetto"
    Public ReadOnly TOKEN_ST_VP_SIDPriorità As String = "ST_VP_SIDPriorità"
    Public ReadOnly TOKEN_ST_VP_SIDSospensione As String = "ST_VP_SIDSospensione"
    Public ReadOnly TOKEN_ST_VP_SIDTipoGruppoSupporto1 As String = "ST_VP_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_ST_VP_SIDTipoGruppoSupporto2 As String = "ST_VP_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_ST_VP_SIDTipoProblema1 As String = "ST_VP_SIDTipoProblema1"
    Public ReadOnly TOKEN_ST_VP_SIDTipoProblema2 As String = "ST_VP_SIDTipoProblema2"
    Public ReadOnly TOKEN_ST_VP_SIDTipoProblema3 As String = "ST_VP_SIDTipoProblema3"
    Public ReadOnly TOKEN_ST_VP_SIDTipoSoluzione1 As String = "ST_VP_SIDTipoSoluzione1"
    Public ReadOnly TOKEN_ST_VP_SIDTipoSoluzione2 As String = "ST_VP_SIDTipoSoluzione2"
    Public ReadOnly TOKEN_ST_VP_SIDTipoSoluzione3 As String = "ST_VP_SIDTipoSoluzione3"
    Public ReadOnly TOKEN_ST_VP_SitoWebFornitoreSupporto As String = "ST_VP_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_ST_VP_STATUS_CHIAMATA As String = "ST_VP_STATUS_CHIAMATA"
    Public ReadOnly TOKEN_ST_VP_TelefonoContattoAlternativo As String = "ST_VP_TelefonoContattoAlternativo"
    Public ReadOnly TOKEN_ST_VP_TelefonoFornitoreSupporto As String = "ST_VP_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_ST_VP_TelefonoGruppoSupporto As String = "ST_VP_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_ST_VP_TIPO_OGGETTO As String = "ST_VP_TIPO_OGGETTO"
    Public ReadOnly TOKEN_ST_VP_TitoloProblema As String = "ST_VP_TitoloProblema"
    Public ReadOnly TOKEN_ST_VP_Valutazione As String = "ST_VP_Valutazione"
    ''' <summary>
    ''' STC names describe a postazione in the layout of ESO. Its postazione SID is
    ''' STC_SIDPostazioneContatto.
    ''' </summary>
    Public ReadOnly TOKEN_STC_AttivaAggiornamentoAutomatico As String = "STC_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_STC_AttivaAssistenza As String = "STC_AttivaAssistenza"
    Public ReadOnly TOKEN_STC_DataCreazione As String = "STC_DataCreazione"
    Public ReadOnly TOKEN_STC_DataModifica As String = "STC_DataModifica"
    Public ReadOnly TOKEN_STC_DataScadenzaContratto As String = "STC_DataScadenzaContratto"
    Public ReadOnly TOKEN_STC_DataUltimoAggiornamentoAutomatico As String = "STC_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_STC_DescrizioneArea As String = "STC_DescrizioneArea"
    Public ReadOnly TOKEN_STC_DescrizioneBuilding As String = "STC_DescrizioneBuilding"
    Public ReadOnly TOKEN_STC_DescrizioneCentroCosto As String = "STC_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_STC_DescrizioneCentroSubCosto As String = "STC_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_STC_DescrizioneCentroSubSubCosto As String = "STC_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_STC_DescrizioneContratto As String = "STC_DescrizioneContratto"
    Public ReadOnly TOKEN_STC_DescrizioneCopertura As String = "STC_DescrizioneCopertura"
    Public ReadOnly TOKEN_STC_DescrizioneEstesaPostazione As String = "STC_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_STC_DescrizioneFlag1Postazione As String = "STC_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_STC_DescrizioneFlag2Postazione As String = "STC_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_STC_DescrizioneFlag3Postazione As String = "STC_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_STC_DescrizioneFornitoreSupporto As String = "STC_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_STC_DescrizioneGruppoSupporto As String = "STC_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_STC_DescrizionePiano As String = "STC_DescrizionePiano"
    Public ReadOnly TOKEN_STC_DescrizionePostazione As String = "STC_DescrizionePostazione"
    Public ReadOnly TOKEN_STC_DescrizionePriorità As String = "STC_DescrizionePriorità"
    Public ReadOnly TOKEN_STC_DescrizioneRoom As String = "STC_DescrizioneRoom"
    Public ReadOnly TOKEN_STC_DescrizioneSito As String = "STC_DescrizioneSito"
    Public ReadOnly TOKEN_STC_DescrizioneTipoGruppoSupporto1 As String = "STC_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_STC_DescrizioneTipoGruppoSupporto2 As String = "STC_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_STC_DescrizioneTipoPostazione As String = "STC_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_STC_Dipartimento As String = "STC_Dipartimento"
    Public ReadOnly TOKEN_STC_EMail As String = "STC_EMail"
    Public ReadOnly TOKEN_STC_eMailFornitoreSupporto As String = "STC_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_STC_eMailGruppoSupporto As String = "STC_eMailGruppoSupporto"
    Public ReadOnly TOKEN_STC_IconaPostazione_Immagine64 As String = "STC_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_STC_ImmagineUtente_Immagine64 As String = "STC_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_STC_IndirizzoFornitoreSupporto As String = "STC_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_STC_LoginOperatoreCreazione As String = "STC_LoginOperatoreCreazione"
    Public ReadOnly TOKEN_STC_LoginOperatoreCreazione_Descrizione As String = "STC_LoginOperatoreCreazione_Descrizione"
    Public ReadOnly TOKEN_STC_LoginOperatoreCreazione_Immagine64 As String = "STC_LoginOperatoreCreazione_Immagine64"
    Public ReadOnly TOKEN_STC_LoginOperatoreModifica As String = "STC_LoginOperatoreModifica"
    Public ReadOnly TOKEN_STC_LoginOperatoreModifica_Descrizione As String = "STC_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_STC_LoginOperatoreModifica_Immagine64 As String = "STC_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_STC_LoginUtenteDominioAssociato As String = "STC_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_STC_MatricolaAziendale As String = "STC_MatricolaAziendale"
    Public ReadOnly TOKEN_STC_MinutiChiusura As String = "STC_MinutiChiusura"
    Public ReadOnly TOKEN_STC_MinutiPrimaAssegnazione As String = "STC_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_STC_MinutiPrimaLavorazione As String = "STC_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_STC_NoteContratto As String = "STC_NoteContratto"
    Public ReadOnly TOKEN_STC_NoteFlag1Postazione As String = "STC_NoteFlag1Postazione"
    Public ReadOnly TOKEN_STC_NoteFlag2Postazione As String = "STC_NoteFlag2Postazione"
    Public ReadOnly TOKEN_STC_NoteFlag3Postazione As String = "STC_NoteFlag3Postazione"
    Public ReadOnly TOKEN_STC_NoteFornitoreSupporto As String = "STC_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_STC_NotePostazione As String = "STC_NotePostazione"
    Public ReadOnly TOKEN_STC_NumeroTicketMax As String = "STC_NumeroTicketMax"
    Public ReadOnly TOKEN_STC_NumeroTicketResidui As String = "STC_NumeroTicketResidui"
    Public ReadOnly TOKEN_STC_NumeroTicketUsati As String = "STC_NumeroTicketUsati"
    Public ReadOnly TOKEN_STC_Prefisso As String = "STC_Prefisso"
    Public ReadOnly TOKEN_STC_Ruolo As String = "STC_Ruolo"
    Public ReadOnly TOKEN_STC_SIDArea As String = "STC_SIDArea"
    Public ReadOnly TOKEN_STC_SIDBuilding As String = "STC_SIDBuilding"
    Public ReadOnly TOKEN_STC_SIDCentroCosto As String = "STC_SIDCentroCosto"
    Public ReadOnly TOKEN_STC_SIDCentroSubCosto As String = "STC_SIDCentroSubCosto"
    Public ReadOnly TOKEN_STC_SIDCentroSubSubCosto As String = "STC_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_STC_SIDContratto As String = "STC_SIDContratto"
    Public ReadOnly TOKEN_STC_SIDCopertura As String = "STC_SIDCopertura"
    Public ReadOnly TOKEN_STC_SIDFlag1Postazione As String = "STC_SIDFlag1Postazione"
    Public ReadOnly TOKEN_STC_SIDFlag2Postazione As String = "STC_SIDFlag2Postazione"
    Public ReadOnly TOKEN_STC_SIDFlag3Postazione As String = "STC_SIDFlag3Postazione"
    Public ReadOnly TOKEN_STC_SIDFornitoreSupporto As String = "STC_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_STC_SIDGruppoSupporto As String = "STC_SIDGruppoSupporto"
    Public ReadOnly TOKEN_STC_SIDPiano As String = "STC_SIDPiano"
    ''' <summary>
    ''' Contatto is STC's own suffix for the postazione SID, and STC_VP_SIDPostazioneContatto
    ''' repeats it. The name is compared whole like every other.
    ''' </summary>
    Public ReadOnly TOKEN_STC_SIDPostazioneContatto As String = "STC_SIDPostazioneContatto"
    Public ReadOnly TOKEN_STC_SIDPriorità As String = "STC_SIDPriorità"
    Public ReadOnly TOKEN_STC_SIDRoom As String = "STC_SIDRoom"
    Public ReadOnly TOKEN_STC_SIDSito As String = "STC_SIDSito"
    Public ReadOnly TOKEN_STC_SIDTipoGruppoSupporto1 As String = "STC_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_STC_SIDTipoGruppoSupporto2 As String = "STC_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_STC_SIDTipoPostazione As String = "STC_SIDTipoPostazione"
    Public ReadOnly TOKEN_STC_SitoWebFornitoreSupporto As String = "STC_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_STC_Telefono As String = "STC_Telefono"
    Public ReadOnly TOKEN_STC_Telefono2 As String = "STC_Telefono2"
    Public ReadOnly TOKEN_STC_TelefonoAbitazione As String = "STC_TelefonoAbitazione"
    Public ReadOnly TOKEN_STC_TelefonoAbitazione2 As String = "STC_TelefonoAbitazione2"
    Public ReadOnly TOKEN_STC_TelefonoFax As String = "STC_TelefonoFax"
    Public ReadOnly TOKEN_STC_TelefonoFornitoreSupporto As String = "STC_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_STC_TelefonoGruppoSupporto As String = "STC_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_STC_TelefonoMobile As String = "STC_TelefonoMobile"
    Public ReadOnly TOKEN_STC_VP_AttivaAggiornamentoAutomatico As String = "STC_VP_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_STC_VP_AttivaAssistenza As String = "STC_VP_AttivaAssistenza"
    Public ReadOnly TOKEN_STC_VP_DataModifica As String = "STC_VP_DataModifica"
    Public ReadOnly TOKEN_STC_VP_DataScadenzaContratto As String = "STC_VP_DataScadenzaContratto"
    Public ReadOnly TOKEN_STC_VP_DataUltimoAggiornamentoAutomatico As String = "STC_VP_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_STC_VP_DescrizioneArea As String = "STC_VP_DescrizioneArea"
    Public ReadOnly TOKEN_STC_VP_DescrizioneBuilding As String = "STC_VP_DescrizioneBuilding"
    Public ReadOnly TOKEN_STC_VP_DescrizioneCentroCosto As String = "STC_VP_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_STC_VP_DescrizioneCentroSubCosto As String = "STC_VP_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_STC_VP_DescrizioneCentroSubSubCosto As String = "STC_VP_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_STC_VP_DescrizioneContratto As String = "STC_VP_DescrizioneContratto"
    Public ReadOnly TOKEN_STC_VP_DescrizioneCopertura As String = "STC_VP_DescrizioneCopertura"
    Public ReadOnly TOKEN_STC_VP_DescrizioneEstesaPostazione As String = "STC_VP_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_STC_VP_DescrizioneFlag1Postazione As String = "STC_VP_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_STC_VP_DescrizioneFlag2Postazione As String = "STC_VP_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_STC_VP_DescrizioneFlag3Postazione As String = "STC_VP_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_STC_VP_DescrizioneFornitoreSupporto As String = "STC_VP_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_STC_VP_DescrizioneGruppoSupporto As String = "STC_VP_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_STC_VP_DescrizionePiano As String = "STC_VP_DescrizionePiano"
    Public ReadOnly TOKEN_STC_VP_DescrizionePostazione As String = "STC_VP_DescrizionePostazione"
    Public ReadOnly TOKEN_STC_VP_DescrizionePriorità As String = "STC_VP_DescrizionePriorità"
    Public ReadOnly TOKEN_STC_VP_DescrizioneRoom As String = "STC_VP_DescrizioneRoom"
    Public ReadOnly TOKEN_STC_VP_DescrizioneSito As String = "STC_VP_DescrizioneSito"
    Public ReadOnly TOKEN_STC_VP_DescrizioneTipoGruppoSupporto1 As String = "STC_VP_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_STC_VP_DescrizioneTipoGruppoSupporto2 As String = "STC_VP_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_STC_VP_DescrizioneTipoPostazione As String = "STC_VP_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_STC_VP_Dipartimento As String = "STC_VP_Dipartimento"
    Public ReadOnly TOKEN_STC_VP_EMail As String = "STC_VP_EMail"
    Public ReadOnly TOKEN_STC_VP_eMailFornitoreSupporto As String = "STC_VP_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_STC_VP_eMailGruppoSupporto As String = "STC_VP_eMailGruppoSupporto"
    Public ReadOnly TOKEN_STC_VP_IconaPostazione_Immagine64 As String = "STC_VP_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_STC_VP_ImmagineUtente_Immagine64 As String = "STC_VP_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_STC_VP_IndirizzoFornitoreSupporto As String = "STC_VP_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreModifica As String = "STC_VP_LoginOperatoreModifica"
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreModifica_Descrizione As String = "STC_VP_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreModifica_Immagine64 As String = "STC_VP_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_STC_VP_LoginUtenteDominioAssociato As String = "STC_VP_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_STC_VP_MatricolaAziendale As String = "STC_VP_MatricolaAziendale"
    Public ReadOnly TOKEN_STC_VP_MinutiChiusura As String = "STC_VP_MinutiChiusura"
    Public ReadOnly TOKEN_STC_VP_MinutiPrimaAssegnazione As String = "STC_VP_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_STC_VP_MinutiPrimaLavorazione As String = "STC_VP_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_STC_VP_NoteContratto As String = "STC_VP_NoteContratto"
    Public ReadOnly TOKEN_STC_VP_NoteFlag1Postazione As String = "STC_VP_NoteFlag1Postazione"
    Public ReadOnly TOKEN_STC_VP_NoteFlag2Postazione As String = "STC_VP_NoteFlag2Postazione"
    Public ReadOnly TOKEN_STC_VP_NoteFlag3Postazione As String = "STC_VP_NoteFlag3Postazione"
    Public ReadOnly TOKEN_STC_VP_NoteFornitoreSupporto As String = "STC_VP_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_STC_VP_NotePostazione As String = "STC_VP_NotePostazione"
    Public ReadOnly TOKEN_STC_VP_NumeroTicketMax As String = "STC_VP_NumeroTicketMax"
    Public ReadOnly TOKEN_STC_VP_NumeroTicketResidui As String = "STC_VP_NumeroTicketResidui"
    Public ReadOnly TOKEN_STC_VP_NumeroTicketUsati As String = "STC_VP_NumeroTicketUsati"
    Public ReadOnly TOKEN_STC_VP_Prefisso As String = "STC_VP_Prefisso"
    Public ReadOnly TOKEN_STC_VP_Ruolo As String = "STC_VP_Ruolo"
    Public ReadOnly TOKEN_STC_VP_SIDArea As String = "STC_VP_SIDArea"
    Public ReadOnly TOKEN_STC_VP_SIDBuilding As String = "STC_VP_SIDBuilding"
    Public ReadOnly TOKEN_STC_VP_SIDCentroCosto As String = "STC_VP_SIDCentroCosto"
    Public ReadOnly TOKEN_STC_VP_SIDCentroSubCosto As String = "STC_VP_SIDCentroSubCosto"
    Public ReadOnly TOKEN_STC_VP_SIDCentroSubSubCosto As String = "STC_VP_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_STC_VP_SIDContratto As String = "STC_VP_SIDContratto"
    Public ReadOnly TOKEN_STC_VP_SIDCopertura As String = "STC_VP_SIDCopertura"
    Public ReadOnly TOKEN_STC_VP_SIDFlag1Postazione As String = "STC_VP_SIDFlag1Postazione"
    Public ReadOnly TOKEN_STC_VP_SIDFlag2Postazione As String = "STC_VP_SIDFlag2Postazione"
    Public ReadOnly TOKEN_STC_VP_SIDFlag3Postazione As String = "STC_VP_SIDFlag3Postazione"
    Public ReadOnly TOKEN_STC_VP_SIDFornitoreSupporto As String = "STC_VP_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_STC_VP_SIDGruppoSupporto As String = "STC_VP_SIDGruppoSupporto"
    Public ReadOnly TOKEN_STC_VP_SIDPiano As String = "STC_VP_SIDPiano"
    Public ReadOnly TOKEN_STC_VP_SIDPostazioneContatto As String = "STC_VP_SIDPostazioneContatto"
    Public ReadOnly TOKEN_STC_VP_SIDPriorità As String = "STC_VP_SIDPriorità"
    Public ReadOnly TOKEN_STC_VP_SIDRoom As String = "STC_VP_SIDRoom"
    Public ReadOnly TOKEN_STC_VP_SIDSito As String = "STC_VP_SIDSito"
    Public ReadOnly TOKEN_STC_VP_SIDTipoGruppoSupporto1 As String = "STC_VP_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_STC_VP_SIDTipoGruppoSupporto2 As String = "STC_VP_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_STC_VP_SIDTipoPostazione As String = "STC_VP_SIDTipoPostazione"
    Public ReadOnly TOKEN_STC_VP_SitoWebFornitoreSupporto As String = "STC_VP_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_STC_VP_Telefono As String = "STC_VP_Telefono"
    Public ReadOnly TOKEN_STC_VP_Telefono2 As String = "STC_VP_Telefono2"
    Public ReadOnly TOKEN_STC_VP_TelefonoAbitazione As String = "STC_VP_TelefonoAbitazione"
    Public ReadOnly TOKEN_STC_VP_TelefonoAbitazione2 As String = "STC_VP_TelefonoAbitazione2"
    Public ReadOnly TOKEN_STC_VP_TelefonoFax As String = "STC_VP_TelefonoFax"
    Public ReadOnly TOKEN_STC_VP_TelefonoFornitoreSupporto As String = "STC_VP_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_STC_VP_TelefonoGruppoSupporto As String = "STC_VP_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_STC_VP_TelefonoMobile As String = "STC_VP_TelefonoMobile"
    ''' <summary>
    ''' STS names follow the postazione layout with no VP names. Its postazione SID is
    ''' STS_SIDPostazioneUltimaCondivisione.
    ''' </summary>
    Public ReadOnly TOKEN_STS_AttivaAggiornamentoAutomatico As String = "STS_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_STS_AttivaAssistenza As String = "STS_AttivaAssistenza"
    Public ReadOnly TOKEN_STS_DataCreazione As String = "STS_DataCreazione"
    Public ReadOnly TOKEN_STS_DataModifica As String = "STS_DataModifica"
    Public ReadOnly TOKEN_STS_DataScadenzaContratto As String = "STS_DataScadenzaContratto"
    Public ReadOnly TOKEN_STS_DataUltimoAggiornamentoAutomatico As String = "STS_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_STS_DescrizioneArea As String = "STS_DescrizioneArea"
    Public ReadOnly TOKEN_STS_DescrizioneBuilding As String = "STS_DescrizioneBuilding"
    Public ReadOnly TOKEN_STS_DescrizioneCentroCosto As String = "STS_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_STS_DescrizioneCentroSubCosto As String = "STS_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_STS_DescrizioneCentroSubSubCosto As String = "STS_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_STS_DescrizioneContratto As String = "STS_DescrizioneContratto"
    Public ReadOnly TOKEN_STS_DescrizioneCopertura As String = "STS_DescrizioneCopertura"
    Public ReadOnly TOKEN_STS_DescrizioneEstesaPostazione As String = "STS_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_STS_DescrizioneFlag1Postazione As String = "STS_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_STS_DescrizioneFlag2Postazione As String = "STS_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_STS_DescrizioneFlag3Postazione As String = "STS_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_STS_DescrizioneFornitoreSupporto As String = "STS_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_STS_DescrizioneGruppoSupporto As String = "STS_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_STS_DescrizionePiano As String = "STS_DescrizionePiano"
    Public ReadOnly TOKEN_STS_DescrizionePostazione As String = "STS_DescrizionePostazione"
    Public ReadOnly TOKEN_STS_DescrizionePriorità As String = "STS_DescrizionePriorità"
    Public ReadOnly TOKEN_STS_DescrizioneRoom As String = "STS_DescrizioneRoom"
    Public ReadOnly TOKEN_STS_DescrizioneSito As String = "STS_DescrizioneSito"
    Public ReadOnly TOKEN_STS_DescrizioneTipoGruppoSupporto1 As String = "STS_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_STS_DescrizioneTipoGruppoSupporto2 As String = "STS_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_STS_DescrizioneTipoPostazione As String = "STS_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_STS_Dipartimento As String = "STS_Dipartimento"
    Public ReadOnly TOKEN_STS_EMail As String = "STS_EMail"
    Public ReadOnly TOKEN_STS_eMailFornitoreSupporto As String = "STS_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_STS_eMailGruppoSupporto As String = "STS_eMailGruppoSupporto"
    Public ReadOnly TOKEN_STS_IconaPostazione_Immagine64 As String = "STS_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_STS_ImmagineUtente_Immagine64 As String = "STS_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_STS_IndirizzoFornitoreSupporto As String = "STS_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_STS_LoginOperatoreCreazione As String = "STS_LoginOperatoreCreazione"
    Public ReadOnly TOKEN_STS_LoginOperatoreCreazione_Descrizione As String = "STS_LoginOperatoreCreazione_Descrizione"
    Public ReadOnly TOKEN_STS_LoginOperatoreCreazione_Immagine64 As String = "STS_LoginOperatoreCreazione_Immagine64"
    Public ReadOnly TOKEN_STS_LoginOperatoreModifica As String = "STS_LoginOperatoreModifica"
    Public ReadOnly TOKEN_STS_LoginOperatoreModifica_Descrizione As String = "STS_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_STS_LoginOperatoreModifica_Immagine64 As String = "STS_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_STS_LoginUtenteDominioAssociato As String = "STS_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_STS_MatricolaAziendale As String = "STS_MatricolaAziendale"
    Public ReadOnly TOKEN_STS_MinutiChiusura As String = "STS_MinutiChiusura"
    Public ReadOnly TOKEN_STS_MinutiPrimaAssegnazione As String = "STS_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_STS_MinutiPrimaLavorazione As String = "STS_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_STS_NoteContratto As String = "STS_NoteContratto"
    Public ReadOnly TOKEN_STS_NoteFlag1Postazione As String = "STS_NoteFlag1Postazione"
    Public ReadOnly TOKEN_STS_NoteFlag2Postazione As String = "STS_NoteFlag2Postazione"
    Public ReadOnly TOKEN_STS_NoteFlag3Postazione As String = "STS_NoteFlag3Postazione"
    Public ReadOnly TOKEN_STS_NoteFornitoreSupporto As String = "STS_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_STS_NotePostazione As String = "STS_NotePostazione"
    Public ReadOnly TOKEN_STS_NumeroTicketMax As String = "STS_NumeroTicketMax"
    Public ReadOnly TOKEN_STS_NumeroTicketResidui As String = "STS_NumeroTicketResidui"
    Public ReadOnly TOKEN_STS_NumeroTicketUsati As String = "STS_NumeroTicketUsati"
    Public ReadOnly TOKEN_STS_Prefisso As String = "STS_Prefisso"
    Public ReadOnly TOKEN_STS_SIDArea As String = "STS_SIDArea"
    Public ReadOnly TOKEN_STS_SIDBuilding As String = "STS_SIDBuilding"
    Public ReadOnly TOKEN_STS_SIDCentroCosto As String = "STS_SIDCentroCosto"
    Public ReadOnly TOKEN_STS_SIDCentroSubCosto As String = "STS_SIDCentroSubCosto"
    Public ReadOnly TOKEN_STS_SIDCentroSubSubCosto As String = "STS_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_STS_SIDContratto As String = "STS_SIDContratto"
    Public ReadOnly TOKEN_STS_SIDCopertura As String = "STS_SIDCopertura"
    Public ReadOnly TOKEN_STS_SIDFlag1Postazione As String = "STS_SIDFlag1Postazione"
    Public ReadOnly TOKEN_STS_SIDFlag2Postazione As String = "STS_SIDFlag2Postazione"
    Public ReadOnly TOKEN_STS_SIDFlag3Postazione As String = "STS_SIDFlag3Postazione"
    Public ReadOnly TOKEN_STS_SIDFornitoreSupporto As String = "STS_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_STS_SIDGruppoSupporto As String = "STS_SIDGruppoSupporto"
    Public ReadOnly TOKEN_STS_SIDPiano As String = "STS_SIDPiano"
    ''' <summary>
    ''' This SID name is unique to STS. Its backing state includes the flag
    ''' STS_SwDatiTicketSupportoPostazioneUltimaCondivisioneCaricati_internal.
    ''' </summary>
    Public ReadOnly TOKEN_STS_SIDPostazioneUltimaCondivisione As String = "STS_SIDPostazioneUltimaCondivisione"
    Public ReadOnly TOKEN_STS_SIDPriorità As String = "STS_SIDPriorità"
    Public ReadOnly TOKEN_STS_SIDRoom As String = "STS_SIDRoom"
    Public ReadOnly TOKEN_STS_SIDSito As String = "STS_SIDSito"
    Public ReadOnly TOKEN_STS_SIDTipoGruppoSupporto1 As String = "STS_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_STS_SIDTipoGruppoSupporto2 As String = "STS_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_STS_SIDTipoPostazione As String = "STS_SIDTipoPostazione"
    Public ReadOnly TOKEN_STS_SitoWebFornitoreSupporto As String = "STS_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_STS_Telefono As String = "STS_Telefono"
    Public ReadOnly TOKEN_STS_Telefono2 As String = "STS_Telefono2"
    Public ReadOnly TOKEN_STS_TelefonoAbitazione As String = "STS_TelefonoAbitazione"
    Public ReadOnly TOKEN_STS_TelefonoAbitazione2 As String = "STS_TelefonoAbitazione2"
    Public ReadOnly TOKEN_STS_TelefonoFax As String = "STS_TelefonoFax"
    Public ReadOnly TOKEN_STS_TelefonoFornitoreSupporto As String = "STS_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_STS_TelefonoGruppoSupporto As String = "STS_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_STS_TelefonoMobile As String = "STS_TelefonoMobile"
    ''' <summary>
    ''' WS names describe a postazione, with ticket counters and contract names as well as the place
    ''' and contact names.
    ''' </summary>
    Public ReadOnly TOKEN_WS_AttivaAggiornamentoAutomatico As String = "WS_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_WS_AttivaAssistenza As String = "WS_AttivaAssistenza"
    Public ReadOnly TOKEN_WS_DataCreazione As String = "WS_DataCreazione"
    Public ReadOnly TOKEN_WS_DataModifica As String = "WS_DataModifica"
    Public ReadOnly TOKEN_WS_DataScadenzaContratto As String = "WS_DataScadenzaContratto"
    Public ReadOnly TOKEN_WS_DataUltimoAggiornamentoAutomatico As String = "WS_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_WS_DescrizioneArea As String = "WS_DescrizioneArea"
    Public ReadOnly TOKEN_WS_DescrizioneBuilding As String = "WS_DescrizioneBuilding"
    Public ReadOnly TOKEN_WS_DescrizioneCentroCosto As String = "WS_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_WS_DescrizioneCentroSubCosto As String = "WS_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_WS_DescrizioneCentroSubSubCosto As String = "WS_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_WS_DescrizioneContratto As String = "WS_DescrizioneContratto"
    Public ReadOnly TOKEN_WS_DescrizioneCopertura As String = "WS_DescrizioneCopertura"
    Public ReadOnly TOKEN_WS_DescrizioneEstesaPostazione As String = "WS_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_WS_DescrizioneFlag1Postazione As String = "WS_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_WS_DescrizioneFlag2Postazione As String = "WS_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_WS_DescrizioneFlag3Postazione As String = "WS_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_WS_DescrizioneFornitoreSupporto As String = "WS_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_WS_DescrizioneGruppoSupporto As String = "WS_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_WS_DescrizionePiano As String = "WS_DescrizionePiano"
    Public ReadOnly TOKEN_WS_DescrizionePostazione As String = "WS_DescrizionePostazione"
    Public ReadOnly TOKEN_WS_DescrizionePriorità As String = "WS_DescrizionePriorità"
    Public ReadOnly TOKEN_WS_DescrizioneRoom As String = "WS_DescrizioneRoom"
    Public ReadOnly TOKEN_WS_DescrizioneSito As String = "WS_DescrizioneSito"
    Public ReadOnly TOKEN_WS_DescrizioneTipoGruppoSupporto1 As String = "WS_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_WS_DescrizioneTipoGruppoSupporto2 As String = "WS_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_WS_DescrizioneTipoPostazione As String = "WS_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_WS_Dipartimento As String = "WS_Dipartimento"
    Public ReadOnly TOKEN_WS_EMail As String = "WS_EMail"
    Public ReadOnly TOKEN_WS_eMailFornitoreSupporto As String = "WS_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_WS_eMailGruppoSupporto As String = "WS_eMailGruppoSupporto"
    Public ReadOnly TOKEN_WS_IconaPostazione_Immagine64 As String = "WS_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_WS_ImmagineUtente_Immagine64 As String = "WS_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_WS_IndirizzoFornitoreSupporto As String = "WS_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_WS_LoginOperatoreCreazione As String = "WS_LoginOperatoreCreazione"
    Public ReadOnly TOKEN_WS_LoginOperatoreCreazione_Descrizione As String = "WS_LoginOperatoreCreazione_Descrizione"
    Public ReadOnly TOKEN_WS_LoginOperatoreCreazione_Immagine64 As String = "WS_LoginOperatoreCreazione_Immagine64"
    Public ReadOnly TOKEN_WS_LoginOperatoreModifica As String = "WS_LoginOperatoreModifica"
    Public ReadOnly TOKEN_WS_LoginOperatoreModifica_Descrizione As String = "WS_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_WS_LoginOperatoreModifica_Immagine64 As String = "WS_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_WS_LoginUtenteDominioAssociato As String = "WS_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_WS_MatricolaAziendale As String = "WS_MatricolaAziendale"
    Public ReadOnly TOKEN_WS_MinutiChiusura As String = "WS_MinutiChiusura"
    Public ReadOnly TOKEN_WS_MinutiPrimaAssegnazione As String = "WS_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_WS_MinutiPrimaLavorazione As String = "WS_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_WS_NoteContratto As String = "WS_NoteContratto"
    Public ReadOnly TOKEN_WS_NoteFlag1Postazione As String = "WS_NoteFlag1Postazione"
    Public ReadOnly TOKEN_WS_NoteFlag2Postazione As String = "WS_NoteFlag2Postazione"
    Public ReadOnly TOKEN_WS_NoteFlag3Postazione As String = "WS_NoteFlag3Postazione"
    Public ReadOnly TOKEN_WS_NoteFornitoreSupporto As String = "WS_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_WS_NotePostazione As String = "WS_NotePostazione"
    Public ReadOnly TOKEN_WS_NumeroTicketMax As String = "WS_NumeroTicketMax"
    Public ReadOnly TOKEN_WS_NumeroTicketResidui As String = "WS_NumeroTicketResidui"
    Public ReadOnly TOKEN_WS_NumeroTicketUsati As String = "WS_NumeroTicketUsati"
    Public ReadOnly TOKEN_WS_Prefisso As String = "WS_Prefisso"
    Public ReadOnly TOKEN_WS_Ruolo As String = "WS_Ruolo"
    Public ReadOnly TOKEN_WS_SIDArea As String = "WS_SIDArea"
    Public ReadOnly TOKEN_WS_SIDBuilding As String = "WS_SIDBuilding"
    Public ReadOnly TOKEN_WS_SIDCentroCosto As String = "WS_SIDCentroCosto"
    Public ReadOnly TOKEN_WS_SIDCentroSubCosto As String = "WS_SIDCentroSubCosto"
    Public ReadOnly TOKEN_WS_SIDCentroSubSubCosto As String = "WS_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_WS_SIDContratto As String = "WS_SIDContratto"
    Public ReadOnly TOKEN_WS_SIDCopertura As String = "WS_SIDCopertura"
    Public ReadOnly TOKEN_WS_SIDFlag1Postazione As String = "WS_SIDFlag1Postazione"
    Public ReadOnly TOKEN_WS_SIDFlag2Postazione As String = "WS_SIDFlag2Postazione"
    Public ReadOnly TOKEN_WS_SIDFlag3Postazione As String = "WS_SIDFlag3Postazione"
    Public ReadOnly TOKEN_WS_SIDFornitoreSupporto As String = "WS_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_WS_SIDGruppoSupporto As String = "WS_SIDGruppoSupporto"
    Public ReadOnly TOKEN_WS_SIDPiano As String = "WS_SIDPiano"
    ''' <summary>
    ''' WS has the plain SID name, WS_SIDPostazione, with no suffix. It is the start of no other WS
    ''' name, while WS_SIDPiano and WS_SIDPriorità only share "WS_SIDP" with it.
    ''' </summary>
    Public ReadOnly TOKEN_WS_SIDPostazione As String = "WS_SIDPostazione"
    Public ReadOnly TOKEN_WS_SIDPriorità As String = "WS_SIDPriorità"
    Public ReadOnly TOKEN_WS_SIDRoom As String = "WS_SIDRoom"
    Public ReadOnly TOKEN_WS_SIDSito As String = "WS_SIDSito"
    Public ReadOnly TOKEN_WS_SIDTipoGruppoSupporto1 As String = "WS_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_WS_SIDTipoGruppoSupporto2 As String = "WS_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_WS_SIDTipoPostazione As String = "WS_SIDTipoPostazione"
    Public ReadOnly TOKEN_WS_SitoWebFornitoreSupporto As String = "WS_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_WS_Telefono As String = "WS_Telefono"
    Public ReadOnly TOKEN_WS_Telefono2 As String = "WS_Telefono2"
    Public ReadOnly TOKEN_WS_TelefonoAbitazione As String = "WS_TelefonoAbitazione"
    Public ReadOnly TOKEN_WS_TelefonoAbitazione2 As String = "WS_TelefonoAbitazione2"
    Public ReadOnly TOKEN_WS_TelefonoFax As String = "WS_TelefonoFax"
    Public ReadOnly TOKEN_WS_TelefonoFornitoreSupporto As String = "WS_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_WS_TelefonoGruppoSupporto As String = "WS_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_WS_TelefonoMobile As String = "WS_TelefonoMobile"
    ''' <summary>
    ''' WS_VP names start with "WS_". They are not matched by the WSM code, because their third
    ''' character is "V" and the WSM code needs "M" there.
    ''' </summary>
    Public ReadOnly TOKEN_WS_VP_AttivaAggiornamentoAutomatico As String = "WS_VP_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_WS_VP_AttivaAssistenza As String = "WS_VP_AttivaAssistenza"
    Public ReadOnly TOKEN_WS_VP_DataModifica As String = "WS_VP_DataModifica"
    Public ReadOnly TOKEN_WS_VP_DataScadenzaContratto As String = "WS_VP_DataScadenzaContratto"
    Public ReadOnly TOKEN_WS_VP_DataUltimoAggiornamentoAutomatico As String = "WS_VP_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_WS_VP_DescrizioneArea As String = "WS_VP_DescrizioneArea"
    Public ReadOnly TOKEN_WS_VP_DescrizioneBuilding As String = "WS_VP_DescrizioneBuilding"
    Public ReadOnly TOKEN_WS_VP_DescrizioneCentroCosto As String = "WS_VP_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_WS_VP_DescrizioneCentroSubCosto As String = "WS_VP_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_WS_VP_DescrizioneCentroSubSubCosto As String = "WS_VP_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_WS_VP_DescrizioneContratto As String = "WS_VP_DescrizioneContratto"
    Public ReadOnly TOKEN_WS_VP_DescrizioneCopertura As String = "WS_VP_DescrizioneCopertura"
    Public ReadOnly TOKEN_WS_VP_DescrizioneEstesaPostazione As String = "WS_VP_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_WS_VP_DescrizioneFlag1Postazione As String = "WS_VP_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_WS_VP_DescrizioneFlag2Postazione As String = "WS_VP_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_WS_VP_DescrizioneFlag3Postazione As String = "WS_VP_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_WS_VP_DescrizioneFornitoreSupporto As String = "WS_VP_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_WS_VP_DescrizioneGruppoSupporto As String = "WS_VP_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_WS_VP_DescrizionePiano As String = "WS_VP_DescrizionePiano"
    Public ReadOnly TOKEN_WS_VP_DescrizionePostazione As String = "WS_VP_DescrizionePostazione"
    Public ReadOnly TOKEN_WS_VP_DescrizionePriorità As String = "WS_VP_DescrizionePriorità"
    Public ReadOnly TOKEN_WS_VP_DescrizioneRoom As String = "WS_VP_DescrizioneRoom"
    Public ReadOnly TOKEN_WS_VP_DescrizioneSito As String = "WS_VP_DescrizioneSito"
    Public ReadOnly TOKEN_WS_VP_DescrizioneTipoGruppoSupporto1 As String = "WS_VP_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_WS_VP_DescrizioneTipoGruppoSupporto2 As String = "WS_VP_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_WS_VP_DescrizioneTipoPostazione As String = "WS_VP_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_WS_VP_Dipartimento As String = "WS_VP_Dipartimento"
    Public ReadOnly TOKEN_WS_VP_EMail As String = "WS_VP_EMail"
    Public ReadOnly TOKEN_WS_VP_eMailFornitoreSupporto As String = "WS_VP_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_WS_VP_eMailGruppoSupporto As String = "WS_VP_eMailGruppoSupporto"
    Public ReadOnly TOKEN_WS_VP_IconaPostazione_Immagine64 As String = "WS_VP_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_WS_VP_ImmagineUtente_Immagine64 As String = "WS_VP_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_WS_VP_IndirizzoFornitoreSupporto As String = "WS_VP_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_WS_VP_LoginOperatoreModifica As String = "WS_VP_LoginOperatoreModifica"
    Public ReadOnly TOKEN_WS_VP_LoginOperatoreModifica_Descrizione As String = "WS_VP_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_WS_VP_LoginOperatoreModifica_Immagine64 As String = "WS_VP_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_WS_VP_LoginUtenteDominioAssociato As String = "WS_VP_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_WS_VP_MatricolaAziendale As String = "WS_VP_MatricolaAziendale"
    Public ReadOnly TOKEN_WS_VP_MinutiChiusura As String = "WS_VP_MinutiChiusura"
    Public ReadOnly TOKEN_WS_VP_MinutiPrimaAssegnazione As String = "WS_VP_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_WS_VP_MinutiPrimaLavorazione As String = "WS_VP_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_WS_VP_NoteContratto As String = "WS_VP_NoteContratto"
    Public ReadOnly TOKEN_WS_VP_NoteFlag1Postazione As String = "WS_VP_NoteFlag1Postazione"
    Public ReadOnly TOKEN_WS_VP_NoteFlag2Postazione As String = "WS_VP_NoteFlag2Postazione"
    Public ReadOnly TOKEN_WS_VP_NoteFlag3Postazione As String = "WS_VP_NoteFlag3Postazione"
    Public ReadOnly TOKEN_WS_VP_NoteFornitoreSupporto As String = "WS_VP_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_WS_VP_NotePostazione As String = "WS_VP_NotePostazione"
    Public ReadOnly TOKEN_WS_VP_NumeroTicketMax As String = "WS_VP_NumeroTicketMax"
    Public ReadOnly TOKEN_WS_VP_NumeroTicketResidui As String = "WS_VP_NumeroTicketResidui"
    Public ReadOnly TOKEN_WS_VP_NumeroTicketUsati As String = "WS_VP_NumeroTicketUsati"
    Public ReadOnly TOKEN_WS_VP_Prefisso As String = "WS_VP_Prefisso"
    Public ReadOnly TOKEN_WS_VP_Ruolo As String = "WS_VP_Ruolo"
    Public ReadOnly TOKEN_WS_VP_SIDArea As String = "WS_VP_SIDArea"
    Public ReadOnly TOKEN_WS_VP_SIDBuilding As String = "WS_VP_SIDBuilding"
    Public ReadOnly TOKEN_WS_VP_SIDCentroCosto As String = "WS_VP_SIDCentroCosto"
    Public ReadOnly TOKEN_WS_VP_SIDCentroSubCosto As String = "WS_VP_SIDCentroSubCosto"
    Public ReadOnly TOKEN_WS_VP_SIDCentroSubSubCosto As String = "WS_VP_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_WS_VP_SIDContratto As String = "WS_VP_SIDContratto"
    Public ReadOnly TOKEN_WS_VP_SIDCopertura As String = "WS_VP_SIDCopertura"
    Public ReadOnly TOKEN_WS_VP_SIDFlag1Postazione As String = "WS_VP_SIDFlag1Postazione"
    Public ReadOnly TOKEN_WS_VP_SIDFlag2Postazione As String = "WS_VP_SIDFlag2Postazione"
    Public ReadOnly TOKEN_WS_VP_SIDFlag3Postazione As String = "WS_VP_SIDFlag3Postazione"
    Public ReadOnly TOKEN_WS_VP_SIDFornitoreSupporto As String = "WS_VP_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_WS_VP_SIDGruppoSupporto As String = "WS_VP_SIDGruppoSupporto"
    Public ReadOnly TOKEN_WS_VP_SIDPiano As String = "WS_VP_SIDPiano"
    Public ReadOnly TOKEN_WS_VP_SIDPostazione As String = "WS_VP_SIDPostazione"
    Public ReadOnly TOKEN_WS_VP_SIDPriorità As String = "WS_VP_SIDPriorità"
    Public ReadOnly TOKEN_WS_VP_SIDRoom As String = "WS_VP_SIDRoom"
    Public ReadOnly TOKEN_WS_VP_SIDSito As String = "WS_VP_SIDSito"
    Public ReadOnly TOKEN_WS_VP_SIDTipoGruppoSupporto1 As String = "WS_VP_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_WS_VP_SIDTipoGruppoSupporto2 As String = "WS_VP_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_WS_VP_SIDTipoPostazione As String = "WS_VP_SIDTipoPostazione"
    Public ReadOnly TOKEN_WS_VP_SitoWebFornitoreSupporto As String = "WS_VP_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_WS_VP_Telefono As String = "WS_VP_Telefono"
    Public ReadOnly TOKEN_WS_VP_Telefono2 As String = "WS_VP_Telefono2"
    Public ReadOnly TOKEN_WS_VP_TelefonoAbitazione As String = "WS_VP_TelefonoAbitazione"
    Public ReadOnly TOKEN_WS_VP_TelefonoAbitazione2 As String = "WS_VP_TelefonoAbitazione2"
    Public ReadOnly TOKEN_WS_VP_TelefonoFax As String = "WS_VP_TelefonoFax"
    Public ReadOnly TOKEN_WS_VP_TelefonoFornitoreSupporto As String = "WS_VP_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_WS_VP_TelefonoGruppoSupporto As String = "WS_VP_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_WS_VP_TelefonoMobile As String = "WS_VP_TelefonoMobile"
    ''' <summary>
    ''' WSM names repeat the WS layout under their own code. Their postazione SID is
    ''' WSM_SIDPostazioneManager.
    ''' </summary>
    Public ReadOnly TOKEN_WSM_AttivaAggiornamentoAutomatico As String = "WSM_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_WSM_AttivaAssistenza As String = "WSM_AttivaAssistenza"
    Public ReadOnly TOKEN_WSM_DataCreazione As String = "WSM_DataCreazione"
    Public ReadOnly TOKEN_WSM_DataModifica As String = "WSM_DataModifica"
    Public ReadOnly TOKEN_WSM_DataScadenzaContratto As String = "WSM_DataScadenzaContratto"
    Public ReadOnly TOKEN_WSM_DataUltimoAggiornamentoAutomatico As String = "WSM_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_WSM_DescrizioneArea As String = "WSM_DescrizioneArea"
    Public ReadOnly TOKEN_WSM_DescrizioneBuilding As String = "WSM_DescrizioneBuilding"
    Public ReadOnly TOKEN_WSM_DescrizioneCentroCosto As String = "WSM_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_WSM_DescrizioneCentroSubCosto As String = "WSM_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_WSM_DescrizioneCentroSubSubCosto As String = "WSM_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_WSM_DescrizioneContratto As String = "WSM_DescrizioneContratto"
    Public ReadOnly TOKEN_WSM_DescrizioneCopertura As String = "WSM_DescrizioneCopertura"
    Public ReadOnly TOKEN_WSM_DescrizioneEstesaPostazione As String = "WSM_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_WSM_DescrizioneFlag1Postazione As String = "WSM_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_WSM_DescrizioneFlag2Postazione As String = "WSM_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_WSM_DescrizioneFlag3Postazione As String = "WSM_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_WSM_DescrizioneFornitoreSupporto As String = "WSM_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_DescrizioneGruppoSupporto As String = "WSM_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_WSM_DescrizionePiano As String = "WSM_DescrizionePiano"
    Public ReadOnly TOKEN_WSM_DescrizionePostazione As String = "WSM_DescrizionePostazione"
    Public ReadOnly TOKEN_WSM_DescrizionePriorità As String = "WSM_DescrizionePriorità"
    Public ReadOnly TOKEN_WSM_DescrizioneRoom As String = "WSM_DescrizioneRoom"
    Public ReadOnly TOKEN_WSM_DescrizioneSito As String = "WSM_DescrizioneSito"
    Public ReadOnly TOKEN_WSM_DescrizioneTipoGruppoSupporto1 As String = "WSM_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_WSM_DescrizioneTipoGruppoSupporto2 As String = "WSM_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_WSM_DescrizioneTipoPostazione As String = "WSM_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_WSM_Dipartimento As String = "WSM_Dipartimento"
    Public ReadOnly TOKEN_WSM_EMail As String = "WSM_EMail"
    Public ReadOnly TOKEN_WSM_eMailFornitoreSupporto As String = "WSM_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_eMailGruppoSupporto As String = "WSM_eMailGruppoSupporto"
    Public ReadOnly TOKEN_WSM_IconaPostazione_Immagine64 As String = "WSM_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_WSM_ImmagineUtente_Immagine64 As String = "WSM_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_WSM_IndirizzoFornitoreSupporto As String = "WSM_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_LoginOperatoreCreazione As String = "WSM_LoginOperatoreCreazione"
    Public ReadOnly TOKEN_WSM_LoginOperatoreCreazione_Descrizione As String = "WSM_LoginOperatoreCreazione_Descrizione"
    Public ReadOnly TOKEN_WSM_LoginOperatoreCreazione_Immagine64 As String = "WSM_LoginOperatoreCreazione_Immagine64"
    Public ReadOnly TOKEN_WSM_LoginOperatoreModifica As String = "WSM_LoginOperatoreModifica"
    Public ReadOnly TOKEN_WSM_LoginOperatoreModifica_Descrizione As String = "WSM_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_WSM_LoginOperatoreModifica_Immagine64 As String = "WSM_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_WSM_LoginUtenteDominioAssociato As String = "WSM_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_WSM_MatricolaAziendale As String = "WSM_MatricolaAziendale"
    Public ReadOnly TOKEN_WSM_MinutiChiusura As String = "WSM_MinutiChiusura"
    Public ReadOnly TOKEN_WSM_MinutiPrimaAssegnazione As String = "WSM_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_WSM_MinutiPrimaLavorazione As String = "WSM_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_WSM_NoteContratto As String = "WSM_NoteContratto"
    Public ReadOnly TOKEN_WSM_NoteFlag1Postazione As String = "WSM_NoteFlag1Postazione"
    Public ReadOnly TOKEN_WSM_NoteFlag2Postazione As String = "WSM_NoteFlag2Postazione"
    Public ReadOnly TOKEN_WSM_NoteFlag3Postazione As String = "WSM_NoteFlag3Postazione"
    Public ReadOnly TOKEN_WSM_NoteFornitoreSupporto As String = "WSM_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_NotePostazione As String = "WSM_NotePostazione"
    Public ReadOnly TOKEN_WSM_NumeroTicketMax As String = "WSM_NumeroTicketMax"
    Public ReadOnly TOKEN_WSM_NumeroTicketResidui As String = "WSM_NumeroTicketResidui"
    Public ReadOnly TOKEN_WSM_NumeroTicketUsati As String = "WSM_NumeroTicketUsati"
    Public ReadOnly TOKEN_WSM_Prefisso As String = "WSM_Prefisso"
    Public ReadOnly TOKEN_WSM_Ruolo As String = "WSM_Ruolo"
    Public ReadOnly TOKEN_WSM_SIDArea As String = "WSM_SIDArea"
    Public ReadOnly TOKEN_WSM_SIDBuilding As String = "WSM_SIDBuilding"
    Public ReadOnly TOKEN_WSM_SIDCentroCosto As String = "WSM_SIDCentroCosto"
    Public ReadOnly TOKEN_WSM_SIDCentroSubCosto As String = "WSM_SIDCentroSubCosto"
    Public ReadOnly TOKEN_WSM_SIDCentroSubSubCosto As String = "WSM_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_WSM_SIDContratto As String = "WSM_SIDContratto"
    Public ReadOnly TOKEN_WSM_SIDCopertura As String = "WSM_SIDCopertura"
    Public ReadOnly TOKEN_WSM_SIDFlag1Postazione As String = "WSM_SIDFlag1Postazione"
    Public ReadOnly TOKEN_WSM_SIDFlag2Postazione As String = "WSM_SIDFlag2Postazione"
    Public ReadOnly TOKEN_WSM_SIDFlag3Postazione As String = "WSM_SIDFlag3Postazione"
    Public ReadOnly TOKEN_WSM_SIDFornitoreSupporto As String = "WSM_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_SIDGruppoSupporto As String = "WSM_SIDGruppoSupporto"
    Public ReadOnly TOKEN_WSM_SIDPiano As String = "WSM_SIDPiano"
    ''' <summary>
    ''' Manager is WSM's suffix for the postazione SID, and WSM_VP_SIDPostazioneManager repeats it.
    ''' </summary>
    Public ReadOnly TOKEN_WSM_SIDPostazioneManager As String = "WSM_SIDPostazioneManager"
    Public ReadOnly TOKEN_WSM_SIDPriorità As String = "WSM_SIDPriorità"
    Public ReadOnly TOKEN_WSM_SIDRoom As String = "WSM_SIDRoom"
    Public ReadOnly TOKEN_WSM_SIDSito As String = "WSM_SIDSito"
    Public ReadOnly TOKEN_WSM_SIDTipoGruppoSupporto1 As String = "WSM_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_WSM_SIDTipoGruppoSupporto2 As String = "WSM_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_WSM_SIDTipoPostazione As String = "WSM_SIDTipoPostazione"
    Public ReadOnly TOKEN_WSM_SitoWebFornitoreSupporto As String = "WSM_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_Telefono As String = "WSM_Telefono"
    Public ReadOnly TOKEN_WSM_Telefono2 As String = "WSM_Telefono2"
    Public ReadOnly TOKEN_WSM_TelefonoAbitazione As String = "WSM_TelefonoAbitazione"
    Public ReadOnly TOKEN_WSM_TelefonoAbitazione2 As String = "WSM_TelefonoAbitazione2"
    Public ReadOnly TOKEN_WSM_TelefonoFax As String = "WSM_TelefonoFax"
    Public ReadOnly TOKEN_WSM_TelefonoFornitoreSupporto As String = "WSM_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_TelefonoGruppoSupporto As String = "WSM_TelefonoGruppoSupporto"
    Public ReadOnly TOKEN_WSM_TelefonoMobile As String = "WSM_TelefonoMobile"
    ''' <summary>
    ''' WSM_VP names close the list. They start with "WSM_", so a test on "WS_" does not catch them.
    ''' </summary>
    Public ReadOnly TOKEN_WSM_VP_AttivaAggiornamentoAutomatico As String = "WSM_VP_AttivaAggiornamentoAutomatico"
    Public ReadOnly TOKEN_WSM_VP_AttivaAssistenza As String = "WSM_VP_AttivaAssistenza"
    Public ReadOnly TOKEN_WSM_VP_DataModifica As String = "WSM_VP_DataModifica"
    Public ReadOnly TOKEN_WSM_VP_DataScadenzaContratto As String = "WSM_VP_DataScadenzaContratto"
    Public ReadOnly TOKEN_WSM_VP_DataUltimoAggiornamentoAutomatico As String = "WSM_VP_DataUltimoAggiornamentoAutomatico"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneArea As String = "WSM_VP_DescrizioneArea"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneBuilding As String = "WSM_VP_DescrizioneBuilding"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneCentroCosto As String = "WSM_VP_DescrizioneCentroCosto"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneCentroSubCosto As String = "WSM_VP_DescrizioneCentroSubCosto"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneCentroSubSubCosto As String = "WSM_VP_DescrizioneCentroSubSubCosto"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneContratto As String = "WSM_VP_DescrizioneContratto"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneCopertura As String = "WSM_VP_DescrizioneCopertura"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneEstesaPostazione As String = "WSM_VP_DescrizioneEstesaPostazione"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneFlag1Postazione As String = "WSM_VP_DescrizioneFlag1Postazione"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneFlag2Postazione As String = "WSM_VP_DescrizioneFlag2Postazione"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneFlag3Postazione As String = "WSM_VP_DescrizioneFlag3Postazione"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneFornitoreSupporto As String = "WSM_VP_DescrizioneFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneGruppoSupporto As String = "WSM_VP_DescrizioneGruppoSupporto"
    Public ReadOnly TOKEN_WSM_VP_DescrizionePiano As String = "WSM_VP_DescrizionePiano"
    Public ReadOnly TOKEN_WSM_VP_DescrizionePostazione As String = "WSM_VP_DescrizionePostazione"
    Public ReadOnly TOKEN_WSM_VP_DescrizionePriorità As String = "WSM_VP_DescrizionePriorità"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneRoom As String = "WSM_VP_DescrizioneRoom"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneSito As String = "WSM_VP_DescrizioneSito"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneTipoGruppoSupporto1 As String = "WSM_VP_DescrizioneTipoGruppoSupporto1"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneTipoGruppoSupporto2 As String = "WSM_VP_DescrizioneTipoGruppoSupporto2"
    Public ReadOnly TOKEN_WSM_VP_DescrizioneTipoPostazione As String = "WSM_VP_DescrizioneTipoPostazione"
    Public ReadOnly TOKEN_WSM_VP_Dipartimento As String = "WSM_VP_Dipartimento"
    Public ReadOnly TOKEN_WSM_VP_EMail As String = "WSM_VP_EMail"
    Public ReadOnly TOKEN_WSM_VP_eMailFornitoreSupporto As String = "WSM_VP_eMailFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_VP_eMailGruppoSupporto As String = "WSM_VP_eMailGruppoSupporto"
    Public ReadOnly TOKEN_WSM_VP_IconaPostazione_Immagine64 As String = "WSM_VP_IconaPostazione_Immagine64"
    Public ReadOnly TOKEN_WSM_VP_ImmagineUtente_Immagine64 As String = "WSM_VP_ImmagineUtente_Immagine64"
    Public ReadOnly TOKEN_WSM_VP_IndirizzoFornitoreSupporto As String = "WSM_VP_IndirizzoFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_VP_LoginOperatoreModifica As String = "WSM_VP_LoginOperatoreModifica"
    Public ReadOnly TOKEN_WSM_VP_LoginOperatoreModifica_Descrizione As String = "WSM_VP_LoginOperatoreModifica_Descrizione"
    Public ReadOnly TOKEN_WSM_VP_LoginOperatoreModifica_Immagine64 As String = "WSM_VP_LoginOperatoreModifica_Immagine64"
    Public ReadOnly TOKEN_WSM_VP_LoginUtenteDominioAssociato As String = "WSM_VP_LoginUtenteDominioAssociato"
    Public ReadOnly TOKEN_WSM_VP_MatricolaAziendale As String = "WSM_VP_MatricolaAziendale"
    Public ReadOnly TOKEN_WSM_VP_MinutiChiusura As String = "WSM_VP_MinutiChiusura"
    Public ReadOnly TOKEN_WSM_VP_MinutiPrimaAssegnazione As String = "WSM_VP_MinutiPrimaAssegnazione"
    Public ReadOnly TOKEN_WSM_VP_MinutiPrimaLavorazione As String = "WSM_VP_MinutiPrimaLavorazione"
    Public ReadOnly TOKEN_WSM_VP_NoteContratto As String = "WSM_VP_NoteContratto"
    Public ReadOnly TOKEN_WSM_VP_NoteFlag1Postazione As String = "WSM_VP_NoteFlag1Postazione"
    Public ReadOnly TOKEN_WSM_VP_NoteFlag2Postazione As String = "WSM_VP_NoteFlag2Postazione"
    Public ReadOnly TOKEN_WSM_VP_NoteFlag3Postazione As String = "WSM_VP_NoteFlag3Postazione"
    Public ReadOnly TOKEN_WSM_VP_NoteFornitoreSupporto As String = "WSM_VP_NoteFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_VP_NotePostazione As String = "WSM_VP_NotePostazione"
    Public ReadOnly TOKEN_WSM_VP_NumeroTicketMax As String = "WSM_VP_NumeroTicketMax"
    Public ReadOnly TOKEN_WSM_VP_NumeroTicketResidui As String = "WSM_VP_NumeroTicketResidui"
    Public ReadOnly TOKEN_WSM_VP_NumeroTicketUsati As String = "WSM_VP_NumeroTicketUsati"
    Public ReadOnly TOKEN_WSM_VP_Prefisso As String = "WSM_VP_Prefisso"
    Public ReadOnly TOKEN_WSM_VP_Ruolo As String = "WSM_VP_Ruolo"
    Public ReadOnly TOKEN_WSM_VP_SIDArea As String = "WSM_VP_SIDArea"
    Public ReadOnly TOKEN_WSM_VP_SIDBuilding As String = "WSM_VP_SIDBuilding"
    Public ReadOnly TOKEN_WSM_VP_SIDCentroCosto As String = "WSM_VP_SIDCentroCosto"
    Public ReadOnly TOKEN_WSM_VP_SIDCentroSubCosto As String = "WSM_VP_SIDCentroSubCosto"
    Public ReadOnly TOKEN_WSM_VP_SIDCentroSubSubCosto As String = "WSM_VP_SIDCentroSubSubCosto"
    Public ReadOnly TOKEN_WSM_VP_SIDContratto As String = "WSM_VP_SIDContratto"
    Public ReadOnly TOKEN_WSM_VP_SIDCopertura As String = "WSM_VP_SIDCopertura"
    Public ReadOnly TOKEN_WSM_VP_SIDFlag1Postazione As String = "WSM_VP_SIDFlag1Postazione"
    Public ReadOnly TOKEN_WSM_VP_SIDFlag2Postazione As String = "WSM_VP_SIDFlag2Postazione"
    Public ReadOnly TOKEN_WSM_VP_SIDFlag3Postazione As String = "WSM_VP_SIDFlag3Postazione"
    Public ReadOnly TOKEN_WSM_VP_SIDFornitoreSupporto As String = "WSM_VP_SIDFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_VP_SIDGruppoSupporto As String = "WSM_VP_SIDGruppoSupporto"
    Public ReadOnly TOKEN_WSM_VP_SIDPiano As String = "WSM_VP_SIDPiano"
    Public ReadOnly TOKEN_WSM_VP_SIDPostazioneManager As String = "WSM_VP_SIDPostazioneManager"
    Public ReadOnly TOKEN_WSM_VP_SIDPriorità As String = "WSM_VP_SIDPriorità"
    Public ReadOnly TOKEN_WSM_VP_SIDRoom As String = "WSM_VP_SIDRoom"
    Public ReadOnly TOKEN_WSM_VP_SIDSito As String = "WSM_VP_SIDSito"
    Public ReadOnly TOKEN_WSM_VP_SIDTipoGruppoSupporto1 As String = "WSM_VP_SIDTipoGruppoSupporto1"
    Public ReadOnly TOKEN_WSM_VP_SIDTipoGruppoSupporto2 As String = "WSM_VP_SIDTipoGruppoSupporto2"
    Public ReadOnly TOKEN_WSM_VP_SIDTipoPostazione As String = "WSM_VP_SIDTipoPostazione"
    Public ReadOnly TOKEN_WSM_VP_SitoWebFornitoreSupporto As String = "WSM_VP_SitoWebFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_VP_Telefono As String = "WSM_VP_Telefono"
    Public ReadOnly TOKEN_WSM_VP_Telefono2 As String = "WSM_VP_Telefono2"
    Public ReadOnly TOKEN_WSM_VP_TelefonoAbitazione As String = "WSM_VP_TelefonoAbitazione"
    Public ReadOnly TOKEN_WSM_VP_TelefonoAbitazione2 As String = "WSM_VP_TelefonoAbitazione2"
    Public ReadOnly TOKEN_WSM_VP_TelefonoFax As String = "WSM_VP_TelefonoFax"
    Public ReadOnly TOKEN_WSM_VP_TelefonoFornitoreSupporto As String = "WSM_VP_TelefonoFornitoreSupporto"
    Public ReadOnly TOKEN_WSM_VP_TelefonoGruppoSupporto As String = "WSM_VP_TelefonoGruppoSupporto"
    ''' <summary>
    ''' The position of a field declaration has no effect on its value, so a new token can go
    ''' anywhere, though its alphabetical place keeps gaps and repeats visible. Two fields whose
    ''' names differ only in case are the same identifier in Visual Basic and fail to compile. Two
    ''' different field names holding the same value do compile.
    ''' </summary>
    Public ReadOnly TOKEN_WSM_VP_TelefonoMobile As String = "WSM_VP_TelefonoMobile"

    ''' <summary>
    ''' Backing fields follow the pattern X_internal for property X. None has an initializer, so a
    ''' new OggettoMail starts with the default of each type: False for Boolean; 0 for Byte, Short
    ''' and Integer; Nothing for String and Byte(); Date.MinValue for Date; and Null for every
    ''' System.Data.SqlTypes structure, whose default reports IsNull = True. Reading .Value of such
    ''' a Null throws SqlNullValueException, so IsNull must be tested first.
    ''' </summary>
    Private ES_AttivaAssistenza_internal As Boolean
    ''' <summary>
    ''' SqlDateTime fields start Null. A non-null value must lie within the SqlDateTime range, which
    ''' is narrower than that of Date. Building one from a Date earlier than SqlDateTime.MinValue
    ''' raises SqlTypeException.
    ''' </summary>
    Private ES_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private ES_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private ES_DataScadenzaContratto_internal As System.Data.SqlTypes.SqlDateTime
    ''' <summary>
    ''' ES mixes SqlString fields, such as cost centres and contract, with plain String fields, such
    ''' as Copertura, flags and support data. The two hold "no value" differently: SqlString.Null
    ''' against Nothing. SqlString.Null.ToString() returns the text "Null", not an empty string, so
    ''' converting with ToString would put that word into the output.
    ''' </summary>
    Private ES_DescrizioneCentroCosto_internal As System.Data.SqlTypes.SqlString
    Private ES_DescrizioneCentroSubCosto_internal As System.Data.SqlTypes.SqlString
    Private ES_DescrizioneCentroSubSubCosto_internal As System.Data.SqlTypes.SqlString
    Private ES_DescrizioneContratto_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' This is a plain String, so it starts as Nothing. With Visual Basic's = operator, Nothing
    ''' compares equal to "", while an Is Nothing test tells them apart.
    ''' </summary>
    Private ES_DescrizioneCopertura_internal As String
    Private ES_DescrizioneEstesaServizioEnterprise_internal As System.Data.SqlTypes.SqlString
    Private ES_DescrizioneFlag1ServizioEnterprise_internal As String
    Private ES_DescrizioneFlag2ServizioEnterprise_internal As String
    Private ES_DescrizioneFlag3ServizioEnterprise_internal As String
    Private ES_DescrizioneFornitoreSupporto_internal As String
    Private ES_DescrizioneGruppoDiServizi_internal As System.Data.SqlTypes.SqlString
    Private ES_DescrizioneGruppoSupporto_internal As String
    Private ES_DescrizionePriorità_internal As String
    Private ES_DescrizioneServizioEnterprise_internal As System.Data.SqlTypes.SqlString
    Private ES_DescrizioneTipoGruppoSupporto1_internal As String
    Private ES_DescrizioneTipoGruppoSupporto2_internal As String
    Private ES_eMailFornitoreSupporto_internal As String
    Private ES_eMailGruppoSupporto_internal As String
    ''' <summary>
    ''' A Byte holds 0 to 255, with no negatives and no Null. A default of 0 looks the same as a
    ''' stored 0.
    ''' </summary>
    Private ES_Health_internal As Byte
    Private ES_HealthDescription_internal As System.Data.SqlTypes.SqlString
    Private ES_HealthThreshold_internal As Byte
    Private ES_IconaServizioEnterprise_Immagine64_internal As String
    Private ES_IndirizzoFornitoreSupporto_internal As String
    ''' <summary>
    ''' The login text is a SqlString, while its _Descrizione and _Immagine64 companions are Strings
    ''' with one loaded flag each. The description can be present without the image, and the other
    ''' way round.
    ''' </summary>
    Private ES_LoginOperatoreCreazione_Descrizione_internal As String
    Private ES_LoginOperatoreCreazione_Immagine64_internal As String
    Private ES_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private ES_LoginOperatoreModifica_Descrizione_internal As String
    Private ES_LoginOperatoreModifica_Immagine64_internal As String
    Private ES_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' A Short holds -32,768 to 32,767. As minutes, the largest value is 32,767 / 1,440 ≈ 22.75
    ''' days. Converting a larger Integer with CShort raises OverflowException.
    ''' </summary>
    Private ES_MinutiChiusura_internal As Short
    Private ES_MinutiPrimaAssegnazione_internal As Short
    Private ES_MinutiPrimaLavorazione_internal As Short
    Private ES_Note_internal As System.Data.SqlTypes.SqlString
    Private ES_NoteContratto_internal As System.Data.SqlTypes.SqlString
    Private ES_NoteFlag1ServizioEnterprise_internal As System.Data.SqlTypes.SqlString
    Private ES_NoteFlag2ServizioEnterprise_internal As System.Data.SqlTypes.SqlString
    Private ES_NoteFlag3ServizioEnterprise_internal As System.Data.SqlTypes.SqlString
    Private ES_NoteFornitoreSupporto_internal As String
    ''' <summary>
    ''' Ticket counters here are Integer, with no Null state, so a counter read as 0 and one never
    ''' set look alike.
    ''' </summary>
    Private ES_NumeroTicketMax_internal As Integer
    Private ES_NumeroTicketResidui_internal As Integer
    Private ES_NumeroTicketUsati_internal As Integer
    ''' <summary>
    ''' SID fields are SqlGuid and start Null. Comparing two SqlGuid values when either is Null
    ''' gives SqlBoolean.Null, not False.
    ''' </summary>
    Private ES_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDContratto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDFlag1ServizioEnterprise_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDFlag2ServizioEnterprise_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDFlag3ServizioEnterprise_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDFornitoreSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDGruppoDiServizi_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private ES_SitoWebFornitoreSupporto_internal As String
    ''' <summary>
    ''' Loaded flags are per instance and start False, so every new OggettoMail begins with nothing
    ''' marked as loaded, and the flags of one instance never affect another.
    ''' </summary>
    Private ES_SwDatiCentroCostoCaricati_internal As Boolean
    Private ES_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private ES_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private ES_SwDatiContrattoCaricati_internal As Boolean
    ''' <summary>
    ''' This flag is spelled "SWDati" while its neighbours use "SwDati". Visual Basic identifiers
    ''' ignore case, so code naming ES_SwDatiCoperturaCaricati_internal reaches this same field.
    ''' </summary>
    Private ES_SWDatiCoperturaCaricati_internal As Boolean
    Private ES_SwDatiDescrizioneEstesaServizioEnterpriseCaricati_internal As Boolean
    Private ES_SwDatiFlag1ServizioEnterpriseCaricati_internal As Boolean
    Private ES_SwDatiFlag2ServizioEnterpriseCaricati_internal As Boolean
    Private ES_SwDatiFlag3ServizioEnterpriseCaricati_internal As Boolean
    Private ES_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private ES_SwDatiGruppoDiServiziCaricati_internal As Boolean
    Private ES_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private ES_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal As Boolean
    Private ES_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal As Boolean
    Private ES_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private ES_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    ''' <summary>
    ''' An accented letter is legal in a Visual Basic identifier, so "Priorità" is part of the field
    ''' name as written. The same holds for HO_VelocitàCPU_internal.
    ''' </summary>
    Private ES_SWDatiPrioritàCaricati_internal As Boolean
    Private ES_SwDatiServizioEnterpriseCaricati_internal As Boolean
    Private ES_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private ES_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private ES_TelefonoFornitoreSupporto_internal As String
    Private ES_TelefonoGruppoSupporto_internal As String
    ''' <summary>
    ''' ES_VP fields mirror the ES fields with VP after the group code and the same types; for
    ''' example, ES_VP_Health_internal is a Byte like ES_Health_internal. Keeping each pair on one
    ''' type lets a value pass between them with no conversion.
    ''' </summary>
    Private ES_VP_AttivaAssistenza_internal As Boolean
    Private ES_VP_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private ES_VP_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private ES_VP_DataScadenzaContratto_internal As System.Data.SqlTypes.SqlDateTime
    Private ES_VP_DescrizioneCentroCosto_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_DescrizioneCentroSubCosto_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_DescrizioneCentroSubSubCosto_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_DescrizioneContratto_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_DescrizioneCopertura_internal As String
    Private ES_VP_DescrizioneEstesaServizioEnterprise_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_DescrizioneFlag1ServizioEnterprise_internal As String
    Private ES_VP_DescrizioneFlag2ServizioEnterprise_internal As String
    Private ES_VP_DescrizioneFlag3ServizioEnterprise_internal As String
    Private ES_VP_DescrizioneFornitoreSupporto_internal As String
    Private ES_VP_DescrizioneGruppoDiServizi_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_DescrizioneGruppoSupporto_internal As String
    Private ES_VP_DescrizionePriorità_internal As String
    Private ES_VP_DescrizioneServizioEnterprise_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_DescrizioneTipoGruppoSupporto1_internal As String
    Private ES_VP_DescrizioneTipoGruppoSupporto2_internal As String
    Private ES_VP_eMailFornitoreSupporto_internal As String
    Private ES_VP_eMailGruppoSupporto_internal As String
    Private ES_VP_Health_internal As Byte
    Private ES_VP_HealthDescription_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_HealthThreshold_internal As Byte
    Private ES_VP_IconaServizioEnterprise_Immagine64_internal As String
    Private ES_VP_IndirizzoFornitoreSupporto_internal As String
    Private ES_VP_LoginOperatoreModifica_Descrizione_internal As String
    Private ES_VP_LoginOperatoreModifica_Immagine64_internal As String
    Private ES_VP_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_MinutiChiusura_internal As Short
    Private ES_VP_MinutiPrimaAssegnazione_internal As Short
    Private ES_VP_MinutiPrimaLavorazione_internal As Short
    Private ES_VP_Note_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_NoteContratto_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_NoteFlag1ServizioEnterprise_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_NoteFlag2ServizioEnterprise_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_NoteFlag3ServizioEnterprise_internal As System.Data.SqlTypes.SqlString
    Private ES_VP_NoteFornitoreSupporto_internal As String
    Private ES_VP_NumeroTicketMax_internal As Integer
    Private ES_VP_NumeroTicketResidui_internal As Integer
    Private ES_VP_NumeroTicketUsati_internal As Integer
    Private ES_VP_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDContratto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDFlag1ServizioEnterprise_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDFlag2ServizioEnterprise_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDFlag3ServizioEnterprise_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDFornitoreSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDGruppoDiServizi_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private ES_VP_SitoWebFornitoreSupporto_internal As String
    ''' <summary>
    ''' The ES_VP loaded flags are separate from the ES ones, so setting
    ''' ES_SwDatiContrattoCaricati_internal leaves ES_VP_SwDatiContrattoCaricati_internal False.
    ''' </summary>
    Private ES_VP_SwDatiCentroCostoCaricati_internal As Boolean
    Private ES_VP_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private ES_VP_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private ES_VP_SwDatiContrattoCaricati_internal As Boolean
    Private ES_VP_SWDatiCoperturaCaricati_internal As Boolean
    Private ES_VP_SwDatiDescrizioneEstesaServizioEnterpriseCaricati_internal As Boolean
    Private ES_VP_SwDatiFlag1ServizioEnterpriseCaricati_internal As Boolean
    Private ES_VP_SwDatiFlag2ServizioEnterpriseCaricati_internal As Boolean
    Private ES_VP_SwDatiFlag3ServizioEnterpriseCaricati_internal As Boolean
    Private ES_VP_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private ES_VP_SwDatiGruppoDiServiziCaricati_internal As Boolean
    Private ES_VP_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private ES_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private ES_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private ES_VP_SWDatiPrioritàCaricati_internal As Boolean
    Private ES_VP_SwDatiServizioEnterpriseCaricati_internal As Boolean
    Private ES_VP_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private ES_VP_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private ES_VP_TelefonoFornitoreSupporto_internal As String
    Private ES_VP_TelefonoGruppoSupporto_internal As String
    ''' <summary>
    ''' A Byte() field starts as Nothing. Reading Length on it raises NullReferenceException, while
    ''' a zero-length array has Length 0, so the two cases need different tests.
    ''' </summary>
    Private ESO_ArrayImmagineUtente_internal As Byte()
    ''' <summary>
    ''' ESO uses plain Boolean, which has no third state, so the default False cannot be told from a
    ''' stored False.
    ''' </summary>
    Private ESO_AttivaAggiornamentoAutomatico_internal As Boolean
    Private ESO_AttivaAssistenza_internal As Boolean
    Private ESO_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private ESO_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private ESO_DataUltimoAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlDateTime
    Private ESO_DescrizioneArea_internal As String
    Private ESO_DescrizioneBuilding_internal As String
    Private ESO_DescrizioneCentroCosto_internal As String
    Private ESO_DescrizioneCentroSubCosto_internal As String
    Private ESO_DescrizioneCentroSubSubCosto_internal As String
    Private ESO_DescrizioneCopertura_internal As String
    ''' <summary>
    ''' Among the ESO descriptions, only DescrizioneEstesaPostazione and DescrizioneTipoPostazione
    ''' are SqlString; the rest are String. A shared helper for both kinds would need to handle Null
    ''' and Nothing separately.
    ''' </summary>
    Private ESO_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private ESO_DescrizioneFlag1Postazione_internal As String
    Private ESO_DescrizioneFlag2Postazione_internal As String
    Private ESO_DescrizioneFlag3Postazione_internal As String
    Private ESO_DescrizioneGruppoSupporto_internal As String
    Private ESO_DescrizionePiano_internal As String
    Private ESO_DescrizionePostazione_internal As String
    Private ESO_DescrizionePriorità_internal As String
    Private ESO_DescrizioneRoom_internal As String
    Private ESO_DescrizioneSito_internal As String
    Private ESO_DescrizioneTipoGruppoSupporto1_internal As String
    Private ESO_DescrizioneTipoGruppoSupporto2_internal As String
    Private ESO_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private ESO_Dipartimento_internal As String
    Private ESO_eMail_internal As String
    Private ESO_eMailGruppoSupporto_internal As String
    Private ESO_IconaPostazione_Immagine64_internal As String
    Private ESO_LoginOperatoreCreazione_Descrizione_internal As String
    Private ESO_LoginOperatoreCreazione_Immagine64_internal As String
    Private ESO_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private ESO_LoginOperatoreModifica_Descrizione_internal As String
    Private ESO_LoginOperatoreModifica_Immagine64_internal As String
    Private ESO_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private ESO_LoginUtenteDominioAssociato_internal As String
    Private ESO_MatricolaAziendale_internal As String
    ''' <summary>
    ''' These minutes are Short, as in ES, with the same limit of 32,767, or about 22.75 days.
    ''' </summary>
    Private ESO_MinutiChiusura_internal As Short
    Private ESO_MinutiPrimaAssegnazione_internal As Short
    Private ESO_MinutiPrimaLavorazione_internal As Short
    Private ESO_NoteFlag1Postazione_internal As String
    Private ESO_NoteFlag2Postazione_internal As String
    Private ESO_NoteFlag3Postazione_internal As String
    Private ESO_NotePostazione_internal As String
    Private ESO_Prefisso_internal As String
    Private ESO_Ruolo_internal As String
    Private ESO_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDFlag1Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDFlag2Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDFlag3Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDPostazioneProprietario_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    ''' <summary>
    ''' The ESO loaded flags cover the place levels Area, Building, Piano, Room and Sito one by one,
    ''' so each level starts False on its own.
    ''' </summary>
    Private ESO_SwDatiAreaCaricati_internal As Boolean
    Private ESO_SwDatiBuildingCaricati_internal As Boolean
    Private ESO_SwDatiCentroCostoCaricati_internal As Boolean
    Private ESO_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private ESO_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private ESO_SWDatiCoperturaCaricati_internal As Boolean
    Private ESO_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private ESO_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private ESO_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private ESO_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private ESO_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private ESO_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal As Boolean
    Private ESO_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal As Boolean
    Private ESO_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private ESO_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private ESO_SwDatiPianoCaricati_internal As Boolean
    ''' <summary>
    ''' This flag stands beside ESO_SIDPostazioneProprietario_internal, the SqlGuid of the
    ''' postazione named in the ESO group.
    ''' </summary>
    Private ESO_SwDatiPostazioneProprietarioCaricati_internal As Boolean
    Private ESO_SWDatiPrioritàCaricati_internal As Boolean
    Private ESO_SwDatiRoomCaricati_internal As Boolean
    Private ESO_SwDatiSitoCaricati_internal As Boolean
    Private ESO_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private ESO_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private ESO_SwDatiTipoPostazioneCaricati_internal As Boolean
    ''' <summary>
    ''' ESO_Telefono2_internal is declared before ESO_Telefono_internal. Declaration order has no
    ''' effect on fields.
    ''' </summary>
    Private ESO_Telefono2_internal As String
    Private ESO_Telefono_internal As String
    Private ESO_TelefonoAbitazione2_internal As String
    Private ESO_TelefonoAbitazione_internal As String
    Private ESO_TelefonoFax_internal As String
    Private ESO_TelefonoGruppoSupporto_internal As String
    Private ESO_TelefonoMobile_internal As String
    ''' <summary>
    ''' ESO_VP fields repeat the ESO fields with the same types, for example Boolean for
    ''' AttivaAssistenza and Short for minutes.
    ''' </summary>
    Private ESO_VP_ArrayImmagineUtente_internal As Byte()
    Private ESO_VP_AttivaAggiornamentoAutomatico_internal As Boolean
    Private ESO_VP_AttivaAssistenza_internal As Boolean
    Private ESO_VP_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private ESO_VP_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private ESO_VP_DataUltimoAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlDateTime
    Private ESO_VP_DescrizioneArea_internal As String
    Private ESO_VP_DescrizioneBuilding_internal As String
    Private ESO_VP_DescrizioneCentroCosto_internal As String
    Private ESO_VP_DescrizioneCentroSubCosto_internal As String
    Private ESO_VP_DescrizioneCentroSubSubCosto_internal As String
    Private ESO_VP_DescrizioneCopertura_internal As String
    Private ESO_VP_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private ESO_VP_DescrizioneFlag1Postazione_internal As String
    Private ESO_VP_DescrizioneFlag2Postazione_internal As String
    Private ESO_VP_DescrizioneFlag3Postazione_internal As String
    Private ESO_VP_DescrizioneGruppoSupporto_internal As String
    Private ESO_VP_DescrizionePiano_internal As String
    Private ESO_VP_DescrizionePostazione_internal As String
    Private ESO_VP_DescrizionePriorità_internal As String
    Private ESO_VP_DescrizioneRoom_internal As String
    Private ESO_VP_DescrizioneSito_internal As String
    Private ESO_VP_DescrizioneTipoGruppoSupporto1_internal As String
    Private ESO_VP_DescrizioneTipoGruppoSupporto2_internal As String
    Private ESO_VP_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private ESO_VP_Dipartimento_internal As String
    Private ESO_VP_eMail_internal As String
    Private ESO_VP_eMailGruppoSupporto_internal As String
    Private ESO_VP_IconaPostazione_Immagine64_internal As String
    Private ESO_VP_LoginOperatoreModifica_Descrizione_internal As String
    Private ESO_VP_LoginOperatoreModifica_Immagine64_internal As String
    Private ESO_VP_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private ESO_VP_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private ESO_VP_LoginUtenteDominioAssociato_internal As String
    Private ESO_VP_MatricolaAziendale_internal As String
    Private ESO_VP_MinutiChiusura_internal As Short
    Private ESO_VP_MinutiPrimaAssegnazione_internal As Short
    Private ESO_VP_MinutiPrimaLavorazione_internal As Short
    Private ESO_VP_NoteFlag1Postazione_internal As String
    Private ESO_VP_NoteFlag2Postazione_internal As String
    Private ESO_VP_NoteFlag3Postazione_internal As String
    Private ESO_VP_NotePostazione_internal As String
    Private ESO_VP_Prefisso_internal As String
    Private ESO_VP_Ruolo_internal As String
    Private ESO_VP_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDFlag1Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDFlag2Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDFlag3Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDPostazioneProprietario_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    Private ESO_VP_SwDatiAreaCaricati_internal As Boolean
    Private ESO_VP_SwDatiBuildingCaricati_internal As Boolean
    Private ESO_VP_SwDatiCentroCostoCaricati_internal As Boolean
    Private ESO_VP_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private ESO_VP_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private ESO_VP_SWDatiCoperturaCaricati_internal As Boolean
    Private ESO_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private ESO_VP_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private ESO_VP_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private ESO_VP_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private ESO_VP_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private ESO_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private ESO_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private ESO_VP_SwDatiPianoCaricati_internal As Boolean
    Private ESO_VP_SwDatiPostazioneProprietarioCaricati_internal As Boolean
    Private ESO_VP_SWDatiPrioritàCaricati_internal As Boolean
    Private ESO_VP_SwDatiRoomCaricati_internal As Boolean
    Private ESO_VP_SwDatiSitoCaricati_internal As Boolean
    Private ESO_VP_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private ESO_VP_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private ESO_VP_SwDatiTipoPostazioneCaricati_internal As Boolean
    Private ESO_VP_Telefono2_internal As String
    Private ESO_VP_Telefono_internal As String
    Private ESO_VP_TelefonoAbitazione2_internal As String
    Private ESO_VP_TelefonoAbitazione_internal As String
    Private ESO_VP_TelefonoFax_internal As String
    Private ESO_VP_TelefonoGruppoSupporto_internal As String
    Private ESO_VP_TelefonoMobile_internal As String
    ''' <summary>
    ''' HO uses SqlBoolean, which has three states: True, False and Null, the default. An If on a
    ''' SqlBoolean uses its IsTrue operator, so Null counts as not true and takes the Else branch,
    ''' just as False does.
    ''' </summary>
    Private HO_AttivaAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlBoolean
    Private HO_AttivaAssistenza_internal As System.Data.SqlTypes.SqlBoolean
    ''' <summary>
    ''' Every HO date is a SqlDateTime starting Null, so an unset date can be told from any real one
    ''' by IsNull.
    ''' </summary>
    Private HO_DataBIOS_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_DataBolla_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_DataDecorrenzaGaranzia_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_DataScadenzaContratto_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_DataScadenzaGaranzia_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_DataUltimaLogin_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_DataUltimoAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_DescrizioneCentroCosto_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneCentroSubCosto_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneCentroSubSubCosto_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneContratto_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneCopertura_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneEstesaHardware_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneFlag1Hardware_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneFlag2Hardware_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneFlag3Hardware_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneHardware_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneModello_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneModelloRilevata_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizionePriorità_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneProduttore_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneProduttoreRilevata_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlString
    Private HO_DescrizioneTipoHardware_internal As System.Data.SqlTypes.SqlString
    Private HO_DominioWorkgroup_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' SqlByte holds 0 to 255 or Null. As months, 255 is 21 years and 3 months, and a larger number
    ''' cannot be stored.
    ''' </summary>
    Private HO_DurataGaranziaMesi_internal As System.Data.SqlTypes.SqlByte
    Private HO_eMailFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_eMailFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_eMailGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_EreditaCentriCostoDaProprietario_internal As System.Data.SqlTypes.SqlBoolean
    Private HO_EreditaProprietarioDaPostazione_internal As System.Data.SqlTypes.SqlBoolean
    ''' <summary>
    ''' The icon of the hardware object is a plain String, while nearly every other HO field is a
    ''' SqlTypes structure.
    ''' </summary>
    Private HO_IconaOggettoHardware_Immagine64_internal As String
    Private HO_IMEI2_internal As System.Data.SqlTypes.SqlString
    Private HO_IMEI_internal As System.Data.SqlTypes.SqlString
    Private HO_IndirizzoFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_IndirizzoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_LinguaSistemaOperativo_internal As System.Data.SqlTypes.SqlString
    Private HO_LoginOperatoreCreazione_Descrizione_internal As String
    Private HO_LoginOperatoreCreazione_Immagine64_internal As String
    Private HO_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private HO_LoginOperatoreModifica_Descrizione_internal As String
    Private HO_LoginOperatoreModifica_Immagine64_internal As String
    Private HO_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private HO_LoginUtente_internal As System.Data.SqlTypes.SqlString
    Private HO_Matricola_internal As System.Data.SqlTypes.SqlString
    Private HO_MatricolaRilevata_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' SqlInt16 has the same range as Short, -32,768 to 32,767, plus Null. Taking .Value of a Null
    ''' one throws SqlNullValueException.
    ''' </summary>
    Private HO_MinutiChiusura_internal As System.Data.SqlTypes.SqlInt16
    Private HO_MinutiPrimaAssegnazione_internal As System.Data.SqlTypes.SqlInt16
    Private HO_MinutiPrimaLavorazione_internal As System.Data.SqlTypes.SqlInt16
    Private HO_MSISDN_internal As System.Data.SqlTypes.SqlString
    Private HO_NomeNetBIOS_internal As System.Data.SqlTypes.SqlString
    Private HO_NomeSistemaOperativo_internal As System.Data.SqlTypes.SqlString
    Private HO_NomeUtente_internal As System.Data.SqlTypes.SqlString
    Private HO_Note_internal As System.Data.SqlTypes.SqlString
    Private HO_NoteContratto_internal As System.Data.SqlTypes.SqlString
    Private HO_NoteFlag1Hardware_internal As System.Data.SqlTypes.SqlString
    Private HO_NoteFlag2Hardware_internal As System.Data.SqlTypes.SqlString
    Private HO_NoteFlag3Hardware_internal As System.Data.SqlTypes.SqlString
    Private HO_NoteFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_NoteFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_NoteModello_internal As System.Data.SqlTypes.SqlString
    Private HO_NumeroBolla_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' Core, CPU and virtual CPU counts are SqlInt16, so any count up to 32,767 fits and Null marks
    ''' a missing value.
    ''' </summary>
    Private HO_NumeroCore_internal As System.Data.SqlTypes.SqlInt16
    Private HO_NumeroCPU_internal As System.Data.SqlTypes.SqlInt16
    ''' <summary>
    ''' HO ticket counters are SqlInt32 and can be Null, unlike the Integer counters of ES, WS and
    ''' STC.
    ''' </summary>
    Private HO_NumeroTicketMax_internal As System.Data.SqlTypes.SqlInt32
    Private HO_NumeroTicketResidui_internal As System.Data.SqlTypes.SqlInt32
    Private HO_NumeroTicketUsati_internal As System.Data.SqlTypes.SqlInt32
    Private HO_NumeroVCPU_internal As System.Data.SqlTypes.SqlInt16
    Private HO_PartNumber_internal As System.Data.SqlTypes.SqlString
    Private HO_PasswordBIOS_internal As System.Data.SqlTypes.SqlString
    Private HO_PIN_internal As System.Data.SqlTypes.SqlString
    Private HO_PUK_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' RAM is the only SqlInt64 here. It takes values beyond the 2,147,483,647 limit of SqlInt32.
    ''' </summary>
    Private HO_RAM_internal As System.Data.SqlTypes.SqlInt64
    Private HO_SerialNumber2_internal As System.Data.SqlTypes.SqlString
    Private HO_SerialNumber_internal As System.Data.SqlTypes.SqlString
    Private HO_SerialNumberRilevato_internal As System.Data.SqlTypes.SqlString
    Private HO_ServicePackSistemaOperativo_internal As System.Data.SqlTypes.SqlString
    Private HO_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDContratto_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDFlag1Hardware_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDFlag2Hardware_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDFlag3Hardware_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDFornitoreAcquisto_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDFornitoreSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDModelloHardware_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDProduttoreHardware_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SIDTipoHardware_internal As System.Data.SqlTypes.SqlGuid
    Private HO_SitoWebFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_SitoWebFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' This flag is named Calcolata rather than Caricati. It sits beside
    ''' HO_DataScadenzaGaranzia_internal, HO_DataDecorrenzaGaranzia_internal and
    ''' HO_DurataGaranziaMesi_internal, and starts False for each instance.
    ''' </summary>
    Private HO_SwDataScadenzaGaranziaCalcolata_internal As Boolean
    ''' <summary>
    ''' Beyond the flags shared with other groups, HO has loaded flags for the purchase supplier,
    ''' model, producer and type of hardware, each starting False.
    ''' </summary>
    Private HO_SwDatiCentroCostoCaricati_internal As Boolean
    Private HO_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private HO_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private HO_SwDatiContrattoCaricati_internal As Boolean
    Private HO_SwDatiCoperturaCaricati_internal As Boolean
    Private HO_SwDatiDescrizioneEstesaHardwareCaricati_internal As Boolean
    Private HO_SwDatiFlag1HardwareCaricati_internal As Boolean
    Private HO_SwDatiFlag2HardwareCaricati_internal As Boolean
    Private HO_SwDatiFlag3HardwareCaricati_internal As Boolean
    Private HO_SwDatiFornitoreAcquistoCaricati_internal As Boolean
    Private HO_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private HO_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private HO_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal As Boolean
    Private HO_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal As Boolean
    Private HO_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private HO_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private HO_SwDatiModelloHardwareCaricati_internal As Boolean
    Private HO_SwDatiPrioritàCaricati_internal As Boolean
    Private HO_SwDatiProduttoreHardwareCaricati_internal As Boolean
    Private HO_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private HO_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private HO_SwDatiTipoHardwareCaricati_internal As Boolean
    Private HO_TelefonoFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_TelefonoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_TelefonoGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_TipoCPU_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' UUID and UUIDRilevato are SqlGuid, so each can be Null independently of the other.
    ''' </summary>
    Private HO_UUID_internal As System.Data.SqlTypes.SqlGuid
    Private HO_UUIDRilevato_internal As System.Data.SqlTypes.SqlGuid
    ''' <summary>
    ''' SqlInt16 caps this value at 32,767, so 3,600 fits and 40,000 does not.
    ''' </summary>
    Private HO_VelocitàCPU_internal As System.Data.SqlTypes.SqlInt16
    Private HO_VersioneBIOS_internal As System.Data.SqlTypes.SqlString
    Private HO_VersioneSistemaOperativo_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' HO_VP fields use the same SqlTypes as their HO counterparts, for example SqlDateTime for the
    ''' dates and SqlInt16 for the minutes.
    ''' </summary>
    Private HO_VP_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_VP_DataScadenzaContratto_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_VP_DataScadenzaGaranzia_internal As System.Data.SqlTypes.SqlDateTime
    Private HO_VP_DescrizioneCentroCosto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneCentroSubCosto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneCentroSubSubCosto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneContratto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneCopertura_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneEstesaHardware_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneFlag1Hardware_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneFlag2Hardware_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneFlag3Hardware_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneModello_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizionePriorità_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneProduttore_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_DescrizioneTipoHardware_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_eMailFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_eMailFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_eMailGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_IconaOggettoHardware_Immagine64_internal As String
    Private HO_VP_IndirizzoFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_IndirizzoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_LoginOperatoreModifica_Descrizione_internal As String
    Private HO_VP_LoginOperatoreModifica_Immagine64_internal As String
    Private HO_VP_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_MinutiChiusura_internal As System.Data.SqlTypes.SqlInt16
    Private HO_VP_MinutiPrimaAssegnazione_internal As System.Data.SqlTypes.SqlInt16
    Private HO_VP_MinutiPrimaLavorazione_internal As System.Data.SqlTypes.SqlInt16
    Private HO_VP_NoteContratto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_NoteFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_NoteFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_NoteModello_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_NumeroTicketMax_internal As System.Data.SqlTypes.SqlInt32
    Private HO_VP_NumeroTicketResidui_internal As System.Data.SqlTypes.SqlInt32
    Private HO_VP_NumeroTicketUsati_internal As System.Data.SqlTypes.SqlInt32
    Private HO_VP_PartNumber_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_PasswordBIOS_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_SitoWebFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_SitoWebFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' The HO_VP warranty flag is separate from the HO one, so each starts False and is set on its
    ''' own.
    ''' </summary>
    Private HO_VP_SwDataScadenzaGaranziaCalcolata_internal As Boolean
    Private HO_VP_SwDatiCentroCostoCaricati_internal As Boolean
    Private HO_VP_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private HO_VP_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private HO_VP_SwDatiContrattoCaricati_internal As Boolean
    Private HO_VP_SwDatiCoperturaCaricati_internal As Boolean
    Private HO_VP_SwDatiDescrizioneEstesaHardwareCaricati_internal As Boolean
    Private HO_VP_SwDatiFlag1HardwareCaricati_internal As Boolean
    ''' <summary>
    ''' The group code here is written "HO_vp". Since identifiers ignore case, code naming
    ''' HO_VP_SwDatiFlag2HardwareCaricati_internal refers to this field, and declaring that spelling
    ''' as well would be a duplicate.
    ''' </summary>
    Private HO_vp_SwDatiFlag2HardwareCaricati_internal As Boolean
    Private HO_VP_SwDatiFlag3HardwareCaricati_internal As Boolean
    Private HO_VP_SwDatiFornitoreAcquistoCaricati_internal As Boolean
    Private HO_VP_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private HO_VP_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private HO_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private HO_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private HO_VP_SwDatiModelloHardwareCaricati_internal As Boolean
    Private HO_VP_SwDatiPrioritàCaricati_internal As Boolean
    Private HO_VP_SwDatiProduttoreHardwareCaricati_internal As Boolean
    Private HO_VP_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private HO_VP_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private HO_VP_SwDatiTipoHardwareCaricati_internal As Boolean
    Private HO_VP_TelefonoFornitoreAcquisto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_TelefonoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HO_VP_TelefonoGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' HOO is almost entirely SqlTypes, with SqlBoolean flags, SqlInt16 minutes and SqlInt32
    ''' counters. The place descriptions Area, Building, Piano, Room and Sito are the exception.
    ''' </summary>
    Private HOO_ArrayImmagineUtente_internal As Byte()
    Private HOO_AttivaAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlBoolean
    Private HOO_AttivaAssistenza_internal As System.Data.SqlTypes.SqlBoolean
    Private HOO_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private HOO_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private HOO_DataScadenzaContratto_internal As System.Data.SqlTypes.SqlDateTime
    Private HOO_DataUltimoAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlDateTime
    ''' <summary>
    ''' Unlike most HOO descriptions, the place descriptions are plain String and start Nothing
    ''' rather than SqlString.Null.
    ''' </summary>
    Private HOO_DescrizioneArea_internal As String
    Private HOO_DescrizioneBuilding_internal As String
    Private HOO_DescrizioneCentroCosto_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneCentroSubCosto_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneCentroSubSubCosto_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneContratto_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneCopertura_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneFlag1Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneFlag2Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneFlag3Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizionePiano_internal As String
    Private HOO_DescrizionePostazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizionePriorità_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneRoom_internal As String
    Private HOO_DescrizioneSito_internal As String
    Private HOO_DescrizioneTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlString
    Private HOO_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_Dipartimento_internal As System.Data.SqlTypes.SqlString
    Private HOO_eMail_internal As System.Data.SqlTypes.SqlString
    Private HOO_eMailFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_eMailGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_IconaPostazione_Immagine64_internal As String
    Private HOO_IndirizzoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_LoginOperatoreCreazione_Descrizione_internal As String
    Private HOO_LoginOperatoreCreazione_Immagine64_internal As String
    Private HOO_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_LoginOperatoreModifica_Descrizione_internal As String
    Private HOO_LoginOperatoreModifica_Immagine64_internal As String
    Private HOO_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private HOO_LoginUtenteDominioAssociato_internal As System.Data.SqlTypes.SqlString
    Private HOO_MatricolaAziendale_internal As System.Data.SqlTypes.SqlString
    Private HOO_MinutiChiusura_internal As System.Data.SqlTypes.SqlInt16
    Private HOO_MinutiPrimaAssegnazione_internal As System.Data.SqlTypes.SqlInt16
    Private HOO_MinutiPrimaLavorazione_internal As System.Data.SqlTypes.SqlInt16
    Private HOO_NoteContratto_internal As System.Data.SqlTypes.SqlString
    Private HOO_NoteFlag1Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_NoteFlag2Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_NoteFlag3Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_NoteFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_NotePostazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_NumeroTicketMax_internal As System.Data.SqlTypes.SqlInt32
    Private HOO_NumeroTicketResidui_internal As System.Data.SqlTypes.SqlInt32
    Private HOO_NumeroTicketUsati_internal As System.Data.SqlTypes.SqlInt32
    Private HOO_Prefisso_internal As System.Data.SqlTypes.SqlString
    Private HOO_Ruolo_internal As System.Data.SqlTypes.SqlString
    Private HOO_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDContratto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDFlag1Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDFlag2Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDFlag3Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDFornitoreSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    ''' <summary>
    ''' This SqlGuid stands beside HOO_SwDatiPostazioneProprietarioCaricati_internal, as the ESO
    ''' pair does.
    ''' </summary>
    Private HOO_SIDPostazioneProprietario_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_SitoWebFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_SwDatiAreaCaricati_internal As Boolean
    Private HOO_SwDatiBuildingCaricati_internal As Boolean
    Private HOO_SwDatiCentroCostoCaricati_internal As Boolean
    Private HOO_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private HOO_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private HOO_SwDatiContrattoCaricati_internal As Boolean
    Private HOO_SWDatiCoperturaCaricati_internal As Boolean
    Private HOO_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private HOO_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private HOO_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private HOO_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private HOO_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private HOO_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private HOO_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal As Boolean
    Private HOO_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal As Boolean
    Private HOO_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private HOO_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private HOO_SwDatiPianoCaricati_internal As Boolean
    Private HOO_SwDatiPostazioneProprietarioCaricati_internal As Boolean
    Private HOO_SWDatiPrioritàCaricati_internal As Boolean
    Private HOO_SwDatiRoomCaricati_internal As Boolean
    Private HOO_SwDatiSitoCaricati_internal As Boolean
    Private HOO_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private HOO_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private HOO_SwDatiTipoPostazioneCaricati_internal As Boolean
    Private HOO_Telefono2_internal As System.Data.SqlTypes.SqlString
    Private HOO_Telefono_internal As System.Data.SqlTypes.SqlString
    Private HOO_TelefonoAbitazione2_internal As System.Data.SqlTypes.SqlString
    Private HOO_TelefonoAbitazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_TelefonoFax_internal As System.Data.SqlTypes.SqlString
    Private HOO_TelefonoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_TelefonoGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_TelefonoMobile_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' HOO_VP fields keep the HOO types, including plain String for the place descriptions.
    ''' </summary>
    Private HOO_VP_ArrayImmagineUtente_internal As Byte()
    Private HOO_VP_AttivaAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlBoolean
    Private HOO_VP_AttivaAssistenza_internal As System.Data.SqlTypes.SqlBoolean
    Private HOO_VP_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private HOO_VP_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private HOO_VP_DataScadenzaContratto_internal As System.Data.SqlTypes.SqlDateTime
    Private HOO_VP_DataUltimoAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlDateTime
    Private HOO_VP_DescrizioneArea_internal As String
    Private HOO_VP_DescrizioneBuilding_internal As String
    Private HOO_VP_DescrizioneCentroCosto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneCentroSubCosto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneCentroSubSubCosto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneContratto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneCopertura_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneFlag1Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneFlag2Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneFlag3Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizionePiano_internal As String
    Private HOO_VP_DescrizionePostazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizionePriorità_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneRoom_internal As String
    Private HOO_VP_DescrizioneSito_internal As String
    Private HOO_VP_DescrizioneTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_Dipartimento_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_eMail_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_eMailFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_eMailGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_IconaPostazione_Immagine64_internal As String
    Private HOO_VP_IndirizzoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_LoginOperatoreModifica_Descrizione_internal As String
    Private HOO_VP_LoginOperatoreModifica_Immagine64_internal As String
    Private HOO_VP_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_LoginUtenteDominioAssociato_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_MatricolaAziendale_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_MinutiChiusura_internal As System.Data.SqlTypes.SqlInt16
    Private HOO_VP_MinutiPrimaAssegnazione_internal As System.Data.SqlTypes.SqlInt16
    Private HOO_VP_MinutiPrimaLavorazione_internal As System.Data.SqlTypes.SqlInt16
    Private HOO_VP_NoteContratto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_NoteFlag1Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_NoteFlag2Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_NoteFlag3Postazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_NoteFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_NotePostazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_NumeroTicketMax_internal As System.Data.SqlTypes.SqlInt32
    Private HOO_VP_NumeroTicketResidui_internal As System.Data.SqlTypes.SqlInt32
    Private HOO_VP_NumeroTicketUsati_internal As System.Data.SqlTypes.SqlInt32
    Private HOO_VP_Prefisso_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_Ruolo_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDContratto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDFlag1Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDFlag2Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDFlag3Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDFornitoreSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    Private HOO_VP_SitoWebFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_SwDatiAreaCaricati_internal As Boolean
    Private HOO_VP_SwDatiBuildingCaricati_internal As Boolean
    Private HOO_VP_SwDatiCentroCostoCaricati_internal As Boolean
    Private HOO_VP_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private HOO_VP_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private HOO_VP_SwDatiContrattoCaricati_internal As Boolean
    Private HOO_VP_SWDatiCoperturaCaricati_internal As Boolean
    Private HOO_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private HOO_VP_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private HOO_VP_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private HOO_VP_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private HOO_VP_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private HOO_VP_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private HOO_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private HOO_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private HOO_VP_SwDatiPianoCaricati_internal As Boolean
    Private HOO_VP_SwDatiPostazioneProprietarioCaricati_internal As Boolean
    Private HOO_VP_SWDatiPrioritàCaricati_internal As Boolean
    Private HOO_VP_SwDatiRoomCaricati_internal As Boolean
    Private HOO_VP_SwDatiSitoCaricati_internal As Boolean
    Private HOO_VP_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private HOO_VP_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private HOO_VP_SwDatiTipoPostazioneCaricati_internal As Boolean
    Private HOO_VP_Telefono2_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_Telefono_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_TelefonoAbitazione2_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_TelefonoAbitazione_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_TelefonoFax_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_TelefonoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_TelefonoGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private HOO_VP_TelefonoMobile_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' Year and step numbers are SqlInt16; any four-digit year fits, since 9,999 is below 32,767.
    ''' The plan number is a SqlInt32.
    ''' </summary>
    Private ST_AnnoRiferimentoPianoOperativo_internal As System.Data.SqlTypes.SqlInt16
    ''' <summary>
    ''' CodiceTipoChiamata and DescrizioneTipoChiamata are SqlString. The loaded flag
    ''' ST_SwDatiTipoChiamataCaricati_internal stands with them.
    ''' </summary>
    Private ST_CodiceTipoChiamata_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' The DataMax fields are Date, which has no Null, so an unset one holds Date.MinValue. Each is
    ''' paired with a Status String and a Caricata flag. The flag, not the date, is what shows
    ''' whether the value was set.
    ''' </summary>
    Private ST_DataMaxChiusura_internal As Date
    Private ST_DataMaxChiusuraStatus_internal As String
    Private ST_DataMaxPrimaAssegnazione_internal As Date
    Private ST_DataMaxPrimaAssegnazioneStatus_internal As String
    Private ST_DataMaxPrimaLavorazione_internal As Date
    Private ST_DataMaxPrimaLavorazioneStatus_internal As String
    ''' <summary>
    ''' Most ST descriptions are String and start as Nothing.
    ''' </summary>
    Private ST_DescrizioneCopertura_internal As String
    Private ST_DescrizioneEstesaOggetto_internal As String
    Private ST_DescrizioneFlag1_internal As String
    Private ST_DescrizioneFlag2_internal As String
    Private ST_DescrizioneFlag3_internal As String
    Private ST_DescrizioneGruppoSupporto_internal As String
    Private ST_DescrizioneOggetto_internal As String
    Private ST_DescrizioneOperatoreAssegnato_internal As String
    Private ST_DescrizionePriorità_internal As String
    Private ST_DescrizioneSospensione_internal As String
    Private ST_DescrizioneTipoChiamata_internal As System.Data.SqlTypes.SqlString
    Private ST_DescrizioneTipoGruppoSupporto1_internal As String
    Private ST_DescrizioneTipoGruppoSupporto2_internal As String
    ''' <summary>
    ''' This is the field for ST_DescrizioneTipoOggetto. Its text matches one of the four
    ''' DESCRIZIONE_TIPO_OGGETTO_ constants, and its flag is
    ''' ST_SWDescrizioneTipoOggettoCaricata_internal.
    ''' </summary>
    Private ST_DescrizioneTipoOggetto_internal As String
    ''' <summary>
    ''' Problem-type descriptions are String, while the solution-type descriptions that follow are
    ''' SqlString, so the two sets hold "no value" differently.
    ''' </summary>
    Private ST_DescrizioneTipoProblema2_internal As String
    Private ST_DescrizioneTipoProblema3_internal As String
    Private ST_DescrizioneTipoSoluzione1_internal As System.Data.SqlTypes.SqlString
    Private ST_DescrizioneTipoSoluzione2_internal As System.Data.SqlTypes.SqlString
    Private ST_DescrizioneTipoSoluzione3_internal As System.Data.SqlTypes.SqlString
    Private ST_eMailGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' The ST icon has its own loaded flag, ST_SwDatiIconaOggetto_Immagine64_Caricata_internal,
    ''' unlike the icons of the object groups.
    ''' </summary>
    Private ST_IconaOggetto_Immagine64_internal As String
    ''' <summary>
    ''' For each operator step (Annullamento, Apertura, Approvazione, Chiusura, Eliminazione and the
    ''' rest), ST keeps a _Descrizione and an _Immagine64 String, each with its own Caricata flag.
    ''' The assigned operator has only the image.
    ''' </summary>
    Private ST_LoginOperatoreAnnullamento_Descrizione_internal As String
    Private ST_LoginOperatoreAnnullamento_Immagine64_internal As String
    Private ST_LoginOperatoreApertura_Descrizione_internal As String
    Private ST_LoginOperatoreApertura_Immagine64_internal As String
    Private ST_LoginOperatoreApprovazione_Descrizione_internal As String
    Private ST_LoginOperatoreApprovazione_Immagine64_internal As String
    Private ST_LoginOperatoreAssegnato_Immagine64_internal As String
    Private ST_LoginOperatoreAssegnazioneCorrente_Descrizione_internal As String
    Private ST_LoginOperatoreAssegnazioneCorrente_Immagine64_internal As String
    Private ST_LoginOperatoreChiusura_Descrizione_internal As String
    Private ST_LoginOperatoreChiusura_Immagine64_internal As String
    Private ST_LoginOperatoreEliminazione_Descrizione_internal As String
    Private ST_LoginOperatoreEliminazione_Immagine64_internal As String
    Private ST_LoginOperatoreLavorazioneCorrente_Descrizione_internal As String
    Private ST_LoginOperatoreLavorazioneCorrente_Immagine64_internal As String
    Private ST_LoginOperatoreModifica_Descrizione_internal As String
    Private ST_LoginOperatoreModifica_Immagine64_internal As String
    Private ST_LoginOperatorePrimaAssegnazione_Descrizione_internal As String
    Private ST_LoginOperatorePrimaAssegnazione_Immagine64_internal As String
    Private ST_LoginOperatorePrimaLavorazione_Descrizione_internal As String
    Private ST_LoginOperatorePrimaLavorazione_Immagine64_internal As String
    Private ST_LoginOperatoreRiapertura_Descrizione_internal As String
    Private ST_LoginOperatoreRiapertura_Immagine64_internal As String
    Private ST_LoginOperatoreRiattivazione_Descrizione_internal As String
    Private ST_LoginOperatoreRiattivazione_Immagine64_internal As String
    Private ST_LoginOperatoreRipristino_Descrizione_internal As String
    Private ST_LoginOperatoreRipristino_Immagine64_internal As String
    Private ST_LoginOperatoreSospensione_Descrizione_internal As String
    Private ST_LoginOperatoreSospensione_Immagine64_internal As String
    Private ST_LoginOperatoreValutazione_Descrizione_internal As String
    Private ST_LoginOperatoreValutazione_Immagine64_internal As String
    ''' <summary>
    ''' ST minutes are Short, limited to 32,767, or about 22.75 days.
    ''' </summary>
    Private ST_MinutiChiusura_internal As Short
    Private ST_MinutiPrimaAssegnazione_internal As Short
    Private ST_MinutiPrimaLavorazione_internal As Short
    Private ST_NumeroPassoPianoOperativo_internal As System.Data.SqlTypes.SqlInt16
    Private ST_NumeroPianoOperativo_internal As System.Data.SqlTypes.SqlInt32
    ''' <summary>
    ''' An enum field starts at the member whose value is 0. ST_SwStatusChiamataCaricato_internal is
    ''' what shows whether the status was actually set.
    ''' </summary>
    Private ST_StatusChiamata_internal As StatusChiamata
    ''' <summary>
    ''' The three DataMax flags are the only way to tell a real DataMax value from the default
    ''' Date.MinValue.
    ''' </summary>
    Private ST_SwDataMaxChiusuraCaricata_internal As Boolean
    Private ST_SwDataMaxPrimaAssegnazioneCaricata_internal As Boolean
    Private ST_SwDataMaxPrimaLavorazioneCaricata_internal As Boolean
    Private ST_SwDatiCoperturaCaricati_internal As Boolean
    Private ST_SwDatiDescrizioneEstesaOggettoCaricati_internal As Boolean
    Private ST_SwDatiDescrizioneOggettoCaricati_internal As Boolean
    Private ST_SwDatiFlag1Caricati_internal As Boolean
    Private ST_SwDatiFlag2Caricati_internal As Boolean
    Private ST_SwDatiFlag3Caricati_internal As Boolean
    Private ST_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private ST_SwDatiIconaOggetto_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreAnnullamento_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreAnnullamento_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreApertura_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreApertura_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreApprovazione_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreApprovazione_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreAssegnato_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreAssegnazioneCorrente_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreAssegnazioneCorrente_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreChiusura_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreChiusura_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreEliminazione_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreEliminazione_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreLavorazioneCorrente_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreLavorazioneCorrente_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatorePrimaAssegnazione_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatorePrimaAssegnazione_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatorePrimaLavorazione_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatorePrimaLavorazione_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreRiapertura_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreRiapertura_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreRiattivazione_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreRiattivazione_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreRipristino_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreRipristino_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreSospensione_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreSospensione_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreValutazione_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiLoginOperatoreValutazione_Immagine64_Caricata_internal As Boolean
    ''' <summary>
    ''' This flag stands beside ST_DescrizioneOperatoreAssegnato_internal, the description behind
    ''' ST_DescrizioneOperatoreAssegnato.
    ''' </summary>
    Private ST_SwDatiOperatoreAssegnatoCaricati_internal As Boolean
    Private ST_SwDatiPrioritàCaricati_internal As Boolean
    Private ST_SwDatiSospensioneCaricati_internal As Boolean
    Private ST_SwDatiTipoChiamataCaricati_internal As Boolean
    Private ST_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private ST_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private ST_SwDatiTipoProblema1Caricati_internal As Boolean
    Private ST_SwDatiTipoProblema2Caricati_internal As Boolean
    Private ST_SwDatiTipoProblema3Caricati_internal As Boolean
    Private ST_SwDatiTipoSoluzione1Caricati_internal As Boolean
    Private ST_SwDatiTipoSoluzione2Caricati_internal As Boolean
    Private ST_SwDatiTipoSoluzione3Caricati_internal As Boolean
    Private ST_SwDatiUltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiUltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiUltimaWorkinfoInseritaLoginOperatore_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiUltimaWorkinfoInseritaLoginOperatore_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiUltimoDocumentoInseritoORimossoEstensioneFile_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiUltimoDocumentoInseritoORimossoLoginOperatore_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiUltimoDocumentoInseritoORimossoLoginOperatore_Immagine64_Caricata_internal As Boolean
    Private ST_SwDatiUltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione_Caricata_internal As Boolean
    Private ST_SwDatiUltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64_Caricata_internal As Boolean
    ''' <summary>
    ''' This flag is spelled "SW" in capitals. Because identifiers ignore case,
    ''' ST_SwDescrizioneTipoOggettoCaricata_internal names the same field.
    ''' </summary>
    Private ST_SWDescrizioneTipoOggettoCaricata_internal As Boolean
    Private ST_SwStatusChiamataCaricato_internal As Boolean
    Private ST_TelefonoGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' The Ultima and Ultimo operator data keep the same _Descrizione and _Immagine64 pairs, with
    ''' their flags a few declarations earlier.
    ''' </summary>
    Private ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione_internal As String
    Private ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64_internal As String
    Private ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione_internal As String
    Private ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64_internal As String
    Private ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64_internal As String
    Private ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione_internal As String
    Private ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64_internal As String
    Private ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione_internal As String
    Private ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64_internal As String
    ''' <summary>
    ''' The ST_VP DataMax fields are also Date, with the same Date.MinValue default, and have their
    ''' own Caricata flags.
    ''' </summary>
    Private ST_VP_DataMaxChiusura_internal As Date
    Private ST_VP_DataMaxChiusuraStatus_internal As String
    Private ST_VP_DataMaxPrimaAssegnazione_internal As Date
    Private ST_VP_DataMaxPrimaAssegnazioneStatus_internal As String
    Private ST_VP_DataMaxPrimaLavorazione_internal As Date
    Private ST_VP_DataMaxPrimaLavorazioneStatus_internal As String
    Private ST_VP_DescrizioneCopertura_internal As String
    Private ST_VP_DescrizioneEstesaOggetto_internal As String
    Private ST_VP_DescrizioneFlag1_internal As String
    Private ST_VP_DescrizioneFlag2_internal As String
    Private ST_VP_DescrizioneFlag3_internal As String
    Private ST_VP_DescrizioneGruppoSupporto_internal As String
    Private ST_VP_DescrizioneOggetto_internal As String
    Private ST_VP_DescrizioneOperatoreAssegnato_internal As String
    Private ST_VP_DescrizionePriorità_internal As String
    Private ST_VP_DescrizioneSospensione_internal As String
    Private ST_VP_DescrizioneTipoGruppoSupporto1_internal As String
    Private ST_VP_DescrizioneTipoGruppoSupporto2_internal As String
    Private ST_VP_DescrizioneTipoOggetto_internal As String
    Private ST_VP_DescrizioneTipoProblema1_internal As String
    Private ST_VP_DescrizioneTipoProblema2_internal As String
    Private ST_VP_DescrizioneTipoProblema3_internal As String
    ''' <summary>
    ''' As in ST, the ST_VP solution-type descriptions are SqlString, while the problem-type ones
    ''' are String.
    ''' </summary>
    Private ST_VP_DescrizioneTipoSoluzione1_internal As System.Data.SqlTypes.SqlString
    Private ST_VP_DescrizioneTipoSoluzione2_internal As System.Data.SqlTypes.SqlString
    Private ST_VP_DescrizioneTipoSoluzione3_internal As System.Data.SqlTypes.SqlString
    Private ST_VP_eMailGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private ST_VP_IconaOggetto_Immagine64_internal As String
    Private ST_VP_LoginOperatoreAnnullamento_Descrizione_internal As String
    Private ST_VP_LoginOperatoreAnnullamento_Immagine64_internal As String
    Private ST_VP_LoginOperatoreApprovazione_Descrizione_internal As String
    Private ST_VP_LoginOperatoreApprovazione_Immagine64_internal As String
    Private ST_VP_LoginOperatoreAssegnato_Immagine64_internal As String
    Private ST_VP_LoginOperatoreAssegnazioneCorrente_Descrizione_internal As String
    Private ST_VP_LoginOperatoreAssegnazioneCorrente_Immagine64_internal As String
    Private ST_VP_LoginOperatoreChiusura_Descrizione_internal As String
    Private ST_VP_LoginOperatoreChiusura_Immagine64_internal As String
    Private ST_VP_LoginOperatoreModifica_Descrizione_internal As String
    Private ST_VP_LoginOperatoreModifica_Immagine64_internal As String
    Private ST_VP_LoginOperatoreSospensione_Descrizione_internal As String
    Private ST_VP_LoginOperatoreSospensione_Immagine64_internal As String
    Private ST_VP_LoginOperatoreValutazione_Descrizione_internal As String
    Private ST_VP_LoginOperatoreValutazione_Immagine64_internal As String
    Private ST_VP_MinutiChiusura_internal As Short
    Private ST_VP_MinutiPrimaAssegnazione_internal As Short
    Private ST_VP_MinutiPrimaLavorazione_internal As Short
    ''' <summary>
    ''' The ST_VP flags are independent of the ST flags, so loading one side leaves the other False.
    ''' </summary>
    Private ST_VP_SwDataMaxChiusuraCaricata_internal As Boolean
    Private ST_VP_SwDataMaxPrimaAssegnazioneCaricata_internal As Boolean
    Private ST_VP_SwDataMaxPrimaLavorazioneCaricata_internal As Boolean
    Private ST_VP_SwDatiCoperturaCaricati_internal As Boolean
    Private ST_VP_SwDatiDescrizioneEstesaOggettoCaricati_internal As Boolean
    Private ST_VP_SwDatiDescrizioneOggettoCaricati_internal As Boolean
    Private ST_VP_SwDatiFlag1Caricati_internal As Boolean
    Private ST_VP_SwDatiFlag2Caricati_internal As Boolean
    Private ST_VP_SwDatiFlag3Caricati_internal As Boolean
    Private ST_VP_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private ST_VP_SwDatiIconaOggetto_Immagine64_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreAnnullamento_Descrizione_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreAnnullamento_Immagine64_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreApprovazione_Descrizione_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreApprovazione_Immagine64_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreAssegnato_Immagine64_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreAssegnazioneCorrente_Descrizione_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreAssegnazioneCorrente_Immagine64_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreChiusura_Descrizione_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreChiusura_Immagine64_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreSospensione_Descrizione_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreSospensione_Immagine64_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreValutazione_Descrizione_Caricata_internal As Boolean
    Private ST_VP_SwDatiLoginOperatoreValutazione_Immagine64_Caricata_internal As Boolean
    Private ST_VP_SwDatiOperatoreAssegnatoCaricati_internal As Boolean
    Private ST_VP_SwDatiPrioritàCaricati_internal As Boolean
    Private ST_VP_SwDatiSospensioneCaricati_internal As Boolean
    Private ST_VP_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private ST_VP_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private ST_VP_SwDatiTipoProblema1Caricati_internal As Boolean
    Private ST_VP_SwDatiTipoProblema2Caricati_internal As Boolean
    Private ST_VP_SwDatiTipoProblema3Caricati_internal As Boolean
    Private ST_VP_SwDatiTipoSoluzione1Caricati_internal As Boolean
    Private ST_VP_SwDatiTipoSoluzione2Caricati_internal As Boolean
    Private ST_VP_SwDatiTipoSoluzione3Caricati_internal As Boolean
    Private ST_VP_SWDescrizioneTipoOggettoCaricata_internal As Boolean
    Private ST_VP_TelefonoGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' STC fields are mostly SqlTypes: SqlBoolean flags, SqlDateTime dates, SqlString texts and
    ''' SqlGuid SIDs.
    ''' </summary>
    Private STC_ArrayImmagineUtente_internal As Byte()
    Private STC_AttivaAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlBoolean
    Private STC_AttivaAssistenza_internal As System.Data.SqlTypes.SqlBoolean
    Private STC_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private STC_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private STC_DataScadenzaContratto_internal As System.Data.SqlTypes.SqlDateTime
    Private STC_DataUltimoAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlDateTime
    Private STC_DescrizioneArea_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneBuilding_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneCentroCosto_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneCentroSubCosto_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneCentroSubSubCosto_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneContratto_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneCopertura_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneFlag1Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneFlag2Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneFlag3Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizionePiano_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizionePostazione_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizionePriorità_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneRoom_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneSito_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlString
    Private STC_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private STC_Dipartimento_internal As System.Data.SqlTypes.SqlString
    Private STC_eMail_internal As System.Data.SqlTypes.SqlString
    Private STC_eMailFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_eMailGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_IconaPostazione_Immagine64_internal As String
    Private STC_IndirizzoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_LoginOperatoreCreazione_Descrizione_internal As String
    Private STC_LoginOperatoreCreazione_Immagine64_internal As String
    Private STC_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private STC_LoginOperatoreModifica_Descrizione_internal As String
    Private STC_LoginOperatoreModifica_Immagine64_internal As String
    Private STC_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private STC_LoginUtenteDominioAssociato_internal As System.Data.SqlTypes.SqlString
    Private STC_MatricolaAziendale_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' Unlike the rest of STC, the minutes are Short and the ticket counters are Integer, so these
    ''' fields have no Null state and start at 0.
    ''' </summary>
    Private STC_MinutiChiusura_internal As Short
    Private STC_MinutiPrimaAssegnazione_internal As Short
    Private STC_MinutiPrimaLavorazione_internal As Short
    Private STC_NoteContratto_internal As System.Data.SqlTypes.SqlString
    Private STC_NoteFlag1Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_NoteFlag2Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_NoteFlag3Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_NoteFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_NotePostazione_internal As System.Data.SqlTypes.SqlString
    Private STC_NumeroTicketMax_internal As Integer
    Private STC_NumeroTicketResidui_internal As Integer
    Private STC_NumeroTicketUsati_internal As Integer
    Private STC_Prefisso_internal As System.Data.SqlTypes.SqlString
    Private STC_Ruolo_internal As System.Data.SqlTypes.SqlString
    Private STC_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDContratto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDFlag1Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDFlag2Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDFlag3Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDFornitoreSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    Private STC_SitoWebFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_SwDatiAreaCaricati_internal As Boolean
    Private STC_SwDatiBuildingCaricati_internal As Boolean
    Private STC_SwDatiCentroCostoCaricati_internal As Boolean
    Private STC_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private STC_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private STC_SwDatiContrattoCaricati_internal As Boolean
    Private STC_SWDatiCoperturaCaricati_internal As Boolean
    Private STC_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private STC_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private STC_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private STC_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private STC_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private STC_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private STC_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal As Boolean
    Private STC_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal As Boolean
    Private STC_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private STC_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private STC_SwDatiPianoCaricati_internal As Boolean
    Private STC_SWDatiPrioritàCaricati_internal As Boolean
    Private STC_SwDatiRoomCaricati_internal As Boolean
    Private STC_SwDatiSitoCaricati_internal As Boolean
    ''' <summary>
    ''' The name of this loaded flag ties it to the postazione reached through
    ''' STC_SIDPostazioneContatto. It starts False per instance.
    ''' </summary>
    Private STC_SwDatiTicketSupportoPostazioneContattoCaricati_internal As Boolean
    Private STC_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private STC_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private STC_SwDatiTipoPostazioneCaricati_internal As Boolean
    Private STC_Telefono2_internal As System.Data.SqlTypes.SqlString
    Private STC_Telefono_internal As System.Data.SqlTypes.SqlString
    Private STC_TelefonoAbitazione2_internal As System.Data.SqlTypes.SqlString
    Private STC_TelefonoAbitazione_internal As System.Data.SqlTypes.SqlString
    Private STC_TelefonoFax_internal As System.Data.SqlTypes.SqlString
    Private STC_TelefonoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_TelefonoGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_TelefonoMobile_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' STC_VP fields keep the STC types, including Short minutes and Integer counters among the
    ''' SqlTypes fields.
    ''' </summary>
    Private STC_VP_ArrayImmagineUtente_internal As Byte()
    Private STC_VP_AttivaAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlBoolean
    Private STC_VP_AttivaAssistenza_internal As System.Data.SqlTypes.SqlBoolean
    Private STC_VP_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private STC_VP_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private STC_VP_DataScadenzaContratto_internal As System.Data.SqlTypes.SqlDateTime
    Private STC_VP_DataUltimoAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlDateTime
    Private STC_VP_DescrizioneArea_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneBuilding_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneCentroCosto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneCentroSubCosto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneCentroSubSubCosto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneContratto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneCopertura_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneFlag1Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneFlag2Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneFlag3Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizionePiano_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizionePostazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizionePriorità_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneRoom_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneSito_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_Dipartimento_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_eMail_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_eMailFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_eMailGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_IconaPostazione_Immagine64_internal As String
    Private STC_VP_IndirizzoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_LoginOperatoreModifica_Descrizione_internal As String
    Private STC_VP_LoginOperatoreModifica_Immagine64_internal As String
    Private STC_VP_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_LoginUtenteDominioAssociato_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_MatricolaAziendale_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_MinutiChiusura_internal As Short
    Private STC_VP_MinutiPrimaAssegnazione_internal As Short
    Private STC_VP_MinutiPrimaLavorazione_internal As Short
    Private STC_VP_NoteContratto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_NoteFlag1Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_NoteFlag2Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_NoteFlag3Postazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_NoteFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_NotePostazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_NumeroTicketMax_internal As Integer
    Private STC_VP_NumeroTicketResidui_internal As Integer
    Private STC_VP_NumeroTicketUsati_internal As Integer
    Private STC_VP_Prefisso_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_Ruolo_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDContratto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDFlag1Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDFlag2Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDFlag3Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDFornitoreSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    Private STC_VP_SitoWebFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_SwDatiAreaCaricati_internal As Boolean
    Private STC_VP_SwDatiBuildingCaricati_internal As Boolean
    Private STC_VP_SwDatiCentroCostoCaricati_internal As Boolean
    Private STC_VP_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private STC_VP_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private STC_VP_SwDatiContrattoCaricati_internal As Boolean
    Private STC_VP_SWDatiCoperturaCaricati_internal As Boolean
    Private STC_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private STC_VP_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private STC_VP_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private STC_VP_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private STC_VP_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private STC_VP_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private STC_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private STC_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private STC_VP_SwDatiPianoCaricati_internal As Boolean
    Private STC_VP_SWDatiPrioritàCaricati_internal As Boolean
    Private STC_VP_SwDatiRoomCaricati_internal As Boolean
    Private STC_VP_SwDatiSitoCaricati_internal As Boolean
    ''' <summary>
    ''' This is the VP copy of the STC postazione flag, set independently of it.
    ''' </summary>
    Private STC_VP_SwDatiTicketSupportoPostazioneContattoCaricati_internal As Boolean
    Private STC_VP_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private STC_VP_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private STC_VP_SwDatiTipoPostazioneCaricati_internal As Boolean
    Private STC_VP_Telefono2_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_Telefono_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_TelefonoAbitazione2_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_TelefonoAbitazione_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_TelefonoFax_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_TelefonoFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_TelefonoGruppoSupporto_internal As System.Data.SqlTypes.SqlString
    Private STC_VP_TelefonoMobile_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' STS fields are SqlTypes apart from the byte array, the icon String and the Boolean flags.
    ''' They hold fewer entries than the other postazione groups.
    ''' </summary>
    Private STS_ArrayImmagineUtente_internal As Byte()
    Private STS_AttivaAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlBoolean
    Private STS_AttivaAssistenza_internal As System.Data.SqlTypes.SqlBoolean
    Private STS_DataUltimoAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlDateTime
    Private STS_DescrizioneArea_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizioneBuilding_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizioneCentroCosto_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizioneCentroSubCosto_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizioneCentroSubSubCosto_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizioneFornitoreSupporto_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizionePiano_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizionePostazione_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizioneRoom_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizioneSito_internal As System.Data.SqlTypes.SqlString
    Private STS_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private STS_Dipartimento_internal As System.Data.SqlTypes.SqlString
    Private STS_eMail_internal As System.Data.SqlTypes.SqlString
    Private STS_IconaPostazione_Immagine64_internal As String
    Private STS_LoginUtenteDominioAssociato_internal As System.Data.SqlTypes.SqlString
    Private STS_MatricolaAziendale_internal As System.Data.SqlTypes.SqlString
    Private STS_NotePostazione_internal As System.Data.SqlTypes.SqlString
    Private STS_Prefisso_internal As System.Data.SqlTypes.SqlString
    Private STS_Ruolo_internal As System.Data.SqlTypes.SqlString
    Private STS_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private STS_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private STS_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private STS_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private STS_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private STS_SIDFornitoreSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private STS_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    Private STS_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private STS_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private STS_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    Private STS_SwDatiAreaCaricati_internal As Boolean
    Private STS_SwDatiBuildingCaricati_internal As Boolean
    Private STS_SwDatiCentroCostoCaricati_internal As Boolean
    Private STS_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private STS_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private STS_SwDatiContrattoCaricati_internal As Boolean
    Private STS_SWDatiCoperturaCaricati_internal As Boolean
    Private STS_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private STS_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private STS_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private STS_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private STS_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private STS_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private STS_SwDatiPianoCaricati_internal As Boolean
    Private STS_SWDatiPrioritàCaricati_internal As Boolean
    Private STS_SwDatiRoomCaricati_internal As Boolean
    Private STS_SwDatiSitoCaricati_internal As Boolean
    ''' <summary>
    ''' This flag pairs with the STS postazione named in STS_SIDPostazioneUltimaCondivisione and
    ''' starts False.
    ''' </summary>
    Private STS_SwDatiTicketSupportoPostazioneUltimaCondivisioneCaricati_internal As Boolean
    Private STS_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private STS_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private STS_SwDatiTipoPostazioneCaricati_internal As Boolean
    Private STS_Telefono2_internal As System.Data.SqlTypes.SqlString
    Private STS_Telefono_internal As System.Data.SqlTypes.SqlString
    Private STS_TelefonoAbitazione2_internal As System.Data.SqlTypes.SqlString
    Private STS_TelefonoAbitazione_internal As System.Data.SqlTypes.SqlString
    Private STS_TelefonoFax_internal As System.Data.SqlTypes.SqlString
    Private STS_TelefonoMobile_internal As System.Data.SqlTypes.SqlString
    ''' <summary>
    ''' WS mostly uses plain Boolean and String fields, with SqlDateTime dates and SqlGuid SIDs,
    ''' much like ESO.
    ''' </summary>
    Private WS_ArrayImmagineUtente_internal As Byte()
    Private WS_AttivaAggiornamentoAutomatico_internal As Boolean
    Private WS_AttivaAssistenza_internal As Boolean
    Private WS_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private WS_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private WS_DataScadenzaContratto_internal As System.Data.SqlTypes.SqlDateTime
    Private WS_DataUltimoAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlDateTime
    Private WS_DescrizioneArea_internal As String
    Private WS_DescrizioneBuilding_internal As String
    Private WS_DescrizioneCentroCosto_internal As String
    Private WS_DescrizioneCentroSubCosto_internal As String
    Private WS_DescrizioneCentroSubSubCosto_internal As String
    ''' <summary>
    ''' WS_DescrizioneContratto and WS_NoteContratto are SqlString among String neighbours.
    ''' SqlString.Null.ToString() gives "Null", while a Nothing String gives no text.
    ''' </summary>
    Private WS_DescrizioneContratto_internal As System.Data.SqlTypes.SqlString
    Private WS_DescrizioneCopertura_internal As String
    Private WS_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private WS_DescrizioneFlag1Postazione_internal As String
    Private WS_DescrizioneFlag2Postazione_internal As String
    Private WS_DescrizioneFlag3Postazione_internal As String
    Private WS_DescrizioneFornitoreSupporto_internal As String
    Private WS_DescrizioneGruppoSupporto_internal As String
    Private WS_DescrizionePiano_internal As String
    Private WS_DescrizionePostazione_internal As String
    Private WS_DescrizionePriorità_internal As String
    Private WS_DescrizioneRoom_internal As String
    Private WS_DescrizioneSito_internal As String
    Private WS_DescrizioneTipoGruppoSupporto1_internal As String
    Private WS_DescrizioneTipoGruppoSupporto2_internal As String
    Private WS_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private WS_Dipartimento_internal As String
    Private WS_eMail_internal As String
    Private WS_eMailFornitoreSupporto_internal As String
    Private WS_eMailGruppoSupporto_internal As String
    Private WS_IconaPostazione_Immagine64_internal As String
    Private WS_IndirizzoFornitoreSupporto_internal As String
    Private WS_LoginOperatoreCreazione_Descrizione_internal As String
    Private WS_LoginOperatoreCreazione_Immagine64_internal As String
    Private WS_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private WS_LoginOperatoreModifica_Descrizione_internal As String
    Private WS_LoginOperatoreModifica_Immagine64_internal As String
    Private WS_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private WS_LoginUtenteDominioAssociato_internal As String
    Private WS_MatricolaAziendale_internal As String
    Private WS_MinutiChiusura_internal As Short
    Private WS_MinutiPrimaAssegnazione_internal As Short
    Private WS_MinutiPrimaLavorazione_internal As Short
    Private WS_NoteContratto_internal As System.Data.SqlTypes.SqlString
    Private WS_NoteFlag1Postazione_internal As String
    Private WS_NoteFlag2Postazione_internal As String
    Private WS_NoteFlag3Postazione_internal As String
    Private WS_NoteFornitoreSupporto_internal As String
    Private WS_NotePostazione_internal As String
    ''' <summary>
    ''' WS ticket counters are Integer, so they start at 0, just as a stored 0 would read.
    ''' </summary>
    Private WS_NumeroTicketMax_internal As Integer
    Private WS_NumeroTicketResidui_internal As Integer
    Private WS_NumeroTicketUsati_internal As Integer
    Private WS_Prefisso_internal As String
    Private WS_Ruolo_internal As String
    Private WS_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDContratto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDFlag1Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDFlag2Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDFlag3Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDFornitoreSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    Private WS_SitoWebFornitoreSupporto_internal As String
    Private WS_SwDatiAreaCaricati_internal As Boolean
    Private WS_SwDatiBuildingCaricati_internal As Boolean
    Private WS_SwDatiCentroCostoCaricati_internal As Boolean
    Private WS_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private WS_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private WS_SwDatiContrattoCaricati_internal As Boolean
    Private WS_SWDatiCoperturaCaricati_internal As Boolean
    Private WS_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private WS_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private WS_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private WS_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private WS_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private WS_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private WS_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal As Boolean
    Private WS_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal As Boolean
    Private WS_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private WS_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private WS_SwDatiPianoCaricati_internal As Boolean
    ''' <summary>
    ''' This flag stands beside the postazione named by WS_SIDPostazione.
    ''' </summary>
    Private WS_SwDatiPostazioneCaricati_internal As Boolean
    Private WS_SWDatiPrioritàCaricati_internal As Boolean
    Private WS_SwDatiRoomCaricati_internal As Boolean
    Private WS_SwDatiSitoCaricati_internal As Boolean
    Private WS_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private WS_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private WS_SwDatiTipoPostazioneCaricati_internal As Boolean
    Private WS_Telefono2_internal As String
    Private WS_Telefono_internal As String
    Private WS_TelefonoAbitazione2_internal As String
    Private WS_TelefonoAbitazione_internal As String
    Private WS_TelefonoFax_internal As String
    Private WS_TelefonoFornitoreSupporto_internal As String
    Private WS_TelefonoGruppoSupporto_internal As String
    Private WS_TelefonoMobile_internal As String
    ''' <summary>
    ''' WS_VP fields repeat the WS types, including SqlString for the contract description and
    ''' notes.
    ''' </summary>
    Private WS_VP_ArrayImmagineUtente_internal As Byte()
    Private WS_VP_AttivaAggiornamentoAutomatico_internal As Boolean
    Private WS_VP_AttivaAssistenza_internal As Boolean
    Private WS_VP_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private WS_VP_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private WS_VP_DataScadenzaContratto_internal As System.Data.SqlTypes.SqlDateTime
    Private WS_VP_DataUltimoAggiornamentoAutomatico_internal As System.Data.SqlTypes.SqlDateTime
    Private WS_VP_DescrizioneArea_internal As String
    Private WS_VP_DescrizioneBuilding_internal As String
    Private WS_VP_DescrizioneCentroCosto_internal As String
    Private WS_VP_DescrizioneCentroSubCosto_internal As String
    Private WS_VP_DescrizioneCentroSubSubCosto_internal As String
    Private WS_VP_DescrizioneContratto_internal As System.Data.SqlTypes.SqlString
    Private WS_VP_DescrizioneCopertura_internal As String
    Private WS_VP_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private WS_VP_DescrizioneFlag1Postazione_internal As String
    Private WS_VP_DescrizioneFlag2Postazione_internal As String
    Private WS_VP_DescrizioneFlag3Postazione_internal As String
    Private WS_VP_DescrizioneFornitoreSupporto_internal As String
    Private WS_VP_DescrizioneGruppoSupporto_internal As String
    Private WS_VP_DescrizionePiano_internal As String
    Private WS_VP_DescrizionePostazione_internal As String
    Private WS_VP_DescrizionePriorità_internal As String
    Private WS_VP_DescrizioneRoom_internal As String
    Private WS_VP_DescrizioneSito_internal As String
    Private WS_VP_DescrizioneTipoGruppoSupporto1_internal As String
    Private WS_VP_DescrizioneTipoGruppoSupporto2_internal As String
    Private WS_VP_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private WS_VP_Dipartimento_internal As String
    Private WS_VP_eMail_internal As String
    Private WS_VP_eMailFornitoreSupporto_internal As String
    Private WS_VP_eMailGruppoSupporto_internal As String
    Private WS_VP_IconaPostazione_Immagine64_internal As String
    Private WS_VP_IndirizzoFornitoreSupporto_internal As String
    Private WS_VP_LoginOperatoreModifica_Descrizione_internal As String
    Private WS_VP_LoginOperatoreModifica_Immagine64_internal As String
    Private WS_VP_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private WS_VP_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private WS_VP_LoginUtenteDominioAssociato_internal As String
    Private WS_VP_MatricolaAziendale_internal As String
    Private WS_VP_MinutiChiusura_internal As Short
    Private WS_VP_MinutiPrimaAssegnazione_internal As Short
    Private WS_VP_MinutiPrimaLavorazione_internal As Short
    Private WS_VP_NoteContratto_internal As System.Data.SqlTypes.SqlString
    Private WS_VP_NoteFlag1Postazione_internal As String
    Private WS_VP_NoteFlag2Postazione_internal As String
    Private WS_VP_NoteFlag3Postazione_internal As String
    Private WS_VP_NoteFornitoreSupporto_internal As String
    Private WS_VP_NotePostazione_internal As String
    Private WS_VP_NumeroTicketMax_internal As Integer
    Private WS_VP_NumeroTicketResidui_internal As Integer
    Private WS_VP_NumeroTicketUsati_internal As Integer
    Private WS_VP_Prefisso_internal As String
    Private WS_VP_Ruolo_internal As String
    Private WS_VP_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDContratto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDFlag1Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDFlag2Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDFlag3Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDFornitoreSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    Private WS_VP_SitoWebFornitoreSupporto_internal As String
    Private WS_VP_SwDatiAreaCaricati_internal As Boolean
    Private WS_VP_SwDatiBuildingCaricati_internal As Boolean
    Private WS_VP_SwDatiCentroCostoCaricati_internal As Boolean
    Private WS_VP_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private WS_VP_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private WS_VP_SwDatiContrattoCaricati_internal As Boolean
    Private WS_VP_SWDatiCoperturaCaricati_internal As Boolean
    Private WS_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private WS_VP_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private WS_VP_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private WS_VP_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private WS_VP_SwDatiFornitoreSupportoCaricati_internal As Boolean
    Private WS_VP_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private WS_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private WS_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private WS_VP_SwDatiPianoCaricati_internal As Boolean
    Private WS_VP_SwDatiPostazioneCaricati_internal As Boolean
    Private WS_VP_SWDatiPrioritàCaricati_internal As Boolean
    Private WS_VP_SwDatiRoomCaricati_internal As Boolean
    Private WS_VP_SwDatiSitoCaricati_internal As Boolean
    Private WS_VP_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private WS_VP_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private WS_VP_SwDatiTipoPostazioneCaricati_internal As Boolean
    Private WS_VP_Telefono2_internal As String
    Private WS_VP_Telefono_internal As String
    Private WS_VP_TelefonoAbitazione2_internal As String
    Private WS_VP_TelefonoAbitazione_internal As String
    Private WS_VP_TelefonoFax_internal As String
    Private WS_VP_TelefonoFornitoreSupporto_internal As String
    Private WS_VP_TelefonoGruppoSupporto_internal As String
    Private WS_VP_TelefonoMobile_internal As String
    ''' <summary>
    ''' WSM follows the ESO layout: Boolean flags, String descriptions, Short minutes and no ticket
    ''' counters.
    ''' </summary>
    Private WSM_ArrayImmagineUtente_internal As Byte()
    Private WSM_AttivaAggiornamentoAutomatico_internal As Boolean
    Private WSM_AttivaAssistenza_internal As Boolean
    Private WSM_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private WSM_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private WSM_DescrizioneArea_internal As String
    Private WSM_DescrizioneBuilding_internal As String
    Private WSM_DescrizioneCentroCosto_internal As String
    Private WSM_DescrizioneCentroSubCosto_internal As String
    Private WSM_DescrizioneCentroSubSubCosto_internal As String
    Private WSM_DescrizioneCopertura_internal As String
    Private WSM_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private WSM_DescrizioneFlag1Postazione_internal As String
    Private WSM_DescrizioneFlag2Postazione_internal As String
    Private WSM_DescrizioneFlag3Postazione_internal As String
    Private WSM_DescrizioneGruppoSupporto_internal As String
    Private WSM_DescrizionePiano_internal As String
    Private WSM_DescrizionePostazione_internal As String
    Private WSM_DescrizionePriorità_internal As String
    Private WSM_DescrizioneRoom_internal As String
    Private WSM_DescrizioneSito_internal As String
    Private WSM_DescrizioneTipoGruppoSupporto1_internal As String
    Private WSM_DescrizioneTipoGruppoSupporto2_internal As String
    Private WSM_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private WSM_Dipartimento_internal As String
    Private WSM_eMail_internal As String
    Private WSM_eMailGruppoSupporto_internal As String
    Private WSM_IconaPostazione_Immagine64_internal As String
    Private WSM_LoginOperatoreCreazione_Descrizione_internal As String
    Private WSM_LoginOperatoreCreazione_Immagine64_internal As String
    Private WSM_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private WSM_LoginOperatoreModifica_Descrizione_internal As String
    Private WSM_LoginOperatoreModifica_Immagine64_internal As String
    Private WSM_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private WSM_LoginUtenteDominioAssociato_internal As String
    Private WSM_MatricolaAziendale_internal As String
    Private WSM_MinutiChiusura_internal As Short
    Private WSM_MinutiPrimaAssegnazione_internal As Short
    Private WSM_MinutiPrimaLavorazione_internal As Short
    Private WSM_NoteFlag1Postazione_internal As String
    Private WSM_NoteFlag2Postazione_internal As String
    Private WSM_NoteFlag3Postazione_internal As String
    Private WSM_NotePostazione_internal As String
    Private WSM_Prefisso_internal As String
    Private WSM_Ruolo_internal As String
    Private WSM_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDFlag1Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDFlag2Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDFlag3Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    ''' <summary>
    ''' This SqlGuid backs the WSM postazione SID, named with the Manager suffix.
    ''' </summary>
    Private WSM_SIDPostazioneManager_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_SwDatiAreaCaricati_internal As Boolean
    Private WSM_SwDatiBuildingCaricati_internal As Boolean
    Private WSM_SwDatiCentroCostoCaricati_internal As Boolean
    Private WSM_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private WSM_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private WSM_SWDatiCoperturaCaricati_internal As Boolean
    Private WSM_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private WSM_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private WSM_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private WSM_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private WSM_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private WSM_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal As Boolean
    Private WSM_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal As Boolean
    Private WSM_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private WSM_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private WSM_SwDatiPianoCaricati_internal As Boolean
    ''' <summary>
    ''' This flag pairs with WSM_SIDPostazioneManager_internal and starts False.
    ''' </summary>
    Private WSM_SwDatiPostazioneManagerCaricati_internal As Boolean
    Private WSM_SWDatiPrioritàCaricati_internal As Boolean
    Private WSM_SwDatiRoomCaricati_internal As Boolean
    Private WSM_SwDatiSitoCaricati_internal As Boolean
    Private WSM_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private WSM_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private WSM_SwDatiTipoPostazioneCaricati_internal As Boolean
    Private WSM_Telefono2_internal As String
    Private WSM_Telefono_internal As String
    Private WSM_TelefonoAbitazione2_internal As String
    Private WSM_TelefonoAbitazione_internal As String
    Private WSM_TelefonoFax_internal As String
    Private WSM_TelefonoGruppoSupporto_internal As String
    Private WSM_TelefonoMobile_internal As String
    ''' <summary>
    ''' WSM_VP fields keep the WSM types. Their own loaded flags start False independently of the
    ''' WSM ones.
    ''' </summary>
    Private WSM_VP_ArrayImmagineUtente_internal As Byte()
    Private WSM_VP_AttivaAssistenza_internal As Boolean
    Private WSM_VP_DataCreazione_internal As System.Data.SqlTypes.SqlDateTime
    Private WSM_VP_DataModifica_internal As System.Data.SqlTypes.SqlDateTime
    Private WSM_VP_DescrizioneArea_internal As String
    Private WSM_VP_DescrizioneBuilding_internal As String
    Private WSM_VP_DescrizioneCentroCosto_internal As String
    Private WSM_VP_DescrizioneCentroSubCosto_internal As String
    Private WSM_VP_DescrizioneCentroSubSubCosto_internal As String
    Private WSM_VP_DescrizioneCopertura_internal As String
    Private WSM_VP_DescrizioneEstesaPostazione_internal As System.Data.SqlTypes.SqlString
    Private WSM_VP_DescrizioneFlag1Postazione_internal As String
    Private WSM_VP_DescrizioneFlag2Postazione_internal As String
    Private WSM_VP_DescrizioneFlag3Postazione_internal As String
    Private WSM_VP_DescrizioneGruppoSupporto_internal As String
    Private WSM_VP_DescrizionePiano_internal As String
    Private WSM_VP_DescrizionePostazione_internal As String
    Private WSM_VP_DescrizionePriorità_internal As String
    Private WSM_VP_DescrizioneRoom_internal As String
    Private WSM_VP_DescrizioneSito_internal As String
    Private WSM_VP_DescrizioneTipoGruppoSupporto1_internal As String
    Private WSM_VP_DescrizioneTipoGruppoSupporto2_internal As String
    Private WSM_VP_DescrizioneTipoPostazione_internal As System.Data.SqlTypes.SqlString
    Private WSM_VP_Dipartimento_internal As String
    Private WSM_VP_eMail_internal As String
    Private WSM_VP_eMailGruppoSupporto_internal As String
    Private WSM_VP_IconaPostazione_Immagine64_internal As String
    Private WSM_VP_LoginOperatoreModifica_Descrizione_internal As String
    Private WSM_VP_LoginOperatoreModifica_Immagine64_internal As String
    Private WSM_VP_LoginOperatoreCreazione_internal As System.Data.SqlTypes.SqlString
    Private WSM_VP_LoginOperatoreModifica_internal As System.Data.SqlTypes.SqlString
    Private WSM_VP_LoginUtenteDominioAssociato_internal As String
    Private WSM_VP_MatricolaAziendale_internal As String
    Private WSM_VP_MinutiChiusura_internal As Short
    Private WSM_VP_MinutiPrimaAssegnazione_internal As Short
    Private WSM_VP_MinutiPrimaLavorazione_internal As Short
    Private WSM_VP_NoteFlag1Postazione_internal As String
    Private WSM_VP_NoteFlag2Postazione_internal As String
    Private WSM_VP_NoteFlag3Postazione_internal As String
    Private WSM_VP_NotePostazione_internal As String
    Private WSM_VP_Prefisso_internal As String
    Private WSM_VP_Ruolo_internal As String
    Private WSM_VP_SIDArea_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDBuilding_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDCentroCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDCentroSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDCentroSubSubCosto_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDCopertura_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDFlag1Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDFlag2Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDFlag3Postazione_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDGruppoSupporto_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDPiano_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDPostazioneManager_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDPriorità_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDRoom_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDSito_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDTipoGruppoSupporto1_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDTipoGruppoSupporto2_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SIDTipoPostazione_internal As System.Data.SqlTypes.SqlGuid
    Private WSM_VP_SwDatiAreaCaricati_internal As Boolean
    Private WSM_VP_SwDatiBuildingCaricati_internal As Boolean
    Private WSM_VP_SwDatiCentroCostoCaricati_internal As Boolean
    Private WSM_VP_SwDatiCentroSubCostoCaricati_internal As Boolean
    Private WSM_VP_SwDatiCentroSubSubCostoCaricati_internal As Boolean
    Private WSM_VP_SWDatiCoperturaCaricati_internal As Boolean
    Private WSM_VP_SwDatiDescrizioneEstesaPostazioneCaricati_internal As Boolean
    Private WSM_VP_SwDatiFlag1PostazioneCaricati_internal As Boolean
    Private WSM_VP_SwDatiFlag2PostazioneCaricati_internal As Boolean
    Private WSM_VP_SwDatiFlag3PostazioneCaricati_internal As Boolean
    Private WSM_VP_SwDatiGruppoSupportoCaricati_internal As Boolean
    Private WSM_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal As Boolean
    Private WSM_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal As Boolean
    Private WSM_VP_SwDatiPianoCaricati_internal As Boolean
    Private WSM_VP_SwDatiPostazioneManagerCaricati_internal As Boolean
    Private WSM_VP_SWDatiPrioritàCaricati_internal As Boolean
    Private WSM_VP_SwDatiRoomCaricati_internal As Boolean
    Private WSM_VP_SwDatiSitoCaricati_internal As Boolean
    Private WSM_VP_SwDatiTipoGruppoSupporto1Caricati_internal As Boolean
    Private WSM_VP_SwDatiTipoGruppoSupporto2Caricati_internal As Boolean
    Private WSM_VP_SwDatiTipoPostazioneCaricati_internal As Boolean
    Private WSM_VP_Telefono2_internal As String
    Private WSM_VP_Telefono_internal As String
    Private WSM_VP_TelefonoAbitazione2_internal As String
    Private WSM_VP_TelefonoAbitazione_internal As String
    Private WSM_VP_TelefonoFax_internal As String
    Private WSM_VP_TelefonoGruppoSupporto_internal As String
    ''' <summary>
    ''' This is the last backing field; the constructor follows.
    ''' </summary>
    Private WSM_VP_TelefonoMobile_internal As String

    ''' <summary>
    ''' All lookups of the instance run on the caller's connection inside its transaction, for the
    ''' organization given; errors go to the caller through the pipe of the context.
    ''' </summary>
    Public Sub New(ByVal ConnessioneSQL As System.Data.SqlClient.SqlConnection, ByVal TransazioneSQL As System.Data.SqlClient.SqlTransaction, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid)
        ' The connection is stored as given, with no check for Nothing or for its state.
        ConnessioneSQL_internal = ConnessioneSQL
        ' ADO.NET requires a command run on a connection with an open local transaction to name
        ' that same transaction, or it raises InvalidOperationException. Commands of the instance
        ' therefore need this stored value.
        TransazioneSQL_internal = TransazioneSQL
        ' This value backs the GB_SIDOrganizzazione token and is fixed for the life of the
        ' instance.
        GB_SIDOrganizzazione_internal = SIDOrganizzazione
        ' SqlContext belongs to SQL Server's CLR integration. The pipe is read once here, and
        ' later uses work with this captured reference.
        sqlP_internal = Microsoft.SqlServer.Server.SqlContext.Pipe
        ' The ES_VP names get their values in the constructor rather than at declaration. Any
        ' further constructor must assign them too, or they stay Nothing. Each value keeps the
        ' rule of the other tokens: the field name without "TOKEN_".
        TOKEN_ES_VP_AttivaAssistenza = "ES_VP_AttivaAssistenza"
        TOKEN_ES_VP_DataModifica = "ES_VP_DataModifica"
        TOKEN_ES_VP_DataScadenzaContratto = "ES_VP_DataScadenzaContratto"
        TOKEN_ES_VP_DescrizioneCentroCosto = "ES_VP_DescrizioneCentroCosto"
        TOKEN_ES_VP_DescrizioneCentroSubCosto = "ES_VP_DescrizioneCentroSubCosto"
        TOKEN_ES_VP_DescrizioneCentroSubSubCosto = "ES_VP_DescrizioneCentroSubSubCosto"
        TOKEN_ES_VP_DescrizioneContratto = "ES_VP_DescrizioneContratto"
        TOKEN_ES_VP_DescrizioneCopertura = "ES_VP_DescrizioneCopertura"
        TOKEN_ES_VP_DescrizioneEstesaServizioEnterprise = "ES_VP_DescrizioneEstesaServizioEnterprise"
        TOKEN_ES_VP_DescrizioneFlag1ServizioEnterprise = "ES_VP_DescrizioneFlag1ServizioEnterprise"
        TOKEN_ES_VP_DescrizioneFlag2ServizioEnterprise = "ES_VP_DescrizioneFlag2ServizioEnterprise"
        TOKEN_ES_VP_DescrizioneFlag3ServizioEnterprise = "ES_VP_DescrizioneFlag3ServizioEnterprise"
        TOKEN_ES_VP_DescrizioneFornitoreSupporto = "ES_VP_DescrizioneFornitoreSupporto"
        TOKEN_ES_VP_DescrizioneGruppoDiServizi = "ES_VP_DescrizioneGruppoDiServizi"
        TOKEN_ES_VP_DescrizioneGruppoSupporto = "ES_VP_DescrizioneGruppoSupporto"
        TOKEN_ES_VP_DescrizionePriorità = "ES_VP_DescrizionePriorità"
        TOKEN_ES_VP_DescrizioneServizioEnterprise = "ES_VP_DescrizioneServizioEnterprise"
        TOKEN_ES_VP_DescrizioneTipoGruppoSupporto1 = "ES_VP_DescrizioneTipoGruppoSupporto1"
        TOKEN_ES_VP_DescrizioneTipoGruppoSupporto2 = "ES_VP_DescrizioneTipoGruppoSupporto2"
        ' As in the ES list, ES_VP_Health is the start of ES_VP_HealthDescription and
        ' ES_VP_HealthThreshold, so the names must be compared whole.
        TOKEN_ES_VP_Health = "ES_VP_Health"
        TOKEN_ES_VP_HealthDescription = "ES_VP_HealthDescription"
        TOKEN_ES_VP_HealthThreshold = "ES_VP_HealthThreshold"
        TOKEN_ES_VP_IconaServizioEnterprise_Immagine64 = "ES_VP_IconaServizioEnterprise_Immagine64"
        TOKEN_ES_VP_IndirizzoFornitoreSupporto = "ES_VP_IndirizzoFornitoreSupporto"
        TOKEN_ES_VP_LoginOperatoreModifica = "ES_VP_LoginOperatoreModifica"
        TOKEN_ES_VP_LoginOperatoreModifica_Descrizione = "ES_VP_LoginOperatoreModifica_Descrizione"
        TOKEN_ES_VP_LoginOperatoreModifica_Immagine64 = "ES_VP_LoginOperatoreModifica_Immagine64"
        TOKEN_ES_VP_MinutiChiusura = "ES_VP_MinutiChiusura"
        TOKEN_ES_VP_MinutiPrimaAssegnazione = "ES_VP_MinutiPrimaAssegnazione"
        TOKEN_ES_VP_MinutiPrimaLavorazione = "ES_VP_MinutiPrimaLavorazione"
        TOKEN_ES_VP_Note = "ES_VP_Note"
        TOKEN_ES_VP_NoteContratto = "ES_VP_NoteContratto"
        TOKEN_ES_VP_NoteFlag1ServizioEnterprise = "ES_VP_NoteFlag1ServizioEnterprise"
        TOKEN_ES_VP_NoteFlag2ServizioEnterprise = "ES_VP_NoteFlag2ServizioEnterprise"
        TOKEN_ES_VP_NoteFlag3ServizioEnterprise = "ES_VP_NoteFlag3ServizioEnterprise"
        TOKEN_ES_VP_NoteFornitoreSupporto = "ES_VP_NoteFornitoreSupporto"
        TOKEN_ES_VP_NumeroTicketMax = "ES_VP_NumeroTicketMax"
        TOKEN_ES_VP_NumeroTicketResidui = "ES_VP_NumeroTicketResidui"
        TOKEN_ES_VP_NumeroTicketUsati = "ES_VP_NumeroTicketUsati"
        TOKEN_ES_VP_SIDCentroCosto = "ES_VP_SIDCentroCosto"
        TOKEN_ES_VP_SIDCentroSubCosto = "ES_VP_SIDCentroSubCosto"
        TOKEN_ES_VP_SIDCentroSubSubCosto = "ES_VP_SIDCentroSubSubCosto"
        TOKEN_ES_VP_SIDContratto = "ES_VP_SIDContratto"
        TOKEN_ES_VP_SIDCopertura = "ES_VP_SIDCopertura"
        TOKEN_ES_VP_SIDFlag1ServizioEnterprise = "ES_VP_SIDFlag1ServizioEnterprise"
        TOKEN_ES_VP_SIDFlag2ServizioEnterprise = "ES_VP_SIDFlag2ServizioEnterprise"
        TOKEN_ES_VP_SIDFlag3ServizioEnterprise = "ES_VP_SIDFlag3ServizioEnterprise"
        TOKEN_ES_VP_SIDFornitoreSupporto = "ES_VP_SIDFornitoreSupporto"
        TOKEN_ES_VP_SIDGruppoDiServizi = "ES_VP_SIDGruppoDiServizi"
        TOKEN_ES_VP_SIDGruppoSupporto = "ES_VP_SIDGruppoSupporto"
        TOKEN_ES_VP_SIDPriorità = "ES_VP_SIDPriorità"
        TOKEN_ES_VP_SIDServizioEnterprise = "ES_VP_SIDServizioEnterprise"
        TOKEN_ES_VP_SIDTipoGruppoSupporto1 = "ES_VP_SIDTipoGruppoSupporto1"
        TOKEN_ES_VP_SIDTipoGruppoSupporto2 = "ES_VP_SIDTipoGruppoSupporto2"
        TOKEN_ES_VP_SitoWebFornitoreSupporto = "ES_VP_SitoWebFornitoreSupporto"
        TOKEN_ES_VP_TelefonoFornitoreSupporto = "ES_VP_TelefonoFornitoreSupporto"
        TOKEN_ES_VP_TelefonoGruppoSupporto = "ES_VP_TelefonoGruppoSupporto"
        ' These two assignments come after TelefonoGruppoSupporto rather than in alphabetical
        ' place. Each assignment is independent, so their order has no effect.
        TOKEN_ES_VP_eMailFornitoreSupporto = "ES_VP_eMailFornitoreSupporto"
        TOKEN_ES_VP_eMailGruppoSupporto = "ES_VP_eMailGruppoSupporto"
    End Sub

End Class

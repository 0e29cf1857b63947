' Declares the placeholder strings that notification templates use: one public ReadOnly String
' field per placeholder, grouped by a code between TOKEN_ and the rest of the name. No TOKEN_
' field has an initializer. The constructor walks the class's public instance fields by reflection
' and sets each TOKEN_ field to its own name minus TOKEN_, wrapped in "[[" and "]]", so
' TOKEN_WS_Ruolo holds "[[WS_Ruolo]]". The only shared state is the two private separator fields,
' which must be filled before that loop reads them. After New returns, callers just read the
' fields.
Partial Public Class MailToken35_Assoluti
    ''' <summary>
    ''' This class holds the placeholder token names for the notification e-mails, one group per
    ''' block below. Each group is marked by a short code: GB, ES, ESO, WS, WSM, HO, HOO, ST, STC
    ''' and STS. Every token is a Public ReadOnly String field rather than a constant or a property.
    ''' </summary>
    Private SEPARATORE_INIZIALE As String
    ''' <summary>
    ''' This follows the same rules as SEPARATORE_INIZIALE: it is Private, writable at any time and
    ''' Nothing until assigned.
    ''' </summary>
    Private SEPARATORE_FINALE As String

    ''' <summary>
    ''' Each prefix constant is a group code plus a trailing underscore. The underscore keeps a
    ''' short code from matching the start of a longer one: "ST_" is not a leading substring of
    ''' "STC_" or "STS_", and "HO_" is not one of "HOO_". Drop the underscore and those pairs start
    ''' to overlap.
    ''' </summary>
    Private Const VP As String = "VP_"
    ''' <summary>
    ''' "GB_" matches only the two TOKEN_GB_ fields. The ES, ESO and WS headers also mention GB, but
    ''' no other field in this list starts with TOKEN_GB_.
    ''' </summary>
    Private Const GB As String = "GB_"
    ''' <summary>
    ''' The constants are Private Const, so callers cannot see them and only the public TOKEN_
    ''' fields form this class's contract. Changing one of these values recompiles into this class
    ''' alone.
    ''' </summary>
    Private Const ES As String = "ES_"
    ''' <summary>
    ''' "ESO_" and "ES_" differ at the third character, so neither value is a prefix of the other,
    ''' even though both codes begin with ES.
    ''' </summary>
    Private Const ESO As String = "ESO_"
    Private Const WS As String = "WS_"
    ''' <summary>
    ''' "WSM_" is to "WS_" as "ESO_" is to "ES_". The longer code extends the shorter one only in
    ''' its letters, and the shorter value with its underscore never matches the start of the longer
    ''' one.
    ''' </summary>
    Private Const WSM As String = "WSM_"
    Private Const HO As String = "HO_"
    ''' <summary>
    ''' "HOO_" extends "HO_" the same way, so "HO_" alone never matches the start of a "HOO_" name.
    ''' </summary>
    Private Const HOO As String = "HOO_"
    ''' <summary>
    ''' "ST_", "STC_" and "STS_" share their first two letters. Only the third character, an
    ''' underscore, C or S, tells them apart.
    ''' </summary>
    Private Const ST As String = "ST_"
    Private Const STC As String = "STC_"
    Private Const STS As String = "STS_"

    'ELENCO TOKEN GRUPPO BASE (GB)
    Public ReadOnly TOKEN_GB_SIDOrganizzazione As String
    ''' <summary>
    ''' Every TOKEN_ field is ReadOnly with no initializer. Each stays Nothing unless a constructor
    ''' of this class assigns it, and once construction ends it can no longer change. A new token
    ''' added here needs a constructor assignment too, or it reads as Nothing. The GB pair has no
    ''' VP_ twins.
    ''' </summary>
    Public ReadOnly TOKEN_GB_DescrizioneOrganizzazione As String

    'ELENCO TOKEN GRUPPO BASE (GB)
    'e SERVIZI ENTERPRISE (ES)
    Public ReadOnly TOKEN_ES_SIDGruppoDiServizi As String
    ''' <summary>
    ''' From here on, most tokens come as pairs: the plain name, then the same name with VP_ after
    ''' the group code. The VP_ twin sits directly under its plain name. Keep that order when adding
    ''' fields so each twin stays next to its plain name.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDGruppoDiServizi As String
    ''' <summary>
    ''' The constructor gives this field the value "[[ES_DescrizioneGruppoDiServizi]]". Substring(6)
    ''' drops the six characters of TOKEN_, and the separators go on both sides. Renaming the field
    ''' therefore changes the placeholder text as well.
    ''' </summary>
    Public ReadOnly TOKEN_ES_DescrizioneGruppoDiServizi As String
    ''' <summary>
    ''' A VP_ twin keeps VP_ in its text, so this field holds
    ''' "[[ES_VP_DescrizioneGruppoDiServizi]]". A plain token and its twin never hold the same
    ''' string, and neither contains the other, because VP_ sits right after the group code.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_DescrizioneGruppoDiServizi As String
    ''' <summary>
    ''' This field holds "[[ES_SIDServizioEnterprise]]". Each SID and Descrizione name gets its own
    ''' placeholder, and nothing in the constructor links the two.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_SIDServizioEnterprise As String
    ''' <summary>
    ''' Names ending in _Immagine64 form a family of their own across every group. Each such name
    ''' has a matching twin in the same group, here TOKEN_ES_VP_IconaServizioEnterprise_Immagine64.
    ''' </summary>
    Public ReadOnly TOKEN_ES_IconaServizioEnterprise_Immagine64 As String
    ''' <summary>
    ''' Substring(6) keeps everything after TOKEN_, suffix included, so this twin holds
    ''' "[[ES_VP_IconaServizioEnterprise_Immagine64]]". The _Immagine64 part is plain text in the
    ''' placeholder; nothing here encodes or checks an image.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_IconaServizioEnterprise_Immagine64 As String
    ''' <summary>
    ''' The two names differ right after Descrizione, so neither
    ''' "[[ES_DescrizioneServizioEnterprise]]" nor the DescrizioneEstesa placeholder below occurs
    ''' inside the other.
    ''' </summary>
    Public ReadOnly TOKEN_ES_DescrizioneServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneServizioEnterprise As String
    Public ReadOnly TOKEN_ES_DescrizioneEstesaServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneEstesaServizioEnterprise As String
    ''' <summary>
    ''' AttivaAssistenza also appears in the workstation and HO blocks. Each copy gets its own group
    ''' code, such as "[[ES_AttivaAssistenza]]" against "[[HO_AttivaAssistenza]]", so text must use
    ''' the code of the group it expects.
    ''' </summary>
    Public ReadOnly TOKEN_ES_AttivaAssistenza As String
    Public ReadOnly TOKEN_ES_VP_AttivaAssistenza As String
    ''' <summary>
    ''' A worked case for the separators: this field holds "[[ES_Health]]" and the next one holds
    ''' "[[ES_HealthThreshold]]". In the longer string, "[[ES_Health" is followed by "Threshold",
    ''' not "]]", so a text search for "[[ES_Health]]" cannot match inside it.
    ''' </summary>
    Public ReadOnly TOKEN_ES_Health As String
    Public ReadOnly TOKEN_ES_VP_Health As String
    ''' <summary>
    ''' HealthThreshold is a separate String holding "[[ES_HealthThreshold]]". The class stores no
    ''' number and no comparison between the health value and its threshold.
    ''' </summary>
    Public ReadOnly TOKEN_ES_HealthThreshold As String
    Public ReadOnly TOKEN_ES_VP_HealthThreshold As String
    ''' <summary>
    ''' This field is set to "[[ES_HealthDescription]]". Like every TOKEN_ field it is an instance
    ''' field, so each New repeats the reflection pass and assigns it again for that instance.
    ''' </summary>
    Public ReadOnly TOKEN_ES_HealthDescription As String
    Public ReadOnly TOKEN_ES_VP_HealthDescription As String
    ''' <summary>
    ''' The cost-centre tokens run in three levels: CentroCosto, CentroSubCosto, CentroSubSubCosto.
    ''' Each level has a SID and a Descrizione, each with a VP_ twin, which gives 3 × 2 × 2 = 12
    ''' fields. The same twelve appear in ES, ESO, WS, WSM, HO, HOO and STC. STS has the six plain
    ''' ones only.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDCentroCosto As String
    ''' <summary>
    ''' The cost-centre twin holds "[[ES_VP_SIDCentroCosto]]". The same suffix under ESO gives
    ''' "[[ESO_VP_SIDCentroCosto]]", so placeholders with equal suffixes stay distinct across groups
    ''' through the group code.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDCentroCosto As String
    Public ReadOnly TOKEN_ES_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneCentroCosto As String
    ''' <summary>
    ''' The Sub level reads "[[ES_SIDCentroSubCosto]]". CentroCosto and CentroSubCosto part right
    ''' after "Centro", so neither placeholder contains the other.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_ES_VP_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_ES_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneCentroSubCosto As String
    ''' <summary>
    ''' The third level adds a second Sub: "[[ES_SIDCentroSubSubCosto]]". Each level is its own
    ''' field, so text showing all three levels needs three distinct placeholders.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_ES_VP_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_ES_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneCentroSubSubCosto As String
    ''' <summary>
    ''' The support-supplier tokens keep the order SID, Descrizione, Indirizzo, Telefono, eMail,
    ''' SitoWeb, Note. That is 7 names, or 14 fields with twins. The same seven appear in the same
    ''' order in every group that has them.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneFornitoreSupporto As String
    ''' <summary>
    ''' IndirizzoFornitoreSupporto sits third in this supplier set. Declaration order has no effect
    ''' on any value, because the constructor builds each value from the field's name alone and
    ''' assigns each field on its own.
    ''' </summary>
    Public ReadOnly TOKEN_ES_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_TelefonoFornitoreSupporto As String
    ''' <summary>
    ''' The value keeps the declared case, so it reads "[[ES_eMailFornitoreSupporto]]" with a
    ''' lowercase e. The user e-mail tokens further down are spelled EMail, and a case-sensitive
    ''' comparison treats the two spellings as different text.
    ''' </summary>
    Public ReadOnly TOKEN_ES_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_SitoWebFornitoreSupporto As String
    ''' <summary>
    ''' This field yields "[[ES_NoteFornitoreSupporto]]". The closing separator keeps it apart from
    ''' "[[ES_Note]]" further down: the shorter one ends in "]]" where the longer continues with
    ''' "Fornitore".
    ''' </summary>
    Public ReadOnly TOKEN_ES_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_NoteFornitoreSupporto As String
    ''' <summary>
    ''' The contract tokens come as SID, Descrizione, DataScadenza, the three NumeroTicket names
    ''' (Usati, Max, Residui) and Note. These are independent fields; nothing in this class ties
    ''' Residui to Usati or Max.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDContratto As String
    Public ReadOnly TOKEN_ES_VP_SIDContratto As String
    Public ReadOnly TOKEN_ES_DescrizioneContratto As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneContratto As String
    ''' <summary>
    ''' DataScadenzaContratto yields "[[ES_DataScadenzaContratto]]". The field is a String like all
    ''' the others. It holds only the placeholder text, not a date or a date format.
    ''' </summary>
    Public ReadOnly TOKEN_ES_DataScadenzaContratto As String
    Public ReadOnly TOKEN_ES_VP_DataScadenzaContratto As String
    ''' <summary>
    ''' The ticket counters become "[[ES_NumeroTicketUsati]]", "[[ES_NumeroTicketMax]]" and
    ''' "[[ES_NumeroTicketResidui]]". They share the prefix NumeroTicket but end differently, so
    ''' none of them appears inside another.
    ''' </summary>
    Public ReadOnly TOKEN_ES_NumeroTicketUsati As String
    Public ReadOnly TOKEN_ES_VP_NumeroTicketUsati As String
    Public ReadOnly TOKEN_ES_NumeroTicketMax As String
    Public ReadOnly TOKEN_ES_VP_NumeroTicketMax As String
    Public ReadOnly TOKEN_ES_NumeroTicketResidui As String
    Public ReadOnly TOKEN_ES_VP_NumeroTicketResidui As String
    ''' <summary>
    ''' NoteContratto is one of several Note… names in this block. Each has its own placeholder,
    ''' here "[[ES_NoteContratto]]", and no two of them are the same string.
    ''' </summary>
    Public ReadOnly TOKEN_ES_NoteContratto As String
    Public ReadOnly TOKEN_ES_VP_NoteContratto As String
    ''' <summary>
    ''' The à is part of the identifier. If this file is saved in an encoding that cannot hold it,
    ''' the name changes and every reference to TOKEN_ES_SIDPriorità stops compiling. The same
    ''' applies to every Priorità, Attività and VelocitàCPU name below.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDPriorità As String
    ''' <summary>
    ''' The à goes into the value too, so this field holds "[[ES_VP_SIDPriorità]]". Text compared
    ''' against it must contain that same character. A spelling with a plain a is a different
    ''' string.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDPriorità As String
    Public ReadOnly TOKEN_ES_DescrizionePriorità As String
    Public ReadOnly TOKEN_ES_VP_DescrizionePriorità As String
    ''' <summary>
    ''' Three minute tokens follow the priority pair: MinutiPrimaAssegnazione,
    ''' MinutiPrimaLavorazione and MinutiChiusura. Together with the priority and Copertura pairs,
    ''' they repeat unchanged in every group except GB.
    ''' </summary>
    Public ReadOnly TOKEN_ES_MinutiPrimaAssegnazione As String
    ''' <summary>
    ''' Each minute limit gets its own placeholder, such as "[[ES_VP_MinutiPrimaAssegnazione]]". The
    ''' class keeps no minute count; the three Minuti… names are unrelated strings here.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_ES_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_ES_VP_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_ES_MinutiChiusura As String
    Public ReadOnly TOKEN_ES_VP_MinutiChiusura As String
    ''' <summary>
    ''' SIDCopertura and DescrizioneCopertura give "[[ES_SIDCopertura]]" and
    ''' "[[ES_DescrizioneCopertura]]". As with every SID/Descrizione pair, the constructor builds
    ''' each one from its own name.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDCopertura As String
    Public ReadOnly TOKEN_ES_VP_SIDCopertura As String
    Public ReadOnly TOKEN_ES_DescrizioneCopertura As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneCopertura As String
    ''' <summary>
    ''' There are two support-group type levels, TipoGruppoSupporto1 and TipoGruppoSupporto2. Each
    ''' has a SID and a Descrizione, followed by the support group itself with its eMail and
    ''' Telefono.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDTipoGruppoSupporto1 As String
    ''' <summary>
    ''' The level number is part of the name, so "[[ES_VP_SIDTipoGruppoSupporto1]]" and
    ''' "[[ES_VP_SIDTipoGruppoSupporto2]]" differ only in the digit just before the closing
    ''' separator.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ES_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ES_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ES_VP_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ES_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneTipoGruppoSupporto2 As String
    ''' <summary>
    ''' SIDGruppoSupporto has no Tipo in its name. Its value "[[ES_SIDGruppoSupporto]]" therefore
    ''' differs from the TipoGruppoSupporto placeholders above, which all begin "[[ES_SIDTipo" or
    ''' "[[ES_DescrizioneTipo".
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_ES_VP_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_ES_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneGruppoSupporto As String
    ''' <summary>
    ''' This name is spelled with a lowercase e, like the supplier e-mail, so the value is
    ''' "[[ES_eMailGruppoSupporto]]".
    ''' </summary>
    Public ReadOnly TOKEN_ES_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_ES_VP_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_ES_TelefonoGruppoSupporto As String
    Public ReadOnly TOKEN_ES_VP_TelefonoGruppoSupporto As String
    ''' <summary>
    ''' In this block the flags are named Flag1ServizioEnterprise to Flag3ServizioEnterprise. The
    ''' workstation groups use Flag1Postazione to Flag3Postazione, HO uses Flag1Hardware to
    ''' Flag3Hardware, and ST uses bare Flag1 to Flag3. Each flag has SID, Descrizione and Note with
    ''' twins: 3 flags × 3 names × 2 = 18 fields per group.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDFlag1ServizioEnterprise As String
    ''' <summary>
    ''' Flag placeholders carry the flag number in the middle of the name, as in
    ''' "[[ES_VP_SIDFlag1ServizioEnterprise]]". Flag1 to Flag3 therefore differ in a single digit.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDFlag1ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_DescrizioneFlag1ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneFlag1ServizioEnterprise As String
    ''' <summary>
    ''' This field holds "[[ES_NoteFlag1ServizioEnterprise]]". Each flag lists SID, Descrizione and
    ''' Note in that order, though declaration order affects no value.
    ''' </summary>
    Public ReadOnly TOKEN_ES_NoteFlag1ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_NoteFlag1ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_SIDFlag2ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_SIDFlag2ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_DescrizioneFlag2ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneFlag2ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_NoteFlag2ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_NoteFlag2ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_SIDFlag3ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_SIDFlag3ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_DescrizioneFlag3ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneFlag3ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_NoteFlag3ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_NoteFlag3ServizioEnterprise As String
    ''' <summary>
    ''' This field yields "[[ES_Note]]", and its twin yields "[[ES_VP_Note]]". Every other Note…
    ''' name in this block goes on after Note, as NoteContratto does, so none of their placeholders
    ''' contains "[[ES_Note]]".
    ''' </summary>
    Public ReadOnly TOKEN_ES_Note As String
    Public ReadOnly TOKEN_ES_VP_Note As String
    ''' <summary>
    ''' The change-tracking tokens are LoginOperatoreModifica, its _Immagine64 and _Descrizione, and
    ''' DataModifica, then the same four for Creazione. That is 8 names, or 16 fields with twins. ST
    ''' replaces the Creazione set with Eliminazione.
    ''' </summary>
    Public ReadOnly TOKEN_ES_LoginOperatoreModifica As String
    ''' <summary>
    ''' The operator-login twin is "[[ES_VP_LoginOperatoreModifica]]". The _Immagine64 and
    ''' _Descrizione names extend the plain name, but the closing separator keeps
    ''' "[[ES_LoginOperatoreModifica]]" out of "[[ES_LoginOperatoreModifica_Immagine64]]".
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_ES_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_ES_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreModifica_Descrizione As String
    ''' <summary>
    ''' DataModifica and DataCreazione become "[[ES_DataModifica]]" and "[[ES_DataCreazione]]". As
    ''' Strings they carry no date, only the placeholder names.
    ''' </summary>
    Public ReadOnly TOKEN_ES_DataModifica As String
    Public ReadOnly TOKEN_ES_VP_DataModifica As String
    Public ReadOnly TOKEN_ES_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_ES_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_ES_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreCreazione_Descrizione As String
    ''' <summary>
    ''' The twin "[[ES_VP_DataCreazione]]" is the last ES value. The next block's values start with
    ''' "[[ESO_", which differs from "[[ES_" at the fifth character, so no ES placeholder is the
    ''' start of an ESO one.
    ''' </summary>
    Public ReadOnly TOKEN_ES_DataCreazione As String
    Public ReadOnly TOKEN_ES_VP_DataCreazione As String

    'ELENCO TOKEN GRUPPO BASE (GB)
    'e SERVIZI ENTERPRISE (ES)
    'e ESTENDERE ORGANIZZAZIONE (ESO)
    Public ReadOnly TOKEN_ESO_SIDArea As String
    ''' <summary>
    ''' The ESO block has 170 fields, which is 85 plain names each with a VP_ twin. HOO and STC are
    ''' built from this same list. A field added here has no counterpart in those blocks unless it
    ''' is added there too.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_VP_SIDArea As String
    ''' <summary>
    ''' This field is set to "[[ESO_DescrizioneArea]]". The location chain runs Area, Sito,
    ''' Building, Piano, Room, each a SID/Descrizione pair with twins. The class records only the
    ''' names, not how the levels nest.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_DescrizioneArea As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneArea As String
    Public ReadOnly TOKEN_ESO_SIDSito As String
    Public ReadOnly TOKEN_ESO_VP_SIDSito As String
    Public ReadOnly TOKEN_ESO_DescrizioneSito As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneSito As String
    ''' <summary>
    ''' Building is an English word among Italian names. The placeholder copies it exactly as
    ''' declared: "[[ESO_SIDBuilding]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDBuilding As String
    Public ReadOnly TOKEN_ESO_VP_SIDBuilding As String
    Public ReadOnly TOKEN_ESO_DescrizioneBuilding As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneBuilding As String
    Public ReadOnly TOKEN_ESO_SIDPiano As String
    Public ReadOnly TOKEN_ESO_VP_SIDPiano As String
    Public ReadOnly TOKEN_ESO_DescrizionePiano As String
    Public ReadOnly TOKEN_ESO_VP_DescrizionePiano As String
    ''' <summary>
    ''' Room ends the location chain with "[[ESO_SIDRoom]]", followed by "[[ESO_DescrizioneRoom]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDRoom As String
    Public ReadOnly TOKEN_ESO_VP_SIDRoom As String
    Public ReadOnly TOKEN_ESO_DescrizioneRoom As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneRoom As String
    ''' <summary>
    ''' SIDPostazioneProprietario appears in ESO, WS, WSM and HOO. STC and STS have no such field,
    ''' so a template that uses this token in those groups finds no matching name.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDPostazioneProprietario As String
    ''' <summary>
    ''' The twin holds "[[ESO_VP_SIDPostazioneProprietario]]". In this block the owner SID has no
    ''' Descrizione partner.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_VP_SIDPostazioneProprietario As String
    Public ReadOnly TOKEN_ESO_SIDTipoPostazione As String
    Public ReadOnly TOKEN_ESO_VP_SIDTipoPostazione As String
    Public ReadOnly TOKEN_ESO_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneTipoPostazione As String
    ''' <summary>
    ''' MatricolaAziendale gives "[[ESO_MatricolaAziendale]]". HO has its own Matricola and
    ''' MatricolaRilevata, whose values start with "[[HO_" and differ from this one.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_MatricolaAziendale As String
    Public ReadOnly TOKEN_ESO_VP_MatricolaAziendale As String
    ''' <summary>
    ''' The placeholder text is "[[ESO_Prefisso]]". The field stores only that name and no prefix
    ''' value.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_Prefisso As String
    Public ReadOnly TOKEN_ESO_VP_Prefisso As String
    ''' <summary>
    ''' Prefisso, IconaPostazione_Immagine64 and Ruolo exist in ESO, WS, WSM, HOO and STC, but not
    ''' in STS.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_ESO_VP_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_ESO_DescrizionePostazione As String
    Public ReadOnly TOKEN_ESO_VP_DescrizionePostazione As String
    ''' <summary>
    ''' Ruolo gives "[[ESO_Ruolo]]", and its twin gives "[[ESO_VP_Ruolo]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_Ruolo As String
    Public ReadOnly TOKEN_ESO_VP_Ruolo As String
    ''' <summary>
    ''' DescrizionePostazione and DescrizioneEstesaPostazione diverge after Descrizione. So
    ''' "[[ESO_DescrizionePostazione]]" never occurs inside "[[ESO_DescrizioneEstesaPostazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_DescrizioneEstesaPostazione As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneEstesaPostazione As String
    ''' <summary>
    ''' The user tokens (LoginUtenteDominioAssociato, ImmagineUtente_Immagine64, six telephone
    ''' numbers, EMail, Dipartimento) keep the same order in every workstation group, STS included.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_LoginUtenteDominioAssociato As String
    ''' <summary>
    ''' The twin of the associated domain login reads "[[ESO_VP_LoginUtenteDominioAssociato]]". It
    ''' is separate from the HO LoginUtente placeholder, which has a different name and group code.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_VP_LoginUtenteDominioAssociato As String
    ''' <summary>
    ''' ImmagineUtente_Immagine64 repeats the word in both the name and the suffix. The placeholder
    ''' keeps both: "[[ESO_ImmagineUtente_Immagine64]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_ESO_VP_ImmagineUtente_Immagine64 As String
    ''' <summary>
    ''' The telephone names share the stem Telefono. "[[ESO_Telefono]]" ends in "]]" right after the
    ''' stem, while "[[ESO_Telefono2]]" and "[[ESO_TelefonoMobile]]" continue, so a search for the
    ''' plain one never lands inside the others.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_Telefono As String
    Public ReadOnly TOKEN_ESO_VP_Telefono As String
    Public ReadOnly TOKEN_ESO_Telefono2 As String
    Public ReadOnly TOKEN_ESO_VP_Telefono2 As String
    Public ReadOnly TOKEN_ESO_TelefonoMobile As String
    Public ReadOnly TOKEN_ESO_VP_TelefonoMobile As String
    Public ReadOnly TOKEN_ESO_TelefonoFax As String
    Public ReadOnly TOKEN_ESO_VP_TelefonoFax As String
    ''' <summary>
    ''' TelefonoAbitazione and TelefonoAbitazione2 mirror Telefono and Telefono2. The trailing 2
    ''' comes before the closing separator, so "[[ESO_TelefonoAbitazione]]" is not contained in
    ''' "[[ESO_TelefonoAbitazione2]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_TelefonoAbitazione As String
    Public ReadOnly TOKEN_ESO_VP_TelefonoAbitazione As String
    Public ReadOnly TOKEN_ESO_TelefonoAbitazione2 As String
    Public ReadOnly TOKEN_ESO_VP_TelefonoAbitazione2 As String
    ''' <summary>
    ''' The user e-mail is spelled EMail with a capital E, so its placeholder is "[[ESO_EMail]]".
    ''' The supplier and support-group e-mails use a lowercase e, and text must match the case that
    ''' each one uses.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_EMail As String
    Public ReadOnly TOKEN_ESO_VP_EMail As String
    Public ReadOnly TOKEN_ESO_Dipartimento As String
    Public ReadOnly TOKEN_ESO_VP_Dipartimento As String
    ''' <summary>
    ''' NotePostazione yields "[[ESO_NotePostazione]]". There is no bare "[[ESO_Note]]" field in
    ''' this block.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_NotePostazione As String
    Public ReadOnly TOKEN_ESO_VP_NotePostazione As String
    ''' <summary>
    ''' The ESO cost-centre values repeat the ES suffixes under a new code, such as
    ''' "[[ESO_SIDCentroCosto]]" against "[[ES_SIDCentroCosto]]". Text must pick the code of the
    ''' group it is filled from.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDCentroCosto As String
    Public ReadOnly TOKEN_ESO_VP_SIDCentroCosto As String
    Public ReadOnly TOKEN_ESO_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_ESO_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_ESO_VP_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_ESO_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_ESO_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_ESO_VP_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_ESO_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneCentroSubSubCosto As String
    ''' <summary>
    ''' The workstation groups have three items that ES lacks: AttivaAggiornamentoAutomatico,
    ''' DataUltimoAggiornamentoAutomatico and the Flag…Postazione triples. ES has AttivaAssistenza
    ''' alone in this area.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_AttivaAssistenza As String
    ''' <summary>
    ''' The AttivaAssistenza twin is "[[ESO_VP_AttivaAssistenza]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_VP_AttivaAssistenza As String
    ''' <summary>
    ''' AttivaAggiornamentoAutomatico and DataUltimoAggiornamentoAutomatico become
    ''' "[[ESO_AttivaAggiornamentoAutomatico]]" and "[[ESO_DataUltimoAggiornamentoAutomatico]]". No
    ''' flag or date is kept for them here.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_ESO_VP_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_ESO_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_ESO_VP_DataUltimoAggiornamentoAutomatico As String
    ''' <summary>
    ''' The support-supplier set here matches the ES set name for name. Only the group code in the
    ''' value differs, as in "[[ESO_SIDFornitoreSupporto]]" against "[[ES_SIDFornitoreSupporto]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_VP_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_VP_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_VP_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_VP_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_VP_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_ESO_VP_NoteFornitoreSupporto As String
    ''' <summary>
    ''' The contract placeholders repeat under ESO, starting with "[[ESO_SIDContratto]]" and its
    ''' twin "[[ESO_VP_SIDContratto]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDContratto As String
    Public ReadOnly TOKEN_ESO_VP_SIDContratto As String
    Public ReadOnly TOKEN_ESO_DescrizioneContratto As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneContratto As String
    Public ReadOnly TOKEN_ESO_DataScadenzaContratto As String
    Public ReadOnly TOKEN_ESO_VP_DataScadenzaContratto As String
    ''' <summary>
    ''' The ticket counters here are "[[ESO_NumeroTicketUsati]]", "[[ESO_NumeroTicketMax]]" and
    ''' "[[ESO_NumeroTicketResidui]]". Each is built on its own from its field name.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_NumeroTicketUsati As String
    Public ReadOnly TOKEN_ESO_VP_NumeroTicketUsati As String
    Public ReadOnly TOKEN_ESO_NumeroTicketMax As String
    Public ReadOnly TOKEN_ESO_VP_NumeroTicketMax As String
    Public ReadOnly TOKEN_ESO_NumeroTicketResidui As String
    Public ReadOnly TOKEN_ESO_VP_NumeroTicketResidui As String
    Public ReadOnly TOKEN_ESO_NoteContratto As String
    Public ReadOnly TOKEN_ESO_VP_NoteContratto As String
    ''' <summary>
    ''' The à appears in the value here as well: "[[ESO_SIDPriorità]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDPriorità As String
    Public ReadOnly TOKEN_ESO_VP_SIDPriorità As String
    Public ReadOnly TOKEN_ESO_DescrizionePriorità As String
    Public ReadOnly TOKEN_ESO_VP_DescrizionePriorità As String
    ''' <summary>
    ''' The minute limits repeat with the ESO code, starting with "[[ESO_MinutiPrimaAssegnazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_ESO_VP_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_ESO_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_ESO_VP_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_ESO_MinutiChiusura As String
    Public ReadOnly TOKEN_ESO_VP_MinutiChiusura As String
    Public ReadOnly TOKEN_ESO_SIDCopertura As String
    Public ReadOnly TOKEN_ESO_VP_SIDCopertura As String
    Public ReadOnly TOKEN_ESO_DescrizioneCopertura As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneCopertura As String
    ''' <summary>
    ''' The support-group type levels carry their digit before the closing separator, starting with
    ''' "[[ESO_SIDTipoGruppoSupporto1]]".
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ESO_VP_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ESO_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ESO_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ESO_VP_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ESO_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ESO_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_ESO_VP_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_ESO_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_ESO_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_ESO_VP_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_ESO_TelefonoGruppoSupporto As String
    Public ReadOnly TOKEN_ESO_VP_TelefonoGruppoSupporto As String
    ''' <summary>
    ''' Workstation flags use the Postazione suffix: "[[ESO_SIDFlag1Postazione]]". Text written for
    ''' the ES flags, which end in ServizioEnterprise, uses different placeholder strings.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_ESO_VP_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_ESO_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_ESO_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_ESO_VP_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_ESO_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_ESO_VP_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_ESO_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_ESO_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_ESO_VP_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_ESO_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_ESO_VP_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_ESO_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_ESO_NoteFlag3Postazione As String
    Public ReadOnly TOKEN_ESO_VP_NoteFlag3Postazione As String
    ''' <summary>
    ''' The change-tracking values under ESO start with "[[ESO_LoginOperatoreModifica]]". Each of
    ''' its suffixed companions is built from its own field name.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_ESO_VP_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_ESO_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_ESO_VP_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_ESO_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_ESO_VP_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_ESO_DataModifica As String
    Public ReadOnly TOKEN_ESO_VP_DataModifica As String
    Public ReadOnly TOKEN_ESO_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_ESO_VP_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_ESO_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_ESO_VP_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_ESO_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_ESO_VP_LoginOperatoreCreazione_Descrizione As String
    ''' <summary>
    ''' "[[ESO_DataCreazione]]" and its twin are the last ESO values.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_DataCreazione As String
    Public ReadOnly TOKEN_ESO_VP_DataCreazione As String

    'ELENCO TOKEN GRUPPO BASE (GB)
    'e SERVIZI ENTERPRISE (ES)
    'e WORKSPACE (WS)
    Public ReadOnly TOKEN_WS_SIDPostazione As String
    ''' <summary>
    ''' The WS block has 172 fields: the same 170 as ESO, plus the SIDPostazione pair in front.
    ''' </summary>
    Public ReadOnly TOKEN_WS_VP_SIDPostazione As String
    ''' <summary>
    ''' Each WS value begins "[[WS_", which differs from "[[WSM_" at the fifth character. So
    ''' "[[WS_SIDArea]]" here and "[[WSM_SIDArea]]" in WSM are different strings, and neither is the
    ''' start of the other.
    ''' </summary>
    Public ReadOnly TOKEN_WS_SIDArea As String
    Public ReadOnly TOKEN_WS_VP_SIDArea As String
    Public ReadOnly TOKEN_WS_DescrizioneArea As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneArea As String
    Public ReadOnly TOKEN_WS_SIDSito As String
    Public ReadOnly TOKEN_WS_VP_SIDSito As String
    Public ReadOnly TOKEN_WS_DescrizioneSito As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneSito As String
    Public ReadOnly TOKEN_WS_SIDBuilding As String
    Public ReadOnly TOKEN_WS_VP_SIDBuilding As String
    Public ReadOnly TOKEN_WS_DescrizioneBuilding As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneBuilding As String
    Public ReadOnly TOKEN_WS_SIDPiano As String
    Public ReadOnly TOKEN_WS_VP_SIDPiano As String
    Public ReadOnly TOKEN_WS_DescrizionePiano As String
    Public ReadOnly TOKEN_WS_VP_DescrizionePiano As String
    Public ReadOnly TOKEN_WS_SIDRoom As String
    Public ReadOnly TOKEN_WS_VP_SIDRoom As String
    Public ReadOnly TOKEN_WS_DescrizioneRoom As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneRoom As String
    ''' <summary>
    ''' The owner placeholder "[[WS_SIDPostazioneProprietario]]" sits alongside
    ''' "[[WS_SIDPostazione]]" at the head of the block. The longer one continues with Proprietario,
    ''' so the closing separator keeps the two apart.
    ''' </summary>
    Public ReadOnly TOKEN_WS_SIDPostazioneProprietario As String
    Public ReadOnly TOKEN_WS_VP_SIDPostazioneProprietario As String
    Public ReadOnly TOKEN_WS_SIDTipoPostazione As String
    Public ReadOnly TOKEN_WS_VP_SIDTipoPostazione As String
    Public ReadOnly TOKEN_WS_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_WS_MatricolaAziendale As String
    Public ReadOnly TOKEN_WS_VP_MatricolaAziendale As String
    Public ReadOnly TOKEN_WS_Prefisso As String
    Public ReadOnly TOKEN_WS_VP_Prefisso As String
    Public ReadOnly TOKEN_WS_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_WS_VP_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_WS_DescrizionePostazione As String
    Public ReadOnly TOKEN_WS_VP_DescrizionePostazione As String
    Public ReadOnly TOKEN_WS_Ruolo As String
    Public ReadOnly TOKEN_WS_VP_Ruolo As String
    Public ReadOnly TOKEN_WS_DescrizioneEstesaPostazione As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneEstesaPostazione As String
    ''' <summary>
    ''' The associated-login placeholder here is "[[WS_LoginUtenteDominioAssociato]]".
    ''' </summary>
    Public ReadOnly TOKEN_WS_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_WS_VP_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_WS_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_WS_VP_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_WS_Telefono As String
    Public ReadOnly TOKEN_WS_VP_Telefono As String
    Public ReadOnly TOKEN_WS_Telefono2 As String
    Public ReadOnly TOKEN_WS_VP_Telefono2 As String
    Public ReadOnly TOKEN_WS_TelefonoMobile As String
    Public ReadOnly TOKEN_WS_VP_TelefonoMobile As String
    Public ReadOnly TOKEN_WS_TelefonoFax As String
    Public ReadOnly TOKEN_WS_VP_TelefonoFax As String
    Public ReadOnly TOKEN_WS_TelefonoAbitazione As String
    Public ReadOnly TOKEN_WS_VP_TelefonoAbitazione As String
    Public ReadOnly TOKEN_WS_TelefonoAbitazione2 As String
    Public ReadOnly TOKEN_WS_VP_TelefonoAbitazione2 As String
    ''' <summary>
    ''' The capital E spelling carries over: "[[WS_EMail]]".
    ''' </summary>
    Public ReadOnly TOKEN_WS_EMail As String
    Public ReadOnly TOKEN_WS_VP_EMail As String
    Public ReadOnly TOKEN_WS_Dipartimento As String
    Public ReadOnly TOKEN_WS_VP_Dipartimento As String
    Public ReadOnly TOKEN_WS_NotePostazione As String
    Public ReadOnly TOKEN_WS_VP_NotePostazione As String
    ''' <summary>
    ''' The WS cost-centre values start with "[[WS_SIDCentroCosto]]".
    ''' </summary>
    Public ReadOnly TOKEN_WS_SIDCentroCosto As String
    Public ReadOnly TOKEN_WS_VP_SIDCentroCosto As String
    Public ReadOnly TOKEN_WS_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_WS_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_WS_VP_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_WS_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_WS_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_WS_VP_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_WS_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneCentroSubSubCosto As String
    ''' <summary>
    ''' AttivaAssistenza gives "[[WS_AttivaAssistenza]]". Its companions for automatic update follow
    ''' under the same code.
    ''' </summary>
    Public ReadOnly TOKEN_WS_AttivaAssistenza As String
    Public ReadOnly TOKEN_WS_VP_AttivaAssistenza As String
    Public ReadOnly TOKEN_WS_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WS_VP_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WS_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WS_VP_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WS_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_VP_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_VP_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_VP_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_VP_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_VP_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_WS_VP_NoteFornitoreSupporto As String
    ''' <summary>
    ''' The contract placeholders under WS start with "[[WS_SIDContratto]]".
    ''' </summary>
    Public ReadOnly TOKEN_WS_SIDContratto As String
    Public ReadOnly TOKEN_WS_VP_SIDContratto As String
    Public ReadOnly TOKEN_WS_DescrizioneContratto As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneContratto As String
    Public ReadOnly TOKEN_WS_DataScadenzaContratto As String
    Public ReadOnly TOKEN_WS_VP_DataScadenzaContratto As String
    Public ReadOnly TOKEN_WS_NumeroTicketUsati As String
    Public ReadOnly TOKEN_WS_VP_NumeroTicketUsati As String
    Public ReadOnly TOKEN_WS_NumeroTicketMax As String
    Public ReadOnly TOKEN_WS_VP_NumeroTicketMax As String
    Public ReadOnly TOKEN_WS_NumeroTicketResidui As String
    Public ReadOnly TOKEN_WS_VP_NumeroTicketResidui As String
    Public ReadOnly TOKEN_WS_NoteContratto As String
    Public ReadOnly TOKEN_WS_VP_NoteContratto As String
    ''' <summary>
    ''' This value holds the à as declared: "[[WS_SIDPriorità]]".
    ''' </summary>
    Public ReadOnly TOKEN_WS_SIDPriorità As String
    Public ReadOnly TOKEN_WS_VP_SIDPriorità As String
    Public ReadOnly TOKEN_WS_DescrizionePriorità As String
    Public ReadOnly TOKEN_WS_VP_DescrizionePriorità As String
    Public ReadOnly TOKEN_WS_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_WS_VP_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_WS_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_WS_VP_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_WS_MinutiChiusura As String
    Public ReadOnly TOKEN_WS_VP_MinutiChiusura As String
    Public ReadOnly TOKEN_WS_SIDCopertura As String
    Public ReadOnly TOKEN_WS_VP_SIDCopertura As String
    Public ReadOnly TOKEN_WS_DescrizioneCopertura As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneCopertura As String
    Public ReadOnly TOKEN_WS_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_WS_VP_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_WS_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_WS_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_WS_VP_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_WS_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_WS_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_WS_VP_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_WS_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_WS_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_WS_VP_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_WS_TelefonoGruppoSupporto As String
    Public ReadOnly TOKEN_WS_VP_TelefonoGruppoSupporto As String
    ''' <summary>
    ''' Flags here end in Postazione, as in ESO: "[[WS_SIDFlag1Postazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_WS_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_WS_VP_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_WS_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_WS_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_WS_VP_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_WS_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_WS_VP_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_WS_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_WS_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_WS_VP_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_WS_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_WS_VP_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_WS_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_WS_VP_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_WS_NoteFlag3Postazione As String
    Public ReadOnly TOKEN_WS_VP_NoteFlag3Postazione As String
    ''' <summary>
    ''' The change-tracking values under WS start with "[[WS_LoginOperatoreModifica]]".
    ''' </summary>
    Public ReadOnly TOKEN_WS_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_WS_VP_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_WS_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_WS_VP_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_WS_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_WS_VP_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_WS_DataModifica As String
    Public ReadOnly TOKEN_WS_VP_DataModifica As String
    Public ReadOnly TOKEN_WS_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_WS_VP_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_WS_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_WS_VP_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_WS_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_WS_VP_LoginOperatoreCreazione_Descrizione As String
    ''' <summary>
    ''' "[[WS_VP_DataCreazione]]" is the last WS value.
    ''' </summary>
    Public ReadOnly TOKEN_WS_DataCreazione As String
    Public ReadOnly TOKEN_WS_VP_DataCreazione As String

    'WORKSPACE MANAGER  (WSM)
    Public ReadOnly TOKEN_WSM_SIDPostazioneManager As String
    ''' <summary>
    ''' The WSM block has 172 fields: the same 170 as ESO, plus the SIDPostazioneManager pair in
    ''' front. It keeps its own SIDPostazioneProprietario pair as well.
    ''' </summary>
    Public ReadOnly TOKEN_WSM_VP_SIDPostazioneManager As String
    ''' <summary>
    ''' WSM values begin "[[WSM_", so "[[WSM_SIDArea]]" and "[[WS_SIDArea]]" are different strings.
    ''' </summary>
    Public ReadOnly TOKEN_WSM_SIDArea As String
    Public ReadOnly TOKEN_WSM_VP_SIDArea As String
    Public ReadOnly TOKEN_WSM_DescrizioneArea As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneArea As String
    Public ReadOnly TOKEN_WSM_SIDSito As String
    Public ReadOnly TOKEN_WSM_VP_SIDSito As String
    Public ReadOnly TOKEN_WSM_DescrizioneSito As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneSito As String
    Public ReadOnly TOKEN_WSM_SIDBuilding As String
    Public ReadOnly TOKEN_WSM_VP_SIDBuilding As String
    Public ReadOnly TOKEN_WSM_DescrizioneBuilding As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneBuilding As String
    Public ReadOnly TOKEN_WSM_SIDPiano As String
    Public ReadOnly TOKEN_WSM_VP_SIDPiano As String
    Public ReadOnly TOKEN_WSM_DescrizionePiano As String
    Public ReadOnly TOKEN_WSM_VP_DescrizionePiano As String
    Public ReadOnly TOKEN_WSM_SIDRoom As String
    Public ReadOnly TOKEN_WSM_VP_SIDRoom As String
    Public ReadOnly TOKEN_WSM_DescrizioneRoom As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneRoom As String
    ''' <summary>
    ''' WSM has both "[[WSM_SIDPostazioneManager]]", at the head of the block, and
    ''' "[[WSM_SIDPostazioneProprietario]]" here. The two share SIDPostazione and differ right after
    ''' it.
    ''' </summary>
    Public ReadOnly TOKEN_WSM_SIDPostazioneProprietario As String
    Public ReadOnly TOKEN_WSM_VP_SIDPostazioneProprietario As String
    Public ReadOnly TOKEN_WSM_SIDTipoPostazione As String
    Public ReadOnly TOKEN_WSM_VP_SIDTipoPostazione As String
    Public ReadOnly TOKEN_WSM_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_WSM_MatricolaAziendale As String
    Public ReadOnly TOKEN_WSM_VP_MatricolaAziendale As String
    Public ReadOnly TOKEN_WSM_Prefisso As String
    Public ReadOnly TOKEN_WSM_VP_Prefisso As String
    Public ReadOnly TOKEN_WSM_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_WSM_VP_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_WSM_DescrizionePostazione As String
    Public ReadOnly TOKEN_WSM_VP_DescrizionePostazione As String
    Public ReadOnly TOKEN_WSM_Ruolo As String
    Public ReadOnly TOKEN_WSM_VP_Ruolo As String
    Public ReadOnly TOKEN_WSM_DescrizioneEstesaPostazione As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneEstesaPostazione As String
    ''' <summary>
    ''' The associated-login placeholder under WSM is "[[WSM_LoginUtenteDominioAssociato]]".
    ''' </summary>
    Public ReadOnly TOKEN_WSM_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_WSM_VP_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_WSM_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_WSM_VP_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_WSM_Telefono As String
    Public ReadOnly TOKEN_WSM_VP_Telefono As String
    Public ReadOnly TOKEN_WSM_Telefono2 As String
    Public ReadOnly TOKEN_WSM_VP_Telefono2 As String
    Public ReadOnly TOKEN_WSM_TelefonoMobile As String
    Public ReadOnly TOKEN_WSM_VP_TelefonoMobile As String
    Public ReadOnly TOKEN_WSM_TelefonoFax As String
    Public ReadOnly TOKEN_WSM_VP_TelefonoFax As String
    Public ReadOnly TOKEN_WSM_TelefonoAbitazione As String
    Public ReadOnly TOKEN_WSM_VP_TelefonoAbitazione As String
    Public ReadOnly TOKEN_WSM_TelefonoAbitazione2 As String
    Public ReadOnly TOKEN_WSM_VP_TelefonoAbitazione2 As String
    ''' <summary>
    ''' The user e-mail keeps its capital E here: "[[WSM_EMail]]".
    ''' </summary>
    Public ReadOnly TOKEN_WSM_EMail As String
    Public ReadOnly TOKEN_WSM_VP_EMail As String
    Public ReadOnly TOKEN_WSM_Dipartimento As String
    Public ReadOnly TOKEN_WSM_VP_Dipartimento As String
    Public ReadOnly TOKEN_WSM_NotePostazione As String
    Public ReadOnly TOKEN_WSM_VP_NotePostazione As String
    ''' <summary>
    ''' The WSM cost-centre values start with "[[WSM_SIDCentroCosto]]".
    ''' </summary>
    Public ReadOnly TOKEN_WSM_SIDCentroCosto As String
    Public ReadOnly TOKEN_WSM_VP_SIDCentroCosto As String
    Public ReadOnly TOKEN_WSM_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_WSM_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_WSM_VP_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_WSM_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_WSM_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_WSM_VP_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_WSM_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_WSM_AttivaAssistenza As String
    Public ReadOnly TOKEN_WSM_VP_AttivaAssistenza As String
    Public ReadOnly TOKEN_WSM_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WSM_VP_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WSM_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WSM_VP_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WSM_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_VP_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_VP_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_VP_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_VP_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_VP_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_WSM_VP_NoteFornitoreSupporto As String
    ''' <summary>
    ''' The contract placeholders under WSM start with "[[WSM_SIDContratto]]".
    ''' </summary>
    Public ReadOnly TOKEN_WSM_SIDContratto As String
    Public ReadOnly TOKEN_WSM_VP_SIDContratto As String
    Public ReadOnly TOKEN_WSM_DescrizioneContratto As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneContratto As String
    Public ReadOnly TOKEN_WSM_DataScadenzaContratto As String
    Public ReadOnly TOKEN_WSM_VP_DataScadenzaContratto As String
    Public ReadOnly TOKEN_WSM_NumeroTicketUsati As String
    Public ReadOnly TOKEN_WSM_VP_NumeroTicketUsati As String
    Public ReadOnly TOKEN_WSM_NumeroTicketMax As String
    Public ReadOnly TOKEN_WSM_VP_NumeroTicketMax As String
    Public ReadOnly TOKEN_WSM_NumeroTicketResidui As String
    Public ReadOnly TOKEN_WSM_VP_NumeroTicketResidui As String
    Public ReadOnly TOKEN_WSM_NoteContratto As String
    Public ReadOnly TOKEN_WSM_VP_NoteContratto As String
    ''' <summary>
    ''' The à carries into "[[WSM_SIDPriorità]]".
    ''' </summary>
    Public ReadOnly TOKEN_WSM_SIDPriorità As String
    Public ReadOnly TOKEN_WSM_VP_SIDPriorità As String
    Public ReadOnly TOKEN_WSM_DescrizionePriorità As String
    Public ReadOnly TOKEN_WSM_VP_DescrizionePriorità As String
    Public ReadOnly TOKEN_WSM_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_WSM_VP_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_WSM_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_WSM_VP_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_WSM_MinutiChiusura As String
    Public ReadOnly TOKEN_WSM_VP_MinutiChiusura As String
    Public ReadOnly TOKEN_WSM_SIDCopertura As String
    Public ReadOnly TOKEN_WSM_VP_SIDCopertura As String
    Public ReadOnly TOKEN_WSM_DescrizioneCopertura As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneCopertura As String
    Public ReadOnly TOKEN_WSM_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_WSM_VP_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_WSM_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_WSM_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_WSM_VP_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_WSM_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_WSM_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_WSM_VP_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_WSM_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_WSM_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_WSM_VP_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_WSM_TelefonoGruppoSupporto As String
    Public ReadOnly TOKEN_WSM_VP_TelefonoGruppoSupporto As String
    ''' <summary>
    ''' The WSM flags also end in Postazione: "[[WSM_SIDFlag1Postazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_WSM_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_WSM_VP_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_WSM_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_WSM_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_WSM_VP_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_WSM_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_WSM_VP_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_WSM_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_WSM_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_WSM_VP_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_WSM_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_WSM_VP_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_WSM_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_WSM_VP_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_WSM_NoteFlag3Postazione As String
    Public ReadOnly TOKEN_WSM_VP_NoteFlag3Postazione As String
    ''' <summary>
    ''' The change-tracking values under WSM start with "[[WSM_LoginOperatoreModifica]]".
    ''' </summary>
    Public ReadOnly TOKEN_WSM_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_WSM_VP_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_WSM_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_WSM_VP_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_WSM_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_WSM_VP_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_WSM_DataModifica As String
    Public ReadOnly TOKEN_WSM_VP_DataModifica As String
    Public ReadOnly TOKEN_WSM_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_WSM_VP_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_WSM_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_WSM_VP_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_WSM_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_WSM_VP_LoginOperatoreCreazione_Descrizione As String
    ''' <summary>
    ''' "[[WSM_DataCreazione]]" and its twin are the last WSM values.
    ''' </summary>
    Public ReadOnly TOKEN_WSM_DataCreazione As String
    Public ReadOnly TOKEN_WSM_VP_DataCreazione As String

    'HARDWARE PROPRIETARIO (HO)
    Public ReadOnly TOKEN_HO_SIDHardware As String
    ''' <summary>
    ''' The HO block has 228 fields, which is 114 plain names each with a VP_ twin. This is the only
    ''' block built around hardware rather than a workstation.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_SIDHardware As String
    ''' <summary>
    ''' HO values begin "[[HO_" and HOO values begin "[[HOO_". They differ at the fifth character,
    ''' so no HO placeholder is the start of an HOO one.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DominioWorkgroup As String
    Public ReadOnly TOKEN_HO_VP_DominioWorkgroup As String
    ''' <summary>
    ''' NomeNetBIOS keeps its mixed case in the value: "[[HO_NomeNetBIOS]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_NomeNetBIOS As String
    Public ReadOnly TOKEN_HO_VP_NomeNetBIOS As String
    ''' <summary>
    ''' The hardware type pair gives "[[HO_SIDTipoHardware]]" and "[[HO_DescrizioneTipoHardware]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDTipoHardware As String
    Public ReadOnly TOKEN_HO_VP_SIDTipoHardware As String
    Public ReadOnly TOKEN_HO_DescrizioneTipoHardware As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneTipoHardware As String
    ''' <summary>
    ''' The icon placeholder is "[[HO_IconaOggettoHardware_Immagine64]]". Like every _Immagine64
    ''' name, it is plain text here.
    ''' </summary>
    Public ReadOnly TOKEN_HO_IconaOggettoHardware_Immagine64 As String
    Public ReadOnly TOKEN_HO_VP_IconaOggettoHardware_Immagine64 As String
    ''' <summary>
    ''' The producer and model names are asymmetric: SIDProduttoreHardware pairs with
    ''' DescrizioneProduttore, and SIDModelloHardware pairs with DescrizioneModello. The values
    ''' follow the names exactly, so it is "[[HO_DescrizioneProduttore]]", with no Hardware at the
    ''' end.
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDProduttoreHardware As String
    Public ReadOnly TOKEN_HO_VP_SIDProduttoreHardware As String
    Public ReadOnly TOKEN_HO_DescrizioneProduttore As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneProduttore As String
    Public ReadOnly TOKEN_HO_SIDModelloHardware As String
    Public ReadOnly TOKEN_HO_VP_SIDModelloHardware As String
    Public ReadOnly TOKEN_HO_DescrizioneModello As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneModello As String
    ''' <summary>
    ''' PartNumber and NoteModello give "[[HO_PartNumber]]" and "[[HO_NoteModello]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_PartNumber As String
    Public ReadOnly TOKEN_HO_VP_PartNumber As String
    Public ReadOnly TOKEN_HO_NoteModello As String
    Public ReadOnly TOKEN_HO_VP_NoteModello As String
    ''' <summary>
    ''' The two Eredita… names are only token names here. This class does not apply any inheritance
    ''' between workstation, owner and cost centres.
    ''' </summary>
    Public ReadOnly TOKEN_HO_EreditaProprietarioDaPostazione As String
    ''' <summary>
    ''' The twin holds "[[HO_VP_EreditaProprietarioDaPostazione]]". The CentriCosto name below is
    ''' plural, unlike the CentroCosto tokens that follow it.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_EreditaProprietarioDaPostazione As String
    Public ReadOnly TOKEN_HO_EreditaCentriCostoDaProprietario As String
    Public ReadOnly TOKEN_HO_VP_EreditaCentriCostoDaProprietario As String
    ''' <summary>
    ''' The HO cost-centre values start with "[[HO_SIDCentroCosto]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDCentroCosto As String
    Public ReadOnly TOKEN_HO_VP_SIDCentroCosto As String
    Public ReadOnly TOKEN_HO_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_HO_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_HO_VP_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_HO_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_HO_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_HO_VP_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_HO_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneCentroSubSubCosto As String
    ''' <summary>
    ''' The support-supplier set under HO starts with "[[HO_SIDFornitoreSupporto]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_VP_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_VP_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_VP_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_VP_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_VP_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_HO_VP_NoteFornitoreSupporto As String
    ''' <summary>
    ''' The contract placeholders under HO start with "[[HO_SIDContratto]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDContratto As String
    Public ReadOnly TOKEN_HO_VP_SIDContratto As String
    Public ReadOnly TOKEN_HO_DescrizioneContratto As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneContratto As String
    Public ReadOnly TOKEN_HO_DataScadenzaContratto As String
    Public ReadOnly TOKEN_HO_VP_DataScadenzaContratto As String
    Public ReadOnly TOKEN_HO_NumeroTicketUsati As String
    Public ReadOnly TOKEN_HO_VP_NumeroTicketUsati As String
    Public ReadOnly TOKEN_HO_NumeroTicketMax As String
    Public ReadOnly TOKEN_HO_VP_NumeroTicketMax As String
    Public ReadOnly TOKEN_HO_NumeroTicketResidui As String
    Public ReadOnly TOKEN_HO_VP_NumeroTicketResidui As String
    Public ReadOnly TOKEN_HO_NoteContratto As String
    Public ReadOnly TOKEN_HO_VP_NoteContratto As String
    ''' <summary>
    ''' The priority value keeps the à: "[[HO_SIDPriorità]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDPriorità As String
    Public ReadOnly TOKEN_HO_VP_SIDPriorità As String
    Public ReadOnly TOKEN_HO_DescrizionePriorità As String
    Public ReadOnly TOKEN_HO_VP_DescrizionePriorità As String
    Public ReadOnly TOKEN_HO_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_HO_VP_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_HO_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_HO_VP_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_HO_MinutiChiusura As String
    Public ReadOnly TOKEN_HO_VP_MinutiChiusura As String
    Public ReadOnly TOKEN_HO_SIDCopertura As String
    Public ReadOnly TOKEN_HO_VP_SIDCopertura As String
    Public ReadOnly TOKEN_HO_DescrizioneCopertura As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneCopertura As String
    ''' <summary>
    ''' The support-group type levels under HO start with "[[HO_SIDTipoGruppoSupporto1]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_HO_VP_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_HO_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_HO_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_HO_VP_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_HO_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_HO_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_HO_VP_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_HO_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_HO_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_HO_VP_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_HO_TelefonoGruppoSupporto As String
    Public ReadOnly TOKEN_HO_VP_TelefonoGruppoSupporto As String
    ''' <summary>
    ''' The purchase-supplier tokens use a different order from the support-supplier tokens above:
    ''' Telefono, eMail, Indirizzo here, against Indirizzo, Telefono, eMail there. When copying from
    ''' one set to the other, match by name, not by position.
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDFornitoreAcquisto As String
    ''' <summary>
    ''' Acquisto and Supporto differ right after Fornitore. So "[[HO_VP_SIDFornitoreAcquisto]]" and
    ''' "[[HO_VP_SIDFornitoreSupporto]]" never contain one another.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_SIDFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_DescrizioneFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_TelefonoFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_VP_TelefonoFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_eMailFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_VP_eMailFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_IndirizzoFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_VP_IndirizzoFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_SitoWebFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_VP_SitoWebFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_NoteFornitoreAcquisto As String
    Public ReadOnly TOKEN_HO_VP_NoteFornitoreAcquisto As String
    ''' <summary>
    ''' NumeroBolla and DataBolla give "[[HO_NumeroBolla]]" and "[[HO_DataBolla]]". Both are Strings
    ''' holding only these names.
    ''' </summary>
    Public ReadOnly TOKEN_HO_NumeroBolla As String
    Public ReadOnly TOKEN_HO_VP_NumeroBolla As String
    Public ReadOnly TOKEN_HO_DataBolla As String
    Public ReadOnly TOKEN_HO_VP_DataBolla As String
    ''' <summary>
    ''' The warranty is kept as three separate tokens: DataDecorrenzaGaranzia, DurataGaranziaMesi
    ''' and DataScadenzaGaranzia. This class does not work out any one of them from the other two.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DataDecorrenzaGaranzia As String
    Public ReadOnly TOKEN_HO_VP_DataDecorrenzaGaranzia As String
    ''' <summary>
    ''' DurataGaranziaMesi carries its unit in its name. The placeholder is
    ''' "[[HO_DurataGaranziaMesi]]", and no month count is stored.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DurataGaranziaMesi As String
    Public ReadOnly TOKEN_HO_VP_DurataGaranziaMesi As String
    Public ReadOnly TOKEN_HO_DataScadenzaGaranzia As String
    Public ReadOnly TOKEN_HO_VP_DataScadenzaGaranzia As String
    ''' <summary>
    ''' DescrizioneHardware and DescrizioneEstesaHardware diverge after Descrizione, as the
    ''' workstation descriptions do. Neither value contains the other.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DescrizioneHardware As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneHardware As String
    Public ReadOnly TOKEN_HO_DescrizioneEstesaHardware As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneEstesaHardware As String
    ''' <summary>
    ''' This name also exists in the workstation blocks. Here it becomes
    ''' "[[HO_DataUltimoAggiornamentoAutomatico]]", kept apart by the group code.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_HO_VP_DataUltimoAggiornamentoAutomatico As String
    ''' <summary>
    ''' DataUltimaLogin, LoginUtente and NomeUtente become "[[HO_DataUltimaLogin]]",
    ''' "[[HO_LoginUtente]]" and "[[HO_NomeUtente]]". HO has no LoginUtenteDominioAssociato field.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DataUltimaLogin As String
    Public ReadOnly TOKEN_HO_VP_DataUltimaLogin As String
    Public ReadOnly TOKEN_HO_LoginUtente As String
    Public ReadOnly TOKEN_HO_VP_LoginUtente As String
    Public ReadOnly TOKEN_HO_NomeUtente As String
    Public ReadOnly TOKEN_HO_VP_NomeUtente As String
    ''' <summary>
    ''' AttivaAssistenza appears under HO as "[[HO_AttivaAssistenza]]", next to
    ''' "[[HO_AttivaAggiornamentoAutomatico]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_AttivaAssistenza As String
    Public ReadOnly TOKEN_HO_VP_AttivaAssistenza As String
    Public ReadOnly TOKEN_HO_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_HO_VP_AttivaAggiornamentoAutomatico As String
    ''' <summary>
    ''' The four operating-system names share the SistemaOperativo ending and differ at the start.
    ''' So "[[HO_NomeSistemaOperativo]]" is not part of "[[HO_VersioneSistemaOperativo]]", for
    ''' example.
    ''' </summary>
    Public ReadOnly TOKEN_HO_NomeSistemaOperativo As String
    Public ReadOnly TOKEN_HO_VP_NomeSistemaOperativo As String
    Public ReadOnly TOKEN_HO_VersioneSistemaOperativo As String
    Public ReadOnly TOKEN_HO_VP_VersioneSistemaOperativo As String
    Public ReadOnly TOKEN_HO_ServicePackSistemaOperativo As String
    Public ReadOnly TOKEN_HO_VP_ServicePackSistemaOperativo As String
    Public ReadOnly TOKEN_HO_LinguaSistemaOperativo As String
    Public ReadOnly TOKEN_HO_VP_LinguaSistemaOperativo As String
    ''' <summary>
    ''' RAM is all capitals, both in the name and in "[[HO_RAM]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_RAM As String
    Public ReadOnly TOKEN_HO_VP_RAM As String
    Public ReadOnly TOKEN_HO_TipoCPU As String
    Public ReadOnly TOKEN_HO_VP_TipoCPU As String
    ''' <summary>
    ''' NumeroCPU, NumeroCore and NumeroVCPU differ right after Numero. None of "[[HO_NumeroCPU]]",
    ''' "[[HO_NumeroCore]]" and "[[HO_NumeroVCPU]]" contains another.
    ''' </summary>
    Public ReadOnly TOKEN_HO_NumeroCPU As String
    Public ReadOnly TOKEN_HO_VP_NumeroCPU As String
    Public ReadOnly TOKEN_HO_NumeroCore As String
    Public ReadOnly TOKEN_HO_VP_NumeroCore As String
    Public ReadOnly TOKEN_HO_NumeroVCPU As String
    Public ReadOnly TOKEN_HO_VP_NumeroVCPU As String
    ''' <summary>
    ''' VelocitàCPU carries the à into the value: "[[HO_VelocitàCPU]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_VelocitàCPU As String
    Public ReadOnly TOKEN_HO_VP_VelocitàCPU As String
    ''' <summary>
    ''' Several HO items come as a plain name and a …Rilevato/…Rilevata partner: SerialNumber,
    ''' Matricola, UUID, DescrizioneProduttore and DescrizioneModello. Each partner is a separate
    ''' field with its own VP_ twin.
    ''' </summary>
    Public ReadOnly TOKEN_HO_SerialNumber As String
    ''' <summary>
    ''' SerialNumber, SerialNumberRilevato and SerialNumber2 all start with SerialNumber. The
    ''' closing separator keeps "[[HO_SerialNumber]]" from matching inside
    ''' "[[HO_SerialNumberRilevato]]" or "[[HO_SerialNumber2]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_SerialNumber As String
    Public ReadOnly TOKEN_HO_SerialNumberRilevato As String
    Public ReadOnly TOKEN_HO_VP_SerialNumberRilevato As String
    Public ReadOnly TOKEN_HO_SerialNumber2 As String
    Public ReadOnly TOKEN_HO_VP_SerialNumber2 As String
    ''' <summary>
    ''' The BIOS names give "[[HO_VersioneBIOS]]" and "[[HO_DataBIOS]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_VersioneBIOS As String
    Public ReadOnly TOKEN_HO_VP_VersioneBIOS As String
    Public ReadOnly TOKEN_HO_DataBIOS As String
    Public ReadOnly TOKEN_HO_VP_DataBIOS As String
    ''' <summary>
    ''' This field holds the placeholder "[[HO_PasswordBIOS]]" and nothing more.
    ''' </summary>
    Public ReadOnly TOKEN_HO_PasswordBIOS As String
    Public ReadOnly TOKEN_HO_VP_PasswordBIOS As String
    ''' <summary>
    ''' "[[HO_Matricola]]" ends in "]]" where "[[HO_MatricolaRilevata]]" goes on. So the plain
    ''' placeholder does not match inside the detected one.
    ''' </summary>
    Public ReadOnly TOKEN_HO_Matricola As String
    Public ReadOnly TOKEN_HO_VP_Matricola As String
    Public ReadOnly TOKEN_HO_MatricolaRilevata As String
    Public ReadOnly TOKEN_HO_VP_MatricolaRilevata As String
    ''' <summary>
    ''' "[[HO_Note]]" is the bare note for HO. Other Note… names here, such as NoteModello and
    ''' NoteFlag1Hardware, continue past Note, so none of them contains it.
    ''' </summary>
    Public ReadOnly TOKEN_HO_Note As String
    Public ReadOnly TOKEN_HO_VP_Note As String
    ''' <summary>
    ''' "[[HO_UUID]]" and "[[HO_UUIDRilevato]]" share the stem UUID. The closing separator keeps the
    ''' shorter one apart.
    ''' </summary>
    Public ReadOnly TOKEN_HO_UUID As String
    Public ReadOnly TOKEN_HO_VP_UUID As String
    Public ReadOnly TOKEN_HO_UUIDRilevato As String
    Public ReadOnly TOKEN_HO_VP_UUIDRilevato As String
    ''' <summary>
    ''' "[[HO_DescrizioneProduttoreRilevata]]" extends "[[HO_DescrizioneProduttore]]" from earlier
    ''' in the block. Only the separator after Produttore stops the shorter one from matching inside
    ''' it.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DescrizioneProduttoreRilevata As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneProduttoreRilevata As String
    ''' <summary>
    ''' The twin below is declared with a lowercase m, and the value comes from the declared name.
    ''' So this field holds "[[HO_DescrizioneModelloRilevata]]", while the twin holds
    ''' "[[HO_VP_DescrizionemodelloRilevata]]", which differs in letter case beyond the VP_ part.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DescrizioneModelloRilevata As String
    ''' <summary>
    ''' Visual Basic names are case-insensitive, so the lowercase m in this name does not matter to
    ''' the compiler. A second field whose name differs only in letter case would be a duplicate
    ''' declaration and would not compile.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_DescrizionemodelloRilevata As String
    ''' <summary>
    ''' Hardware flags end in Hardware: "[[HO_SIDFlag1Hardware]]". This differs from the Postazione
    ''' and ServizioEnterprise flag placeholders.
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDFlag1Hardware As String
    Public ReadOnly TOKEN_HO_VP_SIDFlag1Hardware As String
    Public ReadOnly TOKEN_HO_DescrizioneFlag1Hardware As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneFlag1Hardware As String
    Public ReadOnly TOKEN_HO_NoteFlag1Hardware As String
    Public ReadOnly TOKEN_HO_VP_NoteFlag1Hardware As String
    Public ReadOnly TOKEN_HO_SIDFlag2Hardware As String
    Public ReadOnly TOKEN_HO_VP_SIDFlag2Hardware As String
    Public ReadOnly TOKEN_HO_DescrizioneFlag2Hardware As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneFlag2Hardware As String
    Public ReadOnly TOKEN_HO_NoteFlag2Hardware As String
    Public ReadOnly TOKEN_HO_VP_NoteFlag2Hardware As String
    Public ReadOnly TOKEN_HO_SIDFlag3Hardware As String
    Public ReadOnly TOKEN_HO_VP_SIDFlag3Hardware As String
    Public ReadOnly TOKEN_HO_DescrizioneFlag3Hardware As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneFlag3Hardware As String
    Public ReadOnly TOKEN_HO_NoteFlag3Hardware As String
    Public ReadOnly TOKEN_HO_VP_NoteFlag3Hardware As String
    ''' <summary>
    ''' The mobile-device tokens IMEI, IMEI2, PUK, PIN and MSISDN come last in the HO data, just
    ''' before the change-tracking block. Each has a VP_ twin like the rest of HO.
    ''' </summary>
    Public ReadOnly TOKEN_HO_IMEI As String
    Public ReadOnly TOKEN_HO_VP_IMEI As String
    Public ReadOnly TOKEN_HO_IMEI2 As String
    Public ReadOnly TOKEN_HO_VP_IMEI2 As String
    ''' <summary>
    ''' PUK and PIN give "[[HO_PUK]]" and "[[HO_PIN]]". Like every token here, the fields hold
    ''' placeholder text, not codes.
    ''' </summary>
    Public ReadOnly TOKEN_HO_PUK As String
    Public ReadOnly TOKEN_HO_VP_PUK As String
    Public ReadOnly TOKEN_HO_PIN As String
    Public ReadOnly TOKEN_HO_VP_PIN As String
    ''' <summary>
    ''' MSISDN is all capitals, in the name and in "[[HO_MSISDN]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_MSISDN As String
    Public ReadOnly TOKEN_HO_VP_MSISDN As String
    ''' <summary>
    ''' The change-tracking values under HO start with "[[HO_LoginOperatoreModifica]]".
    ''' </summary>
    Public ReadOnly TOKEN_HO_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_HO_VP_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_HO_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_HO_VP_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_HO_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_HO_VP_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_HO_DataModifica As String
    Public ReadOnly TOKEN_HO_VP_DataModifica As String
    Public ReadOnly TOKEN_HO_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_HO_VP_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_HO_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_HO_VP_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_HO_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_HO_VP_LoginOperatoreCreazione_Descrizione As String
    ''' <summary>
    ''' "[[HO_DataCreazione]]" and its twin are the last HO values.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DataCreazione As String
    Public ReadOnly TOKEN_HO_VP_DataCreazione As String

    'HARDWARE PROPRIETARIO ORGANIZZAZIONE (HOO)
    Public ReadOnly TOKEN_HOO_SIDArea As String
    ''' <summary>
    ''' The HOO block has 170 fields and follows the ESO list name for name, in the same order. Keep
    ''' the two in step when either one changes.
    ''' </summary>
    Public ReadOnly TOKEN_HOO_VP_SIDArea As String
    ''' <summary>
    ''' HOO values begin "[[HOO_", as in "[[HOO_DescrizioneArea]]", so they never collide with HO
    ''' placeholders.
    ''' </summary>
    Public ReadOnly TOKEN_HOO_DescrizioneArea As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneArea As String
    Public ReadOnly TOKEN_HOO_SIDSito As String
    Public ReadOnly TOKEN_HOO_VP_SIDSito As String
    Public ReadOnly TOKEN_HOO_DescrizioneSito As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneSito As String
    Public ReadOnly TOKEN_HOO_SIDBuilding As String
    Public ReadOnly TOKEN_HOO_VP_SIDBuilding As String
    Public ReadOnly TOKEN_HOO_DescrizioneBuilding As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneBuilding As String
    Public ReadOnly TOKEN_HOO_SIDPiano As String
    Public ReadOnly TOKEN_HOO_VP_SIDPiano As String
    Public ReadOnly TOKEN_HOO_DescrizionePiano As String
    Public ReadOnly TOKEN_HOO_VP_DescrizionePiano As String
    Public ReadOnly TOKEN_HOO_SIDRoom As String
    Public ReadOnly TOKEN_HOO_VP_SIDRoom As String
    Public ReadOnly TOKEN_HOO_DescrizioneRoom As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneRoom As String
    ''' <summary>
    ''' The owner pair under HOO gives "[[HOO_SIDPostazioneProprietario]]".
    ''' </summary>
    Public ReadOnly TOKEN_HOO_SIDPostazioneProprietario As String
    Public ReadOnly TOKEN_HOO_VP_SIDPostazioneProprietario As String
    Public ReadOnly TOKEN_HOO_SIDTipoPostazione As String
    Public ReadOnly TOKEN_HOO_VP_SIDTipoPostazione As String
    Public ReadOnly TOKEN_HOO_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_HOO_MatricolaAziendale As String
    Public ReadOnly TOKEN_HOO_VP_MatricolaAziendale As String
    Public ReadOnly TOKEN_HOO_Prefisso As String
    Public ReadOnly TOKEN_HOO_VP_Prefisso As String
    Public ReadOnly TOKEN_HOO_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_HOO_VP_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_HOO_DescrizionePostazione As String
    Public ReadOnly TOKEN_HOO_VP_DescrizionePostazione As String
    Public ReadOnly TOKEN_HOO_Ruolo As String
    Public ReadOnly TOKEN_HOO_VP_Ruolo As String
    Public ReadOnly TOKEN_HOO_DescrizioneEstesaPostazione As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneEstesaPostazione As String
    ''' <summary>
    ''' The associated-login placeholder under HOO is "[[HOO_LoginUtenteDominioAssociato]]".
    ''' </summary>
    Public ReadOnly TOKEN_HOO_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_HOO_VP_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_HOO_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_HOO_VP_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_HOO_Telefono As String
    Public ReadOnly TOKEN_HOO_VP_Telefono As String
    Public ReadOnly TOKEN_HOO_Telefono2 As String
    Public ReadOnly TOKEN_HOO_VP_Telefono2 As String
    Public ReadOnly TOKEN_HOO_TelefonoMobile As String
    Public ReadOnly TOKEN_HOO_VP_TelefonoMobile As String
    Public ReadOnly TOKEN_HOO_TelefonoFax As String
    Public ReadOnly TOKEN_HOO_VP_TelefonoFax As String
    Public ReadOnly TOKEN_HOO_TelefonoAbitazione As String
    Public ReadOnly TOKEN_HOO_VP_TelefonoAbitazione As String
    Public ReadOnly TOKEN_HOO_TelefonoAbitazione2 As String
    Public ReadOnly TOKEN_HOO_VP_TelefonoAbitazione2 As String
    ''' <summary>
    ''' The user e-mail keeps its capital E here: "[[HOO_EMail]]".
    ''' </summary>
    Public ReadOnly TOKEN_HOO_EMail As String
    Public ReadOnly TOKEN_HOO_VP_EMail As String
    Public ReadOnly TOKEN_HOO_Dipartimento As String
    Public ReadOnly TOKEN_HOO_VP_Dipartimento As String
    Public ReadOnly TOKEN_HOO_NotePostazione As String
    Public ReadOnly TOKEN_HOO_VP_NotePostazione As String
    ''' <summary>
    ''' The HOO cost-centre values start with "[[HOO_SIDCentroCosto]]". The HO block has its own set
    ''' under "[[HO_".
    ''' </summary>
    Public ReadOnly TOKEN_HOO_SIDCentroCosto As String
    Public ReadOnly TOKEN_HOO_VP_SIDCentroCosto As String
    Public ReadOnly TOKEN_HOO_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_HOO_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_HOO_VP_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_HOO_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_HOO_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_HOO_VP_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_HOO_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_HOO_AttivaAssistenza As String
    Public ReadOnly TOKEN_HOO_VP_AttivaAssistenza As String
    Public ReadOnly TOKEN_HOO_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_HOO_VP_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_HOO_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_HOO_VP_DataUltimoAggiornamentoAutomatico As String
    ''' <summary>
    ''' The support-supplier set under HOO starts with "[[HOO_SIDFornitoreSupporto]]".
    ''' </summary>
    Public ReadOnly TOKEN_HOO_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_VP_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_VP_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_VP_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_VP_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_VP_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_VP_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_HOO_SIDContratto As String
    Public ReadOnly TOKEN_HOO_VP_SIDContratto As String
    Public ReadOnly TOKEN_HOO_DescrizioneContratto As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneContratto As String
    Public ReadOnly TOKEN_HOO_DataScadenzaContratto As String
    Public ReadOnly TOKEN_HOO_VP_DataScadenzaContratto As String
    Public ReadOnly TOKEN_HOO_NumeroTicketUsati As String
    Public ReadOnly TOKEN_HOO_VP_NumeroTicketUsati As String
    Public ReadOnly TOKEN_HOO_NumeroTicketMax As String
    Public ReadOnly TOKEN_HOO_VP_NumeroTicketMax As String
    Public ReadOnly TOKEN_HOO_NumeroTicketResidui As String
    Public ReadOnly TOKEN_HOO_VP_NumeroTicketResidui As String
    Public ReadOnly TOKEN_HOO_NoteContratto As String
    Public ReadOnly TOKEN_HOO_VP_NoteContratto As String
    ''' <summary>
    ''' The à carries into "[[HOO_SIDPriorità]]".
    ''' </summary>
    Public ReadOnly TOKEN_HOO_SIDPriorità As String
    Public ReadOnly TOKEN_HOO_VP_SIDPriorità As String
    Public ReadOnly TOKEN_HOO_DescrizionePriorità As String
    Public ReadOnly TOKEN_HOO_VP_DescrizionePriorità As String
    Public ReadOnly TOKEN_HOO_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_HOO_VP_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_HOO_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_HOO_VP_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_HOO_MinutiChiusura As String
    Public ReadOnly TOKEN_HOO_VP_MinutiChiusura As String
    Public ReadOnly TOKEN_HOO_SIDCopertura As String
    Public ReadOnly TOKEN_HOO_VP_SIDCopertura As String
    Public ReadOnly TOKEN_HOO_DescrizioneCopertura As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneCopertura As String
    Public ReadOnly TOKEN_HOO_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_HOO_VP_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_HOO_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_HOO_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_HOO_VP_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_HOO_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_HOO_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_HOO_VP_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_HOO_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_HOO_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_HOO_VP_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_HOO_TelefonoGruppoSupporto As String
    Public ReadOnly TOKEN_HOO_VP_TelefonoGruppoSupporto As String
    ''' <summary>
    ''' HOO flags use the Postazione suffix, not Hardware: "[[HOO_SIDFlag1Postazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_HOO_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_HOO_VP_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_HOO_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_HOO_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_HOO_VP_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_HOO_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_HOO_VP_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_HOO_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_HOO_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_HOO_VP_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_HOO_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_HOO_VP_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_HOO_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_HOO_VP_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_HOO_NoteFlag3Postazione As String
    Public ReadOnly TOKEN_HOO_VP_NoteFlag3Postazione As String
    ''' <summary>
    ''' The change-tracking values under HOO start with "[[HOO_LoginOperatoreModifica]]".
    ''' </summary>
    Public ReadOnly TOKEN_HOO_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_HOO_VP_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_HOO_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_HOO_VP_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_HOO_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_HOO_VP_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_HOO_DataModifica As String
    Public ReadOnly TOKEN_HOO_VP_DataModifica As String
    Public ReadOnly TOKEN_HOO_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_HOO_VP_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_HOO_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_HOO_VP_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_HOO_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_HOO_VP_LoginOperatoreCreazione_Descrizione As String
    ''' <summary>
    ''' "[[HOO_DataCreazione]]" and its twin are the last HOO values.
    ''' </summary>
    Public ReadOnly TOKEN_HOO_DataCreazione As String
    Public ReadOnly TOKEN_HOO_VP_DataCreazione As String

    'STORICO  CHIAMATE (ST)
    Public ReadOnly TOKEN_ST_SIDTipoChiamata As String
    ''' <summary>
    ''' The ST fields from the start of this block through
    ''' TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64 have no VP_ twins. They
    ''' cover the ticket type and number, the operational-plan numbers, and the last workinfo,
    ''' document, accessory service and share entries.
    ''' </summary>
    Public ReadOnly TOKEN_ST_CodiceTipoChiamata As String
    ''' <summary>
    ''' The ticket type has three names, SID, Codice and Descrizione. Each becomes its own
    ''' placeholder, such as "[[ST_CodiceTipoChiamata]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_DescrizioneTipoChiamata As String
    ''' <summary>
    ''' AnnoRiferimento and NumeroChiamata are two separate strings, "[[ST_AnnoRiferimento]]" and
    ''' "[[ST_NumeroChiamata]]". The class does not join them into one code.
    ''' </summary>
    Public ReadOnly TOKEN_ST_AnnoRiferimento As String
    Public ReadOnly TOKEN_ST_NumeroChiamata As String
    ''' <summary>
    ''' The operational-plan trio gives placeholders such as "[[ST_NumeroPassoPianoOperativo]]".
    ''' Like every value here, these hold names only, not numbers.
    ''' </summary>
    Public ReadOnly TOKEN_ST_AnnoRiferimentoPianoOperativo As String
    Public ReadOnly TOKEN_ST_NumeroPianoOperativo As String
    Public ReadOnly TOKEN_ST_NumeroPassoPianoOperativo As String
    ''' <summary>
    ''' "[[ST_UltimaWorkinfoInserita]]" ends in "]]" where
    ''' "[[ST_UltimaWorkinfoInseritaLoginOperatore]]" goes on. So the shorter one never matches
    ''' inside the longer.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInserita As String
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore As String
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione As String
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64 As String
    ''' <summary>
    ''' Each "last entry" item has its own LoginOperatore with _Descrizione and _Immagine64. Only
    ''' the document item also has file name, extension and an extension image.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoSIDDocumento As String
    ''' <summary>
    ''' The document's file name and extension get "[[ST_UltimoDocumentoInseritoORimossoNomeFile]]"
    ''' and "[[ST_UltimoDocumentoInseritoORimossoEstensioneFile]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoNomeFile As String
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoEstensioneFile As String
    ''' <summary>
    ''' The extension image adds the _Immagine64 suffix to the extension name, so the closing
    ''' separator keeps the plain extension placeholder apart from it.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64 As String
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore As String
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione As String
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64 As String
    ''' <summary>
    ''' The accessory service has its own SID and Descrizione names, ending in SIDServizio and
    ''' DescrizioneServizio.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoSIDServizio As String
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio As String
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore As String
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione As String
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64 As String
    ''' <summary>
    ''' The share entry has only the operator trio, starting with
    ''' "[[ST_UltimaCondivisioneInseritaORimossaLoginOperatore]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore As String
    Public ReadOnly TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione As String
    Public ReadOnly TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64 As String
    ''' <summary>
    ''' Plain/VP_ pairs start again here with SIDOggetto. From this point on, ST mixes paired and
    ''' single tokens, so check each name before assuming it has a VP_ twin.
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDOggetto As String
    ''' <summary>
    ''' The twin holds "[[ST_VP_SIDOggetto]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_VP_SIDOggetto As String
    Public ReadOnly TOKEN_ST_DescrizioneOggetto As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneOggetto As String
    ''' <summary>
    ''' DescrizioneEstesaOggetto gives "[[ST_DescrizioneEstesaOggetto]]". It diverges from
    ''' DescrizioneOggetto right after Descrizione.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DescrizioneEstesaOggetto As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneEstesaOggetto As String
    ''' <summary>
    ''' The object icon placeholder is "[[ST_IconaOggetto_Immagine64]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_IconaOggetto_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_IconaOggetto_Immagine64 As String
    ''' <summary>
    ''' These two names are all upper case, unlike the mixed-case names around them. Because Visual
    ''' Basic ignores case, TOKEN_ST_Tipo_Oggetto would refer to this same field.
    ''' </summary>
    Public ReadOnly TOKEN_ST_TIPO_OGGETTO As String
    ''' <summary>
    ''' The value keeps the declared capitals: "[[ST_VP_TIPO_OGGETTO]]". The compiler ignores case
    ''' in names, but the placeholder string does not, so text must use upper case to equal it.
    ''' </summary>
    Public ReadOnly TOKEN_ST_VP_TIPO_OGGETTO As String
    ''' <summary>
    ''' Substring(6) removes only the leading TOKEN_, so later underscores stay. This field holds
    ''' "[[ST_STATUS_CHIAMATA]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_STATUS_CHIAMATA As String
    Public ReadOnly TOKEN_ST_VP_STATUS_CHIAMATA As String
    ''' <summary>
    ''' "[[ST_DescrizioneTipoOggetto]]" and "[[ST_TIPO_OGGETTO]]" differ in spelling and in case,
    ''' and neither contains the other.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DescrizioneTipoOggetto As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoOggetto As String
    ''' <summary>
    ''' The alternative-contact set gives placeholders such as "[[ST_NomeContattoAlternativo]]".
    ''' Each name comes with its twin.
    ''' </summary>
    Public ReadOnly TOKEN_ST_NomeContattoAlternativo As String
    Public ReadOnly TOKEN_ST_VP_NomeContattoAlternativo As String
    Public ReadOnly TOKEN_ST_TelefonoContattoAlternativo As String
    Public ReadOnly TOKEN_ST_VP_TelefonoContattoAlternativo As String
    ''' <summary>
    ''' This e-mail uses a lowercase e: "[[ST_eMailContattoAlternativo]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_eMailContattoAlternativo As String
    Public ReadOnly TOKEN_ST_VP_eMailContattoAlternativo As String
    Public ReadOnly TOKEN_ST_IndirizzoContattoAlternativo As String
    Public ReadOnly TOKEN_ST_VP_IndirizzoContattoAlternativo As String
    Public ReadOnly TOKEN_ST_NoteContattoAlternativo As String
    Public ReadOnly TOKEN_ST_VP_NoteContattoAlternativo As String
    ''' <summary>
    ''' The support-supplier set under ST starts with "[[ST_SIDFornitoreSupporto]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_VP_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_VP_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_VP_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_VP_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_VP_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_ST_VP_NoteFornitoreSupporto As String
    ''' <summary>
    ''' The contract placeholders under ST start with "[[ST_SIDContratto]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDContratto As String
    Public ReadOnly TOKEN_ST_VP_SIDContratto As String
    Public ReadOnly TOKEN_ST_DescrizioneContratto As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneContratto As String
    Public ReadOnly TOKEN_ST_DataScadenzaContratto As String
    Public ReadOnly TOKEN_ST_VP_DataScadenzaContratto As String
    Public ReadOnly TOKEN_ST_NumeroTicketUsati As String
    Public ReadOnly TOKEN_ST_VP_NumeroTicketUsati As String
    Public ReadOnly TOKEN_ST_NumeroTicketMax As String
    Public ReadOnly TOKEN_ST_VP_NumeroTicketMax As String
    Public ReadOnly TOKEN_ST_NumeroTicketResidui As String
    Public ReadOnly TOKEN_ST_VP_NumeroTicketResidui As String
    Public ReadOnly TOKEN_ST_NoteContratto As String
    Public ReadOnly TOKEN_ST_VP_NoteContratto As String
    ''' <summary>
    ''' The à carries into "[[ST_SIDPriorità]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDPriorità As String
    Public ReadOnly TOKEN_ST_VP_SIDPriorità As String
    Public ReadOnly TOKEN_ST_DescrizionePriorità As String
    Public ReadOnly TOKEN_ST_VP_DescrizionePriorità As String
    ''' <summary>
    ''' The minute limits under ST start with "[[ST_MinutiPrimaAssegnazione]]". The DataMax… names
    ''' that follow are separate strings, not worked out from these.
    ''' </summary>
    Public ReadOnly TOKEN_ST_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_ST_VP_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_ST_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_ST_VP_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_ST_MinutiChiusura As String
    Public ReadOnly TOKEN_ST_VP_MinutiChiusura As String
    ''' <summary>
    ''' Only ST has DataMax… dates and their …Status companions, one for each of the three minute
    ''' limits: PrimaAssegnazione, PrimaLavorazione and Chiusura. That gives 6 names, or 12 fields
    ''' with twins.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataMaxPrimaAssegnazione As String
    ''' <summary>
    ''' This field holds "[[ST_DataMaxPrimaAssegnazione]]", with its twin holding
    ''' "[[ST_VP_DataMaxPrimaAssegnazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaAssegnazione As String
    ''' <summary>
    ''' "[[ST_DataMaxPrimaAssegnazione]]" ends in "]]" where this value continues with "Status". So
    ''' a search for the date placeholder does not match inside
    ''' "[[ST_DataMaxPrimaAssegnazioneStatus]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataMaxPrimaAssegnazioneStatus As String
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaAssegnazioneStatus As String
    Public ReadOnly TOKEN_ST_DataMaxPrimaLavorazione As String
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaLavorazione As String
    Public ReadOnly TOKEN_ST_DataMaxPrimaLavorazioneStatus As String
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaLavorazioneStatus As String
    Public ReadOnly TOKEN_ST_DataMaxChiusura As String
    Public ReadOnly TOKEN_ST_VP_DataMaxChiusura As String
    ''' <summary>
    ''' The same separator rule keeps "[[ST_DataMaxChiusura]]" out of
    ''' "[[ST_DataMaxChiusuraStatus]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataMaxChiusuraStatus As String
    Public ReadOnly TOKEN_ST_VP_DataMaxChiusuraStatus As String
    ''' <summary>
    ''' Copertura under ST gives "[[ST_SIDCopertura]]" and "[[ST_DescrizioneCopertura]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDCopertura As String
    Public ReadOnly TOKEN_ST_VP_SIDCopertura As String
    Public ReadOnly TOKEN_ST_DescrizioneCopertura As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneCopertura As String
    ''' <summary>
    ''' The external ticket code becomes "[[ST_CodiceChiamataEsterna]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_CodiceChiamataEsterna As String
    Public ReadOnly TOKEN_ST_VP_CodiceChiamataEsterna As String
    ''' <summary>
    ''' The à in Attività is copied into "[[ST_DataScadenzaAttività]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataScadenzaAttività As String
    Public ReadOnly TOKEN_ST_VP_DataScadenzaAttività As String
    ''' <summary>
    ''' "[[ST_PercentualeCompletamento]]" is only a name. This class holds no percentage and no
    ''' range for it.
    ''' </summary>
    Public ReadOnly TOKEN_ST_PercentualeCompletamento As String
    Public ReadOnly TOKEN_ST_VP_PercentualeCompletamento As String
    ''' <summary>
    ''' The opening-operator trio and DataApertura have no VP_ twins. In this trio _Descrizione
    ''' comes before _Immagine64, the reverse of the other operator trios.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreApertura As String
    ''' <summary>
    ''' The Apertura trio's description placeholder is "[[ST_LoginOperatoreApertura_Descrizione]]".
    ''' The closing separator keeps "[[ST_LoginOperatoreApertura]]" out of it.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreApertura_Descrizione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreApertura_Immagine64 As String
    ''' <summary>
    ''' DataApertura gives "[[ST_DataApertura]]". No VP_ value exists for it.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataApertura As String
    ''' <summary>
    ''' The problem type runs in three levels. Each level's digit sits just before the closing
    ''' separator, as in "[[ST_SIDTipoProblema1]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDTipoProblema1 As String
    Public ReadOnly TOKEN_ST_VP_SIDTipoProblema1 As String
    Public ReadOnly TOKEN_ST_DescrizioneTipoProblema1 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoProblema1 As String
    Public ReadOnly TOKEN_ST_SIDTipoProblema2 As String
    Public ReadOnly TOKEN_ST_VP_SIDTipoProblema2 As String
    Public ReadOnly TOKEN_ST_DescrizioneTipoProblema2 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoProblema2 As String
    Public ReadOnly TOKEN_ST_SIDTipoProblema3 As String
    Public ReadOnly TOKEN_ST_VP_SIDTipoProblema3 As String
    Public ReadOnly TOKEN_ST_DescrizioneTipoProblema3 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoProblema3 As String
    ''' <summary>
    ''' TitoloProblema and NoteProblema give "[[ST_TitoloProblema]]" and "[[ST_NoteProblema]]", each
    ''' with a twin.
    ''' </summary>
    Public ReadOnly TOKEN_ST_TitoloProblema As String
    Public ReadOnly TOKEN_ST_VP_TitoloProblema As String
    Public ReadOnly TOKEN_ST_NoteProblema As String
    Public ReadOnly TOKEN_ST_VP_NoteProblema As String
    ''' <summary>
    ''' The support-group type levels under ST start with "[[ST_SIDTipoGruppoSupporto1]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ST_VP_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ST_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ST_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ST_VP_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ST_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ST_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_ST_VP_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_ST_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_ST_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_ST_VP_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_ST_TelefonoGruppoSupporto As String
    Public ReadOnly TOKEN_ST_VP_TelefonoGruppoSupporto As String
    ''' <summary>
    ''' The first-assignment trio and TOKEN_ST_DataPrimaAssegnazione have no VP_ twins. The
    ''' current-assignment trio that follows does have them.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaAssegnazione As String
    ''' <summary>
    ''' The first-assignment image placeholder is
    ''' "[[ST_LoginOperatorePrimaAssegnazione_Immagine64]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaAssegnazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaAssegnazione_Descrizione As String
    ''' <summary>
    ''' "[[ST_LoginOperatoreAssegnazioneCorrente]]" and the PrimaAssegnazione names differ right
    ''' after LoginOperatore, so neither contains the other.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnazioneCorrente As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnazioneCorrente_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnazioneCorrente_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente_Descrizione As String
    ''' <summary>
    ''' DataPrimaAssegnazione is declared after the current-assignment trio, not next to its own
    ''' operator trio. Its value "[[ST_DataPrimaAssegnazione]]" does not depend on that position.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataPrimaAssegnazione As String
    ''' <summary>
    ''' DataAssegnazioneCorrente gives "[[ST_DataAssegnazioneCorrente]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataAssegnazioneCorrente As String
    Public ReadOnly TOKEN_ST_VP_DataAssegnazioneCorrente As String
    ''' <summary>
    ''' "[[ST_LoginOperatoreAssegnato]]" and "[[ST_LoginOperatoreAssegnazioneCorrente]]" part after
    ''' "Assegna". They are separate placeholders.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnato As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnato As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnato_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnato_Immagine64 As String
    ''' <summary>
    ''' Here the description is named DescrizioneOperatoreAssegnato, not
    ''' LoginOperatoreAssegnato_Descrizione. A search for the _Descrizione suffix will miss it.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DescrizioneOperatoreAssegnato As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneOperatoreAssegnato As String
    ''' <summary>
    ''' The cancellation date and operator give "[[ST_DataAnnullamento]]" and
    ''' "[[ST_LoginOperatoreAnnullamento]]". Each comes with its twin.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataAnnullamento As String
    Public ReadOnly TOKEN_ST_VP_DataAnnullamento As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAnnullamento As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAnnullamento As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAnnullamento_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAnnullamento_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAnnullamento_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAnnullamento_Descrizione As String
    ''' <summary>
    ''' The restore trio starts with "[[ST_LoginOperatoreRipristino]]" and its twin.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreRipristino As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRipristino As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRipristino_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRipristino_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRipristino_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRipristino_Descrizione As String
    ''' <summary>
    ''' Everything from here through the last _GiorniTotali token is single, with no VP_ twin. That
    ''' covers the first and current work dates, their operator trios and the eight duration tokens.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataPrimaLavorazione As String
    ''' <summary>
    ''' The first-work trio starts with "[[ST_LoginOperatorePrimaLavorazione]]". Its date comes
    ''' first, at "[[ST_DataPrimaLavorazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaLavorazione As String
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaLavorazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaLavorazione_Descrizione As String
    ''' <summary>
    ''' "[[ST_DataLavorazioneCorrente]]" and "[[ST_DataPrimaLavorazione]]" are two independent
    ''' placeholders.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataLavorazioneCorrente As String
    Public ReadOnly TOKEN_ST_LoginOperatoreLavorazioneCorrente As String
    Public ReadOnly TOKEN_ST_LoginOperatoreLavorazioneCorrente_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreLavorazioneCorrente_Descrizione As String
    ''' <summary>
    ''' The durations come as four unit pairs: Secondi, Minuti, Ore and Giorni, each with a …Totali
    ''' partner. This class declares only their names; it does not compute or relate any of the
    ''' values.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Secondi As String
    ''' <summary>
    ''' Each unit's …Totali name extends the plain one. The closing separator keeps
    ''' "[[ST_DurataPeriodoLavorazioneCorrente_Secondi]]" out of
    ''' "[[ST_DurataPeriodoLavorazioneCorrente_SecondiTotali]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_SecondiTotali As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Minuti As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_MinutiTotali As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Ore As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_OreTotali As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Giorni As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_GiorniTotali As String
    ''' <summary>
    ''' The approval trio starts with "[[ST_LoginOperatoreApprovazione]]". Here pairing with VP_
    ''' twins starts again.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreApprovazione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreApprovazione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreApprovazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreApprovazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreApprovazione_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreApprovazione_Descrizione As String
    Public ReadOnly TOKEN_ST_DataApprovazione As String
    Public ReadOnly TOKEN_ST_VP_DataApprovazione As String
    ''' <summary>
    ''' The suspension trio starts with "[[ST_LoginOperatoreSospensione]]". DataSospensione follows
    ''' after the trio.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreSospensione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreSospensione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreSospensione_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreSospensione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreSospensione_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreSospensione_Descrizione As String
    Public ReadOnly TOKEN_ST_DataSospensione As String
    Public ReadOnly TOKEN_ST_VP_DataSospensione As String
    ''' <summary>
    ''' The suspension also has its own SID and Descrizione, "[[ST_SIDSospensione]]" and
    ''' "[[ST_DescrizioneSospensione]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDSospensione As String
    Public ReadOnly TOKEN_ST_VP_SIDSospensione As String
    Public ReadOnly TOKEN_ST_DescrizioneSospensione As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneSospensione As String
    ''' <summary>
    ''' The reactivation trio and TOKEN_ST_DataRiattivazione have no VP_ twins, although the
    ''' suspension tokens just above do.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreRiattivazione As String
    ''' <summary>
    ''' The reactivation image placeholder is "[[ST_LoginOperatoreRiattivazione_Immagine64]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreRiattivazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRiattivazione_Descrizione As String
    Public ReadOnly TOKEN_ST_DataRiattivazione As String
    ''' <summary>
    ''' "[[ST_LoginOperatoreChiusura]]" is distinct from "[[ST_MinutiChiusura]]" and
    ''' "[[ST_DataMaxChiusura]]". They share only the word Chiusura.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreChiusura As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreChiusura As String
    Public ReadOnly TOKEN_ST_LoginOperatoreChiusura_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreChiusura_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreChiusura_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreChiusura_Descrizione As String
    ''' <summary>
    ''' "[[ST_DataChiusura]]" and "[[ST_DataMaxChiusura]]" part right after Data, so neither
    ''' contains the other.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataChiusura As String
    Public ReadOnly TOKEN_ST_VP_DataChiusura As String
    ''' <summary>
    ''' The reopening trio starts with "[[ST_LoginOperatoreRiapertura]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreRiapertura As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRiapertura As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRiapertura_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRiapertura_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRiapertura_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRiapertura_Descrizione As String
    ''' <summary>
    ''' In the evaluation set the date comes before the operator trio, "[[ST_DataValutazione]]"
    ''' first, the reverse of the closing set above.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataValutazione As String
    Public ReadOnly TOKEN_ST_VP_DataValutazione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreValutazione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreValutazione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreValutazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreValutazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreValutazione_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreValutazione_Descrizione As String
    ''' <summary>
    ''' "[[ST_Valutazione]]" and "[[ST_NoteValutazione]]" differ from the first letter after the
    ''' group code.
    ''' </summary>
    Public ReadOnly TOKEN_ST_Valutazione As String
    Public ReadOnly TOKEN_ST_VP_Valutazione As String
    Public ReadOnly TOKEN_ST_NoteValutazione As String
    Public ReadOnly TOKEN_ST_VP_NoteValutazione As String
    ''' <summary>
    ''' The solution type runs in three levels, each with SID and Descrizione, starting with
    ''' "[[ST_SIDTipoSoluzione1]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDTipoSoluzione1 As String
    Public ReadOnly TOKEN_ST_VP_SIDTipoSoluzione1 As String
    Public ReadOnly TOKEN_ST_DescrizioneTipoSoluzione1 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoSoluzione1 As String
    Public ReadOnly TOKEN_ST_SIDTipoSoluzione2 As String
    Public ReadOnly TOKEN_ST_VP_SIDTipoSoluzione2 As String
    Public ReadOnly TOKEN_ST_DescrizioneTipoSoluzione2 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoSoluzione2 As String
    Public ReadOnly TOKEN_ST_SIDTipoSoluzione3 As String
    Public ReadOnly TOKEN_ST_VP_SIDTipoSoluzione3 As String
    Public ReadOnly TOKEN_ST_DescrizioneTipoSoluzione3 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoSoluzione3 As String
    ''' <summary>
    ''' NoteSoluzione gives "[[ST_NoteSoluzione]]" and its twin.
    ''' </summary>
    Public ReadOnly TOKEN_ST_NoteSoluzione As String
    Public ReadOnly TOKEN_ST_VP_NoteSoluzione As String
    ''' <summary>
    ''' ST flags are named bare Flag1 to Flag3, with no Postazione or Hardware suffix. A name such
    ''' as TOKEN_ST_SIDFlag1Postazione does not exist.
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDFlag1 As String
    ''' <summary>
    ''' The flag number ends the name, so it comes just before the closing separator:
    ''' "[[ST_VP_SIDFlag1]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_VP_SIDFlag1 As String
    Public ReadOnly TOKEN_ST_DescrizioneFlag1 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneFlag1 As String
    Public ReadOnly TOKEN_ST_NoteFlag1 As String
    Public ReadOnly TOKEN_ST_VP_NoteFlag1 As String
    Public ReadOnly TOKEN_ST_SIDFlag2 As String
    Public ReadOnly TOKEN_ST_VP_SIDFlag2 As String
    Public ReadOnly TOKEN_ST_DescrizioneFlag2 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneFlag2 As String
    Public ReadOnly TOKEN_ST_NoteFlag2 As String
    Public ReadOnly TOKEN_ST_VP_NoteFlag2 As String
    Public ReadOnly TOKEN_ST_SIDFlag3 As String
    Public ReadOnly TOKEN_ST_VP_SIDFlag3 As String
    Public ReadOnly TOKEN_ST_DescrizioneFlag3 As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneFlag3 As String
    Public ReadOnly TOKEN_ST_NoteFlag3 As String
    Public ReadOnly TOKEN_ST_VP_NoteFlag3 As String
    ''' <summary>
    ''' The change-tracking values under ST start with "[[ST_LoginOperatoreModifica]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_ST_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_ST_DataModifica As String
    Public ReadOnly TOKEN_ST_VP_DataModifica As String
    ''' <summary>
    ''' ST ends with an Eliminazione set in place of the Creazione set that the other groups have.
    ''' TOKEN_ST_LoginOperatoreCreazione and TOKEN_ST_DataCreazione do not exist.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreEliminazione As String
    ''' <summary>
    ''' The deletion twin is "[[ST_VP_LoginOperatoreEliminazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreEliminazione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreEliminazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreEliminazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreEliminazione_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreEliminazione_Descrizione As String
    ''' <summary>
    ''' "[[ST_DataEliminazione]]" and its twin are the last ST values.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataEliminazione As String
    Public ReadOnly TOKEN_ST_VP_DataEliminazione As String

    'STORICO  POSTAZIONE CONTATTO (STC)
    Public ReadOnly TOKEN_STC_SIDPostazioneContatto As String
    ''' <summary>
    ''' The STC block has 170 fields. It follows ESO, except that SIDPostazioneContatto leads the
    ''' block and there is no SIDPostazioneProprietario pair.
    ''' </summary>
    Public ReadOnly TOKEN_STC_VP_SIDPostazioneContatto As String
    ''' <summary>
    ''' STC values begin "[[STC_", which differs from "[[ST_" at the fifth character. So
    ''' "[[STC_SIDArea]]" cannot be confused with any ST placeholder.
    ''' </summary>
    Public ReadOnly TOKEN_STC_SIDArea As String
    Public ReadOnly TOKEN_STC_VP_SIDArea As String
    Public ReadOnly TOKEN_STC_DescrizioneArea As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneArea As String
    Public ReadOnly TOKEN_STC_SIDSito As String
    Public ReadOnly TOKEN_STC_VP_SIDSito As String
    Public ReadOnly TOKEN_STC_DescrizioneSito As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneSito As String
    Public ReadOnly TOKEN_STC_SIDBuilding As String
    Public ReadOnly TOKEN_STC_VP_SIDBuilding As String
    Public ReadOnly TOKEN_STC_DescrizioneBuilding As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneBuilding As String
    Public ReadOnly TOKEN_STC_SIDPiano As String
    Public ReadOnly TOKEN_STC_VP_SIDPiano As String
    Public ReadOnly TOKEN_STC_DescrizionePiano As String
    Public ReadOnly TOKEN_STC_VP_DescrizionePiano As String
    Public ReadOnly TOKEN_STC_SIDRoom As String
    Public ReadOnly TOKEN_STC_VP_SIDRoom As String
    Public ReadOnly TOKEN_STC_DescrizioneRoom As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneRoom As String
    ''' <summary>
    ''' The type pair gives "[[STC_SIDTipoPostazione]]", declared right after the Room pair.
    ''' </summary>
    Public ReadOnly TOKEN_STC_SIDTipoPostazione As String
    Public ReadOnly TOKEN_STC_VP_SIDTipoPostazione As String
    Public ReadOnly TOKEN_STC_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_STC_MatricolaAziendale As String
    Public ReadOnly TOKEN_STC_VP_MatricolaAziendale As String
    ''' <summary>
    ''' Prefisso exists in STC as "[[STC_Prefisso]]".
    ''' </summary>
    Public ReadOnly TOKEN_STC_Prefisso As String
    Public ReadOnly TOKEN_STC_VP_Prefisso As String
    Public ReadOnly TOKEN_STC_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_STC_VP_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_STC_DescrizionePostazione As String
    Public ReadOnly TOKEN_STC_VP_DescrizionePostazione As String
    Public ReadOnly TOKEN_STC_Ruolo As String
    Public ReadOnly TOKEN_STC_VP_Ruolo As String
    Public ReadOnly TOKEN_STC_DescrizioneEstesaPostazione As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneEstesaPostazione As String
    ''' <summary>
    ''' The associated-login placeholder under STC is "[[STC_LoginUtenteDominioAssociato]]".
    ''' </summary>
    Public ReadOnly TOKEN_STC_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_STC_VP_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_STC_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_STC_VP_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_STC_Telefono As String
    Public ReadOnly TOKEN_STC_VP_Telefono As String
    Public ReadOnly TOKEN_STC_Telefono2 As String
    Public ReadOnly TOKEN_STC_VP_Telefono2 As String
    Public ReadOnly TOKEN_STC_TelefonoMobile As String
    Public ReadOnly TOKEN_STC_VP_TelefonoMobile As String
    Public ReadOnly TOKEN_STC_TelefonoFax As String
    Public ReadOnly TOKEN_STC_VP_TelefonoFax As String
    Public ReadOnly TOKEN_STC_TelefonoAbitazione As String
    Public ReadOnly TOKEN_STC_VP_TelefonoAbitazione As String
    Public ReadOnly TOKEN_STC_TelefonoAbitazione2 As String
    Public ReadOnly TOKEN_STC_VP_TelefonoAbitazione2 As String
    Public ReadOnly TOKEN_STC_EMail As String
    Public ReadOnly TOKEN_STC_VP_EMail As String
    Public ReadOnly TOKEN_STC_Dipartimento As String
    Public ReadOnly TOKEN_STC_VP_Dipartimento As String
    Public ReadOnly TOKEN_STC_NotePostazione As String
    Public ReadOnly TOKEN_STC_VP_NotePostazione As String
    ''' <summary>
    ''' The STC cost-centre values start with "[[STC_SIDCentroCosto]]".
    ''' </summary>
    Public ReadOnly TOKEN_STC_SIDCentroCosto As String
    Public ReadOnly TOKEN_STC_VP_SIDCentroCosto As String
    Public ReadOnly TOKEN_STC_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_STC_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_STC_VP_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_STC_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_STC_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_STC_VP_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_STC_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_STC_AttivaAssistenza As String
    Public ReadOnly TOKEN_STC_VP_AttivaAssistenza As String
    Public ReadOnly TOKEN_STC_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_STC_VP_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_STC_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_STC_VP_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_STC_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_VP_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_VP_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_VP_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_VP_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_VP_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_STC_VP_NoteFornitoreSupporto As String
    ''' <summary>
    ''' The contract placeholders under STC start with "[[STC_SIDContratto]]".
    ''' </summary>
    Public ReadOnly TOKEN_STC_SIDContratto As String
    Public ReadOnly TOKEN_STC_VP_SIDContratto As String
    Public ReadOnly TOKEN_STC_DescrizioneContratto As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneContratto As String
    Public ReadOnly TOKEN_STC_DataScadenzaContratto As String
    Public ReadOnly TOKEN_STC_VP_DataScadenzaContratto As String
    Public ReadOnly TOKEN_STC_NumeroTicketUsati As String
    Public ReadOnly TOKEN_STC_VP_NumeroTicketUsati As String
    Public ReadOnly TOKEN_STC_NumeroTicketMax As String
    Public ReadOnly TOKEN_STC_VP_NumeroTicketMax As String
    Public ReadOnly TOKEN_STC_NumeroTicketResidui As String
    Public ReadOnly TOKEN_STC_VP_NumeroTicketResidui As String
    Public ReadOnly TOKEN_STC_NoteContratto As String
    Public ReadOnly TOKEN_STC_VP_NoteContratto As String
    ''' <summary>
    ''' The à carries into "[[STC_SIDPriorità]]".
    ''' </summary>
    Public ReadOnly TOKEN_STC_SIDPriorità As String
    Public ReadOnly TOKEN_STC_VP_SIDPriorità As String
    Public ReadOnly TOKEN_STC_DescrizionePriorità As String
    Public ReadOnly TOKEN_STC_VP_DescrizionePriorità As String
    Public ReadOnly TOKEN_STC_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_STC_VP_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_STC_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_STC_VP_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_STC_MinutiChiusura As String
    Public ReadOnly TOKEN_STC_VP_MinutiChiusura As String
    Public ReadOnly TOKEN_STC_SIDCopertura As String
    Public ReadOnly TOKEN_STC_VP_SIDCopertura As String
    Public ReadOnly TOKEN_STC_DescrizioneCopertura As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneCopertura As String
    Public ReadOnly TOKEN_STC_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_STC_VP_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_STC_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_STC_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_STC_VP_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_STC_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_STC_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_STC_VP_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_STC_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_STC_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_STC_VP_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_STC_TelefonoGruppoSupporto As String
    Public ReadOnly TOKEN_STC_VP_TelefonoGruppoSupporto As String
    ''' <summary>
    ''' STC flags use the Postazione suffix: "[[STC_SIDFlag1Postazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_STC_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_STC_VP_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_STC_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_STC_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_STC_VP_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_STC_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_STC_VP_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_STC_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_STC_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_STC_VP_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_STC_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_STC_VP_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_STC_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_STC_NoteFlag3Postazione As String
    Public ReadOnly TOKEN_STC_VP_NoteFlag3Postazione As String
    Public ReadOnly TOKEN_STC_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_STC_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_STC_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_STC_DataModifica As String
    Public ReadOnly TOKEN_STC_VP_DataModifica As String
    ''' <summary>
    ''' STC keeps the creation set, so "[[STC_LoginOperatoreCreazione]]" is a real placeholder even
    ''' though ST has none.
    ''' </summary>
    Public ReadOnly TOKEN_STC_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_STC_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_STC_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreCreazione_Descrizione As String
    ''' <summary>
    ''' "[[STC_DataCreazione]]" and its twin are the last STC values.
    ''' </summary>
    Public ReadOnly TOKEN_STC_DataCreazione As String
    Public ReadOnly TOKEN_STC_VP_DataCreazione As String

    'STORICO  ULTIMA CONDIVISIONE  (STS)
    Public ReadOnly TOKEN_STS_SIDPostazioneUltimaCondivisione As String
    ''' <summary>
    ''' STS has no VP_ twins. Its 82 fields are the plain STC names without Prefisso,
    ''' IconaPostazione_Immagine64 and Ruolo, and with SIDPostazioneUltimaCondivisione in place of
    ''' SIDPostazioneContatto.
    ''' </summary>
    Public ReadOnly TOKEN_STS_SIDArea As String
    ''' <summary>
    ''' STS values begin "[[STS_", as in "[[STS_SIDArea]]". No "[[STS_VP_" value is ever produced.
    ''' </summary>
    Public ReadOnly TOKEN_STS_DescrizioneArea As String
    Public ReadOnly TOKEN_STS_SIDSito As String
    Public ReadOnly TOKEN_STS_DescrizioneSito As String
    Public ReadOnly TOKEN_STS_SIDBuilding As String
    Public ReadOnly TOKEN_STS_DescrizioneBuilding As String
    Public ReadOnly TOKEN_STS_SIDPiano As String
    Public ReadOnly TOKEN_STS_DescrizionePiano As String
    Public ReadOnly TOKEN_STS_SIDRoom As String
    Public ReadOnly TOKEN_STS_DescrizioneRoom As String
    Public ReadOnly TOKEN_STS_SIDTipoPostazione As String
    Public ReadOnly TOKEN_STS_DescrizioneTipoPostazione As String
    ''' <summary>
    ''' MatricolaAziendale gives "[[STS_MatricolaAziendale]]", followed directly by
    ''' "[[STS_DescrizionePostazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_STS_MatricolaAziendale As String
    Public ReadOnly TOKEN_STS_DescrizionePostazione As String
    Public ReadOnly TOKEN_STS_DescrizioneEstesaPostazione As String
    ''' <summary>
    ''' The associated-login placeholder under STS is "[[STS_LoginUtenteDominioAssociato]]".
    ''' </summary>
    Public ReadOnly TOKEN_STS_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_STS_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_STS_Telefono As String
    Public ReadOnly TOKEN_STS_Telefono2 As String
    Public ReadOnly TOKEN_STS_TelefonoMobile As String
    Public ReadOnly TOKEN_STS_TelefonoFax As String
    Public ReadOnly TOKEN_STS_TelefonoAbitazione As String
    Public ReadOnly TOKEN_STS_TelefonoAbitazione2 As String
    ''' <summary>
    ''' The user e-mail keeps its capital E: "[[STS_EMail]]".
    ''' </summary>
    Public ReadOnly TOKEN_STS_EMail As String
    Public ReadOnly TOKEN_STS_Dipartimento As String
    Public ReadOnly TOKEN_STS_NotePostazione As String
    ''' <summary>
    ''' The STS cost-centre values start with "[[STS_SIDCentroCosto]]".
    ''' </summary>
    Public ReadOnly TOKEN_STS_SIDCentroCosto As String
    Public ReadOnly TOKEN_STS_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_STS_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_STS_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_STS_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_STS_DescrizioneCentroSubSubCosto As String
    Public ReadOnly TOKEN_STS_AttivaAssistenza As String
    Public ReadOnly TOKEN_STS_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_STS_DataUltimoAggiornamentoAutomatico As String
    ''' <summary>
    ''' The supplier set under STS starts with "[[STS_SIDFornitoreSupporto]]".
    ''' </summary>
    Public ReadOnly TOKEN_STS_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_SIDContratto As String
    Public ReadOnly TOKEN_STS_DescrizioneContratto As String
    Public ReadOnly TOKEN_STS_DataScadenzaContratto As String
    Public ReadOnly TOKEN_STS_NumeroTicketUsati As String
    Public ReadOnly TOKEN_STS_NumeroTicketMax As String
    Public ReadOnly TOKEN_STS_NumeroTicketResidui As String
    Public ReadOnly TOKEN_STS_NoteContratto As String
    ''' <summary>
    ''' The à carries into "[[STS_SIDPriorità]]".
    ''' </summary>
    Public ReadOnly TOKEN_STS_SIDPriorità As String
    Public ReadOnly TOKEN_STS_DescrizionePriorità As String
    Public ReadOnly TOKEN_STS_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_STS_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_STS_MinutiChiusura As String
    Public ReadOnly TOKEN_STS_SIDCopertura As String
    Public ReadOnly TOKEN_STS_DescrizioneCopertura As String
    Public ReadOnly TOKEN_STS_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_STS_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_STS_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_STS_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_STS_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_STS_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_STS_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_STS_TelefonoGruppoSupporto As String
    ''' <summary>
    ''' STS flags end in Postazione: "[[STS_SIDFlag1Postazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_STS_SIDFlag1Postazione As String
    Public ReadOnly TOKEN_STS_DescrizioneFlag1Postazione As String
    Public ReadOnly TOKEN_STS_NoteFlag1Postazione As String
    Public ReadOnly TOKEN_STS_SIDFlag2Postazione As String
    Public ReadOnly TOKEN_STS_DescrizioneFlag2Postazione As String
    Public ReadOnly TOKEN_STS_NoteFlag2Postazione As String
    Public ReadOnly TOKEN_STS_SIDFlag3Postazione As String
    Public ReadOnly TOKEN_STS_DescrizioneFlag3Postazione As String
    Public ReadOnly TOKEN_STS_NoteFlag3Postazione As String
    Public ReadOnly TOKEN_STS_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_STS_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_STS_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_STS_DataModifica As String
    ''' <summary>
    ''' STS has the creation set, starting with "[[STS_LoginOperatoreCreazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_STS_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_STS_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_STS_LoginOperatoreCreazione_Descrizione As String
    ''' <summary>
    ''' This is the last field. Its value is "[[STS_DataCreazione]]".
    ''' </summary>
    Public ReadOnly TOKEN_STS_DataCreazione As String
    ''' <summary>
    ''' Sets the separators and every TOKEN_ field to its absolute token: the field name without
    ''' TOKEN_ between the separators, e.g. "[[GB_SIDOrganizzazione]]". Part 014's OggettoMail reads
    ''' the same names between the same separators when it expands a stored template.
    ''' </summary>
    Public Sub New()
        ' The separators must be set before the loop, because the loop joins them into every
        ' value. If they were still Nothing, the & operator would treat them as empty, and each
        ' field would get its bare name, such as "HO_RAM", with no brackets.
        SEPARATORE_INIZIALE = "[["
        ' The closing separator is what keeps one placeholder from matching inside a longer one.
        ' "[[HO_IMEI]]" cannot appear within "[[HO_IMEI2]]" because "]]" follows IMEI only in the
        ' first.
        SEPARATORE_FINALE = "]]"
        ' The binding flags return public instance fields only. The two Private separator fields
        ' and the Private Const prefixes are left out before any name test. The order GetFields
        ' returns makes no difference, since each field is assigned on its own.
        For Each Campo As System.Reflection.FieldInfo In GetType(MailToken35_Assoluti).GetFields(System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance)
            ' The name test is case-sensitive, so a field named Token_X would be skipped. For a
            ' match, Substring(6) removes TOKEN_: "TOKEN_ST_VP_DataMaxChiusuraStatus" becomes
            ' "[[ST_VP_DataMaxChiusuraStatus]]". SetValue writes to the ReadOnly fields through
            ' reflection, and every TOKEN_ field here is a String, so each value fits its field.
            If Campo.Name.StartsWith("TOKEN_") Then Campo.SetValue(Me, SEPARATORE_INIZIALE & Campo.Name.Substring(6) & SEPARATORE_FINALE)
        Next
    End Sub
End Class

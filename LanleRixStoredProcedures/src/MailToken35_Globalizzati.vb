' Supplies the table that this class's text conversion runs on: the separators, the group
' prefixes, a lazily created MailToken35_Assoluti and a long run of public read-only String fields
' named TOKEN_ plus a group prefix. TestoGlobalizzato and TestoAssoluto cut each separator-framed
' token out of a text and pass it to TokenGemello. TokenGemello walks one object's public instance
' fields by reflection, stops at the first TOKEN_ field whose value equals the token ignoring
' case, and returns the value of the same-named field on the other object. A field acts only
' through its exact name, which pairs it across the two classes, and its value, which the text
' must contain.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Public Class MailToken35_Globalizzati


    ''' <summary>
    ''' Held only in this part of the class and has no initializer, so it is Nothing until some
    ''' member of the class assigns it.
    ''' </summary>
    Private TokenAssoluti As MailToken35_Assoluti


    ''' <summary>
    ''' Neither separator is Const or ReadOnly, so any member of the class can reassign it at
    ''' any time. They are the separators of MailToken35_Assoluti and of part 014's OggettoMail.
    ''' </summary>
    Private SEPARATORE_INIZIALE As String = "[["

    ''' <summary>
    ''' Kept as a separate field from SEPARATORE_INIZIALE, so the opening and closing separators
    ''' can hold different values.
    ''' </summary>
    Private SEPARATORE_FINALE As String = "]]"
    ''' <summary>
    ''' Fields whose names carry VP_ after the group prefix pair with the field of the same name
    ''' without it, for example TOKEN_ES_Note and TOKEN_ES_VP_Note. Not every field has such a
    ''' pair.
    ''' </summary>
    Private Const VP As String = "VP_"

    ''' <summary>
    ''' Group prefixes. Each is Private Const, so it is visible only inside this class,
    ''' including its other partial parts. The compiler substitutes the value at each use, so a
    ''' change takes effect only after a rebuild.
    ''' </summary>
    Private Const GB As String = "GB_"
    ''' <summary>
    ''' TokenGemello filters fields only on the literal "TOKEN_" and never on this or any other
    ''' group prefix, so the group part of a name decides nothing at run time beyond keeping names
    ''' distinct. TOKEN_ES_SIDContratto and TOKEN_ESO_SIDContratto, for example, are two separate
    ''' names, and each pairs only with its own namesake in MailToken35_Assoluti, whatever these
    ''' constants hold.
    ''' </summary>
    Private Const ES As String = "ES_"
    ''' <summary>
    ''' Every prefix ends in an underscore, so none is the start of another. "ES_" and "ESO_"
    ''' differ at the third character, and so do "WS_"/"WSM_" and "HO_"/"HOO_". Keep the
    ''' trailing underscore on any new prefix for the same reason.
    ''' </summary>
    Private Const ESO As String = "ESO_"
    ''' <summary>
    ''' WS and WSM fields share most of their tails, such as Telefono or SIDArea, so the prefix
    ''' alone keeps TOKEN_WS_SIDArea and TOKEN_WSM_SIDArea apart. If two such fields held the same
    ''' text, TokenGemello would return the twin of whichever field GetFields yields first, and
    ''' GetFields does not promise declaration order, so distinct values are what keeps a conversion
    ''' predictable.
    ''' </summary>
    Private Const WS As String = "WS_"
    ''' <summary>
    ''' "WSM_" differs from "WS_" at its third character, just as "ESO_" does from "ES_".
    ''' </summary>
    Private Const WSM As String = "WSM_"
    ''' <summary>
    ''' A prefix constant has no part in the reflection lookup: GetFields with Public and Instance
    ''' never returns a Private Const, and the scan keeps only names starting with TOKEN_. Changing
    ''' this constant cannot change which field a token maps to. Renaming a TOKEN_HO_ field can,
    ''' because its twin in MailToken35_Assoluti is found only through the identical name.
    ''' </summary>
    Private Const HO As String = "HO_"
    ''' <summary>
    ''' "HOO_" and "HO_" name separate field groups. The hardware fields use HO, and the HOO
    ''' fields have the same shape as the workstation groups.
    ''' </summary>
    Private Const HOO As String = "HOO_"

    ''' <summary>
    ''' "ST_" is not the start of "STC_" or "STS_", because the third character is "_" in one
    ''' and a letter in the others.
    ''' </summary>
    Private Const ST As String = "ST_"
    ''' <summary>
    ''' Only the value decides a match, so a token in the text must equal a field's value in full,
    ''' separators included, with letter case ignored under ordinal rules. A partial match, a prefix
    ''' match or a match on the text between the markers never counts, for STC fields as for any
    ''' other group.
    ''' </summary>
    Private Const STC As String = "STC_"
    ''' <summary>
    ''' Every token lookup calls GetFields afresh and walks the public instance field list until a
    ''' value matches. Each field added to any group, STS included, therefore lengthens the scan for
    ''' every closed token in every text converted by TestoGlobalizzato or TestoAssoluto, and a
    ''' token with no match costs a full pass before it is returned unchanged.
    ''' </summary>
    Private Const STS As String = "STS_"

    '************************************************************
    '* Token Organizzazione
    '************************************************************
    Public ReadOnly TOKEN_GB_SIDOrganizzazione As String
    ''' <summary>
    ''' The organization group has only these two fields and neither has a VP_ twin. They are
    ''' Public ReadOnly fields, not properties. Callers read them directly, so turning one into
    ''' a property is a binary-breaking change for compiled callers. A ReadOnly field can be set
    ''' only in its declaration or in a constructor of this class, and that includes a
    ''' constructor in another partial part. A field left unset stays Nothing.
    ''' </summary>
    Public ReadOnly TOKEN_GB_DescrizioneOrganizzazione As String

    '************************************************************
    '* Token EnterpriseService
    '************************************************************
    Public ReadOnly TOKEN_ES_SIDGruppoDiServizi As String
    ''' <summary>
    ''' In the ES group every field is followed at once by its VP_ twin. A field added here
    ''' should keep that pairing so the two lists stay in step.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDGruppoDiServizi As String
    ''' <summary>
    ''' To be found by TestoAssoluto, a field's value must begin with SEPARATORE_INIZIALE and end
    ''' with SEPARATORE_FINALE, because the scanner only ever passes a buffer framed by both.
    ''' Tracing "x[[A]]y" with the default markers: "x" is copied, "[[" opens a buffer, "A" is
    ''' added, "]]" closes it as "[[A]]" and that whole string is compared with each field value;
    ''' "y" is then copied as the last character.
    ''' </summary>
    Public ReadOnly TOKEN_ES_DescrizioneGruppoDiServizi As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneGruppoDiServizi As String

    ''' <summary>
    ''' The text between the markers in a value must not contain the closing separator, since the
    ''' scanner closes a token at the first "]]" it meets. With "[[A]]B]]" the compared string is
    ''' "[[A]]", then "B" and the stray "]]" are copied as plain text. It must not contain the
    ''' opening separator either, which would flush the buffer and start a fresh one.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_SIDServizioEnterprise As String
    ''' <summary>
    ''' Fields whose names end in _Immagine64 sit next to the field they belong to and share its
    ''' base name. This pattern repeats in every group.
    ''' </summary>
    Public ReadOnly TOKEN_ES_IconaServizioEnterprise_Immagine64 As String
    ''' <summary>
    ''' Fields ending in _Immagine64 are matched and converted exactly like any other TOKEN_ field;
    ''' the lookup neither decodes nor checks their contents. The converted text receives the twin's
    ''' stored value verbatim, whatever it holds, and the scanner does not look inside it again.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_IconaServizioEnterprise_Immagine64 As String
    Public ReadOnly TOKEN_ES_DescrizioneServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneServizioEnterprise As String
    Public ReadOnly TOKEN_ES_DescrizioneEstesaServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneEstesaServizioEnterprise As String
    Public ReadOnly TOKEN_ES_AttivaAssistenza As String
    ''' <summary>
    ''' A VP_ field here is paired by TokenGemello with TOKEN_ES_VP_AttivaAssistenza in
    ''' MailToken35_Assoluti, not with the plain TOKEN_ES_AttivaAssistenza, because the twin is
    ''' looked up by the whole name. The link between a plain field and its VP_ neighbour in this
    ''' class plays no part in conversion.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_AttivaAssistenza As String
    ''' <summary>
    ''' Matching ignores case under ordinal rules, so a text holding this field's value in different
    ''' letter case still converts, and the output carries the twin's own spelling rather than the
    ''' input's. Two fields whose values differ only in case would collide, and the one returned
    ''' first by GetFields would win for both.
    ''' </summary>
    Public ReadOnly TOKEN_ES_Health As String
    Public ReadOnly TOKEN_ES_VP_Health As String
    Public ReadOnly TOKEN_ES_HealthThreshold As String
    Public ReadOnly TOKEN_ES_VP_HealthThreshold As String
    Public ReadOnly TOKEN_ES_HealthDescription As String
    Public ReadOnly TOKEN_ES_VP_HealthDescription As String

    ''' <summary>
    ''' The cost centre appears at three levels: CentroCosto, CentroSubCosto and
    ''' CentroSubSubCosto. Each level has a SID and a Descrizione field. The same three-level
    ''' block, with the same names, repeats in the ESO, WS, WSM, HO, HOO, STC and STS groups.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDCentroCosto As String
    ''' <summary>
    ''' The separators are per-instance fields read on every scan, while these values are compared
    ''' as they are. If one instance's SEPARATORE_INIZIALE were changed, its scanner would build
    ''' tokens with the new marker, and values written with the old markers would stop matching on
    ''' that instance only.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDCentroCosto As String
    Public ReadOnly TOKEN_ES_DescrizioneCentroCosto As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneCentroCosto As String

    ''' <summary>
    ''' The converted text is built by appending the twin's value and then moving on through the
    ''' input, so a twin value that itself contains separators is not scanned again. One pass of
    ''' TestoGlobalizzato or TestoAssoluto expands each token at most once, and nested replacement
    ''' never happens.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_ES_VP_SIDCentroSubCosto As String
    Public ReadOnly TOKEN_ES_DescrizioneCentroSubCosto As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneCentroSubCosto As String

    Public ReadOnly TOKEN_ES_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_ES_VP_SIDCentroSubSubCosto As String
    Public ReadOnly TOKEN_ES_DescrizioneCentroSubSubCosto As String
    ''' <summary>
    ''' Adjacent markers still form a token that is looked up. For "[[]]" the scanner opens a buffer
    ''' at the first pair, meets "]]" at the third character and passes "[[]]" to TokenGemello, so a
    ''' field holding exactly the two markers would match it.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_DescrizioneCentroSubSubCosto As String

    ''' <summary>
    ''' This supplier block uses the same seven names in each group: SID, Descrizione,
    ''' Indirizzo, Telefono, eMail, SitoWeb and Note. Renaming one without the others breaks the
    ''' parallel between groups.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDFornitoreSupporto As String
    ''' <summary>
    ''' If MailToken35_Assoluti has no public instance field with this exact name, or that field is
    ''' Nothing, TokenGemello does not stop: it keeps scanning, and another TOKEN_ field with the
    ''' same value may still supply a twin. Only when none does is the token returned as written.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_TelefonoFornitoreSupporto As String
    ''' <summary>
    ''' GetField matches names with case, so eMail in this name and EMail in the workstation groups
    ''' are different spellings, and each twin in MailToken35_Assoluti must repeat the exact letter
    ''' case used here. Visual Basic's case-blind binding of identifiers does not extend to this
    ''' reflection lookup.
    ''' </summary>
    Public ReadOnly TOKEN_ES_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_NoteFornitoreSupporto As String
    Public ReadOnly TOKEN_ES_VP_NoteFornitoreSupporto As String

    ''' <summary>
    ''' The contract block pairs NumeroTicketUsati, NumeroTicketMax and NumeroTicketResidui as
    ''' three separate tokens. Nothing in this class computes one from the others.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDContratto As String
    ''' <summary>
    ''' Conversion runs both ways only while values stay unique. TestoGlobalizzato searches
    ''' MailToken35_Assoluti's values and TestoAssoluto searches this class's values, so if the
    ''' globalized value of TOKEN_ES_VP_SIDContratto equalled another field's, converting back could
    ''' land on the other field's absolute text.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDContratto As String
    Public ReadOnly TOKEN_ES_DescrizioneContratto As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneContratto As String
    Public ReadOnly TOKEN_ES_DataScadenzaContratto As String
    Public ReadOnly TOKEN_ES_VP_DataScadenzaContratto As String
    ''' <summary>
    ''' A field that is Nothing never matches, because the token passed to TokenGemello always holds
    ''' at least both separators and so is never Nothing; String.Equals then returns False and the
    ''' scan moves past it without error.
    ''' </summary>
    Public ReadOnly TOKEN_ES_NumeroTicketUsati As String
    Public ReadOnly TOKEN_ES_VP_NumeroTicketUsati As String
    Public ReadOnly TOKEN_ES_NumeroTicketMax As String
    Public ReadOnly TOKEN_ES_VP_NumeroTicketMax As String
    Public ReadOnly TOKEN_ES_NumeroTicketResidui As String
    Public ReadOnly TOKEN_ES_VP_NumeroTicketResidui As String
    Public ReadOnly TOKEN_ES_NoteContratto As String
    Public ReadOnly TOKEN_ES_VP_NoteContratto As String

    ''' <summary>
    ''' These names contain "à". VB compares identifiers without regard to case but does not
    ''' ignore accents, so callers must write exactly the same character. The source file
    ''' encoding must keep it as well.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDPriorità As String
    ''' <summary>
    ''' GetField compares names ordinally, so the "à" in this name and in its twin must be the same
    ''' sequence of characters. A precomposed letter on one side and a base letter with a combining
    ''' accent on the other would leave the pair unmatched and the token unconverted.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDPriorità As String
    Public ReadOnly TOKEN_ES_DescrizionePriorità As String
    Public ReadOnly TOKEN_ES_VP_DescrizionePriorità As String
    ''' <summary>
    ''' The three Minuti fields repeat under the same names in every group that carries a
    ''' priority block.
    ''' </summary>
    Public ReadOnly TOKEN_ES_MinutiPrimaAssegnazione As String
    ''' <summary>
    ''' The lookup keys on the value alone, never on the token's position in a text or on the tokens
    ''' around it, so the three Minuti fields convert independently and a text may use any of them,
    ''' in any order, any number of times.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_ES_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_ES_VP_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_ES_MinutiChiusura As String
    Public ReadOnly TOKEN_ES_VP_MinutiChiusura As String

    ''' <summary>
    ''' The field must stay Public and non-Shared to take part: TokenGemello asks GetFields for
    ''' Public and Instance members only, so a Friend, Private or Shared declaration would drop it
    ''' from the scan and its token would pass through both conversions unchanged.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDCopertura As String
    Public ReadOnly TOKEN_ES_VP_SIDCopertura As String
    Public ReadOnly TOKEN_ES_DescrizioneCopertura As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneCopertura As String

    ''' <summary>
    ''' Support group types are numbered 1 and 2, each with a SID and a Descrizione. The group
    ''' itself adds eMail and Telefono. The same block repeats in ESO, WS, WSM, HO, HOO, ST, STC
    ''' and STS.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDTipoGruppoSupporto1 As String
    ''' <summary>
    ''' TryCast to String is applied to each value before comparing, so every field in the table
    ''' must stay of type String. A field of another type yields Nothing from TryCast and never
    ''' matches as a source, though as a twin its value would still be turned into text by CStr.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ES_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_ES_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ES_VP_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ES_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneTipoGruppoSupporto2 As String
    ''' <summary>
    ''' Renaming a field here without renaming its twin in MailToken35_Assoluti breaks the pair
    ''' without any error: TestoGlobalizzato finds the absolute field but no same-named field here,
    ''' TestoAssoluto finds this field but no twin, and in both directions the token comes out
    ''' unchanged.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_ES_VP_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_ES_DescrizioneGruppoSupporto As String
    ''' <summary>
    ''' An opened token that never closes is copied rather than looked up. For "[[X" the buffer "[["
    ''' is still open when the last character arrives, so it is appended ahead of "X" and the output
    ''' equals the input.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_ES_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_ES_VP_eMailGruppoSupporto As String
    Public ReadOnly TOKEN_ES_TelefonoGruppoSupporto As String
    Public ReadOnly TOKEN_ES_VP_TelefonoGruppoSupporto As String

    ''' <summary>
    ''' The flag names end in ServizioEnterprise here, in Postazione in the workstation-shaped
    ''' groups, in Hardware in HO, and with no suffix in ST. Use the suffix that belongs to the
    ''' group when adding a flag.
    ''' </summary>
    Public ReadOnly TOKEN_ES_SIDFlag1ServizioEnterprise As String
    ''' <summary>
    ''' ReadOnly restricts only assignment in code: FieldInfo.GetValue reads these fields by
    ''' reflection like any other, so ReadOnly does not hide them from TokenGemello, and the value a
    ''' constructor stores is exactly what the lookup compares and returns.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDFlag1ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_DescrizioneFlag1ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_DescrizioneFlag1ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_NoteFlag1ServizioEnterprise As String
    Public ReadOnly TOKEN_ES_VP_NoteFlag1ServizioEnterprise As String
    ''' <summary>
    ''' Flag1, Flag2 and Flag3 are just distinct strings to the lookup; nothing loops over the
    ''' numbers. A further flag would need its own field here, a same-named field in
    ''' MailToken35_Assoluti and a non-Nothing value in each before its token converted.
    ''' </summary>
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
    ''' TOKEN_ES_Note is the general note for the enterprise service. It is separate from the
    ''' supplier, contract and flag notes above.
    ''' </summary>
    Public ReadOnly TOKEN_ES_Note As String
    ''' <summary>
    ''' An unknown token such as "[[ZZ]]" is returned exactly as written, markers and case
    ''' unchanged, by both TestoGlobalizzato and TestoAssoluto, and the text around it passes
    ''' through too. An unrecognised token therefore neither raises an error nor disappears from the
    ''' output.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_Note As String

    ''' <summary>
    ''' Audit block. Each operator login is followed by _Immagine64 and _Descrizione siblings,
    ''' and then by the matching Data field. The same block repeats in ESO, WS, WSM, HO, HOO, ST
    ''' and STC, and in STS without VP_ twins.
    ''' </summary>
    Public ReadOnly TOKEN_ES_LoginOperatoreModifica As String
    ''' <summary>
    ''' A trailing open token is kept as plain text. For "a[[VP" with the default markers, "a" is
    ''' copied, "[[" opens the buffer, "V" is added, and at the last position the buffer "[[V" is
    ''' appended before "P", so the output is "a[[VP" and no lookup runs.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_ES_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_ES_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreModifica_Descrizione As String
    ''' <summary>
    ''' When a second opening marker arrives before a close, the first buffer is flushed as plain
    ''' text and only the later token is looked up. "[[A[[B]]" yields "[[A" followed by the
    ''' conversion of "[[B]]".
    ''' </summary>
    Public ReadOnly TOKEN_ES_DataModifica As String
    Public ReadOnly TOKEN_ES_VP_DataModifica As String
    ''' <summary>
    ''' A closing marker outside a token is copied and its second character skipped, so "a]]b" comes
    ''' out unchanged; only a closing marker met while a token is open triggers a lookup.
    ''' </summary>
    Public ReadOnly TOKEN_ES_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_ES_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_ES_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_ES_DataCreazione As String
    Public ReadOnly TOKEN_ES_VP_DataCreazione As String

    '************************************************************
    '* Token EnterpriseServicePostazione
    '************************************************************

    Public ReadOnly TOKEN_ESO_SIDArea As String
    ''' <summary>
    ''' Despite the ESO prefix, this group has the workstation shape. Its location, contact,
    ''' cost-centre, support and Flag*Postazione fields match the WS, WSM, HOO and STC groups.
    ''' It has no leading SID field of its own.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_VP_SIDArea As String
    ''' <summary>
    ''' ESO fields are separate members from their WS, WSM, HOO and STC namesakes even where the
    ''' tail is identical. The lookup treats each as its own candidate, and a token matches this
    ''' field only if it equals this field's own value.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_DescrizioneArea As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneArea As String
    ''' <summary>
    ''' Because the first matching field ends the scan, giving fields of two groups the same value
    ''' makes only one of their twins reachable. Which one depends on the order GetFields returns,
    ''' not on which group the text's author had in mind.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDSito As String
    Public ReadOnly TOKEN_ESO_VP_SIDSito As String
    Public ReadOnly TOKEN_ESO_DescrizioneSito As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneSito As String
    Public ReadOnly TOKEN_ESO_SIDBuilding As String
    Public ReadOnly TOKEN_ESO_VP_SIDBuilding As String
    Public ReadOnly TOKEN_ESO_DescrizioneBuilding As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneBuilding As String
    ''' <summary>
    ''' The location goes Area, Sito, Building, Piano, Room. Each level has a SID and a
    ''' Descrizione, and this order is the same in all the workstation-shaped groups.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDPiano As String
    ''' <summary>
    ''' A value that differs from the token only by surrounding spaces does not match: String.Equals
    ''' ignores case but nothing else, and the scanner keeps every character between the markers, so
    ''' "[[ X]]" and "[[X]]" are different tokens.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_VP_SIDPiano As String
    Public ReadOnly TOKEN_ESO_DescrizionePiano As String
    Public ReadOnly TOKEN_ESO_VP_DescrizionePiano As String
    Public ReadOnly TOKEN_ESO_SIDRoom As String
    Public ReadOnly TOKEN_ESO_VP_SIDRoom As String
    Public ReadOnly TOKEN_ESO_DescrizioneRoom As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneRoom As String
    ''' <summary>
    ''' SIDPostazioneProprietario appears in ESO, WS, WSM and HOO. It does not appear in STC or
    ''' STS.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDPostazioneProprietario As String
    ''' <summary>
    ''' Whether a workstation-shaped group declares SIDPostazioneProprietario matters only for that
    ''' group's own name: a token equal to this field's value converts to
    ''' TOKEN_ESO_SIDPostazioneProprietario's twin alone, and adding or removing the field in one
    ''' group leaves the other groups' conversions untouched.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_VP_SIDPostazioneProprietario As String
    Public ReadOnly TOKEN_ESO_SIDTipoPostazione As String
    Public ReadOnly TOKEN_ESO_VP_SIDTipoPostazione As String
    Public ReadOnly TOKEN_ESO_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_ESO_MatricolaAziendale As String
    Public ReadOnly TOKEN_ESO_VP_MatricolaAziendale As String
    Public ReadOnly TOKEN_ESO_Prefisso As String
    Public ReadOnly TOKEN_ESO_VP_Prefisso As String
    Public ReadOnly TOKEN_ESO_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_ESO_VP_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_ESO_DescrizionePostazione As String
    Public ReadOnly TOKEN_ESO_VP_DescrizionePostazione As String
    ''' <summary>
    ''' Here ImmagineUtente comes before Ruolo. In WS, WSM and HOO it comes after
    ''' LoginUtenteDominioAssociato. Declaration order has no effect on the names, so the two
    ''' layouts are interchangeable.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_ESO_VP_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_ESO_Ruolo As String
    Public ReadOnly TOKEN_ESO_VP_Ruolo As String
    Public ReadOnly TOKEN_ESO_DescrizioneEstesaPostazione As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneEstesaPostazione As String
    ''' <summary>
    ''' The twin's value replaces the whole token, markers included, in the output. Whatever
    ''' MailToken35_Assoluti holds under this name is written as it stands, so if that value carries
    ''' no markers the converted text carries none at that spot.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_ESO_VP_LoginUtenteDominioAssociato As String
    ''' <summary>
    ''' The six phone fields (Telefono, Telefono2, TelefonoMobile, TelefonoFax,
    ''' TelefonoAbitazione and TelefonoAbitazione2) repeat under the same names in every
    ''' workstation-shaped group.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_Telefono As String
    ''' <summary>
    ''' The six phone fields are six unrelated entries to the lookup. A name that begins another,
    ''' such as Telefono inside TelefonoMobile, has no effect, because GetField takes the full name
    ''' and the comparison takes the full value.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_VP_Telefono As String
    Public ReadOnly TOKEN_ESO_Telefono2 As String
    Public ReadOnly TOKEN_ESO_VP_Telefono2 As String
    Public ReadOnly TOKEN_ESO_TelefonoMobile As String
    Public ReadOnly TOKEN_ESO_VP_TelefonoMobile As String
    Public ReadOnly TOKEN_ESO_TelefonoFax As String
    Public ReadOnly TOKEN_ESO_VP_TelefonoFax As String
    Public ReadOnly TOKEN_ESO_TelefonoAbitazione As String
    Public ReadOnly TOKEN_ESO_VP_TelefonoAbitazione As String
    Public ReadOnly TOKEN_ESO_TelefonoAbitazione2 As String
    Public ReadOnly TOKEN_ESO_VP_TelefonoAbitazione2 As String
    ''' <summary>
    ''' EMail is capitalised differently here from eMailFornitoreSupporto and eMailGruppoSupporto in
    ''' the same group. Both spellings compile, but GetField finds the twin case-sensitively, so
    ''' MailToken35_Assoluti must use EMail here and eMail there exactly.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_EMail As String
    Public ReadOnly TOKEN_ESO_VP_EMail As String
    Public ReadOnly TOKEN_ESO_Dipartimento As String
    Public ReadOnly TOKEN_ESO_VP_Dipartimento As String
    Public ReadOnly TOKEN_ESO_NotePostazione As String
    Public ReadOnly TOKEN_ESO_VP_NotePostazione As String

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
    ''' AttivaAssistenza, AttivaAggiornamentoAutomatico and DataUltimoAggiornamentoAutomatico
    ''' follow the third cost-centre level in every workstation-shaped group.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_AttivaAssistenza As String
    Public ReadOnly TOKEN_ESO_VP_AttivaAssistenza As String

    ''' <summary>
    ''' TokenAssoluti is created the first time either conversion meets a closed token, so a text
    ''' with no closed token never builds it. After that the same instance is reused, and its field
    ''' values are read through GetValue on each lookup.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_ESO_VP_AttivaAggiornamentoAutomatico As String

    Public ReadOnly TOKEN_ESO_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_ESO_VP_DataUltimoAggiornamentoAutomatico As String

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
    ''' A text is converted left to right in one pass. For "[[A]][[B]]" the scan closes "[[A]]",
    ''' clears the buffer, opens again at the next pair and closes "[[B]]", so each token is
    ''' compared on its own and a value spanning both can never match.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_SIDContratto As String
    Public ReadOnly TOKEN_ESO_VP_SIDContratto As String
    Public ReadOnly TOKEN_ESO_DescrizioneContratto As String
    Public ReadOnly TOKEN_ESO_VP_DescrizioneContratto As String
    Public ReadOnly TOKEN_ESO_DataScadenzaContratto As String
    Public ReadOnly TOKEN_ESO_VP_DataScadenzaContratto As String
    Public ReadOnly TOKEN_ESO_NumeroTicketUsati As String
    Public ReadOnly TOKEN_ESO_VP_NumeroTicketUsati As String
    Public ReadOnly TOKEN_ESO_NumeroTicketMax As String
    Public ReadOnly TOKEN_ESO_VP_NumeroTicketMax As String
    Public ReadOnly TOKEN_ESO_NumeroTicketResidui As String
    Public ReadOnly TOKEN_ESO_VP_NumeroTicketResidui As String
    Public ReadOnly TOKEN_ESO_NoteContratto As String
    ''' <summary>
    ''' The round trip restores the stored spelling, not the input's. A token typed in different
    ''' case converts forward to the twin's value, and converting that back yields the absolute
    ''' class's own value for this name, so the original letter case is lost.
    ''' </summary>
    Public ReadOnly TOKEN_ESO_VP_NoteContratto As String
    Public ReadOnly TOKEN_ESO_SIDPriorità As String
    Public ReadOnly TOKEN_ESO_VP_SIDPriorità As String
    Public ReadOnly TOKEN_ESO_DescrizionePriorità As String
    Public ReadOnly TOKEN_ESO_VP_DescrizionePriorità As String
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
    ''' Flag*Postazione names recur across groups under different prefixes. Only exact names pair,
    ''' so a field moved from one group to another must be renamed in both classes together, or its
    ''' tokens stop converting.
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
    ''' The lookup never relates a login to its _Descrizione, _Immagine64 or Data sibling; each
    ''' converts on its own value, and a text may carry any one of them without the others.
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
    Public ReadOnly TOKEN_ESO_DataCreazione As String
    Public ReadOnly TOKEN_ESO_VP_DataCreazione As String

    '************************************************************
    '* Token WorkstationService
    '************************************************************

    Public ReadOnly TOKEN_WS_SIDPostazione As String
    ''' <summary>
    ''' The WS group opens with SIDPostazione and its VP_ twin. After that it follows the same
    ''' field list as ESO.
    ''' </summary>
    Public ReadOnly TOKEN_WS_VP_SIDPostazione As String
    ''' <summary>
    ''' TOKEN_WS_SIDArea and TOKEN_ESO_SIDArea are both scanned on every lookup. If their values
    ''' were equal, a token written for one group could return the other group's twin, so per-group
    ''' distinct values are what keep the groups apart at run time.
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
    ''' Field names that start with TOKEN_ are the only gate; a public String field without that
    ''' prefix would be ignored even if its value matched a token, so any new field that should
    ''' convert must keep the TOKEN_ start.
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
    Public ReadOnly TOKEN_WS_EMail As String
    Public ReadOnly TOKEN_WS_VP_EMail As String
    Public ReadOnly TOKEN_WS_Dipartimento As String
    Public ReadOnly TOKEN_WS_VP_Dipartimento As String
    Public ReadOnly TOKEN_WS_NotePostazione As String
    Public ReadOnly TOKEN_WS_VP_NotePostazione As String

    ''' <summary>
    ''' The three cost-centre levels convert independently. Nothing in the lookup links
    ''' SIDCentroSubCosto to its parent level, so a text may name a lower level without the upper
    ''' ones and each is replaced on its own.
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
    Public ReadOnly TOKEN_WS_AttivaAssistenza As String
    Public ReadOnly TOKEN_WS_VP_AttivaAssistenza As String
    Public ReadOnly TOKEN_WS_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WS_VP_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WS_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_WS_VP_DataUltimoAggiornamentoAutomatico As String
    ''' <summary>
    ''' Supplier tokens are matched on full equality, so the value of a field such as
    ''' TOKEN_WS_DescrizioneFornitoreSupporto is never found inside a longer token; a text must
    ''' carry exactly the framed value for the replacement to happen.
    ''' </summary>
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

    ''' <summary>
    ''' Type 1 and type 2 fields differ only by their final digit, and GetField needs the whole
    ''' name, so SIDTipoGruppoSupporto1 never pairs with a twin ending in 2. Each must exist under
    ''' its exact name in MailToken35_Assoluti.
    ''' </summary>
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
    ''' Each closed token in a text triggers its own reflection pass. A template using every WS
    ''' audit token converts with one scan per token, so the cost grows with both the number of
    ''' tokens in the text and the number of TOKEN_ fields.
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
    Public ReadOnly TOKEN_WS_DataCreazione As String
    Public ReadOnly TOKEN_WS_VP_DataCreazione As String

    '************************************************************
    '* Token WorkstationServiceManager
    '************************************************************

    Public ReadOnly TOKEN_WSM_SIDPostazioneManager As String
    ''' <summary>
    ''' The WSM group opens with SIDPostazioneManager. The rest of its list matches WS name for
    ''' name, with WSM_ in place of WS_.
    ''' </summary>
    Public ReadOnly TOKEN_WSM_VP_SIDPostazioneManager As String
    ''' <summary>
    ''' WS and WSM names share every tail, and only the M in the prefix separates them. Dropping it
    ''' in a rename would give this field the same name as a WS field, a duplicate declaration the
    ''' compiler rejects, so that clash cannot reach run time.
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
    ''' The scan includes every group on each lookup, so a WSM token is compared against WS, HO, ST
    ''' and all other fields as well. Only value equality narrows it down, not the group the text
    ''' was written for.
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
    Public ReadOnly TOKEN_WSM_EMail As String
    Public ReadOnly TOKEN_WSM_VP_EMail As String
    Public ReadOnly TOKEN_WSM_Dipartimento As String
    Public ReadOnly TOKEN_WSM_VP_Dipartimento As String
    Public ReadOnly TOKEN_WSM_NotePostazione As String
    Public ReadOnly TOKEN_WSM_VP_NotePostazione As String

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
    ''' A contract token converts the same way in both directions except for which side is searched:
    ''' TestoGlobalizzato compares against MailToken35_Assoluti and returns this field's value,
    ''' TestoAssoluto compares against this field and returns the absolute one.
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
    ''' A text of one character goes straight to the last-character branch and is copied. A lone "["
    ''' therefore passes through, no lookup runs, and TokenAssoluti is not created.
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
    Public ReadOnly TOKEN_WSM_DataCreazione As String
    Public ReadOnly TOKEN_WSM_VP_DataCreazione As String

    '************************************************************
    '* Token Hardware
    '************************************************************

    Public ReadOnly TOKEN_HO_SIDHardware As String
    ''' <summary>
    ''' Hardware fields. This group has its own layout, with network, type, manufacturer, model,
    ''' purchase and hardware-detail fields. It shares the cost-centre, support, contract,
    ''' priority and audit blocks with the other groups.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_SIDHardware As String
    ''' <summary>
    ''' Hardware fields follow the same pairing rule as every other group even though their layout
    ''' is their own: a twin must exist in MailToken35_Assoluti under the exact name of each field
    ''' here, or the token is left as written.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DominioWorkgroup As String
    Public ReadOnly TOKEN_HO_VP_DominioWorkgroup As String
    ''' <summary>
    ''' Letter case inside a name matters to GetField, so NetBIOS must carry the same capitals in
    ''' the twin's name. The value comparison, by contrast, ignores case.
    ''' </summary>
    Public ReadOnly TOKEN_HO_NomeNetBIOS As String
    Public ReadOnly TOKEN_HO_VP_NomeNetBIOS As String

    Public ReadOnly TOKEN_HO_SIDTipoHardware As String
    Public ReadOnly TOKEN_HO_VP_SIDTipoHardware As String
    Public ReadOnly TOKEN_HO_DescrizioneTipoHardware As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneTipoHardware As String
    ''' <summary>
    ''' The icon here is named IconaOggettoHardware. The workstation groups use IconaPostazione
    ''' and ST uses IconaOggetto.
    ''' </summary>
    Public ReadOnly TOKEN_HO_IconaOggettoHardware_Immagine64 As String
    Public ReadOnly TOKEN_HO_VP_IconaOggettoHardware_Immagine64 As String

    ''' <summary>
    ''' Manufacturer and model each have a SID and a Descrizione. The detected counterparts,
    ''' DescrizioneProduttoreRilevata and DescrizioneModelloRilevata, are separate fields
    ''' further down.
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDProduttoreHardware As String
    ''' <summary>
    ''' The manufacturer SID ends in ProduttoreHardware while its description ends in plain
    ''' Produttore. Only exact names matter to the lookup, so the twin of each must keep that same
    ''' difference.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_SIDProduttoreHardware As String
    Public ReadOnly TOKEN_HO_DescrizioneProduttore As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneProduttore As String
    Public ReadOnly TOKEN_HO_SIDModelloHardware As String
    Public ReadOnly TOKEN_HO_VP_SIDModelloHardware As String
    Public ReadOnly TOKEN_HO_DescrizioneModello As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneModello As String
    Public ReadOnly TOKEN_HO_PartNumber As String
    Public ReadOnly TOKEN_HO_VP_PartNumber As String
    Public ReadOnly TOKEN_HO_NoteModello As String
    Public ReadOnly TOKEN_HO_VP_NoteModello As String

    ''' <summary>
    ''' Two inheritance flags come before the cost-centre block they relate to by name. Each is
    ''' its own token with a VP_ twin.
    ''' </summary>
    Public ReadOnly TOKEN_HO_EreditaProprietarioDaPostazione As String
    ''' <summary>
    ''' These flags are text like every other token field: the lookup compares strings only, and it
    ''' never reads them as True or False or acts on them when converting.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_EreditaProprietarioDaPostazione As String
    Public ReadOnly TOKEN_HO_EreditaCentriCostoDaProprietario As String
    Public ReadOnly TOKEN_HO_VP_EreditaCentriCostoDaProprietario As String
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
    ''' Support and purchase supplier names end in different words, FornitoreSupporto and
    ''' FornitoreAcquisto, so they never share a name; each converts only to the twin with its own
    ''' full name.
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
    ''' The purchase supplier is a separate block from the support supplier. Its order is
    ''' Telefono, eMail, Indirizzo, SitoWeb and Note, which differs from the support block's
    ''' Indirizzo, Telefono, eMail order.
    ''' </summary>
    Public ReadOnly TOKEN_HO_SIDFornitoreAcquisto As String
    ''' <summary>
    ''' The different field order in this block has no effect on conversion, because GetField finds
    ''' each twin by name and the scan stops at the first equal value, never at a position.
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
    ''' The delivery note number and date are two independent tokens.
    ''' </summary>
    Public ReadOnly TOKEN_HO_NumeroBolla As String
    Public ReadOnly TOKEN_HO_VP_NumeroBolla As String
    Public ReadOnly TOKEN_HO_DataBolla As String
    Public ReadOnly TOKEN_HO_VP_DataBolla As String

    ''' <summary>
    ''' Start date, duration in months and expiry date are three separate tokens. Nothing in
    ''' this class derives one from the others.
    ''' </summary>
    Public ReadOnly TOKEN_HO_DataDecorrenzaGaranzia As String
    ''' <summary>
    ''' Date and number tokens convert as plain strings: the lookup neither parses nor formats them,
    ''' so the twin's text appears exactly as MailToken35_Assoluti holds it.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_DataDecorrenzaGaranzia As String
    Public ReadOnly TOKEN_HO_DurataGaranziaMesi As String
    Public ReadOnly TOKEN_HO_VP_DurataGaranziaMesi As String
    Public ReadOnly TOKEN_HO_DataScadenzaGaranzia As String
    Public ReadOnly TOKEN_HO_VP_DataScadenzaGaranzia As String

    Public ReadOnly TOKEN_HO_DescrizioneHardware As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneHardware As String
    Public ReadOnly TOKEN_HO_DescrizioneEstesaHardware As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneEstesaHardware As String
    Public ReadOnly TOKEN_HO_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_HO_VP_DataUltimoAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_HO_DataUltimaLogin As String
    Public ReadOnly TOKEN_HO_VP_DataUltimaLogin As String
    Public ReadOnly TOKEN_HO_LoginUtente As String
    Public ReadOnly TOKEN_HO_VP_LoginUtente As String
    Public ReadOnly TOKEN_HO_NomeUtente As String
    Public ReadOnly TOKEN_HO_VP_NomeUtente As String
    Public ReadOnly TOKEN_HO_AttivaAssistenza As String
    Public ReadOnly TOKEN_HO_VP_AttivaAssistenza As String
    Public ReadOnly TOKEN_HO_AttivaAggiornamentoAutomatico As String
    Public ReadOnly TOKEN_HO_VP_AttivaAggiornamentoAutomatico As String
    ''' <summary>
    ''' The operating system is described by four separate fields: name, version, service pack
    ''' and language.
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
    ''' Short names such as RAM work as well as long ones, since names are compared in full;
    ''' TOKEN_HO_RAM cannot be confused with any longer name that happens to contain RAM.
    ''' </summary>
    Public ReadOnly TOKEN_HO_RAM As String
    Public ReadOnly TOKEN_HO_VP_RAM As String
    Public ReadOnly TOKEN_HO_TipoCPU As String
    Public ReadOnly TOKEN_HO_VP_TipoCPU As String
    ''' <summary>
    ''' NumeroCPU, NumeroCore and NumeroVCPU are three independent tokens, each with its own VP_
    ''' twin.
    ''' </summary>
    Public ReadOnly TOKEN_HO_NumeroCPU As String
    Public ReadOnly TOKEN_HO_VP_NumeroCPU As String
    Public ReadOnly TOKEN_HO_NumeroCore As String
    Public ReadOnly TOKEN_HO_VP_NumeroCore As String

    ''' <summary>
    ''' Blank lines in the declarations mean nothing to reflection; NumeroVCPU is scanned like its
    ''' neighbours, and GetFields neither groups nor orders fields by source layout.
    ''' </summary>
    Public ReadOnly TOKEN_HO_NumeroVCPU As String
    Public ReadOnly TOKEN_HO_VP_NumeroVCPU As String
    ''' <summary>
    ''' VelocitàCPU contains "à". Callers must match the accented spelling exactly.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VelocitàCPU As String
    Public ReadOnly TOKEN_HO_VP_VelocitàCPU As String
    ''' <summary>
    ''' Each identifier that has both a stored and a detected form keeps two fields:
    ''' SerialNumber and SerialNumberRilevato, Matricola and MatricolaRilevata, UUID and
    ''' UUIDRilevato.
    ''' </summary>
    Public ReadOnly TOKEN_HO_SerialNumber As String
    ''' <summary>
    ''' SerialNumber and SerialNumberRilevato share a stem, yet GetField treats them as unrelated
    ''' names, so a token equal to one field's value never reaches the other's twin.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_SerialNumber As String
    Public ReadOnly TOKEN_HO_SerialNumberRilevato As String
    Public ReadOnly TOKEN_HO_VP_SerialNumberRilevato As String
    Public ReadOnly TOKEN_HO_SerialNumber2 As String
    Public ReadOnly TOKEN_HO_VP_SerialNumber2 As String
    Public ReadOnly TOKEN_HO_VersioneBIOS As String
    Public ReadOnly TOKEN_HO_VP_VersioneBIOS As String
    Public ReadOnly TOKEN_HO_DataBIOS As String
    Public ReadOnly TOKEN_HO_VP_DataBIOS As String
    Public ReadOnly TOKEN_HO_PasswordBIOS As String
    Public ReadOnly TOKEN_HO_VP_PasswordBIOS As String
    Public ReadOnly TOKEN_HO_Matricola As String
    Public ReadOnly TOKEN_HO_VP_Matricola As String
    Public ReadOnly TOKEN_HO_MatricolaRilevata As String
    Public ReadOnly TOKEN_HO_VP_MatricolaRilevata As String
    Public ReadOnly TOKEN_HO_Note As String
    Public ReadOnly TOKEN_HO_VP_Note As String

    Public ReadOnly TOKEN_HO_UUID As String
    Public ReadOnly TOKEN_HO_VP_UUID As String
    Public ReadOnly TOKEN_HO_UUIDRilevato As String
    Public ReadOnly TOKEN_HO_VP_UUIDRilevato As String

    Public ReadOnly TOKEN_HO_DescrizioneProduttoreRilevata As String
    Public ReadOnly TOKEN_HO_VP_DescrizioneProduttoreRilevata As String
    Public ReadOnly TOKEN_HO_DescrizioneModelloRilevata As String
    ''' <summary>
    ''' GetField matches case, so the twin in MailToken35_Assoluti has to carry this exact spelling,
    ''' lower-case m included; a twin spelled with a capital M would not be found, and TestoAssoluto
    ''' would leave this field's token as written.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_DescrizionemodelloRilevata As String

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
    ''' IMEI has a second field, IMEI2. PUK, PIN and MSISDN have one each, and every one has a
    ''' VP_ twin.
    ''' </summary>
    Public ReadOnly TOKEN_HO_IMEI As String
    ''' <summary>
    ''' IMEI and IMEI2 are separate names; a name ending in a digit pairs only with a twin ending in
    ''' the same digit, so the second field needs its own entry in MailToken35_Assoluti.
    ''' </summary>
    Public ReadOnly TOKEN_HO_VP_IMEI As String
    Public ReadOnly TOKEN_HO_IMEI2 As String
    Public ReadOnly TOKEN_HO_VP_IMEI2 As String
    Public ReadOnly TOKEN_HO_PUK As String
    Public ReadOnly TOKEN_HO_VP_PUK As String
    Public ReadOnly TOKEN_HO_PIN As String
    Public ReadOnly TOKEN_HO_VP_PIN As String
    Public ReadOnly TOKEN_HO_MSISDN As String
    Public ReadOnly TOKEN_HO_VP_MSISDN As String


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
    Public ReadOnly TOKEN_HO_DataCreazione As String
    Public ReadOnly TOKEN_HO_VP_DataCreazione As String

    '************************************************************
    '* Token HardwareOwner
    '************************************************************
    Public ReadOnly TOKEN_HOO_SIDArea As String
    ''' <summary>
    ''' The HOO group has the workstation shape and matches ESO name for name, with HOO_ in
    ''' place of ESO_.
    ''' </summary>
    Public ReadOnly TOKEN_HOO_VP_SIDArea As String
    ''' <summary>
    ''' HOO and HO share their first two letters, but TokenGemello tests only the leading TOKEN_, so
    ''' both groups are always scanned together and their fields are told apart solely by full name
    ''' and value.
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
    Public ReadOnly TOKEN_HOO_EMail As String
    Public ReadOnly TOKEN_HOO_VP_EMail As String
    Public ReadOnly TOKEN_HOO_Dipartimento As String
    Public ReadOnly TOKEN_HOO_VP_Dipartimento As String
    Public ReadOnly TOKEN_HOO_NotePostazione As String
    ''' <summary>
    ''' A Nothing value on this side matters in TestoGlobalizzato: when MailToken35_Assoluti's field
    ''' matches a token but the field of that name here is Nothing, the scan continues, and without
    ''' another match the absolute token stays in the text.
    ''' </summary>
    Public ReadOnly TOKEN_HOO_VP_NotePostazione As String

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
    ''' <summary>
    ''' Because comparison is ordinal, the same token text converts identically on every server
    ''' regardless of culture settings; no locale-specific case rules are applied to field values.
    ''' </summary>
    Public ReadOnly TOKEN_HOO_VP_NoteFlag3Postazione As String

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
    Public ReadOnly TOKEN_HOO_DataCreazione As String
    Public ReadOnly TOKEN_HOO_VP_DataCreazione As String

    '************************************************************
    '* Token Stato
    '************************************************************


    Public ReadOnly TOKEN_ST_SIDTipoChiamata As String
    ''' <summary>
    ''' The call type and number fields have no VP_ twins, unlike most fields in the ST group.
    ''' </summary>
    Public ReadOnly TOKEN_ST_CodiceTipoChiamata As String
    ''' <summary>
    ''' Having no VP_ twin in this class has no effect on conversion; what TokenGemello needs is a
    ''' field named TOKEN_ST_DescrizioneTipoChiamata in MailToken35_Assoluti, so these plain fields
    ''' convert in both directions as long as that twin exists.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DescrizioneTipoChiamata As String
    Public ReadOnly TOKEN_ST_AnnoRiferimento As String
    Public ReadOnly TOKEN_ST_NumeroChiamata As String


    ''' <summary>
    ''' Year, number and step of the operating plan are three separate tokens, none with a VP_
    ''' twin.
    ''' </summary>
    Public ReadOnly TOKEN_ST_AnnoRiferimentoPianoOperativo As String
    Public ReadOnly TOKEN_ST_NumeroPianoOperativo As String
    Public ReadOnly TOKEN_ST_NumeroPassoPianoOperativo As String


    ''' <summary>
    ''' The "Ultimo/Ultima" tokens in this section have no VP_ twins. Each operator login has
    ''' _Descrizione and _Immagine64 siblings, listed in that order here.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInserita As String
    ''' <summary>
    ''' This name begins with the full name of TOKEN_ST_UltimaWorkinfoInserita, which is harmless:
    ''' GetField and the value comparison both work on whole strings, so the shorter name never
    ''' captures tokens meant for the longer one.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore As String
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione As String
    Public ReadOnly TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64 As String


    ''' <summary>
    ''' The document block carries a file extension and a separate _Immagine64 for it, alongside
    ''' the operator fields.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoSIDDocumento As String
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoNomeFile As String
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoEstensioneFile As String
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64 As String
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore As String
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione As String
    Public ReadOnly TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64 As String


    ''' <summary>
    ''' The accessory service block has a SID and a Descrizione for the service, followed by the
    ''' operator triplet.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoSIDServizio As String
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio As String
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore As String
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione As String
    Public ReadOnly TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64 As String

    ''' <summary>
    ''' For the last sharing, this group holds only the operator triplet. The full workstation
    ''' details are in the STS group.
    ''' </summary>
    Public ReadOnly TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore As String
    Public ReadOnly TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione As String
    Public ReadOnly TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64 As String


    Public ReadOnly TOKEN_ST_SIDOggetto As String
    ''' <summary>
    ''' From here on most ST fields come in plain and VP_ pairs. The exceptions are noted where
    ''' they occur.
    ''' </summary>
    Public ReadOnly TOKEN_ST_VP_SIDOggetto As String
    Public ReadOnly TOKEN_ST_DescrizioneOggetto As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneOggetto As String

    Public ReadOnly TOKEN_ST_DescrizioneEstesaOggetto As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneEstesaOggetto As String

    Public ReadOnly TOKEN_ST_IconaOggetto_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_IconaOggetto_Immagine64 As String


    ''' <summary>
    ''' Extra underscores inside a name do not affect the filter, which checks only that the name
    ''' starts with TOKEN_. TOKEN_ST_TIPO_OGGETTO and its VP_ form are scanned like any mixed-case
    ''' field, and their twins must repeat the capitals exactly.
    ''' </summary>
    Public ReadOnly TOKEN_ST_TIPO_OGGETTO As String
    Public ReadOnly TOKEN_ST_VP_TIPO_OGGETTO As String

    ''' <summary>
    ''' The call status and object type tokens are written in capitals with underscores. VB
    ''' binds names without regard to case, but the underscores are part of the name.
    ''' </summary>
    Public ReadOnly TOKEN_ST_STATUS_CHIAMATA As String
    Public ReadOnly TOKEN_ST_VP_STATUS_CHIAMATA As String

    Public ReadOnly TOKEN_ST_DescrizioneTipoOggetto As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneTipoOggetto As String

    ''' <summary>
    ''' The alternative contact fields take part in every lookup, including lookups for tokens meant
    ''' for other groups; only an equal value makes one of them the match.
    ''' </summary>
    Public ReadOnly TOKEN_ST_NomeContattoAlternativo As String
    Public ReadOnly TOKEN_ST_VP_NomeContattoAlternativo As String
    Public ReadOnly TOKEN_ST_TelefonoContattoAlternativo As String
    Public ReadOnly TOKEN_ST_VP_TelefonoContattoAlternativo As String
    Public ReadOnly TOKEN_ST_eMailContattoAlternativo As String
    Public ReadOnly TOKEN_ST_VP_eMailContattoAlternativo As String
    Public ReadOnly TOKEN_ST_IndirizzoContattoAlternativo As String
    Public ReadOnly TOKEN_ST_VP_IndirizzoContattoAlternativo As String
    Public ReadOnly TOKEN_ST_NoteContattoAlternativo As String
    Public ReadOnly TOKEN_ST_VP_NoteContattoAlternativo As String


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


    Public ReadOnly TOKEN_ST_SIDPriorità As String
    Public ReadOnly TOKEN_ST_VP_SIDPriorità As String
    Public ReadOnly TOKEN_ST_DescrizionePriorità As String
    Public ReadOnly TOKEN_ST_VP_DescrizionePriorità As String
    Public ReadOnly TOKEN_ST_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_ST_VP_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_ST_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_ST_VP_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_ST_MinutiChiusura As String
    Public ReadOnly TOKEN_ST_VP_MinutiChiusura As String
    ''' <summary>
    ''' Each DataMax field has a separate Status companion, and both carry VP_ twins. The three
    ''' pairs cover PrimaAssegnazione, PrimaLavorazione and Chiusura, matching the three Minuti
    ''' fields above.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataMaxPrimaAssegnazione As String
    ''' <summary>
    ''' DataMaxPrimaAssegnazione and DataMaxPrimaAssegnazioneStatus are separate names sharing a
    ''' stem; the lookup never derives one from the other, so each needs its own twin in
    ''' MailToken35_Assoluti.
    ''' </summary>
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaAssegnazione As String
    Public ReadOnly TOKEN_ST_DataMaxPrimaAssegnazioneStatus As String
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaAssegnazioneStatus As String
    Public ReadOnly TOKEN_ST_DataMaxPrimaLavorazione As String
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaLavorazione As String
    Public ReadOnly TOKEN_ST_DataMaxPrimaLavorazioneStatus As String
    Public ReadOnly TOKEN_ST_VP_DataMaxPrimaLavorazioneStatus As String
    Public ReadOnly TOKEN_ST_DataMaxChiusura As String
    Public ReadOnly TOKEN_ST_VP_DataMaxChiusura As String
    Public ReadOnly TOKEN_ST_DataMaxChiusuraStatus As String
    Public ReadOnly TOKEN_ST_VP_DataMaxChiusuraStatus As String

    Public ReadOnly TOKEN_ST_SIDCopertura As String
    Public ReadOnly TOKEN_ST_VP_SIDCopertura As String
    Public ReadOnly TOKEN_ST_DescrizioneCopertura As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneCopertura As String

    ''' <summary>
    ''' The external call code is a single free-standing token with its VP_ twin.
    ''' </summary>
    Public ReadOnly TOKEN_ST_CodiceChiamataEsterna As String
    Public ReadOnly TOKEN_ST_VP_CodiceChiamataEsterna As String

    ''' <summary>
    ''' DataScadenzaAttività contains "à". Callers must match it exactly.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataScadenzaAttività As String
    Public ReadOnly TOKEN_ST_VP_DataScadenzaAttività As String

    ''' <summary>
    ''' The completion percentage is held as a String name like every other token here. No range
    ''' is enforced in this class.
    ''' </summary>
    Public ReadOnly TOKEN_ST_PercentualeCompletamento As String
    ''' <summary>
    ''' The comparison is ordinal, so whatever characters the value holds are matched without
    ''' culture rules, and the outcome does not depend on the server's language settings.
    ''' </summary>
    Public ReadOnly TOKEN_ST_VP_PercentualeCompletamento As String

    ''' <summary>
    ''' The opening operator and date have no VP_ twins.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreApertura As String
    Public ReadOnly TOKEN_ST_LoginOperatoreApertura_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreApertura_Descrizione As String
    ''' <summary>
    ''' Converting in both directions needs a non-Nothing value on both sides under this name:
    ''' TestoGlobalizzato returns this field's value, TestoAssoluto returns the twin's, and a
    ''' Nothing on the returning side leaves the token unchanged.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataApertura As String

    ''' <summary>
    ''' Problem types are numbered 1 to 3, each with a SID and a Descrizione. The solution types
    ''' further down follow the same numbering.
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
    Public ReadOnly TOKEN_ST_TitoloProblema As String
    Public ReadOnly TOKEN_ST_VP_TitoloProblema As String
    Public ReadOnly TOKEN_ST_NoteProblema As String
    Public ReadOnly TOKEN_ST_VP_NoteProblema As String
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
    ''' The first-assignment fields have no VP_ twins, while the current-assignment fields do.
    ''' DataPrimaAssegnazione likewise has none, while DataAssegnazioneCorrente has one.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaAssegnazione As String
    ''' <summary>
    ''' In TestoGlobalizzato the source is MailToken35_Assoluti, so a plain field here converts only
    ''' when the absolute class holds a value equal to the token and this class holds a non-Nothing
    ''' value under the same name.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaAssegnazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaAssegnazione_Descrizione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnazioneCorrente As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnazioneCorrente_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnazioneCorrente_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente_Descrizione As String
    Public ReadOnly TOKEN_ST_DataPrimaAssegnazione As String
    Public ReadOnly TOKEN_ST_DataAssegnazioneCorrente As String
    Public ReadOnly TOKEN_ST_VP_DataAssegnazioneCorrente As String

    ''' <summary>
    ''' The assigned operator uses DescrizioneOperatoreAssegnato instead of the _Descrizione
    ''' suffix used by the other operator fields.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnato As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnato As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAssegnato_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAssegnato_Immagine64 As String
    Public ReadOnly TOKEN_ST_DescrizioneOperatoreAssegnato As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneOperatoreAssegnato As String

    ''' <summary>
    ''' Approval and cancellation dates both have VP_ twins. The cancellation operator has the
    ''' full triplet, each with a twin.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataApprovazione As String
    Public ReadOnly TOKEN_ST_VP_DataApprovazione As String
    Public ReadOnly TOKEN_ST_DataAnnullamento As String
    Public ReadOnly TOKEN_ST_VP_DataAnnullamento As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAnnullamento As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAnnullamento As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAnnullamento_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAnnullamento_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreAnnullamento_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreAnnullamento_Descrizione As String

    ''' <summary>
    ''' The restore operator triplet has VP_ twins but no matching Data field in this class.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreRipristino As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRipristino As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRipristino_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRipristino_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRipristino_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRipristino_Descrizione As String

    ''' <summary>
    ''' The first and current work periods, including their operators and dates, have no VP_
    ''' twins.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataPrimaLavorazione As String
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaLavorazione As String
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaLavorazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatorePrimaLavorazione_Descrizione As String
    Public ReadOnly TOKEN_ST_DataLavorazioneCorrente As String
    Public ReadOnly TOKEN_ST_LoginOperatoreLavorazioneCorrente As String
    Public ReadOnly TOKEN_ST_LoginOperatoreLavorazioneCorrente_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreLavorazioneCorrente_Descrizione As String
    ''' <summary>
    ''' The current work period's duration is exposed as eight separate tokens: seconds,
    ''' minutes, hours and days, each in a plain and a Totali form. None has a VP_ twin.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Secondi As String
    ''' <summary>
    ''' Secondi and SecondiTotali are two independent tokens; the lookup computes nothing, so any
    ''' relation between a plain unit and its Totali form comes only from the values stored in the
    ''' fields.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_SecondiTotali As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Minuti As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_MinutiTotali As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Ore As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_OreTotali As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_Giorni As String
    Public ReadOnly TOKEN_ST_DurataPeriodoLavorazioneCorrente_GiorniTotali As String
    ''' <summary>
    ''' Approval and suspension operators carry VP_ twins on all three of their fields.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreApprovazione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreApprovazione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreApprovazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreApprovazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreApprovazione_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreApprovazione_Descrizione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreSospensione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreSospensione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreSospensione_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreSospensione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreSospensione_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreSospensione_Descrizione As String
    Public ReadOnly TOKEN_ST_DataSospensione As String
    Public ReadOnly TOKEN_ST_VP_DataSospensione As String
    ''' <summary>
    ''' Suspension has its own SID and Descrizione, separate from the suspension operator and
    ''' date.
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDSospensione As String
    Public ReadOnly TOKEN_ST_VP_SIDSospensione As String
    Public ReadOnly TOKEN_ST_DescrizioneSospensione As String
    Public ReadOnly TOKEN_ST_VP_DescrizioneSospensione As String
    ''' <summary>
    ''' The reactivation operator and date have no VP_ twins, unlike suspension just above.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreRiattivazione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRiattivazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRiattivazione_Descrizione As String
    ''' <summary>
    ''' A field in this block with no VP_ form still pairs normally across classes; VP_ presence is
    ''' a naming convention inside the table, not a condition TokenGemello checks.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataRiattivazione As String

    ''' <summary>
    ''' Closing and reopening each have the operator triplet with VP_ twins. Only closing has a
    ''' Data field.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreChiusura As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreChiusura As String
    Public ReadOnly TOKEN_ST_LoginOperatoreChiusura_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreChiusura_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreChiusura_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreChiusura_Descrizione As String
    Public ReadOnly TOKEN_ST_DataChiusura As String
    Public ReadOnly TOKEN_ST_VP_DataChiusura As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRiapertura As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRiapertura As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRiapertura_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRiapertura_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreRiapertura_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreRiapertura_Descrizione As String
    Public ReadOnly TOKEN_ST_DataValutazione As String
    Public ReadOnly TOKEN_ST_VP_DataValutazione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreValutazione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreValutazione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreValutazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreValutazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreValutazione_Descrizione As String
    Public ReadOnly TOKEN_ST_VP_LoginOperatoreValutazione_Descrizione As String
    ''' <summary>
    ''' The rating value, its notes, its date and its operator are separate tokens, and all have
    ''' VP_ twins.
    ''' </summary>
    Public ReadOnly TOKEN_ST_Valutazione As String
    Public ReadOnly TOKEN_ST_VP_Valutazione As String
    Public ReadOnly TOKEN_ST_NoteValutazione As String
    Public ReadOnly TOKEN_ST_VP_NoteValutazione As String
    ''' <summary>
    ''' Solution types are numbered 1 to 3, like the problem types, with NoteSoluzione after
    ''' them.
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
    Public ReadOnly TOKEN_ST_NoteSoluzione As String
    Public ReadOnly TOKEN_ST_VP_NoteSoluzione As String

    ''' <summary>
    ''' Flags in the ST group have no name suffix, unlike the Flag*Postazione, Flag*Hardware and
    ''' Flag*ServizioEnterprise fields elsewhere.
    ''' </summary>
    Public ReadOnly TOKEN_ST_SIDFlag1 As String
    ''' <summary>
    ''' A suffix-less flag name such as TOKEN_ST_SIDFlag1 is never confused with
    ''' TOKEN_STC_SIDFlag1Postazione or any longer name, because GetField never matches partially;
    ''' each pairs only with its own exact twin.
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
    ''' The ST audit block has modification fields with VP_ twins but no creation fields.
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
    ''' The deletion operator and date have no VP_ twins.
    ''' </summary>
    Public ReadOnly TOKEN_ST_LoginOperatoreEliminazione As String
    Public ReadOnly TOKEN_ST_LoginOperatoreEliminazione_Immagine64 As String
    Public ReadOnly TOKEN_ST_LoginOperatoreEliminazione_Descrizione As String
    ''' <summary>
    ''' A token text containing line breaks is compared as it stands; the scanner adds every
    ''' character between the markers to the buffer, so a value must hold the same breaks to match.
    ''' </summary>
    Public ReadOnly TOKEN_ST_DataEliminazione As String

    '************************************************************
    '* Token LanleRixGestioneTickeWSContatto
    '************************************************************


    Public ReadOnly TOKEN_STC_SIDPostazioneContatto As String
    ''' <summary>
    ''' The STC group opens with SIDPostazioneContatto and otherwise follows the
    ''' workstation-shaped list. It has no SIDPostazioneProprietario field.
    ''' </summary>
    Public ReadOnly TOKEN_STC_VP_SIDPostazioneContatto As String
    ''' <summary>
    ''' STC starts with the letters ST, yet TokenGemello never tests a group prefix, so nothing can
    ''' treat STC fields as part of ST; at run time each is just one more TOKEN_ field.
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
    Public ReadOnly TOKEN_STC_SIDTipoPostazione As String
    Public ReadOnly TOKEN_STC_VP_SIDTipoPostazione As String
    Public ReadOnly TOKEN_STC_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneTipoPostazione As String
    Public ReadOnly TOKEN_STC_MatricolaAziendale As String
    Public ReadOnly TOKEN_STC_VP_MatricolaAziendale As String
    Public ReadOnly TOKEN_STC_Prefisso As String
    Public ReadOnly TOKEN_STC_VP_Prefisso As String
    Public ReadOnly TOKEN_STC_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_STC_VP_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_STC_DescrizionePostazione As String
    Public ReadOnly TOKEN_STC_VP_DescrizionePostazione As String
    ''' <summary>
    ''' As in ESO, ImmagineUtente comes before Ruolo here.
    ''' </summary>
    Public ReadOnly TOKEN_STC_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_STC_VP_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_STC_Ruolo As String
    Public ReadOnly TOKEN_STC_VP_Ruolo As String
    Public ReadOnly TOKEN_STC_DescrizioneEstesaPostazione As String
    Public ReadOnly TOKEN_STC_VP_DescrizioneEstesaPostazione As String
    Public ReadOnly TOKEN_STC_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_STC_VP_LoginUtenteDominioAssociato As String
    ''' <summary>
    ''' Tokens for this group convert only after a closing marker is seen; the scanner makes no
    ''' lookup for a buffer still open at the end of the text.
    ''' </summary>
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

    ''' <summary>
    ''' The same three fields follow the cost-centre block here as in the other
    ''' workstation-shaped groups.
    ''' </summary>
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


    ''' <summary>
    ''' The support group block matches the ES, ESO, WS, WSM, HO, HOO and ST blocks name for
    ''' name.
    ''' </summary>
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
    ''' Flags use the Postazione suffix, as in ESO, WS, WSM and HOO.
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


    ''' <summary>
    ''' The audit block is identical to the ESO and WS blocks apart from the prefix.
    ''' </summary>
    Public ReadOnly TOKEN_STC_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_STC_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_STC_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_STC_DataModifica As String
    Public ReadOnly TOKEN_STC_VP_DataModifica As String
    Public ReadOnly TOKEN_STC_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_STC_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_STC_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_STC_VP_LoginOperatoreCreazione_Descrizione As String
    Public ReadOnly TOKEN_STC_DataCreazione As String
    ''' <summary>
    ''' A text can mix tokens from any groups; each closed token is looked up on its own, and the
    ''' result for one never affects the next.
    ''' </summary>
    Public ReadOnly TOKEN_STC_VP_DataCreazione As String

    '************************************************************
    '* Token LanleRixGestioneTicketWSUltimaCondivisione
    '************************************************************

    Public ReadOnly TOKEN_STS_SIDPostazioneUltimaCondivisione As String

    ''' <summary>
    ''' No STS field has a VP_ twin. The group has no Ruolo field. Its location and contact
    ''' fields otherwise follow the workstation-shaped list.
    ''' </summary>
    Public ReadOnly TOKEN_STS_SIDArea As String
    ''' <summary>
    ''' Whether a VP_ form exists is decided per field by declaration; with none declared for STS,
    ''' no STS VP_ name can ever be a source or a twin in TokenGemello, and a token written for one
    ''' passes through unchanged.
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
    Public ReadOnly TOKEN_STS_MatricolaAziendale As String
    Public ReadOnly TOKEN_STS_Prefisso As String
    Public ReadOnly TOKEN_STS_IconaPostazione_Immagine64 As String
    Public ReadOnly TOKEN_STS_DescrizionePostazione As String
    Public ReadOnly TOKEN_STS_DescrizioneEstesaPostazione As String
    Public ReadOnly TOKEN_STS_LoginUtenteDominioAssociato As String
    Public ReadOnly TOKEN_STS_ImmagineUtente_Immagine64 As String
    Public ReadOnly TOKEN_STS_Telefono As String
    Public ReadOnly TOKEN_STS_Telefono2 As String
    Public ReadOnly TOKEN_STS_TelefonoMobile As String
    Public ReadOnly TOKEN_STS_TelefonoFax As String
    Public ReadOnly TOKEN_STS_TelefonoAbitazione As String
    Public ReadOnly TOKEN_STS_TelefonoAbitazione2 As String
    Public ReadOnly TOKEN_STS_EMail As String
    Public ReadOnly TOKEN_STS_Dipartimento As String
    Public ReadOnly TOKEN_STS_NotePostazione As String

    ''' <summary>
    ''' The cost-centre levels here are not split into separate blocks, but the names match the
    ''' other groups.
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
    Public ReadOnly TOKEN_STS_SIDFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_DescrizioneFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_IndirizzoFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_TelefonoFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_eMailFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_SitoWebFornitoreSupporto As String
    Public ReadOnly TOKEN_STS_NoteFornitoreSupporto As String
    ''' <summary>
    ''' A value equal to a field elsewhere in the table would let either field win, since the scan
    ''' spans all groups; keeping STS values distinct from the other groups' is what makes their
    ''' tokens reach STS twins.
    ''' </summary>
    Public ReadOnly TOKEN_STS_SIDContratto As String
    Public ReadOnly TOKEN_STS_DescrizioneContratto As String
    Public ReadOnly TOKEN_STS_DataScadenzaContratto As String
    Public ReadOnly TOKEN_STS_NumeroTicketUsati As String
    Public ReadOnly TOKEN_STS_NumeroTicketMax As String
    Public ReadOnly TOKEN_STS_NumeroTicketResidui As String
    Public ReadOnly TOKEN_STS_NoteContratto As String
    Public ReadOnly TOKEN_STS_SIDPriorità As String
    Public ReadOnly TOKEN_STS_DescrizionePriorità As String
    Public ReadOnly TOKEN_STS_MinutiPrimaAssegnazione As String
    Public ReadOnly TOKEN_STS_MinutiPrimaLavorazione As String
    Public ReadOnly TOKEN_STS_MinutiChiusura As String
    Public ReadOnly TOKEN_STS_SIDCopertura As String
    Public ReadOnly TOKEN_STS_DescrizioneCopertura As String

    ''' <summary>
    ''' The support group fields match the other groups' names, without VP_ twins.
    ''' </summary>
    Public ReadOnly TOKEN_STS_SIDTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_STS_DescrizioneTipoGruppoSupporto1 As String
    Public ReadOnly TOKEN_STS_SIDTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_STS_DescrizioneTipoGruppoSupporto2 As String
    Public ReadOnly TOKEN_STS_SIDGruppoSupporto As String
    Public ReadOnly TOKEN_STS_DescrizioneGruppoSupporto As String
    Public ReadOnly TOKEN_STS_eMailGruppoSupporto As String
    ''' <summary>
    ''' The triple bracket case shows how the window works: for "[[[X]]" the buffer opens on the
    ''' first pair, the third "[" joins the buffer, and "[[[X]]" is the string compared, so it
    ''' matches only a value holding that extra bracket.
    ''' </summary>
    Public ReadOnly TOKEN_STS_TelefonoGruppoSupporto As String

    ''' <summary>
    ''' Flags use the Postazione suffix, without VP_ twins.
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

    ''' <summary>
    ''' The audit block keeps both modification and creation fields, without VP_ twins.
    ''' </summary>
    Public ReadOnly TOKEN_STS_LoginOperatoreModifica As String
    Public ReadOnly TOKEN_STS_LoginOperatoreModifica_Immagine64 As String
    Public ReadOnly TOKEN_STS_LoginOperatoreModifica_Descrizione As String
    Public ReadOnly TOKEN_STS_DataModifica As String
    Public ReadOnly TOKEN_STS_LoginOperatoreCreazione As String
    Public ReadOnly TOKEN_STS_LoginOperatoreCreazione_Immagine64 As String
    Public ReadOnly TOKEN_STS_LoginOperatoreCreazione_Descrizione As String
    ''' <summary>
    ''' As the last declared field, DataCreazione has no special place in the lookup: GetFields
    ''' returns members in an order it does not guarantee, so adding fields after it changes neither
    ''' which fields are scanned nor the rule that the first equal value wins.
    ''' </summary>
    Public ReadOnly TOKEN_STS_DataCreazione As String

End Class

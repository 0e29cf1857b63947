' Resolves one mail-template placeholder to the text of the matching ST_ field of the same
' OggettoMail instance. It reads those fields as they stand, so whatever fills them has to run
' before any expansion. The token is upper-cased once and tested against each TOKEN_ST_ constant,
' also upper-cased, in one If/ElseIf chain where the first match sets the output. Plain fields
' come back as they are or through ToString; ticket counters and minute values go through Format
' with the numeric pattern; dates go through Format with the date pattern unless they equal
' DATA_DUMMY; note fields go through StringaTrasformaCodiciVbLfInTagHTML. A token that matches
' nothing is returned exactly as passed in, and Option Strict Off lets the casts and comparisons
' below use implicit conversion.
Option Strict Off
Option Explicit On

Imports System.Data.SqlTypes

Partial Friend Class OggettoMail

    ''' <summary>
    ''' Takes the placeholder as written in the template plus three rendering settings, each used by
    ''' one group of branches only. StringaFormatoNumerico is read only by the ticket-count and
    ''' minute branches: with "#,##0", a value of 1234 becomes "1,234" under a culture that groups
    ''' with commas and "1.234" under one that groups with dots. StringaFormatoData is read only by
    ''' the date branches, and SwInviaComeHTML only by the note branches. For any other token the
    ''' three settings have no effect on the result. The function itself assigns only its own
    ''' locals.
    ''' </summary>
    Private Function EspandiToken_ST(ByVal TokenAssoluto As String, _
                        ByVal StringaFormatoNumerico As String, _
                        ByVal StringaFormatoData As String, _
                        ByVal SwInviaComeHTML As Boolean) _
                        As String

        ' Starts empty, but every branch of the chain below assigns it, including the final Else,
        ' so this starting value never reaches the Return; it only keeps the variable initialised
        ' before the chain runs.
        Dim Ritorno As String = ""
        ' Holds the upper-cased copy of the input, so the input's case is folded once here while
        ' each branch folds only its own constant.
        Dim TokenConfrontato As String


        ' Matching is case-insensitive because the input and every constant both go through
        ' ToUpper with the current culture. For example, "%nomecontatto%" becomes "%NOMECONTATTO%"
        ' and reaches the contact-name alias branch further down. A Nothing token raises
        ' NullReferenceException on this line, before any branch is tested, so callers must pass
        ' an actual string.
        TokenConfrontato = TokenAssoluto.ToUpper

        ' Branches are tested top to bottom and the first equal one wins, so if two TOKEN_ST_
        ' constants ever share the same upper-case text, the later field can never be reached. The
        ' hard-coded aliases ("%NOMECONTATTO%", "%TELEFONOCONTATTO%", "%EMAILCONTATTO%",
        ' "%TIPOGUASTO%", "%DESCRIZIONERIPARAZIONE%") are compared with the upper-cased input, so
        ' they must stay entirely in capitals; a literal containing a lower-case letter would
        ' never match. Each test upper-cases its constant again, so a token near the end of the
        ' chain pays one conversion for every branch it passes.
        If TokenConfrontato = TOKEN_ST_SIDTipoChiamata.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDTipoChiamata.ToString

        ElseIf TokenConfrontato = TOKEN_ST_CodiceTipoChiamata.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_CodiceTipoChiamata.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneTipoChiamata.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneTipoChiamata.ToString

        ElseIf TokenConfrontato = TOKEN_ST_AnnoRiferimento.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_AnnoRiferimento.ToString

        ElseIf TokenConfrontato = TOKEN_ST_NumeroChiamata.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_NumeroChiamata.ToString

        ElseIf TokenConfrontato = TOKEN_ST_STATUS_CHIAMATA.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_StatusChiamata.ToString

        ElseIf TokenConfrontato = TOKEN_ST_AnnoRiferimentoPianoOperativo.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_AnnoRiferimentoPianoOperativo.ToString

        ElseIf TokenConfrontato = TOKEN_ST_NumeroPianoOperativo.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_NumeroPianoOperativo.ToString

        ElseIf TokenConfrontato = TOKEN_ST_NumeroPassoPianoOperativo.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_NumeroPassoPianoOperativo.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimaWorkinfoInserita.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimaWorkinfoInserita.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimaWorkinfoInseritaLoginOperatore.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimaWorkinfoInseritaLoginOperatore_Descrizione.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimaWorkinfoInseritaLoginOperatore_Immagine64.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoDocumentoInseritoORimossoSIDDocumento.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoDocumentoInseritoORimossoSIDDocumento.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoDocumentoInseritoORimossoNomeFile.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoDocumentoInseritoORimossoNomeFile.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoDocumentoInseritoORimossoEstensioneFile.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoDocumentoInseritoORimossoEstensioneFile.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoDocumentoInseritoORimossoEstensioneFile_Immagine64.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoDocumentoInseritoORimossoLoginOperatore.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoDocumentoInseritoORimossoLoginOperatore_Descrizione.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoDocumentoInseritoORimossoLoginOperatore_Immagine64.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoServizioAccessorioInseritoORimossoSIDServizio.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoServizioAccessorioInseritoORimossoSIDServizio.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Immagine64.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_Descrizione.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimaCondivisioneInseritaORimossaLoginOperatore.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Descrizione.ToString

        ElseIf TokenConfrontato = TOKEN_ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_UltimaCondivisioneInseritaORimossaLoginOperatore_Immagine64.ToString

        ElseIf TokenConfrontato = TOKEN_ST_SIDOggetto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDOggetto.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneOggetto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneOggetto

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneEstesaOggetto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneEstesaOggetto

        ElseIf TokenConfrontato = TOKEN_ST_IconaOggetto_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_IconaOggetto_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_TIPO_OGGETTO.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_TipoOggetto.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneTipoOggetto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneTipoOggetto

        ElseIf TokenConfrontato = TOKEN_ST_NomeContattoAlternativo.ToUpper OrElse _
                TokenConfrontato = "%NOMECONTATTO%" Then

            ' Sostituisce il Token
            Ritorno = ST_NomeContattoAlternativo

        ElseIf TokenConfrontato = TOKEN_ST_TelefonoContattoAlternativo.ToUpper OrElse _
                TokenConfrontato = "%TELEFONOCONTATTO%" Then

            ' Sostituisce il Token
            Ritorno = ST_TelefonoContattoAlternativo.ToString

        ElseIf TokenConfrontato = TOKEN_ST_eMailContattoAlternativo.ToUpper OrElse _
                TokenConfrontato = "%EMAILCONTATTO%" Then

            ' Sostituisce il Token
            Ritorno = ST_EmailContattoAlternativo

        ElseIf TokenConfrontato = TOKEN_ST_IndirizzoContattoAlternativo.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_IndirizzoContattoAlternativo

        ElseIf TokenConfrontato = TOKEN_ST_NoteContattoAlternativo.ToUpper Then

            ' Sostituisce il Token
            Ritorno = StringaTrasformaCodiciVbLfInTagHTML(ST_NoteContattoAlternativo, SwInviaComeHTML)

        ElseIf TokenConfrontato = TOKEN_ST_SIDFornitoreSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDFornitoreSupporto.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneFornitoreSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneFornitoreSupporto.ToString

        ElseIf TokenConfrontato = TOKEN_ST_IndirizzoFornitoreSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_IndirizzoFornitoreSupporto

        ElseIf TokenConfrontato = TOKEN_ST_TelefonoFornitoreSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_TelefonoFornitoreSupporto

        ElseIf TokenConfrontato = TOKEN_ST_eMailFornitoreSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_eMailFornitoreSupporto

        ElseIf TokenConfrontato = TOKEN_ST_SitoWebFornitoreSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SitoWebFornitoreSupporto

        ElseIf TokenConfrontato = TOKEN_ST_NoteFornitoreSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = StringaTrasformaCodiciVbLfInTagHTML(ST_NoteFornitoreSupporto.ToString, SwInviaComeHTML)

        ElseIf TokenConfrontato = TOKEN_ST_SIDContratto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDContratto.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneContratto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneContratto

        ElseIf TokenConfrontato = TOKEN_ST_DataScadenzaContratto.ToUpper Then

            ' Sostituisce il Token
            If ST_DataScadenzaContratto <> DATA_DUMMY Then
                ' A field equal to DATA_DUMMY counts as unset; any other value is converted to
                ' Date and formatted with the caller's pattern. A pattern that includes hour and
                ' minute specifiers shows the time, a date-only pattern drops it, and month or day
                ' names follow the current culture.
                Ritorno = Format(CType(ST_DataScadenzaContratto, Date), StringaFormatoData)
            Else
                ' The sentinel gives an empty string rather than its own formatted value, so the
                ' template shows a blank for a contract deadline that is not set. Every date token
                ' below repeats this same DATA_DUMMY guard, and any new date token needs it too,
                ' or the sentinel would print as a real date.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_NumeroTicketUsati.ToUpper Then

            ' Sostituisce il Token
            Ritorno = Format(CType(ST_NumeroTicketUsati, Integer), StringaFormatoNumerico)

        ElseIf TokenConfrontato = TOKEN_ST_NumeroTicketMax.ToUpper Then

            ' Sostituisce il Token
            Ritorno = Format(ST_NumeroTicketMax, StringaFormatoNumerico)

        ElseIf TokenConfrontato = TOKEN_ST_NumeroTicketResidui.ToUpper Then

            ' Sostituisce il Token
            Ritorno = Format(ST_NumeroTicketResidui, StringaFormatoNumerico)

        ElseIf TokenConfrontato = TOKEN_ST_NoteContratto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = StringaTrasformaCodiciVbLfInTagHTML(ST_NoteContratto.ToString, SwInviaComeHTML)

        ElseIf TokenConfrontato = TOKEN_ST_SIDPriorità.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDPriorità.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizionePriorità.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizionePriorità

        ElseIf TokenConfrontato = TOKEN_ST_SIDCopertura.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDCopertura.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneCopertura.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneCopertura

        ElseIf TokenConfrontato = TOKEN_ST_MinutiPrimaAssegnazione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = Format(ST_MinutiPrimaAssegnazione, StringaFormatoNumerico)

        ElseIf TokenConfrontato = TOKEN_ST_MinutiPrimaLavorazione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = Format(ST_MinutiPrimaLavorazione, StringaFormatoNumerico)

        ElseIf TokenConfrontato = TOKEN_ST_MinutiChiusura.ToUpper Then

            ' Sostituisce il Token
            Ritorno = Format(ST_MinutiChiusura, StringaFormatoNumerico)

        ElseIf TokenConfrontato = TOKEN_ST_DataMaxPrimaAssegnazione.ToUpper Then

            ' Sostituisce il Token
            If ST_DataMaxPrimaAssegnazione <> DATA_DUMMY Then
                ' Unlike the contract deadline, this field is passed to Format without an explicit
                ' CType to Date, so StringaFormatoData is applied to the value as the field holds
                ' it. The other two deadline fields below are handled the same way.
                Ritorno = Format(ST_DataMaxPrimaAssegnazione, StringaFormatoData)
            Else
                ' Blank for the sentinel. The status token handled next is rendered from its own
                ' field through DirectCast and does not look at this date, so a blank date can sit
                ' beside whatever that status field holds.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_DataMaxPrimaAssegnazioneStatus.ToUpper Then

            ' Sostituisce il Token
            Ritorno = DirectCast(ST_DataMaxPrimaAssegnazioneStatus, String)

        ElseIf TokenConfrontato = TOKEN_ST_DataMaxPrimaLavorazione.ToUpper Then

            ' Sostituisce il Token
            If ST_DataMaxPrimaLavorazione <> DATA_DUMMY Then
                ' Same uncast pattern as the first-assignment deadline. StringaFormatoData is
                ' shared by every date token, so changing it for one deadline changes the
                ' deadlines and all the other dates in the same mail together.
                Ritorno = Format(ST_DataMaxPrimaLavorazione, StringaFormatoData)
            Else
                ' Empty text marks an unset first-work deadline. The comparison with DATA_DUMMY is
                ' exact equality, so a value that differs from the sentinel even slightly is
                ' formatted as a real date.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_DataMaxPrimaLavorazioneStatus.ToUpper Then

            ' Sostituisce il Token
            Ritorno = DirectCast(ST_DataMaxPrimaLavorazioneStatus, String)

        ElseIf TokenConfrontato = TOKEN_ST_DataMaxChiusura.ToUpper Then

            ' Sostituisce il Token
            If ST_DataMaxChiusura <> DATA_DUMMY Then
                ' Last of the three deadline dates passed straight to Format. The minute counters
                ' for assignment, first work and closure above use StringaFormatoNumerico instead,
                ' so deadlines and their minute values can be styled separately.
                Ritorno = Format(ST_DataMaxChiusura, StringaFormatoData)
            Else
                ' Unset closure deadline gives "". The status branch that follows uses DirectCast,
                ' which performs no conversion, so its field has to hold a String or Nothing at
                ' run time for the cast to succeed.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_DataMaxChiusuraStatus.ToUpper Then

            ' Sostituisce il Token
            Ritorno = DirectCast(ST_DataMaxChiusuraStatus, String)

        ElseIf TokenConfrontato = TOKEN_ST_CodiceChiamataEsterna.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_CodiceChiamataEsterna.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DataScadenzaAttività.ToUpper Then

            ' Sostituisce il Token
            If ST_DataScadenzaAttività <> DATA_DUMMY Then
                ' The activity deadline goes back to an explicit CType to Date before formatting.
                ' The percentage token that follows uses plain ToString with no pattern, so
                ' StringaFormatoNumerico does not affect it.
                Ritorno = Format(CType(ST_DataScadenzaAttività, Date), StringaFormatoData)
            Else
                ' With no due date the token turns into an empty string, so the placeholder
                ' disappears from the output. An unrecognised token behaves differently: its
                ' placeholder text stays in place.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_PercentualeCompletamento.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_PercentualeCompletamento.ToString

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreApertura.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreApertura

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreApertura_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreApertura_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreApertura_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreApertura_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_DataApertura.ToUpper Then

            ' Sostituisce il Token
            If ST_DataApertura <> DATA_DUMMY Then
                ' The opening date is cast to Date and then formatted. The three opening-operator
                ' tokens just above return the login, its description and its _Immagine64 field as
                ' stored, with no pattern applied.
                Ritorno = Format(CType(ST_DataApertura, Date), StringaFormatoData)
            Else
                ' The sentinel check gives an empty string. The caller can tell this apart from an
                ' unrecognised token, because an unrecognised token comes back as the token text
                ' itself and never as "".
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_SIDTipoProblema1.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDTipoProblema1.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneTipoProblema1.ToUpper OrElse _
                TokenConfrontato = "%TIPOGUASTO%" Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneTipoProblema1

        ElseIf TokenConfrontato = TOKEN_ST_SIDTipoProblema2.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDTipoProblema2.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneTipoProblema2.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneTipoProblema2

        ElseIf TokenConfrontato = TOKEN_ST_SIDTipoProblema3.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDTipoProblema3.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneTipoProblema3.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneTipoProblema3

        ElseIf TokenConfrontato = TOKEN_ST_TitoloProblema.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_TitoloProblema

        ElseIf TokenConfrontato = TOKEN_ST_NoteProblema.ToUpper Then

            ' Sostituisce il Token
            Ritorno = StringaTrasformaCodiciVbLfInTagHTML(ST_NoteProblema, SwInviaComeHTML)

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatorePrimaAssegnazione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatorePrimaAssegnazione

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatorePrimaAssegnazione_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatorePrimaAssegnazione_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatorePrimaAssegnazione_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatorePrimaAssegnazione_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreAssegnazioneCorrente.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreAssegnazioneCorrente

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreAssegnazioneCorrente_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreAssegnazioneCorrente_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreAssegnazioneCorrente_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreAssegnazioneCorrente_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_DataPrimaAssegnazione.ToUpper Then

            ' Sostituisce il Token
            If ST_DataPrimaAssegnazione <> DATA_DUMMY Then
                ' First-assignment date. Only a value other than DATA_DUMMY reaches Format. The
                ' assignment-operator tokens above pass login, description and _Immagine64 text
                ' through unchanged.
                Ritorno = Format(CType(ST_DataPrimaAssegnazione, Date), StringaFormatoData)
            Else
                ' An empty string leaves the surrounding template text intact, for instance a
                ' label followed by nothing, instead of inserting a formatted sentinel date.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_DataAssegnazioneCorrente.ToUpper Then

            ' Sostituisce il Token
            If ST_DataAssegnazioneCorrente <> DATA_DUMMY Then
                ' The current-assignment date has the same guard as the first-assignment date but
                ' reads its own field. The two are independent, so one can be formatted while the
                ' other comes out blank.
                Ritorno = Format(CType(ST_DataAssegnazioneCorrente, Date), StringaFormatoData)
            Else
                ' Blank when the current-assignment field holds DATA_DUMMY. The support-group
                ' tokens that follow give SIDs and contact fields through ToString and
                ' descriptions as stored.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_SIDTipoGruppoSupporto1.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDTipoGruppoSupporto1.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneTipoGruppoSupporto1.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneTipoGruppoSupporto1

        ElseIf TokenConfrontato = TOKEN_ST_SIDTipoGruppoSupporto2.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDTipoGruppoSupporto2.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneTipoGruppoSupporto2.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneTipoGruppoSupporto2

        ElseIf TokenConfrontato = TOKEN_ST_SIDGruppoSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDGruppoSupporto.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneGruppoSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneGruppoSupporto

        ElseIf TokenConfrontato = TOKEN_ST_eMailGruppoSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_eMailGruppoSupporto.ToString

        ElseIf TokenConfrontato = TOKEN_ST_TelefonoGruppoSupporto.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_TelefonoGruppoSupporto.ToString

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreAssegnato.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreAssegnato

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneOperatoreAssegnato.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneOperatoreAssegnato

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreAssegnato_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreAssegnato_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_DataAnnullamento.ToUpper Then

            ' Sostituisce il Token
            If ST_DataAnnullamento <> DATA_DUMMY Then
                ' Cancellation date. The cancellation and restore operator tokens that follow call
                ' ToString on their fields, whereas several other login tokens in this chain are
                ' returned without it.
                Ritorno = Format(CType(ST_DataAnnullamento, Date), StringaFormatoData)
            Else
                ' Unset cancellation date gives "". Date and text branches share the single
                ' Ritorno variable, and the chain leaves as soon as one branch has assigned it.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreAnnullamento.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreAnnullamento.ToString

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreAnnullamento_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreAnnullamento_Immagine64.ToString

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreAnnullamento_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreAnnullamento_Descrizione.ToString

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreRipristino.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreRipristino.ToString

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreRipristino_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreRipristino_Immagine64.ToString

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreRipristino_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreRipristino_Descrizione.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DataPrimaLavorazione.ToUpper Then

            ' Sostituisce il Token
            If ST_DataPrimaLavorazione <> DATA_DUMMY Then
                ' First-work date, cast to Date and formatted. The first-work operator's login,
                ' picture and description come from three separate fields handled just below.
                Ritorno = Format(CType(ST_DataPrimaLavorazione, Date), StringaFormatoData)
            Else
                ' Sentinel value for the first-work date gives an empty string instead of a
                ' formatted date.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatorePrimaLavorazione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatorePrimaLavorazione

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatorePrimaLavorazione_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatorePrimaLavorazione_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatorePrimaLavorazione_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatorePrimaLavorazione_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_DataLavorazioneCorrente.ToUpper Then

            ' Sostituisce il Token
            If ST_DataLavorazioneCorrente <> DATA_DUMMY Then
                ' Current work date. The four duration tokens further down (seconds, minutes,
                ' hours, days) each read their own field and go out through ToString without
                ' StringaFormatoNumerico; this function does not derive any one of them from
                ' another.
                Ritorno = Format(CType(ST_DataLavorazioneCorrente, Date), StringaFormatoData)
            Else
                ' Blank for an unset current work date, independent of the duration fields, which
                ' are written out whatever this date holds.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreLavorazioneCorrente.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreLavorazioneCorrente


        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreLavorazioneCorrente_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreLavorazioneCorrente_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreLavorazioneCorrente_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreLavorazioneCorrente_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_DurataPeriodoLavorazioneCorrente_Secondi.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DurataPeriodoLavorazioneCorrente_Secondi.ToString
        ElseIf TokenConfrontato = TOKEN_ST_DurataPeriodoLavorazioneCorrente_Minuti.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DurataPeriodoLavorazioneCorrente_Minuti.ToString
        ElseIf TokenConfrontato = TOKEN_ST_DurataPeriodoLavorazioneCorrente_Ore.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DurataPeriodoLavorazioneCorrente_Ore.ToString
        ElseIf TokenConfrontato = TOKEN_ST_DurataPeriodoLavorazioneCorrente_Giorni.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DurataPeriodoLavorazioneCorrente_Giorni.ToString

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreApprovazione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreApprovazione


        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreApprovazione_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreApprovazione_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreApprovazione_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreApprovazione_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_DataApprovazione.ToUpper Then

            ' Sostituisce il Token
            If ST_DataApprovazione <> DATA_DUMMY Then
                ' Approval date, cast and formatted like the other event dates. Its operator
                ' tokens just above return the stored texts directly.
                Ritorno = Format(CType(ST_DataApprovazione, Date), StringaFormatoData)
            Else
                ' An approval date equal to DATA_DUMMY gives "".
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreSospensione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreSospensione


        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreSospensione_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreSospensione_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreSospensione_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreSospensione_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_DataSospensione.ToUpper Then

            ' Sostituisce il Token
            If ST_DataSospensione <> DATA_DUMMY Then
                ' Suspension date. The suspension SID, rendered with ToString, and its
                ' description, returned as stored, are matched by the next two branches and do not
                ' depend on this date.
                Ritorno = Format(CType(ST_DataSospensione, Date), StringaFormatoData)
            Else
                ' Unset suspension date gives an empty string.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_SIDSospensione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDSospensione.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneSospensione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneSospensione

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreRiattivazione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreRiattivazione


        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreRiattivazione_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreRiattivazione_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreRiattivazione_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreRiattivazione_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_DataRiattivazione.ToUpper Then

            ' Sostituisce il Token
            If ST_DataRiattivazione <> DATA_DUMMY Then
                ' Reactivation date, guarded and formatted the same way as the suspension date
                ' above; the two come from separate fields.
                Ritorno = Format(CType(ST_DataRiattivazione, Date), StringaFormatoData)
            Else
                ' An empty result for the sentinel keeps an unset reactivation date out of the
                ' message.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreChiusura.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreChiusura

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreChiusura_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreChiusura_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreChiusura_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreChiusura_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_DataChiusura.ToUpper Then

            ' Sostituisce il Token
            If ST_DataChiusura <> DATA_DUMMY Then
                ' Closure date. The closure-operator tokens before it and the reopening-operator
                ' tokens after it are plain text fields with no formatting.
                Ritorno = Format(CType(ST_DataChiusura, Date), StringaFormatoData)
            Else
                ' Blank for an unset closure date; the closure deadline earlier in the chain is a
                ' separate field with its own guard.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreRiapertura.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreRiapertura

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreRiapertura_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreRiapertura_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreRiapertura_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreRiapertura_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_DataValutazione.ToUpper Then

            ' Sostituisce il Token
            If ST_DataValutazione <> DATA_DUMMY Then
                ' Evaluation date. After the evaluation operator tokens, the evaluation value uses
                ' ToString and the evaluation notes go through StringaTrasformaCodiciVbLfInTagHTML
                ' with SwInviaComeHTML, like the other note fields.
                Ritorno = Format(CType(ST_DataValutazione, Date), StringaFormatoData)
            Else
                ' Sentinel gives "". Further down, the first solution description also answers to
                ' the literal alias "%DESCRIZIONERIPARAZIONE%", and the three flag blocks each
                ' return SID, description and notes.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreValutazione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreValutazione.ToString

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreValutazione_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreValutazione_Immagine64.ToString

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreValutazione_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreValutazione_Descrizione.ToString

        ElseIf TokenConfrontato = TOKEN_ST_Valutazione.ToUpper Then


            ' Sostituisce il Token
            Ritorno = ST_Valutazione.ToString

        ElseIf TokenConfrontato = TOKEN_ST_NoteValutazione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = StringaTrasformaCodiciVbLfInTagHTML(ST_NoteValutazione.ToString, SwInviaComeHTML)

        ElseIf TokenConfrontato = TOKEN_ST_SIDTipoSoluzione1.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDTipoSoluzione1.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneTipoSoluzione1.ToUpper OrElse _
                TokenConfrontato = "%DESCRIZIONERIPARAZIONE%" Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneTipoSoluzione1.ToString

        ElseIf TokenConfrontato = TOKEN_ST_SIDTipoSoluzione2.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDTipoSoluzione2.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneTipoSoluzione2.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneTipoSoluzione2.ToString

        ElseIf TokenConfrontato = TOKEN_ST_SIDTipoSoluzione3.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDTipoSoluzione3.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneTipoSoluzione3.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneTipoSoluzione3.ToString

        ElseIf TokenConfrontato = TOKEN_ST_NoteSoluzione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = StringaTrasformaCodiciVbLfInTagHTML(ST_NoteSoluzione.ToString, SwInviaComeHTML)

        ElseIf TokenConfrontato = TOKEN_ST_SIDFlag1.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDFlag1.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneFlag1.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneFlag1

        ElseIf TokenConfrontato = TOKEN_ST_NoteFlag1.ToUpper Then

            ' Sostituisce il Token
            Ritorno = StringaTrasformaCodiciVbLfInTagHTML(ST_NoteFlag1, SwInviaComeHTML)

        ElseIf TokenConfrontato = TOKEN_ST_SIDFlag2.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDFlag2.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneFlag2.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneFlag2

        ElseIf TokenConfrontato = TOKEN_ST_NoteFlag2.ToUpper Then

            ' Sostituisce il Token
            Ritorno = StringaTrasformaCodiciVbLfInTagHTML(ST_NoteFlag2, SwInviaComeHTML)

        ElseIf TokenConfrontato = TOKEN_ST_SIDFlag3.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_SIDFlag3.ToString

        ElseIf TokenConfrontato = TOKEN_ST_DescrizioneFlag3.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_DescrizioneFlag3

        ElseIf TokenConfrontato = TOKEN_ST_NoteFlag3.ToUpper Then

            ' Sostituisce il Token
            Ritorno = StringaTrasformaCodiciVbLfInTagHTML(ST_NoteFlag3, SwInviaComeHTML)


        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreModifica.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreModifica

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreModifica_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreModifica_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreModifica_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreModifica_Descrizione

        ElseIf TokenConfrontato = TOKEN_ST_DataModifica.ToUpper Then

            ' Sostituisce il Token
            If ST_DataModifica <> DATA_DUMMY Then
                ' Modification date, the last date token in the chain. After it come only the
                ' deletion operator tokens and then the Else that hands back unmatched tokens.
                Ritorno = Format(CType(ST_DataModifica, Date), StringaFormatoData)
            Else
                ' An unset modification date gives an empty string, like every other date guarded
                ' by DATA_DUMMY.
                Ritorno = ""
            End If

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreEliminazione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreEliminazione

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreEliminazione_Immagine64.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreEliminazione_Immagine64

        ElseIf TokenConfrontato = TOKEN_ST_LoginOperatoreEliminazione_Descrizione.ToUpper Then

            ' Sostituisce il Token
            Ritorno = ST_LoginOperatoreEliminazione_Descrizione

        Else

            ' Non sostituisce nulla
            Ritorno = TokenAssoluto

        End If

        ' Single exit point. The result is the matched field's text (possibly "" for a sentinel
        ' date), or the token exactly as supplied, with its original casing, when no branch
        ' matched.
        Return Ritorno

    End Function

End Class

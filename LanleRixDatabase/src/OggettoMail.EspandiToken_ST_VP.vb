' Turns one token name into the text of the matching ST_VP_ or ST_ value held by this OggettoMail,
' for filling in a mail template. The single function compares the token with each known constant,
' ignoring case, and reads the matching field of the partial class; it changes no state. Numbers
' are written with the caller's numeric format, dates with the caller's date format, and note
' fields go through StringaTrasformaCodiciVbLfInTagHTML together with the HTML flag. Dates equal
' to DATA_DUMMY become empty text, and an unknown token comes back unchanged so a later pass can
' still replace it.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.DBNull
Imports System.Diagnostics.FileVersionInfo
Imports System.Security

Imports LanleRix.Utility.X_DB
Imports LanleRix.Utility.X_Tecnico

Partial Friend Class OggettoMail

    ''' <summary>Sostituisce un token (assoluto) con il suo valore corrispondente per l'Oggetto.</summary>
    ''' <param name="StringaFormatoNumerico">Formato di destinazione per i dati numerici</param>
    ''' <param name="StringaFormatoData">Formato di destinazione per le date</param>
    Private Function EspandiToken_ST_VP(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String

        'questo va messo per definizione a ""; e non deve lanciare eccezioni 
        ' (riferimento: Gestione eventi; anche perché altrimenti si blocca tutto durante i test) 
        Dim s As String = ""

        ' Both sides are upper-cased, so "token_x" and "TOKEN_X" pick the same branch. Select Case
        ' tests the cases from top to bottom and takes only the first match, so if two constants
        ' had the same upper-case form, only the earlier one could ever be chosen. TokenAssoluto
        ' must not be Nothing, because ToUpper is called on it before any case is tested.
        Select Case TokenAssoluto.ToUpper
            Case TOKEN_ST_VP_STATUS_CHIAMATA.ToUpper
                ' Identifiers such as the status and the SID values are written with plain
                ' ToString. They are not passed through StringaFormatoNumerico, so the numeric
                ' format never adds grouping or decimals to them.
                s = ST_VP_StatusChiamata.ToString
            Case TOKEN_ST_VP_SIDOggetto.ToUpper
                s = ST_VP_SIDOggetto.ToString
            Case TOKEN_ST_VP_DescrizioneOggetto.ToUpper
                ' Text fields are copied as they are. When the mail is sent as HTML, they get none
                ' of the conversion that the note fields get.
                s = ST_VP_DescrizioneOggetto
            Case TOKEN_ST_VP_DescrizioneEstesaOggetto.ToUpper
                s = ST_VP_DescrizioneEstesaOggetto
            Case TOKEN_ST_VP_IconaOggetto_Immagine64.ToUpper
                s = ST_VP_IconaOggetto_Immagine64
            Case TOKEN_ST_VP_TIPO_OGGETTO.ToUpper
                s = ST_VP_TipoOggetto.ToString
            Case TOKEN_ST_VP_DescrizioneTipoOggetto.ToUpper
                s = ST_VP_DescrizioneTipoOggetto
            Case TOKEN_ST_VP_NomeContattoAlternativo.ToUpper
                s = ST_VP_NomeContattoAlternativo
            Case TOKEN_ST_VP_TelefonoContattoAlternativo.ToUpper
                s = ST_VP_TelefonoContattoAlternativo.ToString
            Case TOKEN_ST_VP_eMailContattoAlternativo.ToUpper
                s = ST_VP_EmailContattoAlternativo
            Case TOKEN_ST_VP_IndirizzoContattoAlternativo.ToUpper
                s = ST_VP_IndirizzoContattoAlternativo
            Case TOKEN_ST_VP_NoteContattoAlternativo.ToUpper
                ' Each note field goes through StringaTrasformaCodiciVbLfInTagHTML together with
                ' SwInviaComeHTML. The same stored note can therefore give different text for an
                ' HTML mail and for a plain-text mail.
                s = StringaTrasformaCodiciVbLfInTagHTML(ST_VP_NoteContattoAlternativo, SwInviaComeHTML)
            Case TOKEN_ST_VP_SIDFornitoreSupporto.ToUpper
                s = ST_VP_SIDFornitoreSupporto.ToString
            Case TOKEN_ST_VP_DescrizioneFornitoreSupporto.ToUpper
                ' ToString is also applied to descriptive fields like this one. Every branch must
                ' end with a String in s, because Option Strict allows no implicit narrowing.
                s = ST_VP_DescrizioneFornitoreSupporto.ToString
            Case TOKEN_ST_VP_IndirizzoFornitoreSupporto.ToUpper
                s = ST_VP_IndirizzoFornitoreSupporto.ToString
            Case TOKEN_ST_VP_TelefonoFornitoreSupporto.ToUpper
                s = ST_VP_TelefonoFornitoreSupporto.ToString
            Case TOKEN_ST_VP_eMailFornitoreSupporto.ToUpper
                s = ST_VP_eMailFornitoreSupporto.ToString
            Case TOKEN_ST_VP_SitoWebFornitoreSupporto.ToUpper
                s = ST_VP_SitoWebFornitoreSupporto.ToString
            Case TOKEN_ST_VP_NoteFornitoreSupporto.ToUpper
                ' Works like the other note branches. The field is first turned into text with
                ' ToString and then handed to the helper.
                s = StringaTrasformaCodiciVbLfInTagHTML(ST_VP_NoteFornitoreSupporto.ToString, SwInviaComeHTML)


            Case TOKEN_ST_VP_SIDContratto.ToUpper
                s = ST_VP_SIDContratto.ToString
            Case TOKEN_ST_VP_DescrizioneContratto.ToUpper
                ' CType turns the field into String explicitly, which Option Strict requires
                ' whenever the field is not already typed as String.
                s = CType(ST_VP_DescrizioneContratto, String)
            Case TOKEN_ST_VP_DataScadenzaContratto.ToUpper
                ' DATA_DUMMY marks a date as not set. A date equal to it gives "" instead of the
                ' formatted sentinel. Any other date is cast to DateTime and written with
                ' StringaFormatoData, so with a format such as "dd/MM/yyyy" the day comes first.
                If ST_VP_DataScadenzaContratto <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataScadenzaContratto, DateTime), StringaFormatoData)
                Else
                    ' This sets s to "" again, although s already starts as "", so the branch does
                    ' not depend on how s was initialised.
                    s = ""
                End If
            Case TOKEN_ST_VP_NumeroTicketUsati.ToUpper
                ' The count is cast to Integer before Format. Format uses the current culture, so
                ' with StringaFormatoNumerico "#,##0" a value of 1234 gives "1,234" or "1.234"
                ' depending on the culture's group separator.
                s = Format((CType(ST_VP_NumeroTicketUsati, Integer)), StringaFormatoNumerico)
            Case TOKEN_ST_VP_NumeroTicketMax.ToUpper
                ' The maximum and the remaining tickets are formatted with the same numeric format
                ' as the used tickets, so all three counts look alike in the mail.
                s = Format(ST_VP_NumeroTicketMax, StringaFormatoNumerico)
            Case TOKEN_ST_VP_NumeroTicketResidui.ToUpper
                s = Format(ST_VP_NumeroTicketResidui, StringaFormatoNumerico)
            Case TOKEN_ST_VP_NoteContratto.ToUpper
                s = StringaTrasformaCodiciVbLfInTagHTML(ST_VP_NoteContratto.ToString, SwInviaComeHTML)


            Case TOKEN_ST_VP_SIDPriorità.ToUpper
                ' Priority and coverage each give two tokens: the SID through ToString, and the
                ' description copied as it is.
                s = ST_VP_SIDPriorità.ToString
            Case TOKEN_ST_VP_DescrizionePriorità.ToUpper
                s = ST_VP_DescrizionePriorità

            Case TOKEN_ST_VP_SIDCopertura.ToUpper
                s = ST_VP_SIDCopertura.ToString
            Case TOKEN_ST_VP_DescrizioneCopertura.ToUpper
                s = ST_VP_DescrizioneCopertura


            Case TOKEN_ST_VP_MinutiPrimaAssegnazione.ToUpper
                ' The three minute thresholds share StringaFormatoNumerico. A format such as "0"
                ' gives a bare integer, while "0.00" adds two decimals.
                s = Format(ST_VP_MinutiPrimaAssegnazione, StringaFormatoNumerico)
            Case TOKEN_ST_VP_MinutiPrimaLavorazione.ToUpper
                s = Format(ST_VP_MinutiPrimaLavorazione, StringaFormatoNumerico)
            Case TOKEN_ST_VP_MinutiChiusura.ToUpper
                s = Format(ST_VP_MinutiChiusura, StringaFormatoNumerico)


            Case TOKEN_ST_VP_DataMaxPrimaAssegnazione.ToUpper
                ' This uses the same DATA_DUMMY rule as the contract expiry date. An unset
                ' deadline leaves an empty place in the mail, and the matching status token below
                ' is still filled on its own.
                If ST_VP_DataMaxPrimaAssegnazione <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataMaxPrimaAssegnazione, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If

            Case TOKEN_ST_VP_DataMaxPrimaAssegnazioneStatus.ToUpper
                ' Status strings are returned exactly as stored. They are not upper-cased or
                ' formatted.
                s = ST_VP_DataMaxPrimaAssegnazioneStatus


            Case TOKEN_ST_VP_DataMaxPrimaLavorazione.ToUpper
                If ST_VP_DataMaxPrimaLavorazione <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataMaxPrimaLavorazione, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If
            Case TOKEN_ST_VP_DataMaxPrimaLavorazioneStatus.ToUpper
                s = ST_VP_DataMaxPrimaLavorazioneStatus

            Case TOKEN_ST_VP_DataMaxChiusura.ToUpper
                If ST_VP_DataMaxChiusura <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataMaxChiusura, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If

            Case TOKEN_ST_VP_DataMaxChiusuraStatus.ToUpper
                s = ST_VP_DataMaxChiusuraStatus


            Case TOKEN_ST_VP_CodiceChiamataEsterna.ToUpper
                ' The external call code is written with ToString, whatever its underlying type.
                s = ST_VP_CodiceChiamataEsterna.ToString


            Case TOKEN_ST_VP_DataScadenzaAttività.ToUpper
                ' The activity deadline follows the same sentinel rule as the other dates.
                If ST_VP_DataScadenzaAttività <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataScadenzaAttività, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If
            Case TOKEN_ST_VP_PercentualeCompletamento.ToUpper
                ' The completion percentage uses plain ToString and no numeric format, so a value
                ' of 50 gives "50" and no percent sign is added.
                s = ST_VP_PercentualeCompletamento.ToString

            Case TOKEN_ST_VP_SIDTipoProblema1.ToUpper
                ' The three problem types repeat the same pair of tokens: a SID through ToString
                ' and a description copied as it is.
                s = ST_VP_SIDTipoProblema1.ToString
            Case TOKEN_ST_VP_DescrizioneTipoProblema1.ToUpper
                s = ST_VP_DescrizioneTipoProblema1
            Case TOKEN_ST_VP_SIDTipoProblema2.ToUpper
                s = ST_VP_SIDTipoProblema2.ToString
            Case TOKEN_ST_VP_DescrizioneTipoProblema2.ToUpper
                s = ST_VP_DescrizioneTipoProblema2
            Case TOKEN_ST_VP_SIDTipoProblema3.ToUpper
                s = ST_VP_SIDTipoProblema3.ToString
            Case TOKEN_ST_VP_DescrizioneTipoProblema3.ToUpper
                s = ST_VP_DescrizioneTipoProblema3
            Case TOKEN_ST_VP_TitoloProblema.ToUpper
                s = ST_VP_TitoloProblema
            Case TOKEN_ST_VP_NoteProblema.ToUpper
                ' The problem notes go through the HTML helper in the same way as the other notes.
                s = StringaTrasformaCodiciVbLfInTagHTML(ST_VP_NoteProblema, SwInviaComeHTML)


            Case TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente.ToUpper
                ' For the current assignment, the login, the image and the description are each
                ' cast explicitly to String. The _Immagine64 fields are returned as stored text,
                ' with no further encoding here.
                s = CType(ST_VP_LoginOperatoreAssegnazioneCorrente, String)
            Case TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente_Immagine64.ToUpper
                s = CType(ST_VP_LoginOperatoreAssegnazioneCorrente_Immagine64, String)
            Case TOKEN_ST_VP_LoginOperatoreAssegnazioneCorrente_Descrizione.ToUpper
                s = CType(ST_VP_LoginOperatoreAssegnazioneCorrente_Descrizione, String)


            Case TOKEN_ST_VP_DataAssegnazioneCorrente.ToUpper
                ' The date of the current assignment gives "" when it equals DATA_DUMMY.
                If ST_VP_DataAssegnazioneCorrente <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataAssegnazioneCorrente, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If

            Case TOKEN_ST_VP_SIDTipoGruppoSupporto1.ToUpper
                ' Support group types, the group itself and the assigned operator each give their
                ' fields as plain text. SIDs, e-mails and phone numbers go through ToString.
                s = ST_VP_SIDTipoGruppoSupporto1.ToString
            Case TOKEN_ST_VP_DescrizioneTipoGruppoSupporto1.ToUpper
                s = ST_VP_DescrizioneTipoGruppoSupporto1
            Case TOKEN_ST_VP_SIDTipoGruppoSupporto2.ToUpper
                s = ST_VP_SIDTipoGruppoSupporto2.ToString
            Case TOKEN_ST_VP_DescrizioneTipoGruppoSupporto2.ToUpper
                s = ST_VP_DescrizioneTipoGruppoSupporto2
            Case TOKEN_ST_VP_SIDGruppoSupporto.ToUpper
                s = ST_VP_SIDGruppoSupporto.ToString
            Case TOKEN_ST_VP_DescrizioneGruppoSupporto.ToUpper
                s = ST_VP_DescrizioneGruppoSupporto
            Case TOKEN_ST_VP_eMailGruppoSupporto.ToUpper
                s = ST_VP_eMailGruppoSupporto.ToString
            Case TOKEN_ST_VP_TelefonoGruppoSupporto.ToUpper
                s = ST_VP_TelefonoGruppoSupporto.ToString
            Case TOKEN_ST_VP_LoginOperatoreAssegnato.ToUpper
                s = ST_VP_LoginOperatoreAssegnato
            Case TOKEN_ST_VP_DescrizioneOperatoreAssegnato.ToUpper
                s = ST_VP_DescrizioneOperatoreAssegnato
            Case TOKEN_ST_VP_LoginOperatoreAssegnato_Immagine64.ToUpper
                s = CType(ST_VP_LoginOperatoreAssegnato_Immagine64, String)

            Case TOKEN_ST_VP_DataAnnullamento.ToUpper
                ' The cancellation date follows the same sentinel rule as the other dates.
                If ST_VP_DataAnnullamento <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataAnnullamento, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If

            Case TOKEN_ST_VP_LoginOperatoreAnnullamento.ToUpper
                ' Calling ToString on a value that is already a String gives the same text, so
                ' this result is just the field cast to String.
                s = CType(ST_VP_LoginOperatoreAnnullamento, String).ToString
            Case TOKEN_ST_VP_LoginOperatoreAnnullamento_Immagine64.ToUpper
                s = CType(ST_VP_LoginOperatoreAnnullamento_Immagine64, String).ToString
            Case TOKEN_ST_VP_LoginOperatoreAnnullamento_Descrizione.ToUpper
                s = CType(ST_VP_LoginOperatoreAnnullamento_Descrizione, String).ToString

            Case TOKEN_ST_DurataPeriodoLavorazioneCorrente_SecondiTotali.ToUpper
                ' Each duration total is cast to Integer before ToString. If a field has a
                ' fractional type, CType rounds it to the nearest integer, with halves going to
                ' the even number: 2.5 gives "2" and 3.5 gives "4". Truncation does not happen
                ' here.
                s = CType(ST_DurataPeriodoLavorazioneCorrente_SecondiTotali, Integer).ToString
            Case TOKEN_ST_DurataPeriodoLavorazioneCorrente_MinutiTotali.ToUpper
                s = CType(ST_DurataPeriodoLavorazioneCorrente_MinutiTotali, Integer).ToString
            Case TOKEN_ST_DurataPeriodoLavorazioneCorrente_OreTotali.ToUpper
                s = CType(ST_DurataPeriodoLavorazioneCorrente_OreTotali, Integer).ToString
            Case TOKEN_ST_DurataPeriodoLavorazioneCorrente_GiorniTotali.ToUpper
                s = CType(ST_DurataPeriodoLavorazioneCorrente_GiorniTotali, Integer).ToString
            Case TOKEN_ST_VP_LoginOperatoreApprovazione.ToUpper
                ' The approval, suspension and closing operators each give a login, an image and a
                ' description. Some are copied as they are and some are cast to String first.
                s = ST_VP_LoginOperatoreApprovazione
            Case TOKEN_ST_VP_LoginOperatoreApprovazione_Immagine64.ToUpper
                s = ST_VP_LoginOperatoreApprovazione_Immagine64
            Case TOKEN_ST_VP_LoginOperatoreApprovazione_Descrizione.ToUpper
                s = ST_VP_LoginOperatoreApprovazione_Descrizione
            Case TOKEN_ST_VP_DataApprovazione.ToUpper
                ' The approval date gives "" when it equals DATA_DUMMY.
                If ST_VP_DataApprovazione <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataApprovazione, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If
            Case TOKEN_ST_VP_LoginOperatoreSospensione.ToUpper
                s = ST_VP_LoginOperatoreSospensione
            Case TOKEN_ST_VP_LoginOperatoreSospensione_Immagine64.ToUpper
                s = CType(ST_VP_LoginOperatoreSospensione_Immagine64, String)
            Case TOKEN_ST_VP_LoginOperatoreSospensione_Descrizione.ToUpper
                s = ST_VP_LoginOperatoreSospensione_Descrizione
            Case TOKEN_ST_VP_DataSospensione.ToUpper
                ' The suspension date follows the same sentinel rule. The SID and description of
                ' the suspension follow below.
                If ST_VP_DataSospensione <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataSospensione, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If
            Case TOKEN_ST_VP_SIDSospensione.ToUpper
                s = ST_VP_SIDSospensione.ToString
            Case TOKEN_ST_VP_DescrizioneSospensione.ToUpper
                s = ST_VP_DescrizioneSospensione
            Case TOKEN_ST_VP_LoginOperatoreChiusura.ToUpper
                s = ST_VP_LoginOperatoreChiusura
            Case TOKEN_ST_VP_LoginOperatoreChiusura_Immagine64.ToUpper
                s = ST_VP_LoginOperatoreChiusura_Immagine64
            Case TOKEN_ST_VP_LoginOperatoreChiusura_Descrizione.ToUpper
                s = ST_VP_LoginOperatoreChiusura_Descrizione
            Case TOKEN_ST_VP_DataChiusura.ToUpper
                ' The closing date gives "" when it equals DATA_DUMMY.
                If ST_VP_DataChiusura <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataChiusura, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If


            Case TOKEN_ST_VP_DataValutazione.ToUpper
                ' The evaluation date follows the same sentinel rule as the other dates.
                If ST_VP_DataValutazione <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataValutazione, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If

            Case TOKEN_ST_VP_LoginOperatoreValutazione.ToUpper
                ' The evaluation operator's fields are turned into text with ToString and not with
                ' CType.
                s = ST_VP_LoginOperatoreValutazione.ToString

            Case TOKEN_ST_VP_LoginOperatoreValutazione_Immagine64.ToUpper
                s = ST_VP_LoginOperatoreValutazione_Immagine64.ToString

            Case TOKEN_ST_VP_LoginOperatoreValutazione_Descrizione.ToUpper
                s = ST_VP_LoginOperatoreValutazione_Descrizione.ToString

            Case TOKEN_ST_VP_Valutazione.ToUpper
                ' The rating is converted to SqlByte before it becomes text. The written form is
                ' therefore whatever SqlByte.ToString gives, and StringaFormatoNumerico is not
                ' used.
                s = CType(ST_VP_Valutazione, SqlByte).ToString
            Case TOKEN_ST_VP_NoteValutazione.ToUpper
                ' The evaluation notes go through the HTML helper like the other notes.
                s = StringaTrasformaCodiciVbLfInTagHTML(ST_VP_NoteValutazione.ToString, SwInviaComeHTML)

            Case TOKEN_ST_VP_SIDTipoSoluzione1.ToUpper
                ' The three solution types give a SID and a description, both through ToString.
                s = ST_VP_SIDTipoSoluzione1.ToString
            Case TOKEN_ST_VP_DescrizioneTipoSoluzione1.ToUpper
                s = ST_VP_DescrizioneTipoSoluzione1.ToString
            Case TOKEN_ST_VP_SIDTipoSoluzione2.ToUpper
                s = ST_VP_SIDTipoSoluzione2.ToString
            Case TOKEN_ST_VP_DescrizioneTipoSoluzione2.ToUpper
                s = ST_VP_DescrizioneTipoSoluzione2.ToString
            Case TOKEN_ST_VP_SIDTipoSoluzione3.ToUpper
                s = ST_VP_SIDTipoSoluzione3.ToString
            Case TOKEN_ST_VP_DescrizioneTipoSoluzione3.ToUpper
                s = ST_VP_DescrizioneTipoSoluzione3.ToString

            Case TOKEN_ST_VP_NoteSoluzione.ToUpper
                ' The solution notes are converted for HTML in the same way as the problem notes.
                s = StringaTrasformaCodiciVbLfInTagHTML(ST_VP_NoteSoluzione.ToString, SwInviaComeHTML)

            Case TOKEN_ST_VP_SIDFlag1.ToUpper
                ' The three flags repeat one pattern each: SID through ToString, description as it
                ' is, and notes through the HTML helper.
                s = ST_VP_SIDFlag1.ToString
            Case TOKEN_ST_VP_DescrizioneFlag1.ToUpper
                s = ST_VP_DescrizioneFlag1
            Case TOKEN_ST_VP_NoteFlag1.ToUpper
                s = StringaTrasformaCodiciVbLfInTagHTML(ST_VP_NoteFlag1, SwInviaComeHTML)
            Case TOKEN_ST_VP_SIDFlag2.ToUpper
                s = ST_VP_SIDFlag2.ToString
            Case TOKEN_ST_VP_DescrizioneFlag2.ToUpper
                s = ST_VP_DescrizioneFlag2
            Case TOKEN_ST_VP_NoteFlag2.ToUpper
                s = StringaTrasformaCodiciVbLfInTagHTML(ST_VP_NoteFlag2, SwInviaComeHTML)
            Case TOKEN_ST_VP_SIDFlag3.ToUpper
                s = ST_VP_SIDFlag3.ToString
            Case TOKEN_ST_VP_DescrizioneFlag3.ToUpper
                s = ST_VP_DescrizioneFlag3

            Case TOKEN_ST_VP_NoteFlag3.ToUpper
                s = StringaTrasformaCodiciVbLfInTagHTML(ST_VP_NoteFlag3, SwInviaComeHTML)
            Case TOKEN_ST_VP_LoginOperatoreModifica.ToUpper
                ' The last modification gives a login, an image and a description copied as they
                ' are, and its date uses the DATA_DUMMY rule.
                s = ST_VP_LoginOperatoreModifica
            Case TOKEN_ST_VP_LoginOperatoreModifica_Immagine64.ToUpper
                s = ST_VP_LoginOperatoreModifica_Immagine64
            Case TOKEN_ST_VP_LoginOperatoreModifica_Descrizione.ToUpper
                s = ST_VP_LoginOperatoreModifica_Descrizione
            Case TOKEN_ST_VP_DataModifica.ToUpper
                ' The modification date gives "" when it equals DATA_DUMMY.
                If ST_VP_DataModifica <> DATA_DUMMY Then
                    s = Format(CType(ST_VP_DataModifica, DateTime), StringaFormatoData)
                Else
                    s = ""
                End If
            ' A token that matches a case always gives its value, even an empty one. Only tokens
            ' that match no case come back with their original spelling and letter case.
            Case Else
                'Se arrivo fin qui: lascia il token invariato (per ri-sostituzioni successive)
                'Es: viene inviata una notifica, poi si comunica all'esterno, poi un operatore cambia il campo contatto alternativo (e scopo della comunicazione era avvertire l'operatore 3 di questa cosa = ri-sostituzione
                s = TokenAssoluto
        End Select

        ' Every path gives s a value, so the function never returns Nothing unless a field it
        ' copies is itself Nothing.
        Return s

    End Function


End Class
'***************************    OggettoMail    ***************************

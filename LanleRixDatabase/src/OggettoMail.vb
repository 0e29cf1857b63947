' Expands a mail template whose tokens sit between SEPARATORE_INIZIALE and SEPARATORE_FINALE into
' final text. EspandiTemplate cuts the text at both separators and sends each candidate token to
' EspandiToken. It copies the text that follows each closing separator unchanged. EspandiToken
' picks a handler by the token's leading prefix. The GB and ES handlers shown here match tokens
' case-insensitively and return the matching field of this partial class, formatted with the
' numeric or date format string the caller supplied, or with line breaks converted when the mail
' goes out as HTML.
Option Strict Off
Option Explicit On

Imports LanleRix.DataBase.AAA_Funzioni_Visual_Basic
Imports LanleRix.DataBase.ModuloStandard
Imports System.Text

Partial Class OggettoMail

#Region "DICHIARAZIONI"

#End Region

#Region "FUNZIONI"

    ''' <summary>
    ''' Returns the template with every recognised token replaced. Neither separator appears in the
    ''' result; an unrecognised token comes back as its bare name. The two format strings and the
    ''' HTML switch are passed unchanged to every handler.
    ''' </summary>
    Public Function EspandiTemplate(ByVal TestoTokenizzato As String,
                                    ByVal StringaFormatoNumerico As String,
                                    ByVal StringaFormatoData As String,
                                    ByVal SwInviaComeHTML As Boolean) As String
        Dim ArrayToken As String()
        ' Jagged array: for each piece cut at the start separator, that piece cut again at the end
        ' separator, so element 0 is the token candidate and any later elements are trailing
        ' literal text.
        Dim ArrayToken2 As String()()
        Dim Indice As Int32
        Dim ContenutoTemplateEspanso As New StringBuilder
        ' VB Split never returns an empty array, so even an empty template yields one piece and
        ' the loops below run at least once. The text before the first start separator becomes
        ' piece 0.
        ArrayToken = Split(TestoTokenizzato, SEPARATORE_INIZIALE)
        ' The array is given one slot more than there are pieces; both loops stop at
        ' ArrayToken.GetLength(0) - 1, so the extra slot stays Nothing and is never read.
        ReDim ArrayToken2(ArrayToken.GetLength(0))
        For Indice = 0 To ArrayToken.GetLength(0) - 1
            ' Only the end separator is split here. A piece that has no end separator stays whole
            ' and is treated entirely as a token candidate.
            ArrayToken2(Indice) = Split(ArrayToken(Indice), SEPARATORE_FINALE)
        Next
        For Indice = 0 To ArrayToken.GetLength(0) - 1
            ' Element 0 always goes through EspandiToken, including piece 0, which is ordinary
            ' text rather than a token. Plain text with no recognised prefix therefore reaches
            ' EspandiToken_Legacy. Only in the GB and ES handlers does an unmatched string come
            ' back unchanged.
            ContenutoTemplateEspanso.Append(EspandiToken(ArrayToken2(Indice)(0), StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML))
            If ArrayToken2(Indice).GetLength(0) > 1 Then
                ' Rejoining with the end separator keeps any further end separators inside the
                ' literal text. For example, with start S and end E, "a S T1 E b E c" splits into
                ' {"a ", "T1 E b E c"}. The second piece becomes {"T1", " b", " c"}, so the output
                ' is expansion("a ") + expansion("T1") + " b E c".
                ContenutoTemplateEspanso.Append(String.Join(SEPARATORE_FINALE, ArrayToken2(Indice), 1, ArrayToken2(Indice).GetLength(0) - 1))
            End If
        Next
        Return ContenutoTemplateEspanso.ToString
    End Function

    ''' <summary>
    ''' Dispatches on the token's prefix. The first branch whose prefix matches wins, so the order
    ''' of the tests decides which handler runs. Each handler receives the full token, prefix
    ''' included, plus the caller's formats and HTML switch.
    ''' </summary>
    Private Function EspandiToken(ByVal TokenAssoluto As String,
                                  ByVal StringaFormatoNumerico As String,
                                  ByVal StringaFormatoData As String,
                                  ByVal SwInviaComeHTML As Boolean) As String
        Dim EspansioneToken As String = ""
        ' Left returns the whole string when it is shorter than the prefix, so a short token
        ' simply fails the comparison instead of raising an error.
        If Left(TokenAssoluto, Len(GB)) = GB Then
            EspansioneToken = EspandiToken_GB(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len("ST_VP_")) = "ST_VP_" Then
            EspansioneToken = EspandiToken_ST_VP(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len(ST)) = ST Then
            EspansioneToken = EspandiToken_ST(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len("STC_VP_")) = "STC_VP_" Then
            EspansioneToken = EspandiToken_STC_VP(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len(STC)) = STC Then
            EspansioneToken = EspandiToken_STC(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len(STS)) = STS Then
            EspansioneToken = EspandiToken_STS(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len("HO_VP_")) = "HO_VP_" Then
            EspansioneToken = EspandiToken_HO_VP(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len(HO)) = HO Then
            EspansioneToken = EspandiToken_HO(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len("HOO_VP_")) = "HOO_VP_" Then
            EspansioneToken = EspandiToken_HOO_VP(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len(HOO)) = HOO Then
            EspansioneToken = EspandiToken_HOO(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len("WS_VP_")) = "WS_VP_" Then
            EspansioneToken = EspandiToken_WS_VP(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len(WS)) = WS Then
            EspansioneToken = EspandiToken_WS(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len("WSM_VP_")) = "WSM_VP_" Then
            EspansioneToken = EspandiToken_WSM_VP(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len(WSM)) = WSM Then
            EspansioneToken = EspandiToken_WSM(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)

        ElseIf Left(TokenAssoluto, Len("ES_VP_")) = "ES_VP_" Then
            EspansioneToken = EspandiToken_ES_VP(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len(ES)) = ES Then
            EspansioneToken = EspandiToken_ES(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len("ESO_VP_")) = "ESO_VP_" Then
            EspansioneToken = EspandiToken_ESO_VP(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        ElseIf Left(TokenAssoluto, Len(ESO)) = ESO Then
            EspansioneToken = EspandiToken_ESO(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)
        Else
            ' Fallback for any token, or plain text, that matched none of the prefixes above. This
            ' includes the text before the first start separator.
            EspansioneToken = EspandiToken_Legacy(TokenAssoluto, StringaFormatoNumerico, StringaFormatoData, SwInviaComeHTML)

        End If
        Return EspansioneToken
    End Function

    ''' <summary>
    ''' Resolves the tokens built on the GB prefix to the organisation identifier and description
    ''' held by this object.
    ''' </summary>
    Private Function EspandiToken_GB(ByVal TokenAssoluto As String,
                                     ByVal StringaFormatoNumerico As String,
                                     ByVal StringaFormatoData As String,
                                     ByVal SwInviaComeHTML As Boolean) As String
        Dim EspansioneToken As String = ""

        ' Both the token and every case constant are upper-cased, so "TOKEN" and "token" match the
        ' same case.
        Select Case TokenAssoluto.ToUpper
            Case TOKEN_GB_SIDOrganizzazione.ToUpper
                EspansioneToken = GB_SIDOrganizzazione.ToString
            Case TOKEN_GB_DescrizioneOrganizzazione.ToUpper
                EspansioneToken = GB_DescrizioneOrganizzazione.ToString
            ' An unknown token under a recognised prefix is returned as its own name. In the
            ' output it looks like the template text with the separators stripped.
            Case Else
                EspansioneToken = TokenAssoluto
        End Select
        Return EspansioneToken
    End Function

    ''' <summary>
    ''' Resolves the tokens built on the ES prefix to this object's ES_ fields, covering the service
    ''' group, cost centres, support supplier, contract, priority, coverage, support groups, flags,
    ''' notes and audit data. Identifiers go through ToString, counts and minutes through the
    ''' numeric format, and dates through the date format.
    ''' </summary>
    Private Function EspandiToken_ES(ByVal TokenAssoluto As String,
                                     ByVal StringaFormatoNumerico As String,
                                     ByVal StringaFormatoData As String,
                                     ByVal SwInviaComeHTML As Boolean) As String
        Dim EspansioneToken As String = ""

        ' Select Case takes the first matching Case. If two token constants ever upper-case to the
        ' same text, only the earlier field can be reached.
        Select Case TokenAssoluto.ToUpper
            Case TOKEN_ES_SIDGruppoDiServizi.ToUpper : EspansioneToken = ES_SIDGruppoDiServizi.ToString
            Case TOKEN_ES_DescrizioneGruppoDiServizi.ToUpper : EspansioneToken = ES_DescrizioneGruppoDiServizi.ToString
            Case TOKEN_ES_SIDServizioEnterprise.ToUpper : EspansioneToken = ES_SIDServizioEnterprise.ToString
            Case TOKEN_ES_IconaServizioEnterprise_Immagine64.ToUpper : EspansioneToken = ES_IconaServizioEnterprise_Immagine64.ToString
            Case TOKEN_ES_DescrizioneServizioEnterprise.ToUpper : EspansioneToken = ES_DescrizioneServizioEnterprise.ToString
            Case TOKEN_ES_DescrizioneEstesaServizioEnterprise.ToUpper : EspansioneToken = ES_DescrizioneEstesaServizioEnterprise.ToString

            Case TOKEN_ES_AttivaAssistenza.ToUpper : EspansioneToken = ES_AttivaAssistenza.ToString

            Case TOKEN_ES_Health.ToUpper : EspansioneToken = ES_Health.ToString
            Case TOKEN_ES_HealthThreshold.ToUpper : EspansioneToken = ES_HealthThreshold.ToString
            Case TOKEN_ES_HealthDescription.ToUpper : EspansioneToken = ES_HealthDescription.ToString

            Case TOKEN_ES_SIDCentroCosto.ToUpper : EspansioneToken = ES_SIDCentroCosto.ToString
            Case TOKEN_ES_DescrizioneCentroCosto.ToUpper : EspansioneToken = ES_DescrizioneCentroCosto.ToString
            Case TOKEN_ES_SIDCentroSubCosto.ToUpper : EspansioneToken = ES_SIDCentroSubCosto.ToString
            Case TOKEN_ES_DescrizioneCentroSubCosto.ToUpper : EspansioneToken = ES_DescrizioneCentroSubCosto.ToString
            Case TOKEN_ES_SIDCentroSubSubCosto.ToUpper : EspansioneToken = ES_SIDCentroSubSubCosto.ToString
            Case TOKEN_ES_DescrizioneCentroSubSubCosto.ToUpper : EspansioneToken = ES_DescrizioneCentroSubSubCosto.ToString
            Case TOKEN_ES_SIDFornitoreSupporto.ToUpper : EspansioneToken = ES_SIDFornitoreSupporto.ToString
            Case TOKEN_ES_DescrizioneFornitoreSupporto.ToUpper : EspansioneToken = ES_DescrizioneFornitoreSupporto
            Case TOKEN_ES_IndirizzoFornitoreSupporto.ToUpper : EspansioneToken = ES_IndirizzoFornitoreSupporto
            Case TOKEN_ES_TelefonoFornitoreSupporto.ToUpper : EspansioneToken = ES_TelefonoFornitoreSupporto
            Case TOKEN_ES_eMailFornitoreSupporto.ToUpper : EspansioneToken = ES_eMailFornitoreSupporto
            Case TOKEN_ES_SitoWebFornitoreSupporto.ToUpper : EspansioneToken = ES_SitoWebFornitoreSupporto
            ' Multi-line note fields go through StringaTrasformaCodiciVbLfInTagHTML with
            ' SwInviaComeHTML, so their line breaks are handled according to whether the mail is
            ' sent as HTML.
            Case TOKEN_ES_NoteFornitoreSupporto.ToUpper : EspansioneToken = StringaTrasformaCodiciVbLfInTagHTML(ES_NoteFornitoreSupporto, SwInviaComeHTML)
            Case TOKEN_ES_SIDContratto.ToUpper : EspansioneToken = ES_SIDContratto.ToString
            Case TOKEN_ES_DescrizioneContratto.ToUpper : EspansioneToken = ES_DescrizioneContratto
            ' DATA_DUMMY marks a date with no value; it expands to an empty string instead of a
            ' formatted date. Otherwise the field is converted with CDate and formatted with
            ' StringaFormatoData.
            Case TOKEN_ES_DataScadenzaContratto.ToUpper : If ES_DataScadenzaContratto <> DATA_DUMMY Then EspansioneToken = Format(CDate(ES_DataScadenzaContratto), StringaFormatoData) Else EspansioneToken = ""
            ' Ticket counts use the caller's numeric pattern. For example, 1234 with "#,##0" gives
            ' "1,234" under a culture whose group separator is a comma.
            Case TOKEN_ES_NumeroTicketUsati.ToUpper : EspansioneToken = Format(ES_NumeroTicketUsati, StringaFormatoNumerico)
            Case TOKEN_ES_NumeroTicketMax.ToUpper : EspansioneToken = Format(ES_NumeroTicketMax, StringaFormatoNumerico)
            Case TOKEN_ES_NumeroTicketResidui.ToUpper : EspansioneToken = Format(ES_NumeroTicketResidui, StringaFormatoNumerico)
            Case TOKEN_ES_NoteContratto.ToUpper : EspansioneToken = StringaTrasformaCodiciVbLfInTagHTML(ES_NoteContratto.ToString, SwInviaComeHTML)

            ' SID values use plain ToString and ignore StringaFormatoNumerico, unlike the counts
            ' and minute values.
            Case TOKEN_ES_SIDPriorità.ToUpper : EspansioneToken = ES_SIDPriorità.ToString
            Case TOKEN_ES_DescrizionePriorità.ToUpper : EspansioneToken = ES_DescrizionePriorità
            ' The three minute values go through the same numeric pattern as the ticket counts
            ' above.
            Case TOKEN_ES_MinutiPrimaAssegnazione.ToUpper : EspansioneToken = Format(ES_MinutiPrimaAssegnazione, StringaFormatoNumerico)
            Case TOKEN_ES_MinutiPrimaLavorazione.ToUpper : EspansioneToken = Format(ES_MinutiPrimaLavorazione, StringaFormatoNumerico)
            Case TOKEN_ES_MinutiChiusura.ToUpper : EspansioneToken = Format(ES_MinutiChiusura, StringaFormatoNumerico)

            Case TOKEN_ES_SIDCopertura.ToUpper : EspansioneToken = ES_SIDCopertura.ToString
            Case TOKEN_ES_DescrizioneCopertura.ToUpper : EspansioneToken = ES_DescrizioneCopertura

            Case TOKEN_ES_SIDTipoGruppoSupporto1.ToUpper : EspansioneToken = ES_SIDTipoGruppoSupporto1.ToString
            Case TOKEN_ES_DescrizioneTipoGruppoSupporto1.ToUpper : EspansioneToken = ES_DescrizioneTipoGruppoSupporto1
            Case TOKEN_ES_SIDTipoGruppoSupporto2.ToUpper : EspansioneToken = ES_SIDTipoGruppoSupporto2.ToString
            Case TOKEN_ES_DescrizioneTipoGruppoSupporto2.ToUpper : EspansioneToken = ES_DescrizioneTipoGruppoSupporto2
            Case TOKEN_ES_SIDGruppoSupporto.ToUpper : EspansioneToken = ES_SIDGruppoSupporto.ToString
            Case TOKEN_ES_DescrizioneGruppoSupporto.ToUpper : EspansioneToken = ES_DescrizioneGruppoSupporto
            Case TOKEN_ES_eMailGruppoSupporto.ToUpper : EspansioneToken = ES_eMailGruppoSupporto
            Case TOKEN_ES_TelefonoGruppoSupporto.ToUpper : EspansioneToken = ES_TelefonoGruppoSupporto

            Case TOKEN_ES_SIDFlag1ServizioEnterprise.ToUpper : EspansioneToken = ES_SIDFlag1ServizioEnterprise.ToString
            Case TOKEN_ES_DescrizioneFlag1ServizioEnterprise.ToUpper : EspansioneToken = ES_DescrizioneFlag1ServizioEnterprise
            Case TOKEN_ES_NoteFlag1ServizioEnterprise.ToUpper : EspansioneToken = StringaTrasformaCodiciVbLfInTagHTML(ES_NoteFlag1ServizioEnterprise.ToString, SwInviaComeHTML)

            Case TOKEN_ES_SIDFlag2ServizioEnterprise.ToUpper : EspansioneToken = ES_SIDFlag2ServizioEnterprise.ToString
            Case TOKEN_ES_DescrizioneFlag2ServizioEnterprise.ToUpper : EspansioneToken = ES_DescrizioneFlag2ServizioEnterprise
            Case TOKEN_ES_NoteFlag2ServizioEnterprise.ToUpper : EspansioneToken = StringaTrasformaCodiciVbLfInTagHTML(ES_NoteFlag2ServizioEnterprise.ToString, SwInviaComeHTML)

            Case TOKEN_ES_SIDFlag3ServizioEnterprise.ToUpper : EspansioneToken = ES_SIDFlag3ServizioEnterprise.ToString
            Case TOKEN_ES_DescrizioneFlag3ServizioEnterprise.ToUpper : EspansioneToken = ES_DescrizioneFlag3ServizioEnterprise
            Case TOKEN_ES_NoteFlag3ServizioEnterprise.ToUpper : EspansioneToken = StringaTrasformaCodiciVbLfInTagHTML(ES_NoteFlag3ServizioEnterprise.ToString, SwInviaComeHTML)

            Case TOKEN_ES_Note.ToUpper : EspansioneToken = StringaTrasformaCodiciVbLfInTagHTML(ES_Note.ToString, SwInviaComeHTML)

            ' The audit block repeats the same pattern for the modification and creation
            ' operators: the login, its Immagine64 field and its description, each as plain text.
            Case TOKEN_ES_LoginOperatoreModifica.ToUpper : EspansioneToken = ES_LoginOperatoreModifica.ToString
            Case TOKEN_ES_LoginOperatoreModifica_Immagine64.ToUpper : EspansioneToken = ES_LoginOperatoreModifica_Immagine64.ToString
            Case TOKEN_ES_LoginOperatoreModifica_Descrizione.ToUpper : EspansioneToken = ES_LoginOperatoreModifica_Descrizione.ToString
            ' Same DATA_DUMMY check as the contract expiry date: a missing modification date
            ' renders as an empty string.
            Case TOKEN_ES_DataModifica.ToUpper : If ES_DataModifica <> DATA_DUMMY Then EspansioneToken = Format(CDate(ES_DataModifica), StringaFormatoData) Else EspansioneToken = ""
            Case TOKEN_ES_LoginOperatoreCreazione.ToUpper : EspansioneToken = ES_LoginOperatoreCreazione.ToString
            Case TOKEN_ES_LoginOperatoreCreazione_Immagine64.ToUpper : EspansioneToken = ES_LoginOperatoreCreazione_Immagine64.ToString
            Case TOKEN_ES_LoginOperatoreCreazione_Descrizione.ToUpper : EspansioneToken = ES_LoginOperatoreCreazione_Descrizione.ToString
            Case TOKEN_ES_DataCreazione.ToUpper : If ES_DataCreazione <> DATA_DUMMY Then EspansioneToken = Format(CDate(ES_DataCreazione), StringaFormatoData) Else EspansioneToken = ""
            ' Same fallback as in EspandiToken_GB: the unmatched token is returned unchanged,
            ' without its separators.
            Case Else : EspansioneToken = TokenAssoluto
        End Select
        Return EspansioneToken
    End Function

#End Region

End Class

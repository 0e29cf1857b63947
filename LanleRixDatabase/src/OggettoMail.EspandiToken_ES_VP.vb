' Turns ES_VP token names into text for mail bodies. Each read-only TOKEN_ES_VP_ name field is
' paired with an ES_VP_ value of the same suffix, which the resolver reads. A caller passes one
' token name, a numeric format string, a date format string and an HTML switch to
' EspandiToken_ES_VP. The resolver compares the uppercased name with each uppercased token field
' in turn and formats the value of the first match. Identifiers and descriptions come out as text,
' counts and minutes use the numeric format, dates use the date format unless they hold
' DATA_DUMMY, and notes go through StringaTrasformaCodiciVbLfInTagHTML; a name that matches
' nothing comes back unchanged.
Imports System.Data.SqlTypes

Partial Friend Class OggettoMail

#Region "Token ES_VP"

#Region "GRUPPO DI SERVIZI"

    ''' <summary>
    ''' Token names are ReadOnly, so they can only be set in a declaration or a constructor. The
    ''' resolver reads them on every call and compares them without regard to case, so if two fields
    ''' differ only by case, only the earlier Case in the resolver can ever fire.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDGruppoDiServizi As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneGruppoDiServizi As String

#End Region

#Region "SERVIZIO ENTERPRISE"

    Public ReadOnly TOKEN_ES_VP_SIDServizioEnterprise As String

    ''' <summary>
    ''' Expands to the ES_VP_IconaServizioEnterprise_Immagine64 value through ToString, with no
    ''' formatting or HTML conversion applied.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_IconaServizioEnterprise_Immagine64 As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneServizioEnterprise As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneEstesaServizioEnterprise As String

    Public ReadOnly TOKEN_ES_VP_AttivaAssistenza As String

#Region "Health"

    ''' <summary>
    ''' The three Health tokens expand through ToString only, so the caller's numeric format string
    ''' has no effect on them.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_Health As String

    Public ReadOnly TOKEN_ES_VP_HealthThreshold As String

    Public ReadOnly TOKEN_ES_VP_HealthDescription As String

#End Region

#End Region

#Region "CENTRO COSTO"

    ''' <summary>
    ''' The CentroCosto, CentroSubCosto and CentroSubSubCosto pairs here and below each expand the
    ''' SID through ToString and the description as plain text.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDCentroCosto As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneCentroCosto As String

#End Region

#Region "CENTRO SUB COSTO"

    Public ReadOnly TOKEN_ES_VP_SIDCentroSubCosto As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneCentroSubCosto As String

#End Region

#Region "CENTRO SUB SUB COSTO"

    Public ReadOnly TOKEN_ES_VP_SIDCentroSubSubCosto As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneCentroSubSubCosto As String

#End Region

#Region "FORNITORE DI SUPPORTO"

    ''' <summary>
    ''' Of this group only the Note token goes through StringaTrasformaCodiciVbLfInTagHTML; the
    ''' address, phone, e-mail and web site values are assigned as they are.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDFornitoreSupporto As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneFornitoreSupporto As String

    Public ReadOnly TOKEN_ES_VP_IndirizzoFornitoreSupporto As String

    Public ReadOnly TOKEN_ES_VP_TelefonoFornitoreSupporto As String

    Public ReadOnly TOKEN_ES_VP_eMailFornitoreSupporto As String

    Public ReadOnly TOKEN_ES_VP_SitoWebFornitoreSupporto As String

    Public ReadOnly TOKEN_ES_VP_NoteFornitoreSupporto As String

#End Region

#Region "CONTRATTO"

    Public ReadOnly TOKEN_ES_VP_SIDContratto As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneContratto As String

    ''' <summary>
    ''' Expands through the caller's date format string, or to an empty string when the value equals
    ''' DATA_DUMMY.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_DataScadenzaContratto As String

    ''' <summary>
    ''' The used, maximum and remaining ticket counts are each passed to Format with the numeric
    ''' format string, so they follow whatever pattern the caller supplies.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_NumeroTicketUsati As String

    Public ReadOnly TOKEN_ES_VP_NumeroTicketMax As String

    Public ReadOnly TOKEN_ES_VP_NumeroTicketResidui As String

    Public ReadOnly TOKEN_ES_VP_NoteContratto As String

#End Region

#Region "SLA"

#Region "PRIORITA'"

    ''' <summary>
    ''' The accented letter is part of the token text; ToUpper with no argument uses the current
    ''' culture, and it is applied to both sides of the comparison, so the accented character is
    ''' uppercased the same way on each.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDPriorità As String

    Public ReadOnly TOKEN_ES_VP_DescrizionePriorità As String

    ''' <summary>
    ''' The three minute values are formatted with the numeric format string, in the same way as the
    ''' ticket counts.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_MinutiPrimaAssegnazione As String

    Public ReadOnly TOKEN_ES_VP_MinutiPrimaLavorazione As String

    Public ReadOnly TOKEN_ES_VP_MinutiChiusura As String

#End Region

#Region "COPERTURA"

    Public ReadOnly TOKEN_ES_VP_SIDCopertura As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneCopertura As String

#End Region

#End Region

#Region "GRUPPO DI SUPPORTO"

    ''' <summary>
    ''' Covers two numbered support group types and one support group. Identifiers expand through
    ''' ToString; descriptions, e-mail and phone are assigned as plain text.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDTipoGruppoSupporto1 As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneTipoGruppoSupporto1 As String

    Public ReadOnly TOKEN_ES_VP_SIDTipoGruppoSupporto2 As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneTipoGruppoSupporto2 As String

#Region "GRUPPO DI SUPPORTO"

    Public ReadOnly TOKEN_ES_VP_SIDGruppoSupporto As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneGruppoSupporto As String

    Public ReadOnly TOKEN_ES_VP_eMailGruppoSupporto As String

    Public ReadOnly TOKEN_ES_VP_TelefonoGruppoSupporto As String

#End Region

#End Region

#Region "CHARACTERISTIC"

#Region "CHARACTERISTIC 1"

    ''' <summary>
    ''' Each of the three characteristic groups expands its SID through ToString and its description
    ''' as text. Its note goes through the line-break conversion that SwInviaComeHTML controls.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_SIDFlag1ServizioEnterprise As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneFlag1ServizioEnterprise As String

    Public ReadOnly TOKEN_ES_VP_NoteFlag1ServizioEnterprise As String

#End Region

#Region "CHARACTERISTIC 2"

    Public ReadOnly TOKEN_ES_VP_SIDFlag2ServizioEnterprise As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneFlag2ServizioEnterprise As String

    Public ReadOnly TOKEN_ES_VP_NoteFlag2ServizioEnterprise As String

#End Region

#Region "CHARACTERISTIC 3"

    Public ReadOnly TOKEN_ES_VP_SIDFlag3ServizioEnterprise As String

    Public ReadOnly TOKEN_ES_VP_DescrizioneFlag3ServizioEnterprise As String

    Public ReadOnly TOKEN_ES_VP_NoteFlag3ServizioEnterprise As String

#End Region

#End Region

    Public ReadOnly TOKEN_ES_VP_Note As String

    ''' <summary>
    ''' The login, its Immagine64 value and its description all expand through ToString, without any
    ''' formatting.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_LoginOperatoreModifica As String

    Public ReadOnly TOKEN_ES_VP_LoginOperatoreModifica_Immagine64 As String

    Public ReadOnly TOKEN_ES_VP_LoginOperatoreModifica_Descrizione As String

    ''' <summary>
    ''' Expands like DataScadenzaContratto: through the date format string, or to an empty string
    ''' when the value equals DATA_DUMMY.
    ''' </summary>
    Public ReadOnly TOKEN_ES_VP_DataModifica As String

#End Region

#Region "RISOLUTORE TOKEN"

    ''' <summary>
    ''' Returns the text for a single token name. StringaFormatoNumerico is used only by the count
    ''' and minute branches, StringaFormatoData only by the two date branches, and SwInviaComeHTML
    ''' only by the note branches. Because an unknown name is echoed back, a caller cannot tell a
    ''' miss from a value whose text happens to equal the token name.
    ''' </summary>
    Private Function EspandiToken_ES_VP(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String
        '**************************************************
        '*
        '*	espande i token ES_VP vale a dire quelli VIRTUAL_PROPERTY
        '* che risolvono le informazioni sul servizio enterprise
        '* e sul cliente ad esso collegato
        '*
        '* (per simmetria con la funzione precedente di tipo pubblico)
        '*
        '**************************************************

        Dim StringaEspansa As String

        ' Gives the variable a value before the Select; each branch, Case Else included, assigns
        ' it again.
        StringaEspansa = ""

        ' Both the incoming name and every token field are uppercased, so "Abc" and "ABC" select
        ' the same Case. Cases are tested from top to bottom, and only the first match runs.
        Select Case TokenAssoluto.ToUpper
            Case TOKEN_ES_VP_SIDGruppoDiServizi.ToUpper
                StringaEspansa = ES_VP_SIDGruppoDiServizi.ToString

            Case TOKEN_ES_VP_DescrizioneGruppoDiServizi.ToUpper
                StringaEspansa = ES_VP_DescrizioneGruppoDiServizi.ToString

            Case TOKEN_ES_VP_SIDServizioEnterprise.ToUpper
                StringaEspansa = ES_VP_SIDServizioEnterprise.ToString

            Case TOKEN_ES_VP_IconaServizioEnterprise_Immagine64.ToUpper
                StringaEspansa = ES_VP_IconaServizioEnterprise_Immagine64.ToString

            Case TOKEN_ES_VP_DescrizioneServizioEnterprise.ToUpper
                StringaEspansa = ES_VP_DescrizioneServizioEnterprise.ToString

            Case TOKEN_ES_VP_DescrizioneEstesaServizioEnterprise.ToUpper
                StringaEspansa = ES_VP_DescrizioneEstesaServizioEnterprise.ToString

            Case TOKEN_ES_VP_AttivaAssistenza.ToUpper
                StringaEspansa = ES_VP_AttivaAssistenza.ToString

            Case TOKEN_ES_VP_Health.ToUpper
                StringaEspansa = ES_VP_Health.ToString

            Case TOKEN_ES_VP_HealthThreshold.ToUpper
                StringaEspansa = ES_VP_HealthThreshold.ToString

            Case TOKEN_ES_VP_HealthDescription.ToUpper
                StringaEspansa = ES_VP_HealthDescription.ToString

            Case TOKEN_ES_VP_SIDCentroCosto.ToUpper
                StringaEspansa = ES_VP_SIDCentroCosto.ToString

            Case TOKEN_ES_VP_DescrizioneCentroCosto.ToUpper
                StringaEspansa = ES_VP_DescrizioneCentroCosto.ToString

            Case TOKEN_ES_VP_SIDCentroSubCosto.ToUpper
                StringaEspansa = ES_VP_SIDCentroSubCosto.ToString

            Case TOKEN_ES_VP_DescrizioneCentroSubCosto.ToUpper
                StringaEspansa = ES_VP_DescrizioneCentroSubCosto.ToString

            Case TOKEN_ES_VP_SIDCentroSubSubCosto.ToUpper
                StringaEspansa = ES_VP_SIDCentroSubSubCosto.ToString

            Case TOKEN_ES_VP_DescrizioneCentroSubSubCosto.ToUpper
                StringaEspansa = ES_VP_DescrizioneCentroSubSubCosto.ToString

            Case TOKEN_ES_VP_SIDFornitoreSupporto.ToUpper
                StringaEspansa = ES_VP_SIDFornitoreSupporto.ToString

            Case TOKEN_ES_VP_DescrizioneFornitoreSupporto.ToUpper
                ' Assigned without ToString, unlike the SID branches; the same holds for the other
                ' supplier and support contact fields below.
                StringaEspansa = ES_VP_DescrizioneFornitoreSupporto

            Case TOKEN_ES_VP_IndirizzoFornitoreSupporto.ToUpper
                StringaEspansa = ES_VP_IndirizzoFornitoreSupporto

            Case TOKEN_ES_VP_TelefonoFornitoreSupporto.ToUpper
                StringaEspansa = ES_VP_TelefonoFornitoreSupporto

            Case TOKEN_ES_VP_eMailFornitoreSupporto.ToUpper
                StringaEspansa = ES_VP_eMailFornitoreSupporto

            Case TOKEN_ES_VP_SitoWebFornitoreSupporto.ToUpper
                StringaEspansa = ES_VP_SitoWebFornitoreSupporto

            Case TOKEN_ES_VP_NoteFornitoreSupporto.ToUpper
                ' StringaTrasformaCodiciVbLfInTagHTML receives the switch, so the same note can
                ' give different text for an HTML mail and a plain-text mail.
                StringaEspansa = StringaTrasformaCodiciVbLfInTagHTML(ES_VP_NoteFornitoreSupporto, SwInviaComeHTML)

            Case TOKEN_ES_VP_SIDContratto.ToUpper
                StringaEspansa = ES_VP_SIDContratto.ToString

            Case TOKEN_ES_VP_DescrizioneContratto.ToUpper
                StringaEspansa = CStr(ES_VP_DescrizioneContratto)

            Case TOKEN_ES_VP_DataScadenzaContratto.ToUpper
                ' DATA_DUMMY stands for an unset date; comparing against it first keeps the
                ' placeholder date out of the mail and yields an empty string instead.
                If (ES_VP_DataScadenzaContratto <> DATA_DUMMY) Then
                    ' The value is cast to Date before Format, and the caller's pattern alone
                    ' decides the order of the parts and the separators.
                    StringaEspansa = Format(CType(ES_VP_DataScadenzaContratto, Date), StringaFormatoData)
                Else
                    StringaEspansa = ""
                End If

            Case TOKEN_ES_VP_NumeroTicketUsati.ToUpper
                ' Format follows the current culture. With StringaFormatoNumerico "#,##0", a count
                ' of 1234 becomes "1,234" where the culture groups with commas, or "1.234" where
                ' it groups with dots.
                StringaEspansa = Format(ES_VP_NumeroTicketUsati, StringaFormatoNumerico)

            Case TOKEN_ES_VP_NumeroTicketMax.ToUpper
                StringaEspansa = Format(ES_VP_NumeroTicketMax, StringaFormatoNumerico)

            Case TOKEN_ES_VP_NumeroTicketResidui.ToUpper
                StringaEspansa = Format(ES_VP_NumeroTicketResidui, StringaFormatoNumerico)

            Case TOKEN_ES_VP_NoteContratto.ToUpper
                ' As in the other note branches, ToString is applied before the line-break
                ' conversion.
                StringaEspansa = StringaTrasformaCodiciVbLfInTagHTML(ES_VP_NoteContratto.ToString, SwInviaComeHTML)

            Case TOKEN_ES_VP_SIDPriorità.ToUpper
                StringaEspansa = ES_VP_SIDPriorità.ToString

            Case TOKEN_ES_VP_DescrizionePriorità.ToUpper
                StringaEspansa = ES_VP_DescrizionePriorità

            Case TOKEN_ES_VP_MinutiPrimaAssegnazione.ToUpper
                StringaEspansa = Format(ES_VP_MinutiPrimaAssegnazione, StringaFormatoNumerico)

            Case TOKEN_ES_VP_MinutiPrimaLavorazione.ToUpper
                StringaEspansa = Format(ES_VP_MinutiPrimaLavorazione, StringaFormatoNumerico)

            Case TOKEN_ES_VP_MinutiChiusura.ToUpper
                StringaEspansa = Format(ES_VP_MinutiChiusura, StringaFormatoNumerico)

            Case TOKEN_ES_VP_SIDCopertura.ToUpper
                StringaEspansa = ES_VP_SIDCopertura.ToString

            Case TOKEN_ES_VP_DescrizioneCopertura.ToUpper
                StringaEspansa = ES_VP_DescrizioneCopertura

            Case TOKEN_ES_VP_SIDTipoGruppoSupporto1.ToUpper
                StringaEspansa = ES_VP_SIDTipoGruppoSupporto1.ToString

            Case TOKEN_ES_VP_DescrizioneTipoGruppoSupporto1.ToUpper
                StringaEspansa = ES_VP_DescrizioneTipoGruppoSupporto1

            Case TOKEN_ES_VP_SIDTipoGruppoSupporto2.ToUpper
                StringaEspansa = ES_VP_SIDTipoGruppoSupporto2.ToString

            Case TOKEN_ES_VP_DescrizioneTipoGruppoSupporto2.ToUpper
                StringaEspansa = ES_VP_DescrizioneTipoGruppoSupporto2

            Case TOKEN_ES_VP_SIDGruppoSupporto.ToUpper
                StringaEspansa = ES_VP_SIDGruppoSupporto.ToString

            Case TOKEN_ES_VP_DescrizioneGruppoSupporto.ToUpper
                StringaEspansa = ES_VP_DescrizioneGruppoSupporto

            Case TOKEN_ES_VP_eMailGruppoSupporto.ToUpper
                StringaEspansa = ES_VP_eMailGruppoSupporto

            Case TOKEN_ES_VP_TelefonoGruppoSupporto.ToUpper
                StringaEspansa = ES_VP_TelefonoGruppoSupporto

            Case TOKEN_ES_VP_SIDFlag1ServizioEnterprise.ToUpper
                StringaEspansa = ES_VP_SIDFlag1ServizioEnterprise.ToString

            Case TOKEN_ES_VP_DescrizioneFlag1ServizioEnterprise.ToUpper
                StringaEspansa = ES_VP_DescrizioneFlag1ServizioEnterprise

            Case TOKEN_ES_VP_NoteFlag1ServizioEnterprise.ToUpper
                StringaEspansa = StringaTrasformaCodiciVbLfInTagHTML(ES_VP_NoteFlag1ServizioEnterprise.ToString, SwInviaComeHTML)

            Case TOKEN_ES_VP_SIDFlag2ServizioEnterprise.ToUpper
                StringaEspansa = ES_VP_SIDFlag2ServizioEnterprise.ToString

            Case TOKEN_ES_VP_DescrizioneFlag2ServizioEnterprise.ToUpper
                StringaEspansa = ES_VP_DescrizioneFlag2ServizioEnterprise

            Case TOKEN_ES_VP_NoteFlag2ServizioEnterprise.ToUpper
                StringaEspansa = StringaTrasformaCodiciVbLfInTagHTML(ES_VP_NoteFlag2ServizioEnterprise.ToString, SwInviaComeHTML)

            Case TOKEN_ES_VP_SIDFlag3ServizioEnterprise.ToUpper
                StringaEspansa = ES_VP_SIDFlag3ServizioEnterprise.ToString

            Case TOKEN_ES_VP_DescrizioneFlag3ServizioEnterprise.ToUpper
                StringaEspansa = ES_VP_DescrizioneFlag3ServizioEnterprise

            Case TOKEN_ES_VP_NoteFlag3ServizioEnterprise.ToUpper
                StringaEspansa = StringaTrasformaCodiciVbLfInTagHTML(ES_VP_NoteFlag3ServizioEnterprise.ToString, SwInviaComeHTML)

            Case TOKEN_ES_VP_Note.ToUpper
                StringaEspansa = StringaTrasformaCodiciVbLfInTagHTML(ES_VP_Note.ToString, SwInviaComeHTML)

            Case TOKEN_ES_VP_LoginOperatoreModifica.ToUpper
                StringaEspansa = ES_VP_LoginOperatoreModifica.ToString

            Case TOKEN_ES_VP_LoginOperatoreModifica_Immagine64.ToUpper
                StringaEspansa = ES_VP_LoginOperatoreModifica_Immagine64.ToString

            Case TOKEN_ES_VP_LoginOperatoreModifica_Descrizione.ToUpper
                StringaEspansa = ES_VP_LoginOperatoreModifica_Descrizione.ToString

            Case TOKEN_ES_VP_DataModifica.ToUpper
                ' Same sentinel check as for the contract due date, so an unset modification date
                ' expands to nothing.
                If (ES_VP_DataModifica <> DATA_DUMMY) Then
                    StringaEspansa = Format(CType(ES_VP_DataModifica, Date), StringaFormatoData)
                Else
                    StringaEspansa = ""
                End If

            ' An unmatched name returns TokenAssoluto itself in its original case, so the token
            ' text passes through unchanged when no ES_VP field matches.
            Case Else
                StringaEspansa = TokenAssoluto

        End Select

        Return StringaEspansa

    End Function

#End Region

End Class

' Expands one station placeholder token into text taken from the STC_ fields that this partial
' class holds. The method matches the token against a fixed set of TOKEN_STC_ constants and
' returns the field that pairs with it. Identifiers and descriptions are turned into plain
' strings. Counts and minutes are formatted with the caller's numeric pattern, and dates with the
' caller's date pattern. The fields are read as they stand at call time, so they must already be
' loaded before a token is expanded. A token that matches no constant comes back unchanged.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports MSXML

Partial Friend Class OggettoMail

#Region " Private Methods: Espansione STC - Stazione"

    ''' <summary>
    ''' Returns the text for a single token, chosen by a Select Case. StringaFormatoNumerico is
    ''' applied only to the ticket and minute counters, and StringaFormatoData only to the four date
    ''' tokens. Each other branch converts its field to a string directly, so those two format
    ''' arguments have no effect on them.
    ''' </summary>
    Private Function EspandiToken_STC(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String

        ' Every branch, including Case Else, assigns Risultato, so this empty start value is never
        ' what the method returns.
        Dim Risultato As String = ""

        ' Both the incoming token and each constant are upper-cased, so the match ignores case.
        ' For example, a constant "AbC" and an incoming "abc" both become "ABC" and match. Select
        ' Case runs only the first Case that matches. If two constants were equal apart from case,
        ' only the earlier branch could ever be reached.
        Select Case TokenAssoluto.ToUpper
            Case TOKEN_STC_SIDArea.ToUpper
                ' The identifier fields are passed through ToString, so the caller receives their
                ' text form whatever type they are stored as.
                Risultato = STC_SIDArea.ToString
            Case TOKEN_STC_DescrizioneArea.ToUpper
                Risultato = STC_DescrizioneArea.ToString
            Case TOKEN_STC_SIDSito.ToUpper
                Risultato = STC_SIDSito.ToString
            Case TOKEN_STC_DescrizioneSito.ToUpper
                Risultato = STC_DescrizioneSito.ToString
            Case TOKEN_STC_SIDBuilding.ToUpper
                Risultato = STC_SIDBuilding.ToString
            Case TOKEN_STC_DescrizioneBuilding.ToUpper
                Risultato = STC_DescrizioneBuilding.ToString
            Case TOKEN_STC_SIDPiano.ToUpper
                Risultato = STC_SIDPiano.ToString
            Case TOKEN_STC_DescrizionePiano.ToUpper
                Risultato = STC_DescrizionePiano.ToString
            Case TOKEN_STC_SIDRoom.ToUpper
                Risultato = STC_SIDRoom.ToString
            Case TOKEN_STC_DescrizioneRoom.ToUpper
                Risultato = STC_DescrizioneRoom.ToString
            Case TOKEN_STC_SIDPostazioneContatto.ToUpper
                Risultato = STC_SIDPostazioneContatto.ToString
            Case TOKEN_STC_SIDTipoPostazione.ToUpper
                Risultato = STC_SIDTipoPostazione.ToString
            Case TOKEN_STC_IconaPostazione_Immagine64.ToUpper
                Risultato = STC_IconaPostazione_Immagine64.ToString
            Case TOKEN_STC_DescrizioneTipoPostazione.ToUpper
                Risultato = STC_DescrizioneTipoPostazione.ToString
            Case TOKEN_STC_MatricolaAziendale.ToUpper
                ' This field is assigned without ToString. With Option Strict Off, Visual Basic
                ' converts the value to String implicitly when it is assigned to Risultato.
                Risultato = STC_MatricolaAziendale
            Case TOKEN_STC_Prefisso.ToUpper
                Risultato = STC_Prefisso
            Case TOKEN_STC_DescrizionePostazione.ToUpper
                Risultato = STC_DescrizionePostazione
            Case TOKEN_STC_Ruolo.ToUpper
                Risultato = STC_Ruolo
            Case TOKEN_STC_DescrizioneEstesaPostazione.ToUpper
                Risultato = STC_DescrizioneEstesaPostazione
            Case TOKEN_STC_LoginUtenteDominioAssociato.ToUpper
                Risultato = STC_LoginUtenteDominioAssociato
            Case TOKEN_STC_ImmagineUtente_Immagine64.ToUpper
                Risultato = STC_ImmagineUtente_Immagine64
            Case TOKEN_STC_Telefono.ToUpper
                Risultato = STC_Telefono
            Case TOKEN_STC_Telefono2.ToUpper
                Risultato = STC_Telefono2
            Case TOKEN_STC_TelefonoMobile.ToUpper
                Risultato = STC_TelefonoMobile
            Case TOKEN_STC_TelefonoFax.ToUpper
                Risultato = STC_TelefonoFax
            Case TOKEN_STC_TelefonoAbitazione.ToUpper
                Risultato = STC_TelefonoAbitazione
            Case TOKEN_STC_TelefonoAbitazione2.ToUpper
                Risultato = STC_TelefonoAbitazione2
            Case TOKEN_STC_EMail.ToUpper
                Risultato = STC_eMail
            Case TOKEN_STC_Dipartimento.ToUpper
                Risultato = STC_Dipartimento
            Case TOKEN_STC_NotePostazione.ToUpper
                Risultato = STC_NotePostazione
            Case TOKEN_STC_SIDCentroCosto.ToUpper
                Risultato = STC_SIDCentroCosto.ToString
            Case TOKEN_STC_DescrizioneCentroCosto.ToUpper
                Risultato = STC_DescrizioneCentroCosto
            Case TOKEN_STC_SIDCentroSubCosto.ToUpper
                Risultato = STC_SIDCentroSubCosto.ToString
            Case TOKEN_STC_DescrizioneCentroSubCosto.ToUpper
                Risultato = STC_DescrizioneCentroSubCosto
            Case TOKEN_STC_SIDCentroSubSubCosto.ToUpper
                Risultato = STC_SIDCentroSubSubCosto.ToString
            Case TOKEN_STC_DescrizioneCentroSubSubCosto.ToUpper
                Risultato = STC_DescrizioneCentroSubSubCosto
            Case TOKEN_STC_AttivaAssistenza.ToUpper
                Risultato = STC_AttivaAssistenza.ToString
            Case TOKEN_STC_AttivaAggiornamentoAutomatico.ToUpper
                Risultato = STC_AttivaAggiornamentoAutomatico.ToString
            Case TOKEN_STC_DataUltimoAggiornamentoAutomatico.ToUpper
                ' DATA_DUMMY acts as a marker for "no date". When the field holds it, the token
                ' expands to an empty string instead of a formatted date.
                If STC_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    ' CDate converts the stored value to a Date, and Format then applies
                    ' StringaFormatoData. For example, the pattern "dd/MM/yyyy" gives day, month
                    ' and four-digit year separated by slashes.
                    Risultato = Format(CDate(STC_DataUltimoAggiornamentoAutomatico), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_STC_SIDFornitoreSupporto.ToUpper
                Risultato = STC_SIDFornitoreSupporto.ToString
            Case TOKEN_STC_DescrizioneFornitoreSupporto.ToUpper
                Risultato = STC_DescrizioneFornitoreSupporto.ToString
            Case TOKEN_STC_VP_DescrizioneFornitoreSupporto.ToUpper
                Risultato = STC_VP_DescrizioneFornitoreSupporto.ToString
            Case TOKEN_STC_IndirizzoFornitoreSupporto.ToUpper
                Risultato = STC_IndirizzoFornitoreSupporto
            Case TOKEN_STC_TelefonoFornitoreSupporto.ToUpper
                Risultato = STC_TelefonoFornitoreSupporto
            Case TOKEN_STC_eMailFornitoreSupporto.ToUpper
                Risultato = STC_eMailFornitoreSupporto
            Case TOKEN_STC_SitoWebFornitoreSupporto.ToUpper
                Risultato = STC_SitoWebFornitoreSupporto
            Case TOKEN_STC_NoteFornitoreSupporto.ToUpper
                Risultato = STC_NoteFornitoreSupporto
            Case TOKEN_STC_SIDContratto.ToUpper
                Risultato = STC_SIDContratto.ToString
            Case TOKEN_STC_DescrizioneContratto.ToUpper
                Risultato = STC_DescrizioneContratto.ToString
            Case TOKEN_STC_DataScadenzaContratto.ToUpper
                ' The same marker check applies to the contract expiry date, so an unset expiry
                ' produces empty text.
                If STC_DataScadenzaContratto <> DATA_DUMMY Then
                    Risultato = Format(CDate(STC_DataScadenzaContratto), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_STC_NumeroTicketUsati.ToUpper
                ' Ticket counters go through Format with the numeric pattern. For example, the
                ' pattern "#,##0" turns 1234 into "1,234" when the current culture groups digits
                ' with a comma.
                Risultato = Format(STC_NumeroTicketUsati, StringaFormatoNumerico)
            Case TOKEN_STC_NumeroTicketMax.ToUpper
                Risultato = Format(STC_NumeroTicketMax, StringaFormatoNumerico)
            Case TOKEN_STC_NumeroTicketResidui.ToUpper
                ' The residual ticket count is read from its own field here. It is not computed
                ' from the used and maximum counts inside this method.
                Risultato = Format(STC_NumeroTicketResidui, StringaFormatoNumerico)
            Case TOKEN_STC_NoteContratto.ToUpper
                Risultato = STC_NoteContratto.ToString
            Case TOKEN_STC_SIDPriorità.ToUpper
                Risultato = STC_SIDPriorità.ToString
            Case TOKEN_STC_DescrizionePriorità.ToUpper
                Risultato = STC_DescrizionePriorità.ToString
            Case TOKEN_STC_MinutiPrimaAssegnazione.ToUpper
                ' The three minute thresholds use the same numeric pattern as the ticket counters,
                ' so they follow whatever grouping and decimals that pattern sets.
                Risultato = Format(STC_MinutiPrimaAssegnazione, StringaFormatoNumerico)
            Case TOKEN_STC_MinutiPrimaLavorazione.ToUpper
                Risultato = Format(STC_MinutiPrimaLavorazione, StringaFormatoNumerico)
            Case TOKEN_STC_MinutiChiusura.ToUpper
                Risultato = Format(STC_MinutiChiusura, StringaFormatoNumerico)
            Case TOKEN_STC_SIDCopertura.ToUpper
                Risultato = STC_SIDCopertura.ToString
            Case TOKEN_STC_DescrizioneCopertura.ToUpper
                Risultato = STC_DescrizioneCopertura.ToString
            Case TOKEN_STC_SIDTipoGruppoSupporto1.ToUpper
                Risultato = STC_SIDTipoGruppoSupporto1.ToString
            Case TOKEN_STC_DescrizioneTipoGruppoSupporto1.ToUpper
                Risultato = STC_DescrizioneTipoGruppoSupporto1.ToString
            Case TOKEN_STC_SIDTipoGruppoSupporto2.ToUpper
                Risultato = STC_SIDTipoGruppoSupporto2.ToString
            Case TOKEN_STC_DescrizioneTipoGruppoSupporto2.ToUpper
                Risultato = STC_DescrizioneTipoGruppoSupporto2.ToString
            Case TOKEN_STC_SIDGruppoSupporto.ToUpper
                Risultato = STC_SIDGruppoSupporto.ToString
            Case TOKEN_STC_DescrizioneGruppoSupporto.ToUpper
                Risultato = STC_DescrizioneGruppoSupporto.ToString
            Case TOKEN_STC_eMailGruppoSupporto.ToUpper
                Risultato = STC_eMailGruppoSupporto.ToString
            Case TOKEN_STC_TelefonoGruppoSupporto.ToUpper
                Risultato = STC_TelefonoGruppoSupporto.ToString
            Case TOKEN_STC_SIDFlag1Postazione.ToUpper
                Risultato = STC_SIDFlag1Postazione.ToString
            Case TOKEN_STC_DescrizioneFlag1Postazione.ToUpper
                Risultato = STC_DescrizioneFlag1Postazione.ToString
            Case TOKEN_STC_NoteFlag1Postazione.ToUpper
                Risultato = STC_NoteFlag1Postazione.ToString
            Case TOKEN_STC_SIDFlag2Postazione.ToUpper
                Risultato = STC_SIDFlag2Postazione.ToString
            Case TOKEN_STC_DescrizioneFlag2Postazione.ToUpper
                Risultato = STC_DescrizioneFlag2Postazione.ToString
            Case TOKEN_STC_NoteFlag2Postazione.ToUpper
                Risultato = STC_NoteFlag2Postazione.ToString
            Case TOKEN_STC_SIDFlag3Postazione.ToUpper
                Risultato = STC_SIDFlag3Postazione.ToString
            Case TOKEN_STC_DescrizioneFlag3Postazione.ToUpper
                Risultato = STC_DescrizioneFlag3Postazione.ToString
            Case TOKEN_STC_NoteFlag3Postazione.ToUpper
                Risultato = STC_NoteFlag3Postazione.ToString
            Case TOKEN_STC_LoginOperatoreModifica.ToUpper
                Risultato = STC_LoginOperatoreModifica.ToString
            Case TOKEN_STC_LoginOperatoreModifica_Immagine64.ToUpper
                Risultato = STC_LoginOperatoreModifica_Immagine64.ToString
            Case TOKEN_STC_LoginOperatoreModifica_Descrizione.ToUpper
                Risultato = STC_LoginOperatoreModifica_Descrizione
            Case TOKEN_STC_DataModifica.ToUpper
                ' This date has no DATA_DUMMY check. Whatever value the field holds is converted
                ' by CDate and formatted, and CDate raises an exception if the value cannot be
                ' read as a date.
                Risultato = Format(CDate(STC_DataModifica), StringaFormatoData)
            Case TOKEN_STC_LoginOperatoreCreazione.ToUpper
                Risultato = STC_LoginOperatoreCreazione.ToString
            Case TOKEN_STC_LoginOperatoreCreazione_Immagine64.ToUpper
                Risultato = STC_LoginOperatoreCreazione_Immagine64.ToString
            Case TOKEN_STC_LoginOperatoreCreazione_Descrizione.ToUpper
                Risultato = STC_LoginOperatoreCreazione_Descrizione.ToString
            Case TOKEN_STC_DataCreazione.ToUpper
                ' The creation date is handled like the modification date: it is converted and
                ' formatted with no marker check.
                Risultato = Format(CDate(STC_DataCreazione), StringaFormatoData)
            Case Else
                ' An unknown token is returned exactly as it was received, original casing
                ' included, so unmatched placeholder text stays in the output.
                Risultato = TokenAssoluto
        End Select

        ' This is the single exit point; the value returned is whatever the chosen branch stored.
        Return Risultato

    End Function

#End Region

End Class

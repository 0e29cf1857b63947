' Expands one placeholder token of a mail template into the text of the matching WS_VP field held
' by OggettoMail, a field set described by the token constants. The single function compares the
' token with each constant, ignoring case, and returns that field's value as a string. Some fields
' get extra handling: counts and minutes go through the numeric format, dates through the date
' format, and note fields through the HTML line-break helper. An unrecognised token comes back
' unchanged, so a caller substituting tokens into a template leaves unknown ones exactly as
' written.
Imports System
Imports System.Web
Imports System.Net.Mail
Imports System.Data.SqlClient

Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.AAA_Costanti_Database


Partial Friend Class OggettoMail

#Region "Declarations"

#Region "Gestione Token"

#Region "Gestione Token delle Immagini Associate al Record"

        ''' <summary>
        ''' Three of the four parameters apply only to some tokens. StringaFormatoNumerico affects
        ''' only the ticket counts and the minute values. StringaFormatoData affects only the three
        ''' date tokens. SwInviaComeHTML affects only the note fields. Every other token ignores
        ''' them, so changing a format string cannot alter, for example, a phone number or a SID.
        ''' </summary>
        Private Function EspandiToken_WS_VP(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String
            ' Sets the return value before the selection. Every branch below, including Case Else,
            ' assigns it again, so no path returns this initial value.
            EspandiToken_WS_VP = ""

            ' Both the incoming token and every constant are upper-cased before comparing, so a
            ' lower-case or mixed-case token matches the same case as the canonical one. Select
            ' Case takes the first matching case, so if two constants ever upper-cased to the same
            ' text, only the earlier branch would run.
            Select Case TokenAssoluto.ToUpper
                Case TOKEN_WS_VP_SIDArea.ToUpper
                    ' SID and description fields are converted with ToString and returned without
                    ' any formatting string, so the numeric and date format parameters never reach
                    ' them.
                    EspandiToken_WS_VP = [WS_VP_SIDArea].ToString
                Case TOKEN_WS_VP_DescrizioneArea.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneArea.ToString
                Case TOKEN_WS_VP_SIDSito.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDSito.ToString
                Case TOKEN_WS_VP_DescrizioneSito.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneSito.ToString
                Case TOKEN_WS_VP_SIDBuilding.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDBuilding.ToString
                Case TOKEN_WS_VP_DescrizioneBuilding.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneBuilding.ToString
                Case TOKEN_WS_VP_SIDPiano.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDPiano.ToString
                Case TOKEN_WS_VP_DescrizionePiano.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizionePiano.ToString
                Case TOKEN_WS_VP_SIDRoom.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDRoom.ToString
                Case TOKEN_WS_VP_DescrizioneRoom.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneRoom.ToString
                Case TOKEN_WS_VP_SIDPostazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDPostazione.ToString
                Case TOKEN_WS_VP_SIDTipoPostazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDTipoPostazione.ToString
                Case TOKEN_WS_VP_IconaPostazione_Immagine64.ToUpper
                    ' Image fields are returned exactly as stored, with no conversion here, so the
                    ' mail receives whatever text the field holds.
                    EspandiToken_WS_VP = WS_VP_IconaPostazione_Immagine64.ToString
                Case TOKEN_WS_VP_DescrizioneTipoPostazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneTipoPostazione.ToString
                Case TOKEN_WS_VP_MatricolaAziendale.ToUpper
                    ' From here the string fields are assigned directly without ToString, so the
                    ' function returns their stored content unchanged.
                    EspandiToken_WS_VP = WS_VP_MatricolaAziendale
                Case TOKEN_WS_VP_Prefisso.ToUpper
                    EspandiToken_WS_VP = WS_VP_Prefisso
                Case TOKEN_WS_VP_DescrizionePostazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizionePostazione
                Case TOKEN_WS_VP_Ruolo.ToUpper
                    EspandiToken_WS_VP = WS_VP_Ruolo
                Case TOKEN_WS_VP_DescrizioneEstesaPostazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneEstesaPostazione
                Case TOKEN_WS_VP_LoginUtenteDominioAssociato.ToUpper
                    EspandiToken_WS_VP = WS_VP_LoginUtenteDominioAssociato
                Case TOKEN_WS_VP_ImmagineUtente_Immagine64.ToUpper
                    EspandiToken_WS_VP = WS_VP_ImmagineUtente_Immagine64
                Case TOKEN_WS_VP_Telefono.ToUpper
                    EspandiToken_WS_VP = WS_VP_Telefono
                Case TOKEN_WS_VP_Telefono2.ToUpper
                    EspandiToken_WS_VP = WS_VP_Telefono2
                Case TOKEN_WS_VP_TelefonoMobile.ToUpper
                    EspandiToken_WS_VP = WS_VP_TelefonoMobile
                Case TOKEN_WS_VP_TelefonoFax.ToUpper
                    EspandiToken_WS_VP = WS_VP_TelefonoFax
                Case TOKEN_WS_VP_TelefonoAbitazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_TelefonoAbitazione
                Case TOKEN_WS_VP_TelefonoAbitazione2.ToUpper
                    EspandiToken_WS_VP = WS_VP_TelefonoAbitazione2
                Case TOKEN_WS_VP_EMail.ToUpper
                    EspandiToken_WS_VP = WS_VP_eMail
                Case TOKEN_WS_VP_Dipartimento.ToUpper
                    EspandiToken_WS_VP = WS_VP_Dipartimento
                Case TOKEN_WS_VP_NotePostazione.ToUpper
                    ' Note fields alone pass through StringaTrasformaCodiciVbLfInTagHTML together
                    ' with SwInviaComeHTML, so their output depends on whether the mail is sent as
                    ' HTML. This applies to the notes for the workstation, the support supplier,
                    ' the contract and the three flags; no other text field uses that flag.
                    EspandiToken_WS_VP = StringaTrasformaCodiciVbLfInTagHTML(WS_VP_NotePostazione, SwInviaComeHTML)
                Case TOKEN_WS_VP_SIDCentroCosto.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDCentroCosto.ToString
                Case TOKEN_WS_VP_DescrizioneCentroCosto.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneCentroCosto
                Case TOKEN_WS_VP_SIDCentroSubCosto.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDCentroSubCosto.ToString
                Case TOKEN_WS_VP_DescrizioneCentroSubCosto.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneCentroSubCosto
                Case TOKEN_WS_VP_SIDCentroSubSubCosto.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDCentroSubSubCosto.ToString
                Case TOKEN_WS_VP_DescrizioneCentroSubSubCosto.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneCentroSubSubCosto
                Case TOKEN_WS_VP_AttivaAssistenza.ToUpper
                    EspandiToken_WS_VP = WS_VP_AttivaAssistenza.ToString
                Case TOKEN_WS_VP_AttivaAggiornamentoAutomatico.ToUpper
                    EspandiToken_WS_VP = WS_VP_AttivaAggiornamentoAutomatico.ToString
                Case TOKEN_WS_VP_DataUltimoAggiornamentoAutomatico.ToUpper
                    ' DATA_DUMMY acts as a "no date" marker. It is compared before CDate, so the
                    ' marker is never formatted and the token expands to empty text. Any other
                    ' value is converted and rendered with StringaFormatoData, so a pattern of
                    ' two-digit day, two-digit month and four-digit year prints exactly those
                    ' parts.
                    If [WS_VP_DataUltimoAggiornamentoAutomatico] <> DATA_DUMMY Then
                        EspandiToken_WS_VP = Format(CDate([WS_VP_DataUltimoAggiornamentoAutomatico]), StringaFormatoData)
                    Else
                        EspandiToken_WS_VP = ""
                    End If

                ' The only case here whose constant and field use the WSM_VP prefix instead of
                ' WS_VP. The manager workstation SID is returned with ToString like the other
                ' SIDs.
                Case TOKEN_WSM_VP_SIDPostazioneManager.ToUpper
                    EspandiToken_WS_VP = WSM_VP_SIDPostazioneManager.ToString

                Case TOKEN_WS_VP_SIDFornitoreSupporto.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDFornitoreSupporto.ToString
                Case TOKEN_WS_VP_DescrizioneFornitoreSupporto.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneFornitoreSupporto.ToString
                Case TOKEN_WS_VP_IndirizzoFornitoreSupporto.ToUpper
                    EspandiToken_WS_VP = WS_VP_IndirizzoFornitoreSupporto
                Case TOKEN_WS_VP_TelefonoFornitoreSupporto.ToUpper
                    EspandiToken_WS_VP = WS_VP_TelefonoFornitoreSupporto
                Case TOKEN_WS_VP_eMailFornitoreSupporto.ToUpper
                    EspandiToken_WS_VP = WS_VP_eMailFornitoreSupporto
                Case TOKEN_WS_VP_SitoWebFornitoreSupporto.ToUpper
                    EspandiToken_WS_VP = WS_VP_SitoWebFornitoreSupporto
                Case TOKEN_WS_VP_NoteFornitoreSupporto.ToUpper
                    EspandiToken_WS_VP = StringaTrasformaCodiciVbLfInTagHTML(WS_VP_NoteFornitoreSupporto, SwInviaComeHTML)

                Case TOKEN_WS_VP_SIDContratto.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDContratto.ToString
                Case TOKEN_WS_VP_DescrizioneContratto.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneContratto.ToString
                Case TOKEN_WS_VP_DataScadenzaContratto.ToUpper
                    ' Follows the same rule as the last automatic update date: the DATA_DUMMY
                    ' marker gives empty text, and any other value is formatted with
                    ' StringaFormatoData.
                    If [WS_VP_DataScadenzaContratto] <> DATA_DUMMY Then
                        EspandiToken_WS_VP = Format(CDate([WS_VP_DataScadenzaContratto]), StringaFormatoData)
                    Else
                        EspandiToken_WS_VP = ""
                    End If
                Case TOKEN_WS_VP_NumeroTicketUsati.ToUpper
                    ' VB Format applies the caller's numeric pattern. For example, 1500 with
                    ' "#,##0" becomes "1,500", with the group separator taken from the current
                    ' culture.
                    EspandiToken_WS_VP = Format(WS_VP_NumeroTicketUsati, StringaFormatoNumerico)
                Case TOKEN_WS_VP_NumeroTicketMax.ToUpper
                    ' Formatted like the other ticket counts, with the value left as stored.
                    EspandiToken_WS_VP = Format(WS_VP_NumeroTicketMax, StringaFormatoNumerico)
                Case TOKEN_WS_VP_NumeroTicketResidui.ToUpper
                    EspandiToken_WS_VP = Format(WS_VP_NumeroTicketResidui, StringaFormatoNumerico)
                Case TOKEN_WS_VP_NoteContratto.ToUpper
                    ' Converted with ToString before the line-break helper, as are the flag notes
                    ' below, while the workstation and supplier notes are passed as they are.
                    EspandiToken_WS_VP = StringaTrasformaCodiciVbLfInTagHTML(WS_VP_NoteContratto.ToString, SwInviaComeHTML)

                Case TOKEN_WS_VP_SIDPriorità.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDPriorità.ToString
                Case TOKEN_WS_VP_DescrizionePriorità.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizionePriorità.ToString
                Case TOKEN_WS_VP_MinutiPrimaAssegnazione.ToUpper
                    ' The three minute values use the same numeric pattern as the ticket counts,
                    ' so one StringaFormatoNumerico controls every numeric token in this function.
                    EspandiToken_WS_VP = Format([WS_VP_MinutiPrimaAssegnazione], StringaFormatoNumerico)
                Case TOKEN_WS_VP_MinutiPrimaLavorazione.ToUpper
                    EspandiToken_WS_VP = Format([WS_VP_MinutiPrimaLavorazione], StringaFormatoNumerico)
                Case TOKEN_WS_VP_MinutiChiusura.ToUpper
                    EspandiToken_WS_VP = Format([WS_VP_MinutiChiusura], StringaFormatoNumerico)

                Case TOKEN_WS_VP_SIDCopertura.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDCopertura.ToString
                Case TOKEN_WS_VP_DescrizioneCopertura.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneCopertura.ToString

                Case TOKEN_WS_VP_SIDTipoGruppoSupporto1.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDTipoGruppoSupporto1.ToString
                Case TOKEN_WS_VP_DescrizioneTipoGruppoSupporto1.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneTipoGruppoSupporto1.ToString
                Case TOKEN_WS_VP_SIDTipoGruppoSupporto2.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDTipoGruppoSupporto2.ToString
                Case TOKEN_WS_VP_DescrizioneTipoGruppoSupporto2.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneTipoGruppoSupporto2.ToString

                Case TOKEN_WS_VP_SIDGruppoSupporto.ToUpper
                    ' Support group fields, including its e-mail and phone, are returned as plain
                    ' text with ToString and no formatting parameter.
                    EspandiToken_WS_VP = WS_VP_SIDGruppoSupporto.ToString
                Case TOKEN_WS_VP_DescrizioneGruppoSupporto.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneGruppoSupporto.ToString
                Case TOKEN_WS_VP_eMailGruppoSupporto.ToUpper
                    EspandiToken_WS_VP = WS_VP_eMailGruppoSupporto.ToString
                Case TOKEN_WS_VP_TelefonoGruppoSupporto.ToUpper
                    EspandiToken_WS_VP = WS_VP_TelefonoGruppoSupporto.ToString

                ' The three workstation flags each expose the same triple of SID, description and
                ' notes. Only the notes take the HTML flag.
                Case TOKEN_WS_VP_SIDFlag1Postazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDFlag1Postazione.ToString
                Case TOKEN_WS_VP_DescrizioneFlag1Postazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneFlag1Postazione.ToString
                Case TOKEN_WS_VP_NoteFlag1Postazione.ToUpper
                    EspandiToken_WS_VP = StringaTrasformaCodiciVbLfInTagHTML(WS_VP_NoteFlag1Postazione.ToString, SwInviaComeHTML)

                Case TOKEN_WS_VP_SIDFlag2Postazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDFlag2Postazione.ToString
                Case TOKEN_WS_VP_DescrizioneFlag2Postazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneFlag2Postazione.ToString
                Case TOKEN_WS_VP_NoteFlag2Postazione.ToUpper
                    EspandiToken_WS_VP = StringaTrasformaCodiciVbLfInTagHTML(WS_VP_NoteFlag2Postazione.ToString, SwInviaComeHTML)

                Case TOKEN_WS_VP_SIDFlag3Postazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_SIDFlag3Postazione.ToString
                Case TOKEN_WS_VP_DescrizioneFlag3Postazione.ToUpper
                    EspandiToken_WS_VP = WS_VP_DescrizioneFlag3Postazione.ToString
                Case TOKEN_WS_VP_NoteFlag3Postazione.ToUpper
                    EspandiToken_WS_VP = StringaTrasformaCodiciVbLfInTagHTML(WS_VP_NoteFlag3Postazione.ToString, SwInviaComeHTML)

                Case TOKEN_WS_VP_LoginOperatoreModifica.ToUpper
                    EspandiToken_WS_VP = WS_VP_LoginOperatoreModifica.ToString
                Case TOKEN_WS_VP_LoginOperatoreModifica_Immagine64.ToUpper
                    EspandiToken_WS_VP = WS_VP_LoginOperatoreModifica_Immagine64.ToString
                Case TOKEN_WS_VP_LoginOperatoreModifica_Descrizione.ToUpper
                    EspandiToken_WS_VP = WS_VP_LoginOperatoreModifica_Descrizione
                Case TOKEN_WS_VP_DataModifica.ToUpper
                    ' Unlike the other two date tokens, this one makes no DATA_DUMMY comparison.
                    ' The stored value always goes through CDate and StringaFormatoData, so even
                    ' the marker value would be printed as a date.
                    EspandiToken_WS_VP = Format(CDate(WS_VP_DataModifica), StringaFormatoData)

                Case Else
                    ' Returning the token itself, instead of empty text, means an unknown or
                    ' misspelt placeholder shows up unchanged in the finished mail.
                    EspandiToken_WS_VP = TokenAssoluto
            End Select

        End Function

#End Region

#End Region

#End Region

End Class

' Turns one placeholder token into the text that replaces it in a mail, drawing on the WSM Vista
' Postazioni values held by this partial OggettoMail. The incoming token and each TOKEN_WSM_VP_
' constant are both upper-cased before comparison, so the match ignores case, and the first
' matching Case reads the WSM_VP_ field of the same name and turns it into a string. Identifiers,
' descriptions and contact data are copied or passed through ToString. Counts and minutes use the
' caller's numeric format, and dates use the caller's date format, with DATA_DUMMY meaning no
' date. The method only reads the WSM_VP_ fields, so they must be populated before expansion, and
' an unknown token is returned unchanged.
Imports System.Data.SqlTypes
Imports System.Xml.Serialization
Imports DataSetAree
Imports DataSetCoperture
Imports DataSetFlag
Imports DataSetFornitoriSupporto
Imports DataSetGruppiSupporto
Imports DataSetPostazioniManager
Imports DataSetPriorità
Imports DataSetRighe
Imports DataSetRoom
Imports DataSetSedi
Imports DataSetTipiGruppoSupporto
Imports DataSetTipiPostazione
Imports LibrerieUtenteXLanleRix
Imports LibrerieXLanleRix
Imports DataSetCentriCosto


Partial Class OggettoMail

    ''' <summary>
    ''' TokenAssoluto is the token to resolve. StringaFormatoNumerico and StringaFormatoData are
    ''' format strings passed straight to Format for the numeric and date branches. The result is
    ''' never Nothing from the Case Else path, because that path echoes the input token.
    ''' </summary>
    Private Function EspandiToken_WSM_VP(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String
        ' Every branch below, Case Else included, assigns Ris, so this initial empty string is
        ' always overwritten before the Return.
        Dim Ris As String = ""

        ' ************************************************ sostituzione dei placeholder di WSM ************************************************
        ' from WSM: Vista Postazioni
        Select Case TokenAssoluto.ToUpper
            ' Both sides are upper-cased, so a token written as "abc" matches a constant "ABC" and
            ' the reverse. Cases are tested top to bottom and the first equal one wins, so two
            ' constants that differ only by case would make the later one unreachable.
            Case TOKEN_WSM_VP_SIDArea.ToUpper
                ' Identifier fields are converted with ToString, which applies the current
                ' culture's default text for that value rather than either caller format.
                Ris = WSM_VP_SIDArea.ToString
            Case TOKEN_WSM_VP_DescrizioneArea.ToUpper
                Ris = WSM_VP_DescrizioneArea.ToString
            Case TOKEN_WSM_VP_SIDSito.ToUpper
                Ris = WSM_VP_SIDSito.ToString
            Case TOKEN_WSM_VP_DescrizioneSito.ToUpper
                Ris = WSM_VP_DescrizioneSito.ToString
            Case TOKEN_WSM_VP_SIDBuilding.ToUpper
                Ris = WSM_VP_SIDBuilding.ToString
            Case TOKEN_WSM_VP_DescrizioneBuilding.ToUpper
                Ris = WSM_VP_DescrizioneBuilding.ToString
            Case TOKEN_WSM_VP_SIDPiano.ToUpper
                Ris = WSM_VP_SIDPiano.ToString
            Case TOKEN_WSM_VP_DescrizionePiano.ToUpper
                Ris = WSM_VP_DescrizionePiano.ToString
            Case TOKEN_WSM_VP_SIDRoom.ToUpper
                Ris = WSM_VP_SIDRoom.ToString
            Case TOKEN_WSM_VP_DescrizioneRoom.ToUpper
                Ris = WSM_VP_DescrizioneRoom.ToString
            Case TOKEN_WSM_VP_SIDPostazioneManager.ToUpper
                Ris = WSM_VP_SIDPostazioneManager.ToString
            Case TOKEN_WSM_VP_SIDTipoPostazione.ToUpper
                Ris = WSM_VP_SIDTipoPostazione.ToString
            Case TOKEN_WSM_VP_IconaPostazione_Immagine64.ToUpper
                Ris = WSM_VP_IconaPostazione_Immagine64.ToString
            Case TOKEN_WSM_VP_DescrizioneTipoPostazione.ToUpper
                Ris = WSM_VP_DescrizioneTipoPostazione.ToString
            ' From here the personal and contact fields are assigned directly without ToString or
            ' formatting, so their stored text reaches the mail exactly as held.
            Case TOKEN_WSM_VP_MatricolaAziendale.ToUpper
                Ris = WSM_VP_MatricolaAziendale
            Case TOKEN_WSM_VP_Prefisso.ToUpper
                Ris = WSM_VP_Prefisso
            Case TOKEN_WSM_VP_DescrizionePostazione.ToUpper
                Ris = WSM_VP_DescrizionePostazione
            Case TOKEN_WSM_VP_Ruolo.ToUpper
                Ris = WSM_VP_Ruolo
            Case TOKEN_WSM_VP_DescrizioneEstesaPostazione.ToUpper
                Ris = WSM_VP_DescrizioneEstesaPostazione
            Case TOKEN_WSM_VP_LoginUtenteDominioAssociato.ToUpper
                Ris = WSM_VP_LoginUtenteDominioAssociato
            Case TOKEN_WSM_VP_ImmagineUtente_Immagine64.ToUpper
                Ris = WSM_VP_ImmagineUtente_Immagine64
            Case TOKEN_WSM_VP_Telefono.ToUpper
                Ris = WSM_VP_Telefono
            Case TOKEN_WSM_VP_Telefono2.ToUpper
                Ris = WSM_VP_Telefono2
            Case TOKEN_WSM_VP_TelefonoMobile.ToUpper
                Ris = WSM_VP_TelefonoMobile
            Case TOKEN_WSM_VP_TelefonoFax.ToUpper
                Ris = WSM_VP_TelefonoFax
            Case TOKEN_WSM_VP_TelefonoAbitazione.ToUpper
                Ris = WSM_VP_TelefonoAbitazione
            Case TOKEN_WSM_VP_TelefonoAbitazione2.ToUpper
                Ris = WSM_VP_TelefonoAbitazione2
            Case TOKEN_WSM_VP_EMail.ToUpper
                Ris = WSM_VP_eMail
            Case TOKEN_WSM_VP_Dipartimento.ToUpper
                Ris = WSM_VP_Dipartimento
            Case TOKEN_WSM_VP_NotePostazione.ToUpper
                Ris = WSM_VP_NotePostazione
            Case TOKEN_WSM_VP_SIDCentroCosto.ToUpper
                Ris = WSM_VP_SIDCentroCosto.ToString
            Case TOKEN_WSM_VP_DescrizioneCentroCosto.ToUpper
                Ris = WSM_VP_DescrizioneCentroCosto
            Case TOKEN_WSM_VP_SIDCentroSubCosto.ToUpper
                Ris = WSM_VP_SIDCentroSubCosto.ToString
            Case TOKEN_WSM_VP_DescrizioneCentroSubCosto.ToUpper
                Ris = WSM_VP_DescrizioneCentroSubCosto
            Case TOKEN_WSM_VP_SIDCentroSubSubCosto.ToUpper
                Ris = WSM_VP_SIDCentroSubSubCosto.ToString
            Case TOKEN_WSM_VP_DescrizioneCentroSubSubCosto.ToUpper
                Ris = WSM_VP_DescrizioneCentroSubSubCosto
            Case TOKEN_WSM_VP_AttivaAssistenza.ToUpper
                Ris = WSM_VP_AttivaAssistenza.ToString
            Case TOKEN_WSM_VP_AttivaAggiornamentoAutomatico.ToUpper
                Ris = WSM_VP_AttivaAggiornamentoAutomatico.ToString
            Case TOKEN_WSM_VP_DataUltimoAggiornamentoAutomatico.ToUpper
                ' DATA_DUMMY marks a date that was never set. Comparing against it first keeps
                ' that sentinel out of the mail.
                If WSM_VP_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    ' CDate converts the stored value to a Date before Format applies
                    ' StringaFormatoData. A value that cannot be converted makes CDate throw
                    ' rather than return text.
                    Ris = Format(CDate(WSM_VP_DataUltimoAggiornamentoAutomatico), StringaFormatoData)
                Else
                    ' An unset date becomes an empty string, so the placeholder disappears from
                    ' the mail instead of printing the sentinel date.
                    Ris = ""
                End If
            Case TOKEN_WSM_VP_SIDFornitoreSupporto.ToUpper
                Ris = WSM_VP_SIDFornitoreSupporto.ToString
            Case TOKEN_WSM_VP_DescrizioneFornitoreSupporto.ToUpper
                Ris = WSM_VP_DescrizioneFornitoreSupporto.ToString
            Case TOKEN_WSM_VP_IndirizzoFornitoreSupporto.ToUpper
                Ris = WSM_VP_IndirizzoFornitoreSupporto
            Case TOKEN_WSM_VP_TelefonoFornitoreSupporto.ToUpper
                Ris = WSM_VP_TelefonoFornitoreSupporto
            Case TOKEN_WSM_VP_eMailFornitoreSupporto.ToUpper
                Ris = WSM_VP_eMailFornitoreSupporto
            Case TOKEN_WSM_VP_SitoWebFornitoreSupporto.ToUpper
                Ris = WSM_VP_SitoWebFornitoreSupporto
            Case TOKEN_WSM_VP_NoteFornitoreSupporto.ToUpper
                Ris = WSM_VP_NoteFornitoreSupporto

            ' The contract values follow the same pattern: identifiers through ToString, the
            ' expiry date guarded by DATA_DUMMY, and the ticket counts through the numeric format.
            Case TOKEN_WSM_VP_SIDContratto.ToUpper
                Ris = WSM_VP_SIDContratto.ToString
            Case TOKEN_WSM_VP_DescrizioneContratto.ToUpper
                Ris = WSM_VP_DescrizioneContratto.ToString
            Case TOKEN_WSM_VP_DataScadenzaContratto.ToUpper
                ' The same sentinel guard as the last automatic update date. An expiry equal to
                ' DATA_DUMMY yields "" and any other value is formatted with StringaFormatoData.
                If WSM_VP_DataScadenzaContratto <> DATA_DUMMY Then
                    Ris = Format(CDate(WSM_VP_DataScadenzaContratto), StringaFormatoData)
                Else
                    Ris = ""
                End If
            ' The numeric format string decides grouping and decimals. For example, with a format
            ' of "#,##0" a count of 1500 becomes "1,500" under a culture that uses the comma as
            ' group separator.
            Case TOKEN_WSM_VP_NumeroTicketUsati.ToUpper
                Ris = Format(WSM_VP_NumeroTicketUsati, StringaFormatoNumerico)
            Case TOKEN_WSM_VP_NumeroTicketMax.ToUpper
                ' Formatted like the used and remaining counts, with the value left as stored.
                Ris = Format(WSM_VP_NumeroTicketMax, StringaFormatoNumerico)
            Case TOKEN_WSM_VP_NumeroTicketResidui.ToUpper
                Ris = Format(WSM_VP_NumeroTicketResidui, StringaFormatoNumerico)
            Case TOKEN_WSM_VP_NoteContratto.ToUpper
                Ris = WSM_VP_NoteContratto.ToString

            ' The priority values combine an identifier and a description with three minute
            ' thresholds. Only the thresholds go through the numeric format.
            Case TOKEN_WSM_VP_SIDPriorità.ToUpper
                Ris = WSM_VP_SIDPriorità.ToString
            Case TOKEN_WSM_VP_DescrizionePriorità.ToUpper
                Ris = WSM_VP_DescrizionePriorità.ToString
            ' The minute values are formatted like the ticket counts, so they follow the same
            ' StringaFormatoNumerico the caller chose for the whole mail.
            Case TOKEN_WSM_VP_MinutiPrimaAssegnazione.ToUpper
                Ris = Format(WSM_VP_MinutiPrimaAssegnazione, StringaFormatoNumerico)
            Case TOKEN_WSM_VP_MinutiPrimaLavorazione.ToUpper
                Ris = Format(WSM_VP_MinutiPrimaLavorazione, StringaFormatoNumerico)
            Case TOKEN_WSM_VP_MinutiChiusura.ToUpper
                Ris = Format(WSM_VP_MinutiChiusura, StringaFormatoNumerico)

            Case TOKEN_WSM_VP_SIDCopertura.ToUpper
                Ris = WSM_VP_SIDCopertura.ToString
            Case TOKEN_WSM_VP_DescrizioneCopertura.ToUpper
                Ris = WSM_VP_DescrizioneCopertura.ToString

            ' There are two slots for the support group type, numbered 1 and 2, each with its own
            ' identifier and description token.
            Case TOKEN_WSM_VP_SIDTipoGruppoSupporto1.ToUpper
                Ris = WSM_VP_SIDTipoGruppoSupporto1.ToString
            Case TOKEN_WSM_VP_DescrizioneTipoGruppoSupporto1.ToUpper
                Ris = WSM_VP_DescrizioneTipoGruppoSupporto1.ToString
            Case TOKEN_WSM_VP_SIDTipoGruppoSupporto2.ToUpper
                Ris = WSM_VP_SIDTipoGruppoSupporto2.ToString
            Case TOKEN_WSM_VP_DescrizioneTipoGruppoSupporto2.ToUpper
                Ris = WSM_VP_DescrizioneTipoGruppoSupporto2.ToString

            ' Every support group value, text fields included, passes through ToString here,
            ' unlike the contact fields of the station, which are assigned directly.
            Case TOKEN_WSM_VP_SIDGruppoSupporto.ToUpper
                Ris = WSM_VP_SIDGruppoSupporto.ToString
            Case TOKEN_WSM_VP_DescrizioneGruppoSupporto.ToUpper
                Ris = WSM_VP_DescrizioneGruppoSupporto.ToString
            Case TOKEN_WSM_VP_eMailGruppoSupporto.ToUpper
                Ris = WSM_VP_eMailGruppoSupporto.ToString
            Case TOKEN_WSM_VP_TelefonoGruppoSupporto.ToUpper
                Ris = WSM_VP_TelefonoGruppoSupporto.ToString

            ' There are three flag slots for the station, and each exposes an identifier, a
            ' description and notes. Adding a fourth slot needs a new TOKEN constant, a new field
            ' and a new Case here.
            Case TOKEN_WSM_VP_SIDFlag1Postazione.ToUpper
                Ris = WSM_VP_SIDFlag1Postazione.ToString
            Case TOKEN_WSM_VP_DescrizioneFlag1Postazione.ToUpper
                Ris = WSM_VP_DescrizioneFlag1Postazione.ToString
            Case TOKEN_WSM_VP_NoteFlag1Postazione.ToUpper
                Ris = WSM_VP_NoteFlag1Postazione.ToString
            Case TOKEN_WSM_VP_SIDFlag2Postazione.ToUpper
                Ris = WSM_VP_SIDFlag2Postazione.ToString
            Case TOKEN_WSM_VP_DescrizioneFlag2Postazione.ToUpper
                Ris = WSM_VP_DescrizioneFlag2Postazione.ToString
            Case TOKEN_WSM_VP_NoteFlag2Postazione.ToUpper
                Ris = WSM_VP_NoteFlag2Postazione.ToString
            Case TOKEN_WSM_VP_SIDFlag3Postazione.ToUpper
                Ris = WSM_VP_SIDFlag3Postazione.ToString
            Case TOKEN_WSM_VP_DescrizioneFlag3Postazione.ToUpper
                Ris = WSM_VP_DescrizioneFlag3Postazione.ToString
            Case TOKEN_WSM_VP_NoteFlag3Postazione.ToUpper
                Ris = WSM_VP_NoteFlag3Postazione.ToString

            ' The last-modification operator can be expanded as a login, an image string or a
            ' description. Only the description is assigned without ToString.
            Case TOKEN_WSM_VP_LoginOperatoreModifica.ToUpper
                Ris = WSM_VP_LoginOperatoreModifica.ToString
            Case TOKEN_WSM_VP_LoginOperatoreModifica_Immagine64.ToUpper
                Ris = WSM_VP_LoginOperatoreModifica_Immagine64.ToString
            Case TOKEN_WSM_VP_LoginOperatoreModifica_Descrizione.ToUpper
                Ris = WSM_VP_LoginOperatoreModifica_Descrizione
            Case TOKEN_WSM_VP_DataModifica.ToUpper
                ' Unlike the other two dates, this one has no DATA_DUMMY check, so a sentinel
                ' value here would be formatted and printed like a real date.
                Ris = Format(CDate(WSM_VP_DataModifica), StringaFormatoData)

            ' Reached when no constant matches the upper-cased token, including when the token
            ' belongs to another group of placeholders.
            Case Else
                ' The original spelling of the token is returned, not the upper-cased one, so
                ' unrecognized text reaches the mail exactly as it was written.
                Ris = TokenAssoluto
        End Select
        ' ************************************************ fine sostituzione dei placeholder di WSM ************************************************
        Return Ris

    End Function

End Class

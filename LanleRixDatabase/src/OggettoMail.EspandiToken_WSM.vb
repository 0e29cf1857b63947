' Turns one template token into the text of the matching field of the current record. The token
' name is compared, ignoring case, against a long chain of TOKEN_WSM_ constants, and the value of
' the paired WSM_ field is returned as text. Identifiers and descriptions are converted with
' ToString or passed through. Counts and minutes go through Format with the caller's numeric
' pattern, and dates with the caller's date pattern. The method only reads the WSM_ fields, so
' they must already hold the record's values when it is called. A token that matches nothing is
' returned exactly as it was passed in.
Imports System.Data.SqlClient

Partial Friend Class OggettoMail


    ''' <summary>
    ''' TokenAssoluto is the token to resolve. StringaFormatoNumerico and StringaFormatoData are VB
    ''' Format patterns, used only by the count, minute and date branches. Every comparison
    ''' upper-cases both sides, so a token written in any mix of letter case still matches its
    ''' constant. The branches are tested top to bottom and the first match wins, so the order of
    ''' the chain decides any tie.
    ''' </summary>
    Private Function EspandiToken_WSM(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String

        ' Every branch below, including the final Else, assigns this variable, so the empty
        ' initial value is never what gets returned.
        Dim RitornoFunzione As String = ""

        ' CONFIGURAZIONE =====================================================================

        If TokenAssoluto.ToUpper = TOKEN_WSM_SIDArea.ToUpper Then
            ' Branches that call ToString return the field's default text form and ignore
            ' StringaFormatoNumerico. Identifiers therefore never get grouping separators or a
            ' fixed number of decimals.
            RitornoFunzione = WSM_SIDArea.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneArea.ToUpper Then
            RitornoFunzione = WSM_DescrizioneArea.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDSito.ToUpper Then
            RitornoFunzione = WSM_SIDSito.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneSito.ToUpper Then
            RitornoFunzione = WSM_DescrizioneSito.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDBuilding.ToUpper Then
            RitornoFunzione = WSM_SIDBuilding.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneBuilding.ToUpper Then
            RitornoFunzione = WSM_DescrizioneBuilding.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDPiano.ToUpper Then
            RitornoFunzione = WSM_SIDPiano.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizionePiano.ToUpper Then
            RitornoFunzione = WSM_DescrizionePiano.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDRoom.ToUpper Then
            RitornoFunzione = WSM_SIDRoom.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneRoom.ToUpper Then
            RitornoFunzione = WSM_DescrizioneRoom.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDPostazioneManager.ToUpper Then
            RitornoFunzione = WSM_SIDPostazioneManager.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDTipoPostazione.ToUpper Then
            RitornoFunzione = WSM_SIDTipoPostazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_IconaPostazione_Immagine64.ToUpper Then
            RitornoFunzione = WSM_IconaPostazione_Immagine64.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneTipoPostazione.ToUpper Then
            RitornoFunzione = WSM_DescrizioneTipoPostazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_MatricolaAziendale.ToUpper Then
            ' These fields are assigned as they are, with no conversion, so the result is whatever
            ' string the field currently holds.
            RitornoFunzione = WSM_MatricolaAziendale
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_Prefisso.ToUpper Then
            RitornoFunzione = WSM_Prefisso
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizionePostazione.ToUpper Then
            RitornoFunzione = WSM_DescrizionePostazione
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_Ruolo.ToUpper Then
            RitornoFunzione = WSM_Ruolo
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneEstesaPostazione.ToUpper Then
            ' CType converts the field to String through the VB conversion rules before it is
            ' returned.
            RitornoFunzione = CType(WSM_DescrizioneEstesaPostazione, String)
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_LoginUtenteDominioAssociato.ToUpper Then
            RitornoFunzione = WSM_LoginUtenteDominioAssociato
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_ImmagineUtente_Immagine64.ToUpper Then
            RitornoFunzione = CType(WSM_ImmagineUtente_Immagine64, String)
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_Telefono.ToUpper Then
            RitornoFunzione = WSM_Telefono
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_Telefono2.ToUpper Then
            RitornoFunzione = WSM_Telefono2
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_TelefonoMobile.ToUpper Then
            RitornoFunzione = WSM_TelefonoMobile
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_TelefonoFax.ToUpper Then
            RitornoFunzione = WSM_TelefonoFax
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_TelefonoAbitazione.ToUpper Then
            RitornoFunzione = WSM_TelefonoAbitazione
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_TelefonoAbitazione2.ToUpper Then
            RitornoFunzione = WSM_TelefonoAbitazione2
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_EMail.ToUpper Then
            RitornoFunzione = WSM_eMail
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_Dipartimento.ToUpper Then
            RitornoFunzione = WSM_Dipartimento
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_NotePostazione.ToUpper Then
            RitornoFunzione = WSM_NotePostazione
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDCentroCosto.ToUpper Then
            RitornoFunzione = WSM_SIDCentroCosto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneCentroCosto.ToUpper Then
            RitornoFunzione = WSM_DescrizioneCentroCosto
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDCentroSubCosto.ToUpper Then
            RitornoFunzione = WSM_SIDCentroSubCosto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneCentroSubCosto.ToUpper Then
            RitornoFunzione = WSM_DescrizioneCentroSubCosto
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDCentroSubSubCosto.ToUpper Then
            RitornoFunzione = WSM_SIDCentroSubSubCosto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneCentroSubSubCosto.ToUpper Then
            RitornoFunzione = WSM_DescrizioneCentroSubSubCosto
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_AttivaAssistenza.ToUpper Then
            RitornoFunzione = WSM_AttivaAssistenza.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_AttivaAggiornamentoAutomatico.ToUpper Then
            RitornoFunzione = WSM_AttivaAggiornamentoAutomatico.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DataUltimoAggiornamentoAutomatico.ToUpper Then
            ' DATA_DUMMY marks a date that has no real value. In that case the branch returns an
            ' empty string, so the mail shows a blank instead of the formatted placeholder date.
            If WSM_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                ' The field is first converted to Date, then laid out with the caller's date
                ' pattern. With a pattern such as "dd/MM/yyyy", the result is day, month and
                ' four-digit year separated by slashes.
                RitornoFunzione = Format(CType(WSM_DataUltimoAggiornamentoAutomatico, Date), StringaFormatoData)
            Else
                RitornoFunzione = ""
            End If
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDFornitoreSupporto.ToUpper Then
            RitornoFunzione = WSM_SIDFornitoreSupporto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneFornitoreSupporto.ToUpper Then
            RitornoFunzione = WSM_DescrizioneFornitoreSupporto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_IndirizzoFornitoreSupporto.ToUpper Then
            RitornoFunzione = WSM_IndirizzoFornitoreSupporto
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_TelefonoFornitoreSupporto.ToUpper Then
            RitornoFunzione = WSM_TelefonoFornitoreSupporto
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_eMailFornitoreSupporto.ToUpper Then
            RitornoFunzione = WSM_eMailFornitoreSupporto
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SitoWebFornitoreSupporto.ToUpper Then
            RitornoFunzione = WSM_SitoWebFornitoreSupporto
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_NoteFornitoreSupporto.ToUpper Then
            RitornoFunzione = WSM_NoteFornitoreSupporto
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDContratto.ToUpper Then
            RitornoFunzione = WSM_SIDContratto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneContratto.ToUpper Then
            RitornoFunzione = WSM_DescrizioneContratto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DataScadenzaContratto.ToUpper Then
            ' This uses the same DATA_DUMMY test as the automatic-update date: an unset contract
            ' expiry gives an empty string, and any other value is formatted with
            ' StringaFormatoData.
            If WSM_DataScadenzaContratto <> DATA_DUMMY Then
                RitornoFunzione = Format(CType(WSM_DataScadenzaContratto, Date), StringaFormatoData)
            Else
                RitornoFunzione = ""
            End If
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_NumeroTicketUsati.ToUpper Then
            ' Ticket counts are formatted with the caller's numeric pattern. For example, a value
            ' of 1234 with the pattern "#,##0" gives "1,234" under a culture that groups with
            ' commas, and 0 with the same pattern gives "0".
            RitornoFunzione = Format(WSM_NumeroTicketUsati, StringaFormatoNumerico)
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_NumeroTicketMax.ToUpper Then
            RitornoFunzione = Format(WSM_NumeroTicketMax, StringaFormatoNumerico)
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_NumeroTicketResidui.ToUpper Then
            ' The remaining-ticket figure is read from its own field and formatted the same way.
            ' This method does no subtraction of used from maximum tickets.
            RitornoFunzione = Format(WSM_NumeroTicketResidui, StringaFormatoNumerico)
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_NoteContratto.ToUpper Then
            RitornoFunzione = WSM_NoteContratto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDPriorità.ToUpper Then
            RitornoFunzione = WSM_SIDPriorità.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizionePriorità.ToUpper Then
            RitornoFunzione = WSM_DescrizionePriorità.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_MinutiPrimaAssegnazione.ToUpper Then
            ' The three minute thresholds use the same numeric pattern as the ticket counts, so a
            ' caller gets consistent number layout across the whole message.
            RitornoFunzione = Format(WSM_MinutiPrimaAssegnazione, StringaFormatoNumerico)
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_MinutiPrimaLavorazione.ToUpper Then
            RitornoFunzione = Format(WSM_MinutiPrimaLavorazione, StringaFormatoNumerico)
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_MinutiChiusura.ToUpper Then
            RitornoFunzione = Format(WSM_MinutiChiusura, StringaFormatoNumerico)
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDCopertura.ToUpper Then
            RitornoFunzione = WSM_SIDCopertura.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneCopertura.ToUpper Then
            RitornoFunzione = WSM_DescrizioneCopertura.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDTipoGruppoSupporto1.ToUpper Then
            RitornoFunzione = WSM_SIDTipoGruppoSupporto1.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneTipoGruppoSupporto1.ToUpper Then
            RitornoFunzione = WSM_DescrizioneTipoGruppoSupporto1.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDTipoGruppoSupporto2.ToUpper Then
            RitornoFunzione = WSM_SIDTipoGruppoSupporto2.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneTipoGruppoSupporto2.ToUpper Then
            RitornoFunzione = WSM_DescrizioneTipoGruppoSupporto2.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDGruppoSupporto.ToUpper Then
            RitornoFunzione = WSM_SIDGruppoSupporto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneGruppoSupporto.ToUpper Then
            RitornoFunzione = WSM_DescrizioneGruppoSupporto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_eMailGruppoSupporto.ToUpper Then
            RitornoFunzione = WSM_eMailGruppoSupporto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_TelefonoGruppoSupporto.ToUpper Then
            RitornoFunzione = WSM_TelefonoGruppoSupporto.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDFlag1Postazione.ToUpper Then
            RitornoFunzione = WSM_SIDFlag1Postazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneFlag1Postazione.ToUpper Then
            RitornoFunzione = WSM_DescrizioneFlag1Postazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_NoteFlag1Postazione.ToUpper Then
            RitornoFunzione = WSM_NoteFlag1Postazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDFlag2Postazione.ToUpper Then
            RitornoFunzione = WSM_SIDFlag2Postazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneFlag2Postazione.ToUpper Then
            RitornoFunzione = WSM_DescrizioneFlag2Postazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_NoteFlag2Postazione.ToUpper Then
            RitornoFunzione = WSM_NoteFlag2Postazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_SIDFlag3Postazione.ToUpper Then
            RitornoFunzione = WSM_SIDFlag3Postazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DescrizioneFlag3Postazione.ToUpper Then
            RitornoFunzione = WSM_DescrizioneFlag3Postazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_NoteFlag3Postazione.ToUpper Then
            RitornoFunzione = WSM_NoteFlag3Postazione.ToString
            ' LOG =====================================================================
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_LoginOperatoreModifica.ToUpper Then
            RitornoFunzione = WSM_LoginOperatoreModifica.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_LoginOperatoreModifica_Immagine64.ToUpper Then
            RitornoFunzione = WSM_LoginOperatoreModifica_Immagine64.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_LoginOperatoreModifica_Descrizione.ToUpper Then
            RitornoFunzione = WSM_LoginOperatoreModifica_Descrizione
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DataModifica.ToUpper Then
            ' The modification and creation dates are converted to Date and formatted directly,
            ' with no DATA_DUMMY test, so whatever value the field holds is rendered with
            ' StringaFormatoData.
            RitornoFunzione = Format(CType(WSM_DataModifica, Date), StringaFormatoData)
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_LoginOperatoreCreazione.ToUpper Then
            RitornoFunzione = WSM_LoginOperatoreCreazione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_LoginOperatoreCreazione_Immagine64.ToUpper Then
            RitornoFunzione = WSM_LoginOperatoreCreazione_Immagine64.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_LoginOperatoreCreazione_Descrizione.ToUpper Then
            RitornoFunzione = WSM_LoginOperatoreCreazione_Descrizione.ToString
        ElseIf TokenAssoluto.ToUpper = TOKEN_WSM_DataCreazione.ToUpper Then
            RitornoFunzione = Format(CType(WSM_DataCreazione, Date), StringaFormatoData)
        Else
            ' A token that matches no constant comes back in its original case, unchanged. Text
            ' holding an unrecognised placeholder therefore keeps it as written.
            RitornoFunzione = TokenAssoluto
        End If

        ' The single exit point returns the text chosen by the one branch that ran.
        Return RitornoFunzione

    End Function

End Class

' Adds to the mail object a private lookup that turns one mail-template token into the text of the
' matching ESO_ field held on the same object. The token is compared without regard to letter case
' against the TOKEN_ESO_ constants, and the first matching branch yields the text. Identifiers and
' descriptions come out through their default text conversion, while counts, minutes and dates use
' the numeric and date patterns passed in by the caller. A token that matches no constant is
' returned unchanged, so the caller can place the result into the message text whether or not the
' token was recognised.
Partial Class OggettoMail

#Region " Costanti "

#End Region

#Region " Variabili locali "

#End Region

#Region " Enumerazioni "

#End Region

#Region " Proprieta' "

#End Region

#Region " Property locali "

#End Region

#Region " Metodi Pubblici "

#End Region

#Region " Metodi locali "

#Region " Conversione Token in Stringa "



    ''' <summary>
    ''' Returns the text for one token. TokenAssoluto must not be Nothing, because the Select Case
    ''' calls ToUpper on it before any branch is tested. The result depends only on the token, the
    ''' two format patterns and the ESO_ fields as they stand at the moment of the call, so those
    ''' fields must be filled before tokens are expanded.
    ''' </summary>
    Private Function EspandiToken_ESO(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String
        ' Every branch assigns this variable, so the empty starting value is overwritten on each
        ' path that reaches the Return.
        Dim Stringa As String = ""

        ' Both sides of every comparison are upper-cased, so a token written in any mix of cases
        ' matches. ToUpper follows the current culture. If two constants became equal once
        ' upper-cased, only the first Case listed would ever be chosen.
        Select Case TokenAssoluto.ToUpper
            Case TOKEN_ESO_SIDArea.ToUpper
                ' Identifier fields go through plain ToString and ignore StringaFormatoNumerico,
                ' so they are never given digit grouping or padding from the caller's pattern.
                Stringa = ESO_SIDArea.ToString
            Case TOKEN_ESO_DescrizioneArea.ToUpper
                Stringa = ESO_DescrizioneArea.ToString
            Case TOKEN_ESO_SIDSito.ToUpper
                Stringa = ESO_SIDSito.ToString
            Case TOKEN_ESO_DescrizioneSito.ToUpper
                Stringa = ESO_DescrizioneSito.ToString
            Case TOKEN_ESO_SIDBuilding.ToUpper
                Stringa = ESO_SIDBuilding.ToString
            Case TOKEN_ESO_DescrizioneBuilding.ToUpper
                Stringa = ESO_DescrizioneBuilding.ToString
            Case TOKEN_ESO_SIDPiano.ToUpper
                Stringa = ESO_SIDPiano.ToString
            Case TOKEN_ESO_DescrizionePiano.ToUpper
                Stringa = ESO_DescrizionePiano.ToString
            Case TOKEN_ESO_SIDRoom.ToUpper
                Stringa = ESO_SIDRoom.ToString
            Case TOKEN_ESO_DescrizioneRoom.ToUpper
                Stringa = ESO_DescrizioneRoom.ToString
            Case TOKEN_ESO_SIDPostazioneProprietario.ToUpper
                Stringa = ESO_SIDPostazioneProprietario.ToString
            Case TOKEN_ESO_SIDTipoPostazione.ToUpper
                Stringa = ESO_SIDTipoPostazione.ToString
            Case TOKEN_ESO_IconaPostazione_Immagine64.ToUpper
                Stringa = ESO_IconaPostazione_Immagine64.ToString
            Case TOKEN_ESO_DescrizioneTipoPostazione.ToUpper
                Stringa = ESO_DescrizioneTipoPostazione.ToString
            Case TOKEN_ESO_MatricolaAziendale.ToUpper
                ' From here the field is assigned directly, without ToString, so its text is
                ' placed in the mail exactly as stored.
                Stringa = ESO_MatricolaAziendale
            Case TOKEN_ESO_Prefisso.ToUpper
                Stringa = ESO_Prefisso
            Case TOKEN_ESO_DescrizionePostazione.ToUpper
                Stringa = ESO_DescrizionePostazione
            Case TOKEN_ESO_Ruolo.ToUpper
                Stringa = ESO_Ruolo
            Case TOKEN_ESO_DescrizioneEstesaPostazione.ToUpper
                Stringa = ESO_DescrizioneEstesaPostazione
            Case TOKEN_ESO_LoginUtenteDominioAssociato.ToUpper
                Stringa = ESO_LoginUtenteDominioAssociato
            Case TOKEN_ESO_ImmagineUtente_Immagine64.ToUpper
                Stringa = ESO_ImmagineUtente_Immagine64
            Case TOKEN_ESO_Telefono.ToUpper
                Stringa = ESO_Telefono
            Case TOKEN_ESO_Telefono2.ToUpper
                Stringa = ESO_Telefono2
            Case TOKEN_ESO_TelefonoMobile.ToUpper
                Stringa = ESO_TelefonoMobile
            Case TOKEN_ESO_TelefonoFax.ToUpper
                Stringa = ESO_TelefonoFax
            Case TOKEN_ESO_TelefonoAbitazione.ToUpper
                Stringa = ESO_TelefonoAbitazione
            Case TOKEN_ESO_TelefonoAbitazione2.ToUpper
                Stringa = ESO_TelefonoAbitazione2
            Case TOKEN_ESO_EMail.ToUpper
                Stringa = ESO_eMail
            Case TOKEN_ESO_Dipartimento.ToUpper
                Stringa = ESO_Dipartimento
            Case TOKEN_ESO_NotePostazione.ToUpper
                Stringa = ESO_NotePostazione
            Case TOKEN_ESO_SIDCentroCosto.ToUpper
                Stringa = ESO_SIDCentroCosto.ToString
            Case TOKEN_ESO_DescrizioneCentroCosto.ToUpper
                Stringa = ESO_DescrizioneCentroCosto
            Case TOKEN_ESO_SIDCentroSubCosto.ToUpper
                Stringa = ESO_SIDCentroSubCosto.ToString
            Case TOKEN_ESO_DescrizioneCentroSubCosto.ToUpper
                Stringa = ESO_DescrizioneCentroSubCosto
            Case TOKEN_ESO_SIDCentroSubSubCosto.ToUpper
                Stringa = ESO_SIDCentroSubSubCosto.ToString
            Case TOKEN_ESO_DescrizioneCentroSubSubCosto.ToUpper
                Stringa = ESO_DescrizioneCentroSubSubCosto
            Case TOKEN_ESO_AttivaAssistenza.ToUpper
                Stringa = ESO_AttivaAssistenza.ToString
            Case TOKEN_ESO_AttivaAggiornamentoAutomatico.ToUpper
                Stringa = ESO_AttivaAggiornamentoAutomatico.ToString
            Case TOKEN_ESO_DataUltimoAggiornamentoAutomatico.ToUpper
                ' A date equal to DATA_DUMMY gives empty text. The sentinel therefore never shows
                ' up as a formatted date in the mail.
                If ESO_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    ' The value is converted to Date before Format is called, so the caller's
                    ' pattern is read as a date pattern. The output also follows the current
                    ' culture's month and day names where the pattern asks for them.
                    Stringa = Format(CType(ESO_DataUltimoAggiornamentoAutomatico, Date), StringaFormatoData)
                Else
                    ' This assignment only repeats the starting value, but it keeps the empty case
                    ' explicit in the same shape as the other date branches.
                    Stringa = ""
                End If
            Case TOKEN_ESO_SIDFornitoreSupporto.ToUpper
                Stringa = ESO_SIDFornitoreSupporto.ToString
            Case TOKEN_ESO_DescrizioneFornitoreSupporto.ToUpper
                Stringa = ESO_DescrizioneFornitoreSupporto.ToString
            Case TOKEN_ESO_IndirizzoFornitoreSupporto.ToUpper
                Stringa = ESO_IndirizzoFornitoreSupporto
            Case TOKEN_ESO_TelefonoFornitoreSupporto.ToUpper
                Stringa = ESO_TelefonoFornitoreSupporto
            Case TOKEN_ESO_eMailFornitoreSupporto.ToUpper
                Stringa = ESO_eMailFornitoreSupporto
            Case TOKEN_ESO_SitoWebFornitoreSupporto.ToUpper
                Stringa = ESO_SitoWebFornitoreSupporto
            Case TOKEN_ESO_NoteFornitoreSupporto.ToUpper
                Stringa = ESO_NoteFornitoreSupporto
            Case TOKEN_ESO_SIDContratto.ToUpper
                Stringa = ESO_SIDContratto.ToString
            Case TOKEN_ESO_DescrizioneContratto.ToUpper
                Stringa = ESO_DescrizioneContratto.ToString
            Case TOKEN_ESO_DataScadenzaContratto.ToUpper
                ' The contract expiry date follows the same sentinel rule as the last automatic
                ' update date. An unset expiry gives blank text instead of a date.
                If ESO_DataScadenzaContratto <> DATA_DUMMY Then
                    Stringa = Format(CType(ESO_DataScadenzaContratto, Date), StringaFormatoData)
                Else
                    Stringa = ""
                End If
            Case TOKEN_ESO_NumeroTicketUsati.ToUpper
                ' Ticket counts go through StringaFormatoNumerico. For example, a pattern of
                ' "#,##0" and a count of 1234 give "1,234" under an English culture, while an
                ' Italian culture gives "1.234".
                Stringa = Format(ESO_NumeroTicketUsati, StringaFormatoNumerico)
            Case TOKEN_ESO_NumeroTicketMax.ToUpper
                Stringa = Format(ESO_NumeroTicketMax, StringaFormatoNumerico)
            Case TOKEN_ESO_NumeroTicketResidui.ToUpper
                ' The remaining tickets are read from their own field and not worked out here from
                ' the maximum and used counts. Whatever that field holds is what the mail shows.
                Stringa = Format(ESO_NumeroTicketResidui, StringaFormatoNumerico)
            Case TOKEN_ESO_NoteContratto.ToUpper
                Stringa = ESO_NoteContratto.ToString
            Case TOKEN_ESO_SIDPriorità.ToUpper
                Stringa = ESO_SIDPriorità.ToString
            Case TOKEN_ESO_DescrizionePriorità.ToUpper
                Stringa = ESO_DescrizionePriorità.ToString
            Case TOKEN_ESO_MinutiPrimaAssegnazione.ToUpper
                ' The three minute values use the same numeric pattern as the ticket counts. A
                ' single pattern therefore controls every number this method writes.
                Stringa = Format(ESO_MinutiPrimaAssegnazione, StringaFormatoNumerico)
            Case TOKEN_ESO_MinutiPrimaLavorazione.ToUpper
                Stringa = Format(ESO_MinutiPrimaLavorazione, StringaFormatoNumerico)
            Case TOKEN_ESO_MinutiChiusura.ToUpper
                Stringa = Format(ESO_MinutiChiusura, StringaFormatoNumerico)
            Case TOKEN_ESO_SIDCopertura.ToUpper
                Stringa = ESO_SIDCopertura.ToString
            Case TOKEN_ESO_DescrizioneCopertura.ToUpper
                Stringa = ESO_DescrizioneCopertura.ToString
            Case TOKEN_ESO_SIDTipoGruppoSupporto1.ToUpper
                Stringa = ESO_SIDTipoGruppoSupporto1.ToString
            Case TOKEN_ESO_DescrizioneTipoGruppoSupporto1.ToUpper
                Stringa = ESO_DescrizioneTipoGruppoSupporto1.ToString
            Case TOKEN_ESO_SIDTipoGruppoSupporto2.ToUpper
                Stringa = ESO_SIDTipoGruppoSupporto2.ToString
            Case TOKEN_ESO_DescrizioneTipoGruppoSupporto2.ToUpper
                Stringa = ESO_DescrizioneTipoGruppoSupporto2.ToString
            Case TOKEN_ESO_SIDGruppoSupporto.ToUpper
                Stringa = ESO_SIDGruppoSupporto.ToString
            Case TOKEN_ESO_DescrizioneGruppoSupporto.ToUpper
                Stringa = ESO_DescrizioneGruppoSupporto.ToString
            Case TOKEN_ESO_eMailGruppoSupporto.ToUpper
                Stringa = ESO_eMailGruppoSupporto.ToString
            Case TOKEN_ESO_TelefonoGruppoSupporto.ToUpper
                Stringa = ESO_TelefonoGruppoSupporto.ToString
            Case TOKEN_ESO_SIDFlag1Postazione.ToUpper
                Stringa = ESO_SIDFlag1Postazione.ToString
            Case TOKEN_ESO_DescrizioneFlag1Postazione.ToUpper
                Stringa = ESO_DescrizioneFlag1Postazione.ToString
            Case TOKEN_ESO_NoteFlag1Postazione.ToUpper
                Stringa = ESO_NoteFlag1Postazione.ToString
            Case TOKEN_ESO_SIDFlag2Postazione.ToUpper
                Stringa = ESO_SIDFlag2Postazione.ToString
            Case TOKEN_ESO_DescrizioneFlag2Postazione.ToUpper
                Stringa = ESO_DescrizioneFlag2Postazione.ToString
            Case TOKEN_ESO_NoteFlag2Postazione.ToUpper
                Stringa = ESO_NoteFlag2Postazione.ToString
            Case TOKEN_ESO_SIDFlag3Postazione.ToUpper
                Stringa = ESO_SIDFlag3Postazione.ToString
            Case TOKEN_ESO_DescrizioneFlag3Postazione.ToUpper
                Stringa = ESO_DescrizioneFlag3Postazione.ToString
            Case TOKEN_ESO_NoteFlag3Postazione.ToUpper
                Stringa = ESO_NoteFlag3Postazione.ToString
            Case TOKEN_ESO_LoginOperatoreModifica.ToUpper
                ' Operator login, picture and description for the last change are each converted
                ' with ToString. The matching date below keeps the DATA_DUMMY check, so a record
                ' that was never modified shows a blank date.
                Stringa = ESO_LoginOperatoreModifica.ToString
            Case TOKEN_ESO_LoginOperatoreModifica_Immagine64.ToUpper
                Stringa = ESO_LoginOperatoreModifica_Immagine64.ToString
            Case TOKEN_ESO_LoginOperatoreModifica_Descrizione.ToUpper
                Stringa = ESO_LoginOperatoreModifica_Descrizione.ToString
            Case TOKEN_ESO_DataModifica.ToUpper
                ' This follows the same sentinel rule as the other dates, so a missing
                ' modification date does not print as a real one.
                If ESO_DataModifica <> DATA_DUMMY Then
                    Stringa = Format(CType(ESO_DataModifica, Date), StringaFormatoData)
                Else
                    Stringa = ""
                End If
            Case TOKEN_ESO_LoginOperatoreCreazione.ToUpper
                Stringa = ESO_LoginOperatoreCreazione.ToString
            Case TOKEN_ESO_LoginOperatoreCreazione_Immagine64.ToUpper
                Stringa = ESO_LoginOperatoreCreazione_Immagine64.ToString
            Case TOKEN_ESO_LoginOperatoreCreazione_Descrizione.ToUpper
                Stringa = ESO_LoginOperatoreCreazione_Descrizione.ToString
            Case TOKEN_ESO_DataCreazione.ToUpper
                ' The creation date also follows the sentinel rule, so a record with no creation
                ' date gives blank text.
                If ESO_DataCreazione <> DATA_DUMMY Then
                    Stringa = Format(CType(ESO_DataCreazione, Date), StringaFormatoData)
                Else
                    Stringa = ""
                End If
            ' An unrecognised token is handed back exactly as received, with its original case
            ' kept. Because of this, a misspelled token stays visible in the sent text instead of
            ' vanishing.
            Case Else
                Stringa = TokenAssoluto
        End Select

        ' There is a single exit point. All branches, including the sentinel and fallback cases,
        ' end here with a non-empty result or an intended empty one.
        Return Stringa
    End Function

#End Region

#End Region

End Class

' Expands one placeholder of the HOO_VP group into text taken from the fields of this OggettoMail
' instance. The token is upper-cased and compared with each upper-cased constant in turn, and the
' first match picks the field to read. Most fields become text through ToString or direct
' assignment. Counts and minutes go through the caller's numeric pattern, and dates go through the
' date pattern, with the DATA_DUMMY marker turned into an empty string for two of the dates. A
' token matching no constant comes back unchanged, the same contract EspandiToken_STC_VP keeps for
' its own group.
Option Explicit On
Imports LanleRix.Database.AAA_CostantiGlobali

Partial Class OggettoMail
    ''' <summary>
    ''' Returns the text for one workstation placeholder, using the current field values and the
    ''' given number and date formats. Token matching ignores case, and a token this method does not
    ''' know is returned as it was passed in.
    ''' </summary>
    Private Function EspandiToken_HOO_VP(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String
        ' TokenAssoluto must not be Nothing, because ToUpper is called on it before any Case is
        ' tested. Every branch below assigns RitornoFunzione, so this empty default is never what
        ' gets returned.
        Dim RitornoFunzione As String = ""
        ' Both sides are upper-cased with the current culture, so "{x}" and "{X}" match the same
        ' Case. If two token constants differ only in case, the first Case listed wins.
        Select Case (TokenAssoluto.ToUpper)
            ' Identifier fields are turned into text with ToString and ignore
            ' StringaFormatoNumerico, so their text is the default form for the field's type under
            ' the current culture.
            Case Is = TOKEN_HOO_VP_SIDArea.ToUpper : RitornoFunzione = HOO_VP_SIDArea.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneArea.ToUpper : RitornoFunzione = HOO_VP_DescrizioneArea.ToString
            Case Is = TOKEN_HOO_VP_SIDSito.ToUpper : RitornoFunzione = HOO_VP_SIDSito.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneSito.ToUpper : RitornoFunzione = HOO_VP_DescrizioneSito.ToString
            Case Is = TOKEN_HOO_VP_SIDBuilding.ToUpper : RitornoFunzione = HOO_VP_SIDBuilding.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneBuilding.ToUpper : RitornoFunzione = HOO_VP_DescrizioneBuilding.ToString
            Case Is = TOKEN_HOO_VP_SIDPiano.ToUpper : RitornoFunzione = HOO_VP_SIDPiano.ToString
            Case Is = TOKEN_HOO_VP_DescrizionePiano.ToUpper : RitornoFunzione = HOO_VP_DescrizionePiano.ToString
            Case Is = TOKEN_HOO_VP_SIDRoom.ToUpper : RitornoFunzione = HOO_VP_SIDRoom.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneRoom.ToUpper : RitornoFunzione = HOO_VP_DescrizioneRoom.ToString
            Case Is = TOKEN_HOO_VP_SIDPostazioneProprietario.ToUpper : RitornoFunzione = HOO_VP_SIDPostazioneProprietario.ToString
            Case Is = TOKEN_HOO_VP_SIDTipoPostazione.ToUpper : RitornoFunzione = HOO_VP_SIDTipoPostazione.ToString
            ' The base64 image text is inserted unchanged, with no image tag or encoding added, so
            ' the template must supply any markup around it.
            Case Is = TOKEN_HOO_VP_IconaPostazione_Immagine64.ToUpper : RitornoFunzione = HOO_VP_IconaPostazione_Immagine64.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneTipoPostazione.ToUpper : RitornoFunzione = HOO_VP_DescrizioneTipoPostazione.ToString
            ' From here to the notes, fields are assigned without ToString. A String field holding
            ' Nothing is therefore returned as Nothing, while on the ToString branches the same
            ' Nothing would raise NullReferenceException.
            Case Is = TOKEN_HOO_VP_MatricolaAziendale.ToUpper : RitornoFunzione = HOO_VP_MatricolaAziendale
            Case Is = TOKEN_HOO_VP_Prefisso.ToUpper : RitornoFunzione = HOO_VP_Prefisso
            Case Is = TOKEN_HOO_VP_DescrizionePostazione.ToUpper : RitornoFunzione = HOO_VP_DescrizionePostazione
            Case Is = TOKEN_HOO_VP_Ruolo.ToUpper : RitornoFunzione = HOO_VP_Ruolo
            Case Is = TOKEN_HOO_VP_DescrizioneEstesaPostazione.ToUpper : RitornoFunzione = HOO_VP_DescrizioneEstesaPostazione
            Case Is = TOKEN_HOO_VP_LoginUtenteDominioAssociato.ToUpper : RitornoFunzione = HOO_VP_LoginUtenteDominioAssociato
            Case Is = TOKEN_HOO_VP_ImmagineUtente_Immagine64.ToUpper : RitornoFunzione = HOO_VP_ImmagineUtente_Immagine64
            Case Is = TOKEN_HOO_VP_Telefono.ToUpper : RitornoFunzione = HOO_VP_Telefono
            Case Is = TOKEN_HOO_VP_Telefono2.ToUpper : RitornoFunzione = HOO_VP_Telefono2
            Case Is = TOKEN_HOO_VP_TelefonoMobile.ToUpper : RitornoFunzione = HOO_VP_TelefonoMobile
            Case Is = TOKEN_HOO_VP_TelefonoFax.ToUpper : RitornoFunzione = HOO_VP_TelefonoFax
            Case Is = TOKEN_HOO_VP_TelefonoAbitazione.ToUpper : RitornoFunzione = HOO_VP_TelefonoAbitazione
            Case Is = TOKEN_HOO_VP_TelefonoAbitazione2.ToUpper : RitornoFunzione = HOO_VP_TelefonoAbitazione2
            Case Is = TOKEN_HOO_VP_EMail.ToUpper : RitornoFunzione = HOO_VP_eMail
            Case Is = TOKEN_HOO_VP_Dipartimento.ToUpper : RitornoFunzione = HOO_VP_Dipartimento
            Case Is = TOKEN_HOO_VP_NotePostazione.ToUpper : RitornoFunzione = HOO_VP_NotePostazione
            ' Each of the three cost-centre levels pairs an identifier, converted with ToString,
            ' with a description that is assigned directly.
            Case Is = TOKEN_HOO_VP_SIDCentroCosto.ToUpper : RitornoFunzione = HOO_VP_SIDCentroCosto.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneCentroCosto.ToUpper : RitornoFunzione = HOO_VP_DescrizioneCentroCosto
            Case Is = TOKEN_HOO_VP_SIDCentroSubCosto.ToUpper : RitornoFunzione = HOO_VP_SIDCentroSubCosto.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneCentroSubCosto.ToUpper : RitornoFunzione = HOO_VP_DescrizioneCentroSubCosto
            Case Is = TOKEN_HOO_VP_SIDCentroSubSubCosto.ToUpper : RitornoFunzione = HOO_VP_SIDCentroSubSubCosto.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneCentroSubSubCosto.ToUpper : RitornoFunzione = HOO_VP_DescrizioneCentroSubSubCosto
            ' The two flags are rendered through ToString of the stored value, with no format
            ' string applied.
            Case Is = TOKEN_HOO_VP_AttivaAssistenza.ToUpper : RitornoFunzione = HOO_VP_AttivaAssistenza.ToString
            Case Is = TOKEN_HOO_VP_AttivaAggiornamentoAutomatico.ToUpper : RitornoFunzione = HOO_VP_AttivaAggiornamentoAutomatico.ToString
            Case Is = TOKEN_HOO_VP_DataUltimoAggiornamentoAutomatico.ToUpper
                ' DATA_DUMMY means no date is set. The placeholder then becomes an empty string
                ' rather than that dummy date printed in the mail.
                If HO_VP_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    ' CDate converts the stored value before Format applies the caller's pattern.
                    ' An empty pattern gives the culture's general date form. A value CDate cannot
                    ' read raises InvalidCastException, which is not caught here.
                    RitornoFunzione = Format(CDate(HO_VP_DataUltimoAggiornamentoAutomatico), StringaFormatoData)
                Else
                    RitornoFunzione = ""
                End If
            ' The support supplier fields, down to the supplier notes, are all rendered through
            ' ToString with no pattern.
            Case Is = TOKEN_HOO_VP_SIDFornitoreSupporto.ToUpper : RitornoFunzione = HOO_VP_SIDFornitoreSupporto.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneFornitoreSupporto.ToUpper : RitornoFunzione = HOO_VP_DescrizioneFornitoreSupporto.ToString
            Case Is = TOKEN_HOO_VP_IndirizzoFornitoreSupporto.ToUpper : RitornoFunzione = HOO_VP_IndirizzoFornitoreSupporto.ToString
            Case Is = TOKEN_HOO_VP_TelefonoFornitoreSupporto.ToUpper : RitornoFunzione = HOO_VP_TelefonoFornitoreSupporto.ToString
            Case Is = TOKEN_HOO_VP_eMailFornitoreSupporto.ToUpper : RitornoFunzione = HOO_VP_eMailFornitoreSupporto.ToString
            Case Is = TOKEN_HOO_VP_SitoWebFornitoreSupporto.ToUpper : RitornoFunzione = HOO_VP_SitoWebFornitoreSupporto.ToString
            Case Is = TOKEN_HOO_VP_NoteFornitoreSupporto.ToUpper : RitornoFunzione = HOO_VP_NoteFornitoreSupporto.ToString
            ' Only the contract's expiry date and ticket counts use the format strings. Its
            ' identifier, description and notes are plain text.
            Case Is = TOKEN_HOO_VP_SIDContratto.ToUpper : RitornoFunzione = HOO_VP_SIDContratto.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneContratto.ToUpper : RitornoFunzione = HOO_VP_DescrizioneContratto.ToString
            ' Same rule as above: an expiry equal to DATA_DUMMY leaves the placeholder empty.
            Case Is = TOKEN_HOO_VP_DataScadenzaContratto.ToUpper
                If HOO_VP_DataScadenzaContratto <> DATA_DUMMY Then
                    ' The DATA_DUMMY comparison runs before CDate, so the marker itself is never
                    ' converted or formatted.
                    RitornoFunzione = Format(CDate(HOO_VP_DataScadenzaContratto), StringaFormatoData)
                Else
                    RitornoFunzione = ""
                End If
            ' The result depends on the caller's format string and on the current culture. For
            ' example, 1234 with "#,##0" prints "1,234" in an English culture. CInt rounds a
            ' fractional value to the nearest even integer, so 2.5 becomes 2.
            Case Is = TOKEN_HOO_VP_NumeroTicketUsati.ToUpper : RitornoFunzione = Format(CInt(HOO_VP_NumeroTicketUsati), StringaFormatoNumerico)
            ' The ticket limit goes through CInt, like the other ticket counters.
            Case Is = TOKEN_HOO_VP_NumeroTicketMax.ToUpper : RitornoFunzione = Format(CInt(HOO_VP_NumeroTicketMax), StringaFormatoNumerico)
            ' The remaining count is read from its own field and is not computed as maximum minus
            ' used, so it shows whatever value was loaded.
            Case Is = TOKEN_HOO_VP_NumeroTicketResidui.ToUpper : RitornoFunzione = Format(CInt(HOO_VP_NumeroTicketResidui), StringaFormatoNumerico)
            Case Is = TOKEN_HOO_VP_NoteContratto.ToUpper : RitornoFunzione = HOO_VP_NoteContratto.ToString
            ' The priority identifier and description are plain text. The three minute targets
            ' after them are the only formatted values in this group.
            Case Is = TOKEN_HOO_VP_SIDPriorità.ToUpper : RitornoFunzione = HOO_VP_SIDPriorità.ToString
            Case Is = TOKEN_HOO_VP_DescrizionePriorità.ToUpper : RitornoFunzione = HOO_VP_DescrizionePriorità.ToString
            ' The minute targets go through CShort, so 32767 minutes is the ceiling, about 22.7
            ' days (32767 / 1440). A larger value raises OverflowException and is not caught here.
            Case Is = TOKEN_HOO_VP_MinutiPrimaAssegnazione.ToUpper : RitornoFunzione = Format(CShort(HOO_VP_MinutiPrimaAssegnazione), StringaFormatoNumerico)
            ' Minutes are printed as stored, with no conversion to hours or days. For example, 90
            ' with the pattern "0" gives "90", not "1:30".
            Case Is = TOKEN_HOO_VP_MinutiPrimaLavorazione.ToUpper : RitornoFunzione = Format(CShort(HOO_VP_MinutiPrimaLavorazione), StringaFormatoNumerico)
            ' The closure target has the same CShort range as the two targets before it.
            Case Is = TOKEN_HOO_VP_MinutiChiusura.ToUpper : RitornoFunzione = Format(CShort(HOO_VP_MinutiChiusura), StringaFormatoNumerico)
            Case Is = TOKEN_HOO_VP_SIDCopertura.ToUpper : RitornoFunzione = HOO_VP_SIDCopertura.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneCopertura.ToUpper : RitornoFunzione = HOO_VP_DescrizioneCopertura.ToString
            ' Support group types 1 and 2 each expose an identifier and a description. The
            ' assigned support group below also adds mail and phone tokens.
            Case Is = TOKEN_HOO_VP_SIDTipoGruppoSupporto1.ToUpper : RitornoFunzione = HOO_VP_SIDTipoGruppoSupporto1.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneTipoGruppoSupporto1.ToUpper : RitornoFunzione = HOO_VP_DescrizioneTipoGruppoSupporto1.ToString
            Case Is = TOKEN_HOO_VP_SIDTipoGruppoSupporto2.ToUpper : RitornoFunzione = HOO_VP_SIDTipoGruppoSupporto2.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneTipoGruppoSupporto2.ToUpper : RitornoFunzione = HOO_VP_DescrizioneTipoGruppoSupporto2.ToString
            Case Is = TOKEN_HOO_VP_SIDGruppoSupporto.ToUpper : RitornoFunzione = HOO_VP_SIDGruppoSupporto.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneGruppoSupporto.ToUpper : RitornoFunzione = HOO_VP_DescrizioneGruppoSupporto.ToString
            Case Is = TOKEN_HOO_VP_eMailGruppoSupporto.ToUpper : RitornoFunzione = HOO_VP_eMailGruppoSupporto.ToString
            Case Is = TOKEN_HOO_VP_TelefonoGruppoSupporto.ToUpper : RitornoFunzione = HOO_VP_TelefonoGruppoSupporto.ToString
            ' Flags 1 to 3 each expose an identifier, a description and notes, all rendered
            ' through ToString.
            Case Is = TOKEN_HOO_VP_SIDFlag1Postazione.ToUpper : RitornoFunzione = HOO_VP_SIDFlag1Postazione.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneFlag1Postazione.ToUpper : RitornoFunzione = HOO_VP_DescrizioneFlag1Postazione.ToString
            Case Is = TOKEN_HOO_VP_NoteFlag1Postazione.ToUpper : RitornoFunzione = HOO_VP_NoteFlag1Postazione.ToString
            Case Is = TOKEN_HOO_VP_SIDFlag2Postazione.ToUpper : RitornoFunzione = HOO_VP_SIDFlag2Postazione.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneFlag2Postazione.ToUpper : RitornoFunzione = HOO_VP_DescrizioneFlag2Postazione.ToString
            Case Is = TOKEN_HOO_VP_NoteFlag2Postazione.ToUpper : RitornoFunzione = HOO_VP_NoteFlag2Postazione.ToString
            Case Is = TOKEN_HOO_VP_SIDFlag3Postazione.ToUpper : RitornoFunzione = HOO_VP_SIDFlag3Postazione.ToString
            Case Is = TOKEN_HOO_VP_DescrizioneFlag3Postazione.ToUpper : RitornoFunzione = HOO_VP_DescrizioneFlag3Postazione.ToString
            Case Is = TOKEN_HOO_VP_NoteFlag3Postazione.ToUpper : RitornoFunzione = HOO_VP_NoteFlag3Postazione.ToString
            ' The modifying operator's login and image go through ToString, while the description
            ' two lines below is assigned directly.
            Case Is = TOKEN_HOO_VP_LoginOperatoreModifica.ToUpper : RitornoFunzione = HOO_VP_LoginOperatoreModifica.ToString
            Case Is = TOKEN_HOO_VP_LoginOperatoreModifica_Immagine64.ToUpper : RitornoFunzione = HOO_VP_LoginOperatoreModifica_Immagine64.ToString
            Case Is = TOKEN_HOO_VP_LoginOperatoreModifica_Descrizione.ToUpper : RitornoFunzione = HOO_VP_LoginOperatoreModifica_Descrizione
            ' Unlike the two dates above, this one has no DATA_DUMMY check. The stored value is
            ' always converted with CDate and formatted, and a value CDate cannot read raises
            ' InvalidCastException.
            Case Is = TOKEN_HOO_VP_DataModifica.ToUpper : RitornoFunzione = Format(CDate(HOO_VP_DataModifica), StringaFormatoData)
            ' Returning the token itself leaves unknown placeholders in the text unchanged. The
            ' caller can then try another group of tokens or send the mail with them as they are.
            Case Else
                ' The token is returned with its original casing, not the upper-cased form used
                ' for matching.
                RitornoFunzione = TokenAssoluto
        End Select
        ' Single exit point, reached by every branch including the unknown-token case.
        Return RitornoFunzione
    End Function

End Class

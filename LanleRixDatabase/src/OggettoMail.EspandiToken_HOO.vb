' Resolves one template placeholder against values already loaded into this object's HOO_ and HO_
' fields, reading them as they stand at call time and never changing them. Plain text fields pass
' through as they are, identifiers and descriptions go through ToString, ticket counters and
' minute totals take the caller's numeric pattern, and dates take the caller's date pattern. The
' result is a single string for the caller to put into the message, and a token with no matching
' Case comes back exactly as it was passed.
Partial Friend Class OggettoMail

    ''' <summary>
    ''' Returns the workstation value for one template placeholder, formatted with the caller's
    ''' number and date patterns. A placeholder not handled here comes back unchanged.
    ''' </summary>
    Private Function EspandiToken_HOO(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String

        ' Every Case, including Case Else, assigns Ritorno, so this starting value is never what
        ' gets returned. A Nothing token throws a NullReferenceException at ToUpper before any
        ' branch is reached.
        Dim Ritorno As String = ""

        ' Both sides are upper-cased before comparing, so placeholders match whatever their
        ' case in the template. ToUpper without arguments uses the current culture. If two
        ' constants upper-case to the same text, only the first matching Case runs.
        Select Case TokenAssoluto.ToUpper
            ' The Case expressions are evaluated in order until one matches, so each constant's
            ' ToUpper is recomputed on every call. A token near the end of the list costs about a
            ' hundred upper-casings. Identifiers use their plain ToString, so the caller's numeric
            ' pattern does not apply to them.
            Case TOKEN_HOO_SIDArea.ToUpper : Ritorno = HOO_SIDArea.ToString
            Case TOKEN_HOO_DescrizioneArea.ToUpper : Ritorno = HOO_DescrizioneArea.ToString
            Case TOKEN_HOO_SIDSito.ToUpper : Ritorno = HOO_SIDSito.ToString
            Case TOKEN_HOO_DescrizioneSito.ToUpper : Ritorno = HOO_DescrizioneSito.ToString
            Case TOKEN_HOO_SIDBuilding.ToUpper : Ritorno = HOO_SIDBuilding.ToString
            Case TOKEN_HOO_DescrizioneBuilding.ToUpper : Ritorno = HOO_DescrizioneBuilding.ToString
            Case TOKEN_HOO_SIDPiano.ToUpper : Ritorno = HOO_SIDPiano.ToString
            Case TOKEN_HOO_DescrizionePiano.ToUpper : Ritorno = HOO_DescrizionePiano.ToString
            Case TOKEN_HOO_SIDRoom.ToUpper : Ritorno = HOO_SIDRoom.ToString
            Case TOKEN_HOO_DescrizioneRoom.ToUpper : Ritorno = HOO_DescrizioneRoom.ToString
            Case TOKEN_HOO_SIDPostazioneProprietario.ToUpper : Ritorno = HOO_SIDPostazioneProprietario.ToString
            Case TOKEN_HOO_SIDTipoPostazione.ToUpper : Ritorno = HOO_SIDTipoPostazione.ToString
            ' The image value is passed through ToString and inserted exactly as the field holds
            ' it. Nothing here encodes, wraps or shortens it.
            Case TOKEN_HOO_IconaPostazione_Immagine64.ToUpper : Ritorno = HOO_IconaPostazione_Immagine64.ToString
            Case TOKEN_HOO_DescrizioneTipoPostazione.ToUpper : Ritorno = HOO_DescrizioneTipoPostazione.ToString
            ' From here the text fields are assigned directly, without ToString. Whatever the
            ' field holds, including Nothing, becomes the result unchanged.
            Case TOKEN_HOO_MatricolaAziendale.ToUpper : Ritorno = HOO_MatricolaAziendale
            Case TOKEN_HOO_Prefisso.ToUpper : Ritorno = HOO_Prefisso
            Case TOKEN_HOO_DescrizionePostazione.ToUpper : Ritorno = HOO_DescrizionePostazione
            Case TOKEN_HOO_Ruolo.ToUpper : Ritorno = HOO_Ruolo
            Case TOKEN_HOO_DescrizioneEstesaPostazione.ToUpper : Ritorno = HOO_DescrizioneEstesaPostazione
            Case TOKEN_HOO_LoginUtenteDominioAssociato.ToUpper : Ritorno = HOO_LoginUtenteDominioAssociato
            Case TOKEN_HOO_ImmagineUtente_Immagine64.ToUpper : Ritorno = HOO_ImmagineUtente_Immagine64
            Case TOKEN_HOO_Telefono.ToUpper : Ritorno = HOO_Telefono
            Case TOKEN_HOO_Telefono2.ToUpper : Ritorno = HOO_Telefono2
            Case TOKEN_HOO_TelefonoMobile.ToUpper : Ritorno = HOO_TelefonoMobile
            Case TOKEN_HOO_TelefonoFax.ToUpper : Ritorno = HOO_TelefonoFax
            Case TOKEN_HOO_TelefonoAbitazione.ToUpper : Ritorno = HOO_TelefonoAbitazione
            Case TOKEN_HOO_TelefonoAbitazione2.ToUpper : Ritorno = HOO_TelefonoAbitazione2
            Case TOKEN_HOO_EMail.ToUpper : Ritorno = HOO_eMail
            Case TOKEN_HOO_Dipartimento.ToUpper : Ritorno = HOO_Dipartimento
            Case TOKEN_HOO_NotePostazione.ToUpper : Ritorno = HOO_NotePostazione
            ' The three cost-centre levels share one pattern. Each ID goes through ToString, and
            ' each description is assigned as it is.
            Case TOKEN_HOO_SIDCentroCosto.ToUpper : Ritorno = HOO_SIDCentroCosto.ToString
            Case TOKEN_HOO_DescrizioneCentroCosto.ToUpper : Ritorno = HOO_DescrizioneCentroCosto
            Case TOKEN_HOO_SIDCentroSubCosto.ToUpper : Ritorno = HOO_SIDCentroSubCosto.ToString
            Case TOKEN_HOO_DescrizioneCentroSubCosto.ToUpper : Ritorno = HOO_DescrizioneCentroSubCosto
            Case TOKEN_HOO_SIDCentroSubSubCosto.ToUpper : Ritorno = HOO_SIDCentroSubSubCosto.ToString
            Case TOKEN_HOO_DescrizioneCentroSubSubCosto.ToUpper : Ritorno = HOO_DescrizioneCentroSubSubCosto

            ' These two values use their default ToString, so their text depends on the field's
            ' own type and not on either format string.
            Case TOKEN_HOO_AttivaAssistenza.ToUpper : Ritorno = HOO_AttivaAssistenza.ToString
            Case TOKEN_HOO_AttivaAggiornamentoAutomatico.ToUpper : Ritorno = HOO_AttivaAggiornamentoAutomatico.ToString
            ' DATA_DUMMY marks a date that is not set. It becomes an empty string instead of
            ' being formatted as a real date.
            Case TOKEN_HOO_DataUltimoAggiornamentoAutomatico.ToUpper : If HO_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then Ritorno = Format(CType(HO_DataUltimoAggiornamentoAutomatico, Date), StringaFormatoData) Else Ritorno = ""
            ' The support-supplier block mixes ToString for the ID and description with direct
            ' assignment for the address, phone, mail, web and notes fields.
            Case TOKEN_HOO_SIDFornitoreSupporto.ToUpper : Ritorno = HOO_SIDFornitoreSupporto.ToString
            Case TOKEN_HOO_DescrizioneFornitoreSupporto.ToUpper : Ritorno = HOO_DescrizioneFornitoreSupporto.ToString
            Case TOKEN_HOO_IndirizzoFornitoreSupporto.ToUpper : Ritorno = HOO_IndirizzoFornitoreSupporto
            Case TOKEN_HOO_TelefonoFornitoreSupporto.ToUpper : Ritorno = HO_TelefonoFornitoreSupporto
            Case TOKEN_HOO_eMailFornitoreSupporto.ToUpper : Ritorno = HOO_eMailFornitoreSupporto
            Case TOKEN_HOO_SitoWebFornitoreSupporto.ToUpper : Ritorno = HOO_SitoWebFornitoreSupporto
            Case TOKEN_HOO_NoteFornitoreSupporto.ToUpper : Ritorno = HOO_NoteFornitoreSupporto
            Case TOKEN_HOO_SIDContratto.ToUpper : Ritorno = HOO_SIDContratto.ToString
            Case TOKEN_HOO_DescrizioneContratto.ToUpper : Ritorno = HOO_DescrizioneContratto.ToString
            ' A contract with no expiry date holds DATA_DUMMY and produces an empty string.
            Case TOKEN_HOO_DataScadenzaContratto.ToUpper : If HOO_DataScadenzaContratto <> DATA_DUMMY Then Ritorno = Format(CType(HOO_DataScadenzaContratto, Date), StringaFormatoData) Else Ritorno = ""
            ' The counters are converted to Integer and then formatted with the caller's
            ' numeric pattern. For example, 1234 with "#,##0" gives "1,234" under an en-US
            ' culture.
            Case TOKEN_HOO_NumeroTicketUsati.ToUpper : Ritorno = Format(CType(HOO_NumeroTicketUsati, Integer), StringaFormatoNumerico)
            ' If the field holds a fractional value, CType to Integer rounds it to the nearest
            ' even whole number first, so 2.5 becomes 2 and 3.5 becomes 4. Values outside the
            ' Integer range raise an OverflowException.
            Case TOKEN_HOO_NumeroTicketMax.ToUpper : Ritorno = Format(CType(HOO_NumeroTicketMax, Integer), StringaFormatoNumerico)
            ' The remaining count is read from its own field, not computed here from the used and
            ' maximum counts. With a one-section pattern such as "#,##0", a negative value such as
            ' -5 is shown as "-5".
            Case TOKEN_HOO_NumeroTicketResidui.ToUpper : Ritorno = Format(CType(HOO_NumeroTicketResidui, Integer), StringaFormatoNumerico)
            Case TOKEN_HOO_NoteContratto.ToUpper : Ritorno = HOO_NoteContratto.ToString
            Case TOKEN_HOO_SIDPriorità.ToUpper : Ritorno = HOO_SIDPriorità.ToString
            Case TOKEN_HOO_DescrizionePriorità.ToUpper : Ritorno = HOO_DescrizionePriorità.ToString
            ' The minute values are converted to Short. Anything above 32767 (about 546 hours)
            ' raises an OverflowException instead of producing text.
            Case TOKEN_HOO_MinutiPrimaAssegnazione.ToUpper : Ritorno = Format(CType(HOO_MinutiPrimaAssegnazione, Short), StringaFormatoNumerico)
            ' These work like the assignment minutes above. For example, 90 with pattern "0" gives
            ' "90", with no conversion to hours.
            Case TOKEN_HOO_MinutiPrimaLavorazione.ToUpper : Ritorno = Format(CType(HOO_MinutiPrimaLavorazione, Short), StringaFormatoNumerico)
            Case TOKEN_HOO_MinutiChiusura.ToUpper : Ritorno = Format(CType(HOO_MinutiChiusura, Short), StringaFormatoNumerico)

            ' Coverage and both support-group types follow the same ID-plus-description pair. The
            ' support group also has its mail and phone, each passed through ToString.
            Case TOKEN_HOO_SIDCopertura.ToUpper : Ritorno = HOO_SIDCopertura.ToString
            Case TOKEN_HOO_DescrizioneCopertura.ToUpper : Ritorno = HOO_DescrizioneCopertura.ToString
            Case TOKEN_HOO_SIDTipoGruppoSupporto1.ToUpper : Ritorno = HOO_SIDTipoGruppoSupporto1.ToString
            Case TOKEN_HOO_DescrizioneTipoGruppoSupporto1.ToUpper : Ritorno = HOO_DescrizioneTipoGruppoSupporto1.ToString
            Case TOKEN_HOO_SIDTipoGruppoSupporto2.ToUpper : Ritorno = HOO_SIDTipoGruppoSupporto2.ToString
            Case TOKEN_HOO_DescrizioneTipoGruppoSupporto2.ToUpper : Ritorno = HOO_DescrizioneTipoGruppoSupporto2.ToString
            Case TOKEN_HOO_SIDGruppoSupporto.ToUpper : Ritorno = HOO_SIDGruppoSupporto.ToString
            Case TOKEN_HOO_DescrizioneGruppoSupporto.ToUpper : Ritorno = HOO_DescrizioneGruppoSupporto.ToString
            Case TOKEN_HOO_eMailGruppoSupporto.ToUpper : Ritorno = HOO_eMailGruppoSupporto.ToString
            Case TOKEN_HOO_TelefonoGruppoSupporto.ToUpper : Ritorno = HOO_TelefonoGruppoSupporto.ToString

            ' The three flag groups have the same shape: ID, description and notes, each through
            ' ToString. Each further field needs its own constant and its own Case line.
            Case TOKEN_HOO_SIDFlag1Postazione.ToUpper : Ritorno = HOO_SIDFlag1Postazione.ToString
            Case TOKEN_HOO_DescrizioneFlag1Postazione.ToUpper : Ritorno = HOO_DescrizioneFlag1Postazione.ToString
            Case TOKEN_HOO_NoteFlag1Postazione.ToUpper : Ritorno = HOO_NoteFlag1Postazione.ToString

            Case TOKEN_HOO_SIDFlag2Postazione.ToUpper : Ritorno = HOO_SIDFlag2Postazione.ToString
            Case TOKEN_HOO_DescrizioneFlag2Postazione.ToUpper : Ritorno = HOO_DescrizioneFlag2Postazione.ToString
            Case TOKEN_HOO_NoteFlag2Postazione.ToUpper : Ritorno = HOO_NoteFlag2Postazione.ToString

            Case TOKEN_HOO_SIDFlag3Postazione.ToUpper : Ritorno = HOO_SIDFlag3Postazione.ToString
            Case TOKEN_HOO_DescrizioneFlag3Postazione.ToUpper : Ritorno = HOO_DescrizioneFlag3Postazione.ToString
            Case TOKEN_HOO_NoteFlag3Postazione.ToUpper : Ritorno = HOO_NoteFlag3Postazione.ToString

            ' The modifying operator's login, image and description are followed by the
            ' modification date. The creating operator's block below repeats the same four values.
            Case TOKEN_HOO_LoginOperatoreModifica.ToUpper : Ritorno = HOO_LoginOperatoreModifica.ToString
            Case TOKEN_HOO_LoginOperatoreModifica_Immagine64.ToUpper : Ritorno = HOO_LoginOperatoreModifica_Immagine64.ToString
            Case TOKEN_HOO_LoginOperatoreModifica_Descrizione.ToUpper : Ritorno = HOO_LoginOperatoreModifica_Descrizione
            ' This date has no DATA_DUMMY check, unlike the two above. Whatever value the
            ' field holds is always formatted as a date.
            Case TOKEN_HOO_DataModifica.ToUpper : Ritorno = Format(CType(HOO_DataModifica, Date), StringaFormatoData)
            ' Unlike the modifier's description, the creator's description goes through ToString.
            ' On a String field that yields the same text, but it throws if the field is Nothing.
            Case TOKEN_HOO_LoginOperatoreCreazione.ToUpper : Ritorno = HOO_LoginOperatoreCreazione.ToString
            Case TOKEN_HOO_LoginOperatoreCreazione_Immagine64.ToUpper : Ritorno = HOO_LoginOperatoreCreazione_Immagine64.ToString
            Case TOKEN_HOO_LoginOperatoreCreazione_Descrizione.ToUpper : Ritorno = HOO_LoginOperatoreCreazione_Descrizione.ToString
            ' This date also has no DATA_DUMMY check, so it is always formatted.
            Case TOKEN_HOO_DataCreazione.ToUpper : Ritorno = Format(CType(HOO_DataCreazione, Date), StringaFormatoData)

            ' The placeholder text itself is returned, so an unrecognised token stays visible
            ' in the mail instead of disappearing.
            Case Else : Ritorno = TokenAssoluto

        End Select

        ' A caller cannot tell a token with no matching Case from a field whose value happens to
        ' equal the token text, because both return the same string.
        Return Ritorno

    End Function

End Class

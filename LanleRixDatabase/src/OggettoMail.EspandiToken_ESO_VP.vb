' Turns one placeholder token name into the text of the matching ESO_VP_ value held on this
' OggettoMail instance, so mail text can be filled in one token at a time. Those ESO_VP_ members
' must already hold the values before the call, because the method only reads them. Token matching
' ignores letter case. Dates equal to DATA_DUMMY become an empty string. Counts and minutes use
' the caller's numeric format, and a token with no matching Case is returned unchanged.
Imports System.Net.Mail
Imports System.Data.SqlTypes
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.OggettoControllore
Imports LanleRix.Database.OggettoEsecuteSql
Imports LanleRix.Database.OggettoVoceCombo
Imports LanleRix.Database.AAA_Costanti_Database

Partial Friend Class OggettoMail

#Region "Gestione dei testi del messaggio"

#Region "Espansione dei token"

#Region "Da Vista Postazioni"

    ''' <summary>
    ''' Returns the expansion of a single token. Date tokens are formatted with StringaFormatoData,
    ''' and the ticket counts and minute values with StringaFormatoNumerico. Every other value is
    ''' converted with ToString, CType or plain assignment, so those formats have no effect on it.
    ''' </summary>
    Private Function EspandiToken_ESO_VP(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String

        ' Every Case branch, including Case Else, assigns this variable, so the empty initial
        ' value is never returned on its own.
        Dim TestoEspanso As String = ""

        ' Both the incoming token and each constant are upper-cased, so letter case is ignored.
        ' For example, a token that differs from TOKEN_ESO_VP_SIDArea only in case still selects
        ' the first branch. Select Case runs only the first matching branch, so if two constants
        ' upper-case to the same text, the later one can never be reached.
        Select Case TokenAssoluto.ToUpper

            ' The location pairs (area, site, building, floor, room) each expand either an
            ' identifier or a description via ToString, with no numeric formatting.
            Case TOKEN_ESO_VP_SIDArea.ToUpper
                ' ToString uses the value's default formatting, not StringaFormatoNumerico.
                TestoEspanso = ESO_VP_SIDArea.ToString
            Case TOKEN_ESO_VP_DescrizioneArea.ToUpper
                TestoEspanso = ESO_VP_DescrizioneArea.ToString

            Case TOKEN_ESO_VP_SIDSito.ToUpper
                TestoEspanso = ESO_VP_SIDSito.ToString
            Case TOKEN_ESO_VP_DescrizioneSito.ToUpper
                TestoEspanso = ESO_VP_DescrizioneSito.ToString

            Case TOKEN_ESO_VP_SIDBuilding.ToUpper
                TestoEspanso = ESO_VP_SIDBuilding.ToString
            Case TOKEN_ESO_VP_DescrizioneBuilding.ToUpper
                TestoEspanso = ESO_VP_DescrizioneBuilding.ToString

            Case TOKEN_ESO_VP_SIDPiano.ToUpper
                TestoEspanso = ESO_VP_SIDPiano.ToString
            Case TOKEN_ESO_VP_DescrizionePiano.ToUpper
                TestoEspanso = ESO_VP_DescrizionePiano.ToString

            Case TOKEN_ESO_VP_SIDRoom.ToUpper
                TestoEspanso = ESO_VP_SIDRoom.ToString
            Case TOKEN_ESO_VP_DescrizioneRoom.ToUpper
                TestoEspanso = ESO_VP_DescrizioneRoom.ToString

            ' Owner, workstation type and icon follow the same pattern: the stored value is
            ' converted with ToString and returned without formatting.
            Case TOKEN_ESO_VP_SIDPostazioneProprietario.ToUpper
                TestoEspanso = ESO_VP_SIDPostazioneProprietario.ToString

            Case TOKEN_ESO_VP_SIDTipoPostazione.ToUpper
                TestoEspanso = ESO_VP_SIDTipoPostazione.ToString
            Case TOKEN_ESO_VP_IconaPostazione_Immagine64.ToUpper
                TestoEspanso = ESO_VP_IconaPostazione_Immagine64.ToString
            Case TOKEN_ESO_VP_DescrizioneTipoPostazione.ToUpper
                TestoEspanso = ESO_VP_DescrizioneTipoPostazione.ToString

            ' These text members are assigned directly, with no ToString or formatting applied.
            Case TOKEN_ESO_VP_MatricolaAziendale.ToUpper
                TestoEspanso = ESO_VP_MatricolaAziendale
            Case TOKEN_ESO_VP_Prefisso.ToUpper
                TestoEspanso = ESO_VP_Prefisso

            Case TOKEN_ESO_VP_DescrizionePostazione.ToUpper
                TestoEspanso = ESO_VP_DescrizionePostazione
            Case TOKEN_ESO_VP_Ruolo.ToUpper
                TestoEspanso = ESO_VP_Ruolo
            Case TOKEN_ESO_VP_DescrizioneEstesaPostazione.ToUpper
                ' CType converts with Visual Basic conversion rules, so a value that cannot become
                ' a String throws here instead of returning text.
                TestoEspanso = CType(ESO_VP_DescrizioneEstesaPostazione, String)

            Case TOKEN_ESO_VP_LoginUtenteDominioAssociato.ToUpper
                TestoEspanso = CType(ESO_VP_LoginUtenteDominioAssociato, String)
            Case TOKEN_ESO_VP_ImmagineUtente_Immagine64.ToUpper
                TestoEspanso = CType(ESO_VP_ImmagineUtente_Immagine64, String)

            Case TOKEN_ESO_VP_Telefono.ToUpper
                TestoEspanso = ESO_VP_Telefono
            Case TOKEN_ESO_VP_Telefono2.ToUpper
                TestoEspanso = ESO_VP_Telefono2
            Case TOKEN_ESO_VP_TelefonoMobile.ToUpper
                TestoEspanso = ESO_VP_TelefonoMobile
            Case TOKEN_ESO_VP_TelefonoFax.ToUpper
                TestoEspanso = ESO_VP_TelefonoFax
            Case TOKEN_ESO_VP_TelefonoAbitazione.ToUpper
                TestoEspanso = ESO_VP_TelefonoAbitazione
            Case TOKEN_ESO_VP_TelefonoAbitazione2.ToUpper
                TestoEspanso = ESO_VP_TelefonoAbitazione2
            Case TOKEN_ESO_VP_EMail.ToUpper
                TestoEspanso = ESO_VP_eMail
            Case TOKEN_ESO_VP_Dipartimento.ToUpper
                TestoEspanso = ESO_VP_Dipartimento
            Case TOKEN_ESO_VP_NotePostazione.ToUpper
                TestoEspanso = ESO_VP_NotePostazione

            ' The three cost-centre levels (CentroCosto, CentroSubCosto, CentroSubSubCosto) each
            ' expand an identifier with ToString and a description with CType.
            Case TOKEN_ESO_VP_SIDCentroCosto.ToUpper
                TestoEspanso = ESO_VP_SIDCentroCosto.ToString
            Case TOKEN_ESO_VP_DescrizioneCentroCosto.ToUpper
                TestoEspanso = CType(ESO_VP_DescrizioneCentroCosto, String)

            Case TOKEN_ESO_VP_SIDCentroSubCosto.ToUpper
                TestoEspanso = ESO_VP_SIDCentroSubCosto.ToString
            Case TOKEN_ESO_VP_DescrizioneCentroSubCosto.ToUpper
                TestoEspanso = CType(ESO_VP_DescrizioneCentroSubCosto, String)

            Case TOKEN_ESO_VP_SIDCentroSubSubCosto.ToUpper
                TestoEspanso = ESO_VP_SIDCentroSubSubCosto.ToString
            Case TOKEN_ESO_VP_DescrizioneCentroSubSubCosto.ToUpper
                TestoEspanso = CType(ESO_VP_DescrizioneCentroSubSubCosto, String)

            Case TOKEN_ESO_VP_AttivaAssistenza.ToUpper
                TestoEspanso = ESO_VP_AttivaAssistenza.ToString

            Case TOKEN_ESO_VP_AttivaAggiornamentoAutomatico.ToUpper
                TestoEspanso = ESO_VP_AttivaAggiornamentoAutomatico.ToString
            Case TOKEN_ESO_VP_DataUltimoAggiornamentoAutomatico.ToUpper
                ' DATA_DUMMY is treated as "no date". Only a different value is cast to Date and
                ' formatted with the caller's pattern.
                If ESO_VP_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    TestoEspanso = Format(CType(ESO_VP_DataUltimoAggiornamentoAutomatico, Date), StringaFormatoData)
                Else
                    ' An empty string is returned so the placeholder disappears, rather than
                    ' printing the DATA_DUMMY value as if it were a real date.
                    TestoEspanso = ""
                End If

            ' The support supplier block mixes ToString for identifier and description with direct
            ' assignment for the contact text fields.
            Case TOKEN_ESO_VP_SIDFornitoreSupporto.ToUpper
                TestoEspanso = ESO_VP_SIDFornitoreSupporto.ToString
            Case TOKEN_ESO_VP_DescrizioneFornitoreSupporto.ToUpper
                TestoEspanso = ESO_VP_DescrizioneFornitoreSupporto.ToString
            Case TOKEN_ESO_VP_IndirizzoFornitoreSupporto.ToUpper
                TestoEspanso = ESO_VP_IndirizzoFornitoreSupporto
            Case TOKEN_ESO_VP_TelefonoFornitoreSupporto.ToUpper
                TestoEspanso = ESO_VP_TelefonoFornitoreSupporto
            Case TOKEN_ESO_VP_eMailFornitoreSupporto.ToUpper
                TestoEspanso = ESO_VP_eMailFornitoreSupporto
            Case TOKEN_ESO_VP_SitoWebFornitoreSupporto.ToUpper
                TestoEspanso = ESO_VP_SitoWebFornitoreSupporto
            Case TOKEN_ESO_VP_NoteFornitoreSupporto.ToUpper
                TestoEspanso = ESO_VP_NoteFornitoreSupporto

            Case TOKEN_ESO_VP_SIDContratto.ToUpper
                TestoEspanso = ESO_VP_SIDContratto.ToString
            Case TOKEN_ESO_VP_DescrizioneContratto.ToUpper
                TestoEspanso = ESO_VP_DescrizioneContratto.ToString
            Case TOKEN_ESO_VP_DataScadenzaContratto.ToUpper
                ' This uses the same DATA_DUMMY rule as the other date tokens: a matching value
                ' expands to "", otherwise to the formatted date.
                If ESO_VP_DataScadenzaContratto <> DATA_DUMMY Then
                    TestoEspanso = Format(CType(ESO_VP_DataScadenzaContratto, Date), StringaFormatoData)
                Else
                    TestoEspanso = ""
                End If
            Case TOKEN_ESO_VP_NumeroTicketUsati.ToUpper
                ' Strings.Format applies the caller's numeric pattern. For example, a used count
                ' of 1234 with the pattern "#,##0" becomes "1,234" when the current culture uses a
                ' comma as the group separator.
                TestoEspanso = Format(ESO_VP_NumeroTicketUsati, StringaFormatoNumerico)
            Case TOKEN_ESO_VP_NumeroTicketMax.ToUpper
                ' Formatted like the other ticket counts, with the value left as stored.
                TestoEspanso = Format(ESO_VP_NumeroTicketMax, StringaFormatoNumerico)
            ' The remaining count is read as its own member, not computed here from the maximum
            ' and used counts.
            Case TOKEN_ESO_VP_NumeroTicketResidui.ToUpper
                TestoEspanso = Format(ESO_VP_NumeroTicketResidui, StringaFormatoNumerico)
            Case TOKEN_ESO_VP_NoteContratto.ToUpper
                ' Contract notes are converted with ToString, unlike most other note tokens, which
                ' are assigned directly.
                TestoEspanso = ESO_VP_NoteContratto.ToString

            Case TOKEN_ESO_VP_SIDPriorità.ToUpper
                TestoEspanso = ESO_VP_SIDPriorità.ToString
            Case TOKEN_ESO_VP_DescrizionePriorità.ToUpper
                TestoEspanso = ESO_VP_DescrizionePriorità.ToString
            Case TOKEN_ESO_VP_MinutiPrimaAssegnazione.ToUpper
                ' Minute thresholds share the numeric pattern with the ticket counts. For example,
                ' 90 with the pattern "0" yields "90", with no conversion to hours.
                TestoEspanso = Format(ESO_VP_MinutiPrimaAssegnazione, StringaFormatoNumerico)
            Case TOKEN_ESO_VP_MinutiPrimaLavorazione.ToUpper
                TestoEspanso = Format(ESO_VP_MinutiPrimaLavorazione, StringaFormatoNumerico)
            Case TOKEN_ESO_VP_MinutiChiusura.ToUpper
                TestoEspanso = Format(ESO_VP_MinutiChiusura, StringaFormatoNumerico)

            ' Coverage, like priority, expands an identifier and a description without extra
            ' formatting.
            Case TOKEN_ESO_VP_SIDCopertura.ToUpper
                TestoEspanso = ESO_VP_SIDCopertura.ToString
            Case TOKEN_ESO_VP_DescrizioneCopertura.ToUpper
                TestoEspanso = ESO_VP_DescrizioneCopertura.ToString

            ' Support group types 1 and 2 are handled identically. The support group itself also
            ' exposes email and telephone, each converted with ToString.
            Case TOKEN_ESO_VP_SIDTipoGruppoSupporto1.ToUpper
                TestoEspanso = ESO_VP_SIDTipoGruppoSupporto1.ToString
            Case TOKEN_ESO_VP_DescrizioneTipoGruppoSupporto1.ToUpper
                TestoEspanso = ESO_VP_DescrizioneTipoGruppoSupporto1.ToString
            Case TOKEN_ESO_VP_SIDTipoGruppoSupporto2.ToUpper
                TestoEspanso = ESO_VP_SIDTipoGruppoSupporto2.ToString
            Case TOKEN_ESO_VP_DescrizioneTipoGruppoSupporto2.ToUpper
                TestoEspanso = ESO_VP_DescrizioneTipoGruppoSupporto2.ToString
            Case TOKEN_ESO_VP_SIDGruppoSupporto.ToUpper
                TestoEspanso = ESO_VP_SIDGruppoSupporto.ToString
            Case TOKEN_ESO_VP_DescrizioneGruppoSupporto.ToUpper
                TestoEspanso = ESO_VP_DescrizioneGruppoSupporto.ToString
            Case TOKEN_ESO_VP_eMailGruppoSupporto.ToUpper
                TestoEspanso = ESO_VP_eMailGruppoSupporto.ToString
            Case TOKEN_ESO_VP_TelefonoGruppoSupporto.ToUpper
                TestoEspanso = ESO_VP_TelefonoGruppoSupporto.ToString

            ' The three workstation flag blocks repeat the same identifier, description and notes
            ' pattern. A further flag would need its own constants and Case branches, because
            ' nothing here loops over flags.
            Case TOKEN_ESO_VP_SIDFlag1Postazione.ToUpper
                TestoEspanso = ESO_VP_SIDFlag1Postazione.ToString
            Case TOKEN_ESO_VP_DescrizioneFlag1Postazione.ToUpper
                TestoEspanso = ESO_VP_DescrizioneFlag1Postazione.ToString
            Case TOKEN_ESO_VP_NoteFlag1Postazione.ToUpper
                TestoEspanso = ESO_VP_NoteFlag1Postazione.ToString

            Case TOKEN_ESO_VP_SIDFlag2Postazione.ToUpper
                TestoEspanso = ESO_VP_SIDFlag2Postazione.ToString
            Case TOKEN_ESO_VP_DescrizioneFlag2Postazione.ToUpper
                TestoEspanso = ESO_VP_DescrizioneFlag2Postazione.ToString
            Case TOKEN_ESO_VP_NoteFlag2Postazione.ToUpper
                TestoEspanso = ESO_VP_NoteFlag2Postazione.ToString

            Case TOKEN_ESO_VP_SIDFlag3Postazione.ToUpper
                TestoEspanso = ESO_VP_SIDFlag3Postazione.ToString
            Case TOKEN_ESO_VP_DescrizioneFlag3Postazione.ToUpper
                TestoEspanso = ESO_VP_DescrizioneFlag3Postazione.ToString
            Case TOKEN_ESO_VP_NoteFlag3Postazione.ToUpper
                TestoEspanso = ESO_VP_NoteFlag3Postazione.ToString

            Case TOKEN_ESO_VP_LoginOperatoreModifica.ToUpper
                TestoEspanso = ESO_VP_LoginOperatoreModifica.ToString
            ' The image text for the modifying operator is inserted exactly as stored, with no
            ' encoding or wrapping applied at this point.
            Case TOKEN_ESO_VP_LoginOperatoreModifica_Immagine64.ToUpper
                TestoEspanso = ESO_VP_LoginOperatoreModifica_Immagine64.ToString
            Case TOKEN_ESO_VP_LoginOperatoreModifica_Descrizione.ToUpper
                TestoEspanso = ESO_VP_LoginOperatoreModifica_Descrizione.ToString

            Case TOKEN_ESO_VP_DataModifica.ToUpper
                ' The modification date follows the same DATA_DUMMY rule as the other dates.
                If ESO_VP_DataModifica <> DATA_DUMMY Then
                    TestoEspanso = Format(CType(ESO_VP_DataModifica, Date), StringaFormatoData)
                Else
                    TestoEspanso = ""
                End If

            Case Else
                ' An unrecognised token is echoed back in its original case, so it stays visible
                ' in the output text instead of being erased.
                TestoEspanso = TokenAssoluto

        End Select

        ' The result is a single token's replacement. Locating tokens in the message and
        ' substituting the results is left to whatever calls this method.
        Return TestoEspanso

    End Function

#End Region

#End Region

#End Region

End Class

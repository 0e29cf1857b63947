' Resolves one token name into the text that stands for it, using the STC_VP_ fields held
' elsewhere in the partial OggettoMail class. EspandiToken_STC_VP uppercases the incoming name and
' each token constant, walks its Select Case from top to bottom and takes the first match. A name
' it does not recognise is returned unchanged. Identifiers, descriptions, notes and contact values
' become text through ToString or are assigned as they are, while counts and minute values go
' through StringaFormatoNumerico and dates go through StringaFormatoData, with DATA_DUMMY turning
' two of the dates into empty text. The method only reads those fields, so they must already hold
' the wanted values before it is called.
#Region " Imports "
Imports System
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.SqlTypes
#End Region

Partial Friend Class OggettoMail

#Region " TOKEN STC_VP_ROOM "

    ' ***************************************************************
    ' TOKEN STC_VP_ROOM
    ' ***************************************************************
    Private Function EspandiToken_STC_VP(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String

        ' Holds the text to return. It starts empty, but every Case below, Case Else included,
        ' assigns it, so the returned value always comes from the single branch that matched.
        Dim StringaTrasformata As String

        ' *************************************************
        ' Valori Default
        ' *************************************************
        StringaTrasformata = String.Empty

        ' *******************************************************************************
        ' Analizza i vari tocken
        ' *******************************************************************************
        Select Case TokenAssoluto.ToUpper

            ' *****************************************
            ' TOKEN_STC_VP_SIDArea
            ' *****************************************
            Case TOKEN_STC_VP_SIDArea.ToUpper
                ' Matching uppercases both sides: TokenAssoluto once at the Select, and each
                ' constant as its Case is tried, top to bottom, until one is equal. So a token
                ' written in lower or mixed case still lands here, and if two constants ever
                ' uppercase to the same text only the earlier Case can be reached. ToUpper uses
                ' the current culture on both sides alike. A Nothing TokenAssoluto throws
                ' NullReferenceException at the Select before any Case is tried.
                StringaTrasformata = STC_VP_SIDArea.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneArea
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneArea.ToUpper
                ' Branches written with ToString take the field's own text form, and neither
                ' format string passed in plays any part. A field holding Nothing would throw here
                ' instead of giving empty text.
                StringaTrasformata = STC_VP_DescrizioneArea.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDSito
                ' *****************************************
            Case TOKEN_STC_VP_SIDSito.ToUpper
                ' The SID and Descrizione tokens for Area, Sito, Building, Piano and Room each map
                ' to their own field. None is built from another, so this method never looks a
                ' description up from its SID.
                StringaTrasformata = STC_VP_SIDSito.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneSito
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneSito.ToUpper
                StringaTrasformata = STC_VP_DescrizioneSito.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDBuilding
                ' *****************************************
            Case TOKEN_STC_VP_SIDBuilding.ToUpper
                StringaTrasformata = STC_VP_SIDBuilding.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneBuilding
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneBuilding.ToUpper
                StringaTrasformata = STC_VP_DescrizioneBuilding.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDPiano
                ' *****************************************
            Case TOKEN_STC_VP_SIDPiano.ToUpper
                StringaTrasformata = STC_VP_SIDPiano.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizionePiano
                ' *****************************************
            Case TOKEN_STC_VP_DescrizionePiano.ToUpper
                StringaTrasformata = STC_VP_DescrizionePiano.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDRoom
                ' *****************************************
            Case TOKEN_STC_VP_SIDRoom.ToUpper
                StringaTrasformata = STC_VP_SIDRoom.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneRoom
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneRoom.ToUpper
                StringaTrasformata = STC_VP_DescrizioneRoom.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDPostazioneContatto
                ' *****************************************
            Case TOKEN_STC_VP_SIDPostazioneContatto.ToUpper
                ' SIDPostazioneContatto and SIDTipoPostazione are handled like the other
                ' identifiers, with plain ToString and no numeric format. No grouping or padding
                ' is applied, even when StringaFormatoNumerico would ask for it.
                StringaTrasformata = STC_VP_SIDPostazioneContatto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDTipoPostazione
                ' *****************************************
            Case TOKEN_STC_VP_SIDTipoPostazione.ToUpper
                StringaTrasformata = STC_VP_SIDTipoPostazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_IconaPostazione_Immagine64
                ' *****************************************
            Case TOKEN_STC_VP_IconaPostazione_Immagine64.ToUpper
                ' The IconaPostazione_Immagine64 text goes out as the field holds it, with no
                ' length cap and no re-encoding, so the result can be as long as the stored value.
                StringaTrasformata = STC_VP_IconaPostazione_Immagine64.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneTipoPostazione
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneTipoPostazione.ToUpper
                StringaTrasformata = STC_VP_DescrizioneTipoPostazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_MatricolaAziendale
                ' *****************************************
            Case TOKEN_STC_VP_MatricolaAziendale.ToUpper
                ' From here the Postazione and contact fields are assigned directly, without
                ' ToString. If such a field is a String holding Nothing, the method returns
                ' Nothing rather than throwing as the ToString branches would.
                StringaTrasformata = STC_VP_MatricolaAziendale

                ' *****************************************
                ' TOKEN_STC_VP_Prefisso
                ' *****************************************
            Case TOKEN_STC_VP_Prefisso.ToUpper
                StringaTrasformata = STC_VP_Prefisso

                ' *****************************************
                ' TOKEN_STC_VP_DescrizionePostazione
                ' *****************************************
            Case TOKEN_STC_VP_DescrizionePostazione.ToUpper
                StringaTrasformata = STC_VP_DescrizionePostazione

                ' *****************************************
                ' TOKEN_STC_VP_Ruolo
                ' *****************************************
            Case TOKEN_STC_VP_Ruolo.ToUpper
                StringaTrasformata = STC_VP_Ruolo

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneEstesaPostazione
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneEstesaPostazione.ToUpper
                ' DescrizioneEstesaPostazione has its own token and field, separate from
                ' DescrizionePostazione. This method derives neither one from the other.
                StringaTrasformata = STC_VP_DescrizioneEstesaPostazione

                ' *****************************************
                ' TOKEN_STC_VP_LoginUtenteDominioAssociato
                ' *****************************************
            Case TOKEN_STC_VP_LoginUtenteDominioAssociato.ToUpper
                StringaTrasformata = STC_VP_LoginUtenteDominioAssociato

                ' *****************************************
                ' TOKEN_STC_VP_ImmagineUtente_Immagine64
                ' *****************************************
            Case TOKEN_STC_VP_ImmagineUtente_Immagine64.ToUpper
                ' ImmagineUtente_Immagine64 is likewise returned untouched and unformatted, so any
                ' size or encoding it has is whatever was stored in the field.
                StringaTrasformata = STC_VP_ImmagineUtente_Immagine64

                ' *****************************************
                ' TOKEN_STC_VP_Telefono
                ' *****************************************
            Case TOKEN_STC_VP_Telefono.ToUpper
                ' Each Telefono token reads its own field. When a second or home number is blank,
                ' nothing falls back to the first number, so the token yields whatever that field
                ' holds.
                StringaTrasformata = STC_VP_Telefono

                ' *****************************************
                ' TOKEN_STC_VP_Telefono2
                ' *****************************************
            Case TOKEN_STC_VP_Telefono2.ToUpper
                StringaTrasformata = STC_VP_Telefono2

                ' *****************************************
                ' TOKEN_STC_VP_TelefonoMobile
                ' *****************************************
            Case TOKEN_STC_VP_TelefonoMobile.ToUpper
                StringaTrasformata = STC_VP_TelefonoMobile

                ' *****************************************
                ' TOKEN_STC_VP_TelefonoFax
                ' *****************************************
            Case TOKEN_STC_VP_TelefonoFax.ToUpper
                StringaTrasformata = STC_VP_TelefonoFax

                ' *****************************************
                ' TOKEN_STC_VP_TelefonoAbitazione
                ' *****************************************
            Case TOKEN_STC_VP_TelefonoAbitazione.ToUpper
                StringaTrasformata = STC_VP_TelefonoAbitazione

                ' *****************************************
                ' TOKEN_STC_VP_TelefonoAbitazione2
                ' *****************************************
            Case TOKEN_STC_VP_TelefonoAbitazione2.ToUpper
                StringaTrasformata = STC_VP_TelefonoAbitazione2

                ' *****************************************
                ' TOKEN_STC_VP_EMail
                ' *****************************************
            Case TOKEN_STC_VP_EMail.ToUpper
                ' The field is written STC_VP_eMail while the token is TOKEN_STC_VP_EMail. Visual
                ' Basic identifiers ignore case, so STC_VP_EMail would name the same field.
                StringaTrasformata = STC_VP_eMail

                ' *****************************************
                ' TOKEN_STC_VP_Dipartimento
                ' *****************************************
            Case TOKEN_STC_VP_Dipartimento.ToUpper
                StringaTrasformata = STC_VP_Dipartimento

                ' *****************************************
                ' TOKEN_STC_VP_NotePostazione
                ' *****************************************
            Case TOKEN_STC_VP_NotePostazione.ToUpper
                StringaTrasformata = STC_VP_NotePostazione

                ' *****************************************
                ' TOKEN_STC_VP_SIDCentroCosto
                ' *****************************************
            Case TOKEN_STC_VP_SIDCentroCosto.ToUpper
                ' For the three CentroCosto levels the SID goes through ToString while its
                ' description is assigned as is. A Nothing description therefore passes through,
                ' but a Nothing SID would not.
                StringaTrasformata = STC_VP_SIDCentroCosto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneCentroCosto
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneCentroCosto.ToUpper
                StringaTrasformata = STC_VP_DescrizioneCentroCosto

                ' *****************************************
                ' TOKEN_STC_VP_SIDCentroSubCosto
                ' *****************************************
            Case TOKEN_STC_VP_SIDCentroSubCosto.ToUpper
                StringaTrasformata = STC_VP_SIDCentroSubCosto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneCentroSubCosto
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneCentroSubCosto.ToUpper
                StringaTrasformata = STC_VP_DescrizioneCentroSubCosto

                ' *****************************************
                ' TOKEN_STC_VP_SIDCentroSubSubCosto
                ' *****************************************
            Case TOKEN_STC_VP_SIDCentroSubSubCosto.ToUpper
                StringaTrasformata = STC_VP_SIDCentroSubSubCosto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneCentroSubSubCosto
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneCentroSubSubCosto.ToUpper
                StringaTrasformata = STC_VP_DescrizioneCentroSubSubCosto

                ' *****************************************
                ' TOKEN_STC_VP_AttivaAssistenza
                ' *****************************************
            Case TOKEN_STC_VP_AttivaAssistenza.ToUpper
                ' AttivaAssistenza and AttivaAggiornamentoAutomatico use ToString, so their text
                ' is whatever the field's type prints. No wording is chosen here, and the format
                ' arguments are ignored.
                StringaTrasformata = STC_VP_AttivaAssistenza.ToString

                ' *****************************************
                ' TOKEN_STC_VP_AttivaAggiornamentoAutomatico
                ' *****************************************
            Case TOKEN_STC_VP_AttivaAggiornamentoAutomatico.ToUpper
                StringaTrasformata = STC_VP_AttivaAggiornamentoAutomatico.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DataUltimoAggiornamentoAutomatico
                ' *****************************************
            Case TOKEN_STC_VP_DataUltimoAggiornamentoAutomatico.ToUpper

                ' DATA_DUMMY marks an unset date. The test is made on the field as stored, before
                ' any conversion, so only a value equal to DATA_DUMMY counts as unset, and any
                ' other value, however old, is printed.
                If (STC_VP_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY) Then
                    ' CDate converts the field to a Date, and Format applies StringaFormatoData to
                    ' it. With a format such as "dd/MM/yyyy", the result is a two-digit day, a
                    ' two-digit month and a four-digit year joined by slashes. A value CDate
                    ' cannot convert throws InvalidCastException, and no text is returned.
                    StringaTrasformata = Format(CDate(STC_VP_DataUltimoAggiornamentoAutomatico), StringaFormatoData)
                Else
                    ' An unset date becomes empty text, so the token vanishes instead of showing
                    ' the placeholder date.
                    StringaTrasformata = String.Empty
                End If

                ' *****************************************
                ' TOKEN_STC_VP_SIDFornitoreSupporto
                ' *****************************************
            Case TOKEN_STC_VP_SIDFornitoreSupporto.ToUpper
                ' Every FornitoreSupporto token, from SID to notes, goes through ToString. Each
                ' reads its own field and none is combined with another, so address, telephone,
                ' mail and web site stay separate tokens.
                StringaTrasformata = STC_VP_SIDFornitoreSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneFornitoreSupporto
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneFornitoreSupporto.ToUpper
                StringaTrasformata = STC_VP_DescrizioneFornitoreSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_IndirizzoFornitoreSupporto
                ' *****************************************
            Case TOKEN_STC_VP_IndirizzoFornitoreSupporto.ToUpper
                StringaTrasformata = STC_VP_IndirizzoFornitoreSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_TelefonoFornitoreSupporto
                ' *****************************************
            Case TOKEN_STC_VP_TelefonoFornitoreSupporto.ToUpper
                StringaTrasformata = STC_VP_TelefonoFornitoreSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_eMailFornitoreSupporto
                ' *****************************************
            Case TOKEN_STC_VP_eMailFornitoreSupporto.ToUpper
                StringaTrasformata = STC_VP_eMailFornitoreSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SitoWebFornitoreSupporto
                ' *****************************************
            Case TOKEN_STC_VP_SitoWebFornitoreSupporto.ToUpper
                StringaTrasformata = STC_VP_SitoWebFornitoreSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_NoteFornitoreSupporto
                ' *****************************************
            Case TOKEN_STC_VP_NoteFornitoreSupporto.ToUpper
                StringaTrasformata = STC_VP_NoteFornitoreSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDContratto
                ' *****************************************
            Case TOKEN_STC_VP_SIDContratto.ToUpper
                ' Contratto tokens follow. Identifiers and texts use ToString, the expiry date
                ' uses the same DATA_DUMMY rule as above, and the ticket counts go through the
                ' numeric format.
                StringaTrasformata = STC_VP_SIDContratto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneContratto
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneContratto.ToUpper
                StringaTrasformata = STC_VP_DescrizioneContratto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DataScadenzaContratto
                ' *****************************************
            Case TOKEN_STC_VP_DataScadenzaContratto.ToUpper

                ' Same sentinel rule as the automatic-update date. These are the only two date
                ' tokens here that test DATA_DUMMY.
                If (STC_VP_DataScadenzaContratto <> DATA_DUMMY) Then
                    StringaTrasformata = Format(CDate(STC_VP_DataScadenzaContratto), StringaFormatoData)
                Else
                    StringaTrasformata = String.Empty
                End If

                ' *****************************************
                ' TOKEN_STC_VP_NumeroTicketUsati
                ' *****************************************
            Case TOKEN_STC_VP_NumeroTicketUsati.ToUpper
                ' Format applies StringaFormatoNumerico to the count. For example, 7 with "000"
                ' gives "007", and 1234 with "#,##0" gives "1,234" under a culture that groups
                ' digits with commas. The same format string is shared by every numeric token in
                ' this method.
                StringaTrasformata = Format(STC_VP_NumeroTicketUsati, StringaFormatoNumerico)

                ' *****************************************
                ' TOKEN_STC_VP_NumeroTicketMax
                ' *****************************************
            Case TOKEN_STC_VP_NumeroTicketMax.ToUpper
                ' Formatted like the used and remaining counts, with the value left as stored.
                StringaTrasformata = Format(STC_VP_NumeroTicketMax, StringaFormatoNumerico)

                ' *****************************************
                ' TOKEN_STC_VP_NumeroTicketResidui
                ' *****************************************
            Case TOKEN_STC_VP_NumeroTicketResidui.ToUpper
                ' The remaining count is read from its own field, and no subtraction of used from
                ' max happens here. With max 10 and used 3, the token shows 7 only if the field
                ' itself holds 7.
                StringaTrasformata = Format(STC_VP_NumeroTicketResidui, StringaFormatoNumerico)

                ' *****************************************
                ' TOKEN_STC_VP_NoteContratto
                ' *****************************************
            Case TOKEN_STC_VP_NoteContratto.ToUpper
                StringaTrasformata = STC_VP_NoteContratto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDPriorità
                ' *****************************************
            Case TOKEN_STC_VP_SIDPriorità.ToUpper
                StringaTrasformata = STC_VP_SIDPriorità.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizionePriorità
                ' *****************************************
            Case TOKEN_STC_VP_DescrizionePriorità.ToUpper
                StringaTrasformata = STC_VP_DescrizionePriorità.ToString

                ' *****************************************
                ' TOKEN_STC_VP_MinutiPrimaAssegnazione
                ' *****************************************
            Case TOKEN_STC_VP_MinutiPrimaAssegnazione.ToUpper
                ' Minute values use the same numeric format as plain numbers. For example, 90
                ' stays 90 and is not turned into hours and minutes.
                StringaTrasformata = Format(STC_VP_MinutiPrimaAssegnazione, StringaFormatoNumerico)

                ' *****************************************
                ' TOKEN_STC_VP_MinutiPrimaLavorazione
                ' *****************************************
            Case TOKEN_STC_VP_MinutiPrimaLavorazione.ToUpper
                StringaTrasformata = Format(STC_VP_MinutiPrimaLavorazione, StringaFormatoNumerico)

                ' *****************************************
                ' TOKEN_STC_VP_MinutiChiusura
                ' *****************************************
            Case TOKEN_STC_VP_MinutiChiusura.ToUpper
                StringaTrasformata = Format(STC_VP_MinutiChiusura, StringaFormatoNumerico)

                ' *****************************************
                ' TOKEN_STC_VP_SIDCopertura
                ' *****************************************
            Case TOKEN_STC_VP_SIDCopertura.ToUpper
                StringaTrasformata = STC_VP_SIDCopertura.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneCopertura
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneCopertura.ToUpper
                StringaTrasformata = STC_VP_DescrizioneCopertura.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDTipoGruppoSupporto1
                ' *****************************************
            Case TOKEN_STC_VP_SIDTipoGruppoSupporto1.ToUpper
                ' The TipoGruppoSupporto1 and TipoGruppoSupporto2 pairs are independent, and each
                ' reads only its own field. A blank second group is never filled from the first.
                StringaTrasformata = STC_VP_SIDTipoGruppoSupporto1.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneTipoGruppoSupporto1
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneTipoGruppoSupporto1.ToUpper
                StringaTrasformata = STC_VP_DescrizioneTipoGruppoSupporto1.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDTipoGruppoSupporto2
                ' *****************************************
            Case TOKEN_STC_VP_SIDTipoGruppoSupporto2.ToUpper
                StringaTrasformata = STC_VP_SIDTipoGruppoSupporto2.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneTipoGruppoSupporto2
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneTipoGruppoSupporto2.ToUpper
                StringaTrasformata = STC_VP_DescrizioneTipoGruppoSupporto2.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDGruppoSupporto
                ' *****************************************
            Case TOKEN_STC_VP_SIDGruppoSupporto.ToUpper
                ' The GruppoSupporto tokens give the group's SID, description, mail and telephone
                ' as separate values, all through ToString.
                StringaTrasformata = STC_VP_SIDGruppoSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneGruppoSupporto
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneGruppoSupporto.ToUpper
                StringaTrasformata = STC_VP_DescrizioneGruppoSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_eMailGruppoSupporto
                ' *****************************************
            Case TOKEN_STC_VP_eMailGruppoSupporto.ToUpper
                StringaTrasformata = STC_VP_eMailGruppoSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_TelefonoGruppoSupporto
                ' *****************************************
            Case TOKEN_STC_VP_TelefonoGruppoSupporto.ToUpper
                StringaTrasformata = STC_VP_TelefonoGruppoSupporto.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDFlag1Postazione
                ' *****************************************
            Case TOKEN_STC_VP_SIDFlag1Postazione.ToUpper
                ' The three Flag Postazione groups repeat one shape, SID, Descrizione and Note,
                ' each through ToString. Adding a fourth flag means adding three Cases here, as
                ' well as the constants and fields they use.
                StringaTrasformata = STC_VP_SIDFlag1Postazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneFlag1Postazione
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneFlag1Postazione.ToUpper
                StringaTrasformata = STC_VP_DescrizioneFlag1Postazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_NoteFlag1Postazione
                ' *****************************************
            Case TOKEN_STC_VP_NoteFlag1Postazione.ToUpper
                StringaTrasformata = STC_VP_NoteFlag1Postazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDFlag2Postazione
                ' *****************************************
            Case TOKEN_STC_VP_SIDFlag2Postazione.ToUpper
                StringaTrasformata = STC_VP_SIDFlag2Postazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneFlag2Postazione
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneFlag2Postazione.ToUpper
                StringaTrasformata = STC_VP_DescrizioneFlag2Postazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_NoteFlag2Postazione
                ' *****************************************
            Case TOKEN_STC_VP_NoteFlag2Postazione.ToUpper
                StringaTrasformata = STC_VP_NoteFlag2Postazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_SIDFlag3Postazione
                ' *****************************************
            Case TOKEN_STC_VP_SIDFlag3Postazione.ToUpper
                StringaTrasformata = STC_VP_SIDFlag3Postazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_DescrizioneFlag3Postazione
                ' *****************************************
            Case TOKEN_STC_VP_DescrizioneFlag3Postazione.ToUpper
                StringaTrasformata = STC_VP_DescrizioneFlag3Postazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_NoteFlag3Postazione
                ' *****************************************
            Case TOKEN_STC_VP_NoteFlag3Postazione.ToUpper
                StringaTrasformata = STC_VP_NoteFlag3Postazione.ToString

                ' *****************************************
                ' TOKEN_STC_VP_LoginOperatoreModifica
                ' *****************************************
            Case TOKEN_STC_VP_LoginOperatoreModifica.ToUpper
                ' LoginOperatoreModifica and its _Immagine64 variant go through ToString, while
                ' the _Descrizione variant below is assigned directly and so passes a Nothing
                ' String through.
                StringaTrasformata = STC_VP_LoginOperatoreModifica.ToString


                ' *****************************************
                ' TOKEN_STC_VP_LoginOperatoreModifica_Immagine64
                ' *****************************************
            Case TOKEN_STC_VP_LoginOperatoreModifica_Immagine64.ToUpper
                StringaTrasformata = STC_VP_LoginOperatoreModifica_Immagine64.ToString


                ' *****************************************
                ' TOKEN_STC_VP_LoginOperatoreModifica_Descrizione
                ' *****************************************
            Case TOKEN_STC_VP_LoginOperatoreModifica_Descrizione.ToUpper
                StringaTrasformata = STC_VP_LoginOperatoreModifica_Descrizione

                ' *****************************************
                ' TOKEN_STC_VP_DataModifica
                ' *****************************************
            Case TOKEN_STC_VP_DataModifica.ToUpper
                ' Unlike the two dates above, there is no DATA_DUMMY test. The value is always
                ' passed to CDate and formatted, so a placeholder date held in this field would be
                ' printed as a real date.
                StringaTrasformata = Format(CDate(STC_VP_DataModifica), StringaFormatoData)

                ' *****************************************
                ' Default
                ' *****************************************
            Case Else
                ' Any name that no Case matched is returned exactly as passed, with its original
                ' casing, because TokenAssoluto itself is assigned and not its uppercased copy.
                ' For example, an unknown "stc_vp_xyz" comes back as "stc_vp_xyz", so callers
                ' cannot tell an unknown token from a field whose text equals the token name.
                StringaTrasformata = TokenAssoluto
        End Select

        ' This is the single exit. The chosen text is returned as is, with no trimming or escaping
        ' applied afterwards in this method.
        Return StringaTrasformata

    End Function


#End Region

End Class

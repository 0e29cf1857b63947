' Turns one Web Support mail-template token into the text that replaces it, reading the WS_ and
' WSM_ members of the partial class OggettoMail. The function does no lookup of its own, so those
' members must hold the current record's values before it is called. Matching is done on
' upper-cased strings. Identifiers are rendered through SqlGuid or SqlString, dates and counts
' through VB Format with patterns supplied by the caller, and note texts through
' StringaTrasformaCodiciVbLfInTagHTML. A token that matches no case comes back unchanged.
Option Explicit On

Imports System.Data.SqlTypes

Partial Class OggettoMail

#Region "TOKEN WS = Web Support"

#Region "Metodi"


    ''' <summary>
    ''' TokenAssoluto is the token name to resolve. StringaFormatoNumerico is used only for the
    ''' ticket counts and minute counts, and StringaFormatoData only for the date tokens.
    ''' SwInviaComeHTML is not read here; it is only handed to StringaTrasformaCodiciVbLfInTagHTML
    ''' for the note fields. The result is never Nothing when the token matches no case, because the
    ''' token itself is returned.
    ''' </summary>
    Private Function EspandiToken_WS(ByVal TokenAssoluto As String,
                                     ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String,
                                     ByVal SwInviaComeHTML As Boolean) As String
        Dim Sql As String
        Dim stringa_valore As String = ""
        Dim sqlGuid_Valore As SqlGuid
        Dim sqlString_Valore As SqlString
        Dim sqlBoolean_Valore As Boolean

        ' Despite its name, Sql holds no query; it is the upper-cased token used as the Select
        ' key. Each Case also upper-cases its constant, so "ws_sidarea" and "WS_SIDAREA" resolve
        ' alike whatever the casing of either side.
        Sql = TokenAssoluto.ToUpper

        ' VB stops at the first Case whose value equals the key. If two token constants ever
        ' upper-cased to the same text, only the earlier branch would be reachable.
        Select Case Sql
            '#Region "Area"
            Case TOKEN_WS_SIDArea.ToUpper
                ' Identifier tokens all follow the same two-step pattern: the member is assigned
                ' to the shared SqlGuid local, and that local's ToString supplies the text. The
                ' local is overwritten by every branch that uses it and carries nothing from one
                ' call to the next.
                sqlGuid_Valore = WS_SIDArea
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneArea.ToUpper
                ' Description members are converted with their own ToString rather than through
                ' SqlString, unlike the type description below.
                stringa_valore = WS_DescrizioneArea.ToString

            Case TOKEN_WS_SIDSito.ToUpper
                sqlGuid_Valore = WS_SIDSito
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneSito.ToUpper
                stringa_valore = WS_DescrizioneSito.ToString

            Case TOKEN_WS_SIDBuilding.ToUpper
                sqlGuid_Valore = WS_SIDBuilding
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneBuilding.ToUpper
                stringa_valore = WS_DescrizioneBuilding.ToString

            Case TOKEN_WS_SIDPiano.ToUpper
                sqlGuid_Valore = WS_SIDPiano
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizionePiano.ToUpper
                stringa_valore = WS_DescrizionePiano.ToString

            Case TOKEN_WS_SIDRoom.ToUpper
                sqlGuid_Valore = WS_SIDRoom
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneRoom.ToUpper
                stringa_valore = WS_DescrizioneRoom.ToString
                '#End Region

                '#Region "Postazione"
            Case TOKEN_WS_SIDPostazione.ToUpper
                sqlGuid_Valore = WS_SIDPostazione
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_SIDTipoPostazione.ToUpper
                sqlGuid_Valore = WS_SIDTipoPostazione
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_IconaPostazione_Immagine64.ToUpper
                stringa_valore = WS_IconaPostazione_Immagine64.ToString

            Case TOKEN_WS_DescrizioneTipoPostazione.ToUpper
                ' The value is routed through the SqlString local, and that local's ToString
                ' produces the text. The same route is used for the contract description and for
                ' the two operator logins.
                sqlString_Valore = WS_DescrizioneTipoPostazione
                stringa_valore = sqlString_Valore.ToString

            ' Plain string members such as this one are returned exactly as stored, with no
            ' formatting applied.
            Case TOKEN_WS_MatricolaAziendale.ToUpper
                stringa_valore = WS_MatricolaAziendale

            Case TOKEN_WS_Prefisso.ToUpper
                stringa_valore = WS_Prefisso

            Case TOKEN_WS_DescrizionePostazione.ToUpper
                stringa_valore = WS_DescrizionePostazione

            Case TOKEN_WS_Ruolo.ToUpper
                stringa_valore = WS_Ruolo

            Case TOKEN_WS_DescrizioneEstesaPostazione.ToUpper
                stringa_valore = WS_DescrizioneEstesaPostazione

            Case TOKEN_WS_LoginUtenteDominioAssociato.ToUpper
                stringa_valore = WS_LoginUtenteDominioAssociato

            Case TOKEN_WS_ImmagineUtente_Immagine64.ToUpper
                stringa_valore = WS_ImmagineUtente_Immagine64

            Case TOKEN_WS_Telefono.ToUpper
                stringa_valore = WS_Telefono

            Case TOKEN_WS_Telefono2.ToUpper
                stringa_valore = WS_Telefono2

            Case TOKEN_WS_TelefonoMobile.ToUpper
                stringa_valore = WS_TelefonoMobile

            Case TOKEN_WS_TelefonoFax.ToUpper
                stringa_valore = WS_TelefonoFax

            Case TOKEN_WS_TelefonoAbitazione.ToUpper
                stringa_valore = WS_TelefonoAbitazione

            Case TOKEN_WS_TelefonoAbitazione2.ToUpper
                stringa_valore = WS_TelefonoAbitazione2

            Case TOKEN_WS_EMail.ToUpper
                stringa_valore = WS_eMail

            Case TOKEN_WS_Dipartimento.ToUpper
                stringa_valore = WS_Dipartimento

            Case TOKEN_WS_NotePostazione.ToUpper
                ' Free-text notes are the only values passed through
                ' StringaTrasformaCodiciVbLfInTagHTML, together with the caller's SwInviaComeHTML
                ' flag. The same treatment is applied to the support-provider notes, the contract
                ' notes and the three flag notes.
                stringa_valore = StringaTrasformaCodiciVbLfInTagHTML(WS_NotePostazione, SwInviaComeHTML)
                '#End Region

                '#Region "Centri di Costo"
            Case TOKEN_WS_SIDCentroCosto.ToUpper
                sqlGuid_Valore = WS_SIDCentroCosto
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneCentroCosto.ToUpper
                stringa_valore = WS_DescrizioneCentroCosto

            Case TOKEN_WS_SIDCentroSubCosto.ToUpper
                sqlGuid_Valore = WS_SIDCentroSubCosto
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneCentroSubCosto.ToUpper
                stringa_valore = WS_DescrizioneCentroSubCosto

            Case TOKEN_WS_SIDCentroSubSubCosto.ToUpper
                sqlGuid_Valore = WS_SIDCentroSubSubCosto
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneCentroSubSubCosto.ToUpper
                stringa_valore = WS_DescrizioneCentroSubSubCosto
                '#End Region

                '#Region "Abbonamenti alle Notifiche"
            Case TOKEN_WS_AttivaAssistenza.ToUpper
                ' sqlBoolean_Valore is an ordinary Boolean, so ToString yields "True" or "False".
                ' This is the text that lands in the mail for both subscription flags.
                sqlBoolean_Valore = WS_AttivaAssistenza
                stringa_valore = sqlBoolean_Valore.ToString

            Case TOKEN_WS_AttivaAggiornamentoAutomatico.ToUpper
                sqlBoolean_Valore = WS_AttivaAggiornamentoAutomatico
                stringa_valore = sqlBoolean_Valore.ToString

            Case TOKEN_WS_DataUltimoAggiornamentoAutomatico.ToUpper
                ' DATA_DUMMY marks "no date set". When the member equals it, the token expands to
                ' an empty string instead of a formatted placeholder date. Any other value goes
                ' through CDate, which throws InvalidCastException if the value cannot be read as
                ' a date.
                If WS_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    stringa_valore = Format(CDate(WS_DataUltimoAggiornamentoAutomatico), StringaFormatoData)
                Else
                    stringa_valore = ""
                End If
                '#End Region

                '#Region "Manager Postazione"
            Case TOKEN_WSM_SIDPostazioneManager.ToUpper
                ' This is the one case built on a TOKEN_WSM_ constant and a WSM_ member. It is
                ' handled with the same SqlGuid pattern as the other identifiers.
                sqlGuid_Valore = WSM_SIDPostazioneManager
                stringa_valore = sqlGuid_Valore.ToString
                '#End Region

                '#Region "Fornitore di Supporto"
            Case TOKEN_WS_SIDFornitoreSupporto.ToUpper
                sqlGuid_Valore = WS_SIDFornitoreSupporto
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneFornitoreSupporto.ToUpper
                stringa_valore = WS_DescrizioneFornitoreSupporto.ToString

            Case TOKEN_WS_IndirizzoFornitoreSupporto.ToUpper
                stringa_valore = WS_IndirizzoFornitoreSupporto

            Case TOKEN_WS_TelefonoFornitoreSupporto.ToUpper
                stringa_valore = WS_TelefonoFornitoreSupporto

            Case TOKEN_WS_eMailFornitoreSupporto.ToUpper
                stringa_valore = WS_eMailFornitoreSupporto

            Case TOKEN_WS_SitoWebFornitoreSupporto.ToUpper
                stringa_valore = WS_SitoWebFornitoreSupporto

            Case TOKEN_WS_NoteFornitoreSupporto.ToUpper
                stringa_valore = StringaTrasformaCodiciVbLfInTagHTML(WS_NoteFornitoreSupporto, SwInviaComeHTML)
                '#End Region

                '#Region "Contratto di Servizio"
            Case TOKEN_WS_SIDContratto.ToUpper
                sqlGuid_Valore = WS_SIDContratto
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneContratto.ToUpper
                sqlString_Valore = WS_DescrizioneContratto
                stringa_valore = sqlString_Valore.ToString

            Case TOKEN_WS_DataScadenzaContratto.ToUpper
                ' The expiry date gets the same DATA_DUMMY check, so an unset expiry produces an
                ' empty string. A set expiry is formatted with StringaFormatoData.
                If WS_DataScadenzaContratto <> DATA_DUMMY Then
                    stringa_valore = Format(CDate(WS_DataScadenzaContratto), StringaFormatoData)
                Else
                    stringa_valore = ""
                End If

            Case TOKEN_WS_NumeroTicketUsati.ToUpper
                ' Counts are formatted with the caller's numeric pattern. For example, a count of
                ' 1234 with "#,##0" gives "1,234" where the current culture groups with commas,
                ' and 0 with "0" gives "0".
                stringa_valore = Format(WS_NumeroTicketUsati, StringaFormatoNumerico)

            Case TOKEN_WS_NumeroTicketMax.ToUpper
                stringa_valore = Format(WS_NumeroTicketMax, StringaFormatoNumerico)

            ' The remaining-tickets figure is read from its own member, not worked out here from
            ' the maximum and the used count.
            Case TOKEN_WS_NumeroTicketResidui.ToUpper
                stringa_valore = Format(WS_NumeroTicketResidui, StringaFormatoNumerico)

            Case TOKEN_WS_NoteContratto.ToUpper
                ' The contract notes are converted with ToString before being passed on, unlike
                ' the station notes above, which are passed as they stand.
                stringa_valore = StringaTrasformaCodiciVbLfInTagHTML(WS_NoteContratto.ToString, SwInviaComeHTML)
                '#End Region

                '#Region "Priorita"
            Case TOKEN_WS_SIDPriorità.ToUpper
                sqlGuid_Valore = WS_SIDPriorità
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizionePriorità.ToUpper
                stringa_valore = WS_DescrizionePriorità.ToString

            ' The three minute thresholds use the same numeric pattern as the ticket counts. For
            ' example, 90 with "0" expands to "90".
            Case TOKEN_WS_MinutiPrimaAssegnazione.ToUpper
                stringa_valore = Format(WS_MinutiPrimaAssegnazione, StringaFormatoNumerico)

            Case TOKEN_WS_MinutiPrimaLavorazione.ToUpper
                stringa_valore = Format(WS_MinutiPrimaLavorazione, StringaFormatoNumerico)

            Case TOKEN_WS_MinutiChiusura.ToUpper
                stringa_valore = Format(WS_MinutiChiusura, StringaFormatoNumerico)
                '#End Region

                '#Region "Copertura"
            Case TOKEN_WS_SIDCopertura.ToUpper
                sqlGuid_Valore = WS_SIDCopertura
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneCopertura.ToUpper
                stringa_valore = WS_DescrizioneCopertura.ToString
                '#End Region

                '#Region "Tipo Gruppo di Supporto 1"
            Case TOKEN_WS_SIDTipoGruppoSupporto1.ToUpper
                sqlGuid_Valore = WS_SIDTipoGruppoSupporto1
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneTipoGruppoSupporto1.ToUpper
                stringa_valore = WS_DescrizioneTipoGruppoSupporto1.ToString
                '#End Region

                '#Region "Tipo Gruppo di Supporto 2"
            Case TOKEN_WS_SIDTipoGruppoSupporto2.ToUpper
                sqlGuid_Valore = WS_SIDTipoGruppoSupporto2
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneTipoGruppoSupporto2.ToUpper
                stringa_valore = WS_DescrizioneTipoGruppoSupporto2.ToString
                '#End Region

                '#Region "Gruppo di Supporto"
            Case TOKEN_WS_SIDGruppoSupporto.ToUpper
                sqlGuid_Valore = WS_SIDGruppoSupporto
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneGruppoSupporto.ToUpper
                stringa_valore = WS_DescrizioneGruppoSupporto.ToString

            Case TOKEN_WS_eMailGruppoSupporto.ToUpper
                stringa_valore = WS_eMailGruppoSupporto.ToString

            Case TOKEN_WS_TelefonoGruppoSupporto.ToUpper
                stringa_valore = WS_TelefonoGruppoSupporto.ToString
                '#End Region

                '#Region "Postazione Flag 1"
            Case TOKEN_WS_SIDFlag1Postazione.ToUpper
                sqlGuid_Valore = WS_SIDFlag1Postazione
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneFlag1Postazione.ToUpper
                stringa_valore = WS_DescrizioneFlag1Postazione.ToString

            Case TOKEN_WS_NoteFlag1Postazione.ToUpper
                stringa_valore = StringaTrasformaCodiciVbLfInTagHTML(WS_NoteFlag1Postazione.ToString, SwInviaComeHTML)
                '#End Region

                '#Region "Postazione Flag 2"
            Case TOKEN_WS_SIDFlag2Postazione.ToUpper
                sqlGuid_Valore = WS_SIDFlag2Postazione
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneFlag2Postazione.ToUpper
                stringa_valore = WS_DescrizioneFlag2Postazione.ToString

            Case TOKEN_WS_NoteFlag2Postazione.ToUpper
                stringa_valore = StringaTrasformaCodiciVbLfInTagHTML(WS_NoteFlag2Postazione.ToString, SwInviaComeHTML)
                '#End Region

                '#Region "Postazione Flag 3"
            Case TOKEN_WS_SIDFlag3Postazione.ToUpper
                sqlGuid_Valore = WS_SIDFlag3Postazione
                stringa_valore = sqlGuid_Valore.ToString

            Case TOKEN_WS_DescrizioneFlag3Postazione.ToUpper
                stringa_valore = WS_DescrizioneFlag3Postazione.ToString

            Case TOKEN_WS_NoteFlag3Postazione.ToUpper
                stringa_valore = StringaTrasformaCodiciVbLfInTagHTML(WS_NoteFlag3Postazione.ToString, SwInviaComeHTML)
                '#End Region

                '#Region "LanleRix Utente e Data Modifica e Creazione"
            Case TOKEN_WS_LoginOperatoreModifica.ToUpper
                ' The modifying operator's login goes through SqlString, while the matching
                ' description two cases below is returned as a plain string.
                sqlString_Valore = WS_LoginOperatoreModifica
                stringa_valore = sqlString_Valore.ToString

            Case TOKEN_WS_LoginOperatoreModifica_Immagine64.ToUpper
                stringa_valore = WS_LoginOperatoreModifica_Immagine64.ToString

            Case TOKEN_WS_LoginOperatoreModifica_Descrizione.ToUpper
                stringa_valore = WS_LoginOperatoreModifica_Descrizione

            Case TOKEN_WS_DataModifica.ToUpper
                ' Unlike the two dates above, the modification date has no DATA_DUMMY check, so
                ' whatever it holds is always passed through CDate and StringaFormatoData.
                stringa_valore = Format(CDate(WS_DataModifica), StringaFormatoData)

            Case TOKEN_WS_LoginOperatoreCreazione.ToUpper
                sqlString_Valore = WS_LoginOperatoreCreazione
                stringa_valore = sqlString_Valore.ToString

            Case TOKEN_WS_LoginOperatoreCreazione_Immagine64.ToUpper
                stringa_valore = WS_LoginOperatoreCreazione_Immagine64.ToString

            Case TOKEN_WS_LoginOperatoreCreazione_Descrizione.ToUpper
                stringa_valore = WS_LoginOperatoreCreazione_Descrizione.ToString

            Case TOKEN_WS_DataCreazione.ToUpper
                ' The creation date is handled like the modification date: it goes straight
                ' through CDate and Format with no sentinel test.
                stringa_valore = Format(CDate(WS_DataCreazione), StringaFormatoData)

            Case Else
                ' An unknown token is returned in its original casing, not the upper-cased key, so
                ' the caller receives exactly the text it passed in.
                stringa_valore = TokenAssoluto
        End Select

        ' Every branch assigns stringa_valore, so the empty initial value is returned only where a
        ' branch sets it to "" explicitly.
        Return stringa_valore
    End Function


#End Region
#End Region


End Class

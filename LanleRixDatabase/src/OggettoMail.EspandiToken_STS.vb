' Turns placeholder tokens into text built from the values the OggettoMail instance holds, and
' queues outgoing messages for a test send and for the creation of a workstation. EspandiToken_STS
' compares an upper-cased token with each known STS token and renders the matching value.
' EspandiToken_Legacy does the same for a few contact and problem tokens and their older literal
' spellings, and EspandiToken_STS_VP hands every token back unchanged. In all three, a token that
' matches nothing comes back exactly as it was written. InviaMessaggi_PostazioneCreazione stores
' the workstation key and calls CaricaDatiPostazione, then resets the VP fields. It asks
' CalcolaTemplateAssetCorrente for addresses and templates, expands subject and body with
' EspandiTemplate and hands the result to Esegui_SPMailAggiungiMessaggioACodaInUscita.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.OggettoSQL

Partial Friend Class OggettoMail
#Region " Metodi privati esistenti per la classe STS "

    ''' <summary>
    ''' Returns the text for one STS token by walking an ElseIf chain, where the first branch whose
    ''' token constant matches wins. StringaFormatoData is applied only to the two date branches
    ''' that go through Format, and StringaFormatoNumerico only to the integer branches. If two
    ''' token constants were ever equal ignoring case, only the earlier branch could be reached, so
    ''' new tokens need distinct names.
    ''' </summary>
    Private Function EspandiToken_STS(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String
        'Nome: EspandiToken_STS
        'Tipo: Private Function 
        'Ritorno: (String) token espanso
        'Par.: TokenAssoluto As String
        'Par.: StringaFormatoNumerico As String
        'Par.: StringaFormatoData As String
        'Par.: SwInviaComeHTML As Boolean
        'Descrizione: espande il token e lo restituisce come stringa appena convertita
        '  InOut:
        '  Provenienza:
        'Note:
        'Modifiche:
        '----------------------------------------------------------------------
        'Id Operatore Data        Descrizione modifica
        '----------------------------------------------------------------------
        '             21/05/2007  Creata
        '----------------------------------------------------------------------

        'Dichiarazione Variabili
        Dim Stringa_Temp As String
        Dim Stringa_Input As String
        ' Each temporary has the Sql type of the value it receives, so each branch converts with
        ' that type's own ToString, CStr or Format behaviour rather than a shared one.
        Dim S1_Temp As SqlString
        Dim G_Temp As SqlGuid
        Dim B_Temp As SqlBoolean
        Dim DT_Temp As SqlDateTime
        Dim D_Temp As DateTime
        Dim I32_Temp As SqlInt32
        Dim box64_Temp As String

        'Bodysection della Function
        Stringa_Temp = ""

        ' Both sides of every comparison are upper-cased, so matching ignores case: "%abc%" and
        ' "%ABC%" pick the same branch. The original TokenAssoluto is kept for the fallback at the
        ' end.
        Stringa_Input = TokenAssoluto.ToUpper

        If Stringa_Input = TOKEN_STS_SIDArea.ToUpper Then
            ' SqlGuid.ToString gives the usual hyphenated GUID text, and the text "Null" when the
            ' SqlGuid is Null. Every identifier branch in this chain follows the same rule.
            G_Temp = STS_SIDArea
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneArea.ToUpper Then
            S1_Temp = STS_DescrizioneArea
            ' SqlString.ToString returns the text "Null" for a Null value, so a missing
            ' description is written into the message as that word rather than as an empty string.
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDSito.ToUpper Then
            G_Temp = STS_SIDSito
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneSito.ToUpper Then
            S1_Temp = STS_DescrizioneSito
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDBuilding.ToUpper Then
            G_Temp = STS_SIDBuilding
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneBuilding.ToUpper Then
            S1_Temp = STS_DescrizioneBuilding
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDPiano.ToUpper Then
            G_Temp = STS_SIDPiano
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizionePiano.ToUpper Then
            S1_Temp = STS_DescrizionePiano
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDRoom.ToUpper Then
            G_Temp = STS_SIDRoom
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneRoom.ToUpper Then
            S1_Temp = STS_DescrizioneRoom
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDPostazioneUltimaCondivisione.ToUpper Then
            G_Temp = STS_SIDPostazioneUltimaCondivisione
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDTipoPostazione.ToUpper Then
            G_Temp = STS_SIDTipoPostazione
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_IconaPostazione_Immagine64.ToUpper Then
            ' The member is converted with its own ToString directly, with no typed temporary, so
            ' the result depends on that member's declared type.
            Stringa_Temp = STS_IconaPostazione_Immagine64.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneTipoPostazione.ToUpper Then
            S1_Temp = STS_DescrizioneTipoPostazione
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_MatricolaAziendale.ToUpper Then
            S1_Temp = STS_MatricolaAziendale
            ' This group converts with CStr instead of ToString. CStr uses SqlString's explicit
            ' conversion to String, which raises SqlNullValueException on a Null value instead of
            ' returning "Null", so the two groups differ when the value is Null.
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_Prefisso.ToUpper Then
            S1_Temp = STS_Prefisso
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_DescrizionePostazione.ToUpper Then
            S1_Temp = STS_DescrizionePostazione
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneEstesaPostazione.ToUpper Then
            S1_Temp = STS_DescrizioneEstesaPostazione
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_LoginUtenteDominioAssociato.ToUpper Then
            S1_Temp = STS_LoginUtenteDominioAssociato
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_ImmagineUtente_Immagine64.ToUpper Then
            S1_Temp = STS_ImmagineUtente_Immagine64
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_Telefono.ToUpper Then
            S1_Temp = STS_Telefono
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_Telefono2.ToUpper Then
            S1_Temp = STS_Telefono2
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_TelefonoMobile.ToUpper Then
            S1_Temp = STS_TelefonoMobile
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_TelefonoFax.ToUpper Then
            S1_Temp = STS_TelefonoFax
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_TelefonoAbitazione.ToUpper Then
            S1_Temp = STS_TelefonoAbitazione
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_TelefonoAbitazione2.ToUpper Then
            S1_Temp = STS_TelefonoAbitazione2
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_EMail.ToUpper Then
            S1_Temp = STS_eMail
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_Dipartimento.ToUpper Then
            S1_Temp = STS_Dipartimento
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_NotePostazione.ToUpper Then
            S1_Temp = STS_NotePostazione
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_SIDCentroCosto.ToUpper Then
            G_Temp = STS_SIDCentroCosto
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneCentroCosto.ToUpper Then
            S1_Temp = STS_DescrizioneCentroCosto
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_SIDCentroSubCosto.ToUpper Then
            G_Temp = STS_SIDCentroSubCosto
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneCentroSubCosto.ToUpper Then
            S1_Temp = STS_DescrizioneCentroSubCosto
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_SIDCentroSubSubCosto.ToUpper Then
            G_Temp = STS_SIDCentroSubSubCosto
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneCentroSubSubCosto.ToUpper Then
            S1_Temp = STS_DescrizioneCentroSubSubCosto
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_AttivaAssistenza.ToUpper Then
            B_Temp = STS_AttivaAssistenza
            ' SqlBoolean.ToString yields "True", "False" or "Null", and is not localized or
            ' formatted by either format string.
            Stringa_Temp = B_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_AttivaAggiornamentoAutomatico.ToUpper Then
            B_Temp = STS_AttivaAggiornamentoAutomatico
            Stringa_Temp = B_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DataUltimoAggiornamentoAutomatico.ToUpper Then
            ' DATA_DUMMY marks a date that was never set. In that case the token expands to an
            ' empty string, and only a real date is converted with CDate and formatted with
            ' StringaFormatoData.
            If STS_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                D_Temp = CDate(STS_DataUltimoAggiornamentoAutomatico)
                Stringa_Temp = Format(D_Temp, StringaFormatoData)
            Else
                Stringa_Temp = ""
            End If

        ElseIf Stringa_Input = TOKEN_STS_SIDFornitoreSupporto.ToUpper Then
            G_Temp = STS_SIDFornitoreSupporto
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneFornitoreSupporto.ToUpper Then
            S1_Temp = STS_DescrizioneFornitoreSupporto
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_IndirizzoFornitoreSupporto.ToUpper Then
            S1_Temp = STS_IndirizzoFornitoreSupporto
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_TelefonoFornitoreSupporto.ToUpper Then
            S1_Temp = STS_TelefonoFornitoreSupporto
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_eMailFornitoreSupporto.ToUpper Then
            S1_Temp = STS_eMailFornitoreSupporto
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_SitoWebFornitoreSupporto.ToUpper Then
            S1_Temp = STS_SitoWebFornitoreSupporto
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_NoteFornitoreSupporto.ToUpper Then
            S1_Temp = STS_NoteFornitoreSupporto
            Stringa_Temp = CStr(S1_Temp)

        ElseIf Stringa_Input = TOKEN_STS_SIDContratto.ToUpper Then
            G_Temp = STS_SIDContratto
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneContratto.ToUpper Then
            S1_Temp = STS_DescrizioneContratto
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DataScadenzaContratto.ToUpper Then
            ' Same sentinel rule as the update date: a contract with no expiry recorded produces
            ' empty text instead of a formatted placeholder date.
            If STS_DataScadenzaContratto <> DATA_DUMMY Then
                D_Temp = CDate(STS_DataScadenzaContratto)
                Stringa_Temp = Format(D_Temp, StringaFormatoData)
            Else
                Stringa_Temp = ""
            End If

        ElseIf Stringa_Input = TOKEN_STS_NumeroTicketUsati.ToUpper Then
            I32_Temp = STS_NumeroTicketUsati
            ' Integer counters are formatted with the caller's StringaFormatoNumerico, the same
            ' format string that is used for the minute counts further down.
            Stringa_Temp = Format(I32_Temp, StringaFormatoNumerico)


        ElseIf Stringa_Input = TOKEN_STS_NumeroTicketMax.ToUpper Then
            I32_Temp = STS_NumeroTicketMax
            Stringa_Temp = Format(I32_Temp, StringaFormatoNumerico)

        ElseIf Stringa_Input = TOKEN_STS_NumeroTicketResidui.ToUpper Then
            I32_Temp = STS_NumeroTicketResidui
            Stringa_Temp = Format(I32_Temp, StringaFormatoNumerico)

        ElseIf Stringa_Input = TOKEN_STS_NoteContratto.ToUpper Then
            S1_Temp = STS_NoteContratto
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDPriorità.ToUpper Then
            G_Temp = STS_SIDPriorità
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizionePriorità.ToUpper Then
            S1_Temp = STS_DescrizionePriorità
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_MinutiPrimaAssegnazione.ToUpper Then
            I32_Temp = STS_MinutiPrimaAssegnazione
            Stringa_Temp = Format(I32_Temp, StringaFormatoNumerico)

        ElseIf Stringa_Input = TOKEN_STS_MinutiPrimaLavorazione.ToUpper Then
            I32_Temp = STS_MinutiPrimaLavorazione
            Stringa_Temp = Format(I32_Temp, StringaFormatoNumerico)

        ElseIf Stringa_Input = TOKEN_STS_MinutiChiusura.ToUpper Then
            I32_Temp = STS_MinutiChiusura
            Stringa_Temp = Format(I32_Temp, StringaFormatoNumerico)

        ElseIf Stringa_Input = TOKEN_STS_SIDCopertura.ToUpper Then
            G_Temp = STS_SIDCopertura
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneCopertura.ToUpper Then
            S1_Temp = STS_DescrizioneCopertura
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDTipoGruppoSupporto1.ToUpper Then
            G_Temp = STS_SIDTipoGruppoSupporto1
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneTipoGruppoSupporto1.ToUpper Then
            S1_Temp = STS_DescrizioneTipoGruppoSupporto1
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDTipoGruppoSupporto2.ToUpper Then
            G_Temp = STS_SIDTipoGruppoSupporto2
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneTipoGruppoSupporto2.ToUpper Then
            S1_Temp = STS_DescrizioneTipoGruppoSupporto2
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDGruppoSupporto.ToUpper Then
            G_Temp = STS_SIDGruppoSupporto
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneGruppoSupporto.ToUpper Then
            S1_Temp = STS_DescrizioneGruppoSupporto
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_eMailGruppoSupporto.ToUpper Then
            S1_Temp = STS_eMailGruppoSupporto
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_TelefonoGruppoSupporto.ToUpper Then
            S1_Temp = STS_TelefonoGruppoSupporto
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDFlag1Postazione.ToUpper Then
            G_Temp = STS_SIDFlag1Postazione
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneFlag1Postazione.ToUpper Then
            S1_Temp = STS_DescrizioneFlag1Postazione
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_NoteFlag1Postazione.ToUpper Then
            S1_Temp = STS_NoteFlag1Postazione
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDFlag2Postazione.ToUpper Then
            G_Temp = STS_SIDFlag2Postazione
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneFlag2Postazione.ToUpper Then
            S1_Temp = STS_DescrizioneFlag2Postazione
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_NoteFlag2Postazione.ToUpper Then
            S1_Temp = STS_NoteFlag2Postazione
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_SIDFlag3Postazione.ToUpper Then
            G_Temp = STS_SIDFlag3Postazione
            Stringa_Temp = G_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_DescrizioneFlag3Postazione.ToUpper Then
            S1_Temp = STS_DescrizioneFlag3Postazione
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_NoteFlag3Postazione.ToUpper Then
            S1_Temp = STS_NoteFlag3Postazione
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_LoginOperatoreModifica.ToUpper Then
            S1_Temp = STS_LoginOperatoreModifica
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_LoginOperatoreModifica_Immagine64.ToUpper Then
            ' box64_Temp is a plain String, so the value is copied straight into the result with
            ' no Sql type conversion. The same temporary is reused for the operator description
            ' branches below.
            box64_Temp = STS_LoginOperatoreModifica_Immagine64
            Stringa_Temp = box64_Temp

        ElseIf Stringa_Input = TOKEN_STS_LoginOperatoreModifica_Descrizione.ToUpper Then
            box64_Temp = STS_LoginOperatoreModifica_Descrizione
            Stringa_Temp = box64_Temp

        ElseIf Stringa_Input = TOKEN_STS_DataModifica.ToUpper Then
            DT_Temp = STS_DataModifica
            ' SqlDateTime.ToString formats with the current culture's default pattern and returns
            ' "Null" for a Null value. StringaFormatoData is not applied here, unlike the two
            ' sentinel-checked dates above.
            Stringa_Temp = DT_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_LoginOperatoreCreazione.ToUpper Then
            S1_Temp = STS_LoginOperatoreCreazione
            Stringa_Temp = S1_Temp.ToString

        ElseIf Stringa_Input = TOKEN_STS_LoginOperatoreCreazione_Immagine64.ToUpper Then
            box64_Temp = STS_LoginOperatoreCreazione_Immagine64
            Stringa_Temp = box64_Temp

        ElseIf Stringa_Input = TOKEN_STS_LoginOperatoreCreazione_Descrizione.ToUpper Then
            box64_Temp = STS_LoginOperatoreCreazione_Descrizione
            Stringa_Temp = box64_Temp

        ElseIf Stringa_Input = TOKEN_STS_DataCreazione.ToUpper Then
            DT_Temp = STS_DataCreazione
            Stringa_Temp = DT_Temp.ToString

        Else
            ' An unrecognized token is returned in its original casing, not the upper-cased copy,
            ' so "%Foo%" stays "%Foo%" in the output.
            Stringa_Temp = TokenAssoluto

        End If

        ' There is a single exit point. Stringa_Temp starts as an empty string, but every path
        ' through the chain assigns it before this line.
        Return Stringa_Temp

    End Function

#End Region
#Region " Metodi privati esistenti per la classe PR "

    ''' <summary>
    ''' Returns every token unchanged, whatever its text, so using this expander leaves all
    ''' placeholders in the template as written. The format parameters and the HTML flag have no
    ''' effect on the result.
    ''' </summary>
    Private Function EspandiToken_STS_VP(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String
        'Nome: EspandiToken_STS_VP
        'Tipo: Private Function 
        'Ritorno: (String) token espanso
        'Par.: TokenAssoluto As String
        'Par.: StringaFormatoNumerico As String
        'Par.: StringaFormatoData As String
        'Par.: SwInviaComeHTML As Boolean
        'Descrizione: espande il token e lo restituisce come stringa appena convertita
        '  InOut:
        '  Provenienza:
        'Note:
        'Modifiche:
        '----------------------------------------------------------------------
        'Id Operatore Data        Descrizione modifica
        '----------------------------------------------------------------------
        '             21/05/2007  Creata
        '----------------------------------------------------------------------

        'Dichiarazione Variabili
        Dim Stringa_Temp As String
        Dim Stringa_Input As String

        'Bodysection della Function
        Stringa_Temp = ""

        Stringa_Input = TokenAssoluto.ToUpper

        ' The result is the original argument, not the upper-cased Stringa_Input, so casing is
        ' preserved exactly.
        Stringa_Temp = TokenAssoluto

        Return Stringa_Temp

    End Function

#End Region
#Region " Metodi privati esistenti per la classe Legacy "

    ''' <summary>
    ''' Expands a small set of contact and problem tokens. Each branch accepts either the current
    ''' token constant or a fixed literal spelling kept for older templates, and anything else falls
    ''' through to the unchanged token.
    ''' </summary>
    Private Function EspandiToken_Legacy(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String
        'Nome: EspandiToken_Legacy
        'Tipo: Private Function 
        'Ritorno: (String) token espanso
        'Par.: TokenAssoluto As String
        'Par.: StringaFormatoNumerico As String
        'Par.: StringaFormatoData As String
        'Par.: SwInviaComeHTML As Boolean
        'Descrizione: espande il token e lo restituisce come stringa appena convertita
        '  InOut:
        '  Provenienza:
        'Note:
        'Modifiche:
        '----------------------------------------------------------------------
        'Id Operatore Data        Descrizione modifica
        '----------------------------------------------------------------------
        '             21/05/2007  Creata
        '----------------------------------------------------------------------

        'Dichiarazione Variabili
        Dim Stringa_Temp As String
        Dim Stringa_Input As String


        'Bodysection della Function
        Stringa_Temp = ""

        ' The legacy literals in the conditions below are already upper-case, so comparing them
        ' with the upper-cased input matches any casing. For example "%NomeContatto%" becomes
        ' "%NOMECONTATTO%" and takes the first branch.
        Stringa_Input = TokenAssoluto.ToUpper

        ' The OrElse operator short-circuits: if the current token matches, the literal is not
        ' compared. Both spellings produce the same value, ST_NomeContattoAlternativo.
        If Stringa_Input = TOKEN_ST_NomeContattoAlternativo.ToUpper _
        OrElse Stringa_Input = "%NOMECONTATTO%" Then  'Token legacy supportato: "%NOMECONTATTO%"
            Stringa_Temp = ST_NomeContattoAlternativo

        ElseIf Stringa_Input = TOKEN_ST_TelefonoContattoAlternativo.ToUpper _
        OrElse Stringa_Input = "%TELEFONOCONTATTO%" Then  'Token legacy supportato: "%TELEFONOCONTATTO%"
            Stringa_Temp = ST_TelefonoContattoAlternativo.ToString

        ElseIf Stringa_Input = TOKEN_ST_eMailContattoAlternativo.ToUpper _
        OrElse Stringa_Input = "%EMAILCONTATTO%" Then  'Token legacy supportato: "%EMAILCONTATTO%"
            Stringa_Temp = ST_EmailContattoAlternativo

        ElseIf Stringa_Input = TOKEN_ST_DescrizioneTipoProblema1.ToUpper _
        OrElse Stringa_Input = "%TIPOGUASTO%" Then  'Token legacy supportato: "%TIPOGUASTO%"
            Stringa_Temp = ST_DescrizioneTipoProblema1

        ElseIf Stringa_Input = TOKEN_ST_DescrizioneTipoSoluzione1.ToUpper _
        OrElse Stringa_Input = "%DESCRIZIONERIPARAZIONE%" Then  'Token legacy supportato: "%DESCRIZIONERIPARAZIONE%"
            Stringa_Temp = ST_DescrizioneTipoSoluzione1.ToString

        Else
            ' As in the STS expander, unmatched input is returned with its original casing.
            Stringa_Temp = TokenAssoluto

        End If

        Return Stringa_Temp

    End Function

#End Region
#Region " Metodi pubblici esistenti per la classe Test "

    ''' <summary>
    ''' Queues a message with caller-supplied addresses, subject and body without any token
    ''' expansion. The result is whatever the queueing call reports.
    ''' </summary>
    Public Function InviaMessaggi_Test(ByVal IndirizzoTO As String, ByVal IndirizzoCC As String, ByVal IndirizzoCCN As String, ByVal Oggetto As String, ByVal Corpo As String, ByVal SwInviaMailSubito As Boolean) As Boolean
        'Name: InviaMessaggi_Test
        'Tipo: Public Function
        'Ritorno: (Boolean) Stato
        'Par.:  IndirizzoTO As String,   (In)
        'Par.:  IndirizzoCC As String,   (In)
        'Par.:  IndirizzoCCN As String,   (In)
        'Par.:  Oggetto As String,   (In)
        'Par.:  Corpo As String,   (In)
        'Par.:  SwInviaMailSubito As Boolean   (In)
        'Descrizione: 
        '  InOut:
        '  Provenienza:
        'NOTE: INVIO_DI_TEST
        '---------------------------------------------------------
        'Modifiche
        '---------
        'id   Data        Descrizione                                            
        '     01/02/2008  ristrutturazione accedendo agli elementi delle config. 
        '----------------------------------------------------------------------

        'Dichiarazione delle Variabili
        Dim Stato As Boolean
        Dim TipoMail_Type As MailTipoEvento


        'Inizio sezione Function
        Stato = False

        TipoMail_Type = MailTipoEvento.INVIO_DI_TEST
        Stato = False
        ' The message is queued with GUID_NULLO as the first argument and HTML switched off.
        ' SwInviaMailSubito is passed through unchanged from the caller.
        Stato = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(CType(GUID_NULLO, SqlGuid), CType(IndirizzoTO, SqlString), CType(IndirizzoCC, SqlString), CType(IndirizzoCCN, SqlString), CType(Oggetto, SqlString), CType(Corpo, SqlString), CType(False, SqlBoolean), SwInviaMailSubito)

        Return Stato

    End Function

#End Region

#Region " Metodi pubblici per mail asset "

    ''' <summary>
    ''' Queues the mail for a newly created workstation. It returns False only when the queueing
    ''' call itself fails. When no template is found, or when the STS or Legacy template flag is
    ''' set, it returns True without queueing anything.
    ''' </summary>
    Public Function InviaMessaggi_PostazioneCreazione(ByVal GUIDConnettore As Guid, ByVal SIDPostazione As Guid) As Boolean
        'Name: InviaMessaggi_PostazioneCreazione
        'Tipo: Public Function
        'Ritorno: (Boolean) Stato
        'Par.:  GUIDConnettore As Guid,   (In)
        'Par.:  SIDPostazione As Guid   (In)
        'Descrizione: 
        '  InOut:
        '  Provenienza:
        'NOTE: ASSET_INSERIMENTO_POSTAZIONE
        '----------------------------------------------------------------------
        'Dichiarazione Variabili
        Dim Stato As Boolean
        Dim TipoMail_Type As MailTipoEvento

        ' Every output variable is initialized below before CalcolaTemplateAssetCorrente is
        ' called, so each has a defined value whatever that call assigns.
        Dim SwInviaMailSubito As Boolean
        Dim SwUsaTemplateSTS As Boolean
        Dim SwUsaTemplateLegacy As Boolean
        Dim SwHTML As Boolean
        Dim IndirizzoTO As String
        Dim IndirizzoCC As String
        Dim IndirizzoCCN As String
        Dim Oggetto As String
        Dim Corpo As String
        Dim TemplateOggetto As String
        Dim TemplateCorpo As String
        Dim StringaFormatoNumerico As String
        Dim StringaFormatoData As String

        'Inizio sezione Function
        Stato = False

        TipoMail_Type = MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE
        SwUsaTemplateSTS = False
        SwUsaTemplateLegacy = False
        SwHTML = False
        SwInviaMailSubito = False
        IndirizzoTO = ""
        IndirizzoCC = ""
        IndirizzoCCN = ""
        TemplateOggetto = ""
        TemplateCorpo = ""
        StringaFormatoNumerico = ""
        StringaFormatoData = ""
        Oggetto = ""
        Corpo = ""

        ' The immediate-send choice comes from the instance's InviaMailSubito, not from a
        ' parameter, unlike InviaMessaggi_Test.
        SwInviaMailSubito = Me.InviaMailSubito

        'carica dati istanza Postazione
        WS_SIDPostazione_internal = CType(SIDPostazione, SqlGuid)
        ' The workstation key is stored in WS_SIDPostazione_internal first, and only then is
        ' CaricaDatiPostazione called.
        CaricaDatiPostazione()

        'carica dati AIC Postazione
        WS_VP_SIDPostazione_internal = CType(SIDPostazione, SqlGuid)
        ' The VP workstation key is set to the same SIDPostazione. Every other VP field is then
        ' reset to an empty string, GUID_NULLO, False or DATA_DUMMY, so no value left from an
        ' earlier call reaches this mail.
        WS_VP_SIDTipoPostazione_internal = GUID_NULLO
        WS_VP_MatricolaAziendale_internal = ""
        WS_VP_Prefisso_internal = ""
        WS_VP_DescrizionePostazione_internal = ""
        WS_VP_Ruolo_internal = ""
        WS_VP_LoginUtenteDominioAssociato_internal = ""
        WS_VP_Telefono_internal = ""
        WS_VP_Telefono2_internal = ""
        WS_VP_TelefonoMobile_internal = ""
        WS_VP_TelefonoFax_internal = ""
        WS_VP_TelefonoAbitazione_internal = ""
        WS_VP_TelefonoAbitazione2_internal = ""
        WS_VP_eMail_internal = ""
        WS_VP_Dipartimento_internal = ""
        WS_VP_NotePostazione_internal = ""
        WS_VP_SIDCentroCosto_internal = GUID_NULLO
        WS_VP_SIDCentroSubCosto_internal = GUID_NULLO
        WS_VP_SIDCentroSubSubCosto_internal = GUID_NULLO
        WS_VP_AttivaAssistenza_internal = False
        WS_VP_AttivaAggiornamentoAutomatico_internal = False
        ' DATA_DUMMY is the same sentinel that EspandiToken_STS checks, so a date reset here
        ' expands to an empty string rather than a formatted date.
        WS_VP_DataUltimoAggiornamentoAutomatico_internal = DATA_DUMMY
        WSM_VP_SIDPostazioneManager_internal = GUID_NULLO
        WS_VP_SIDFornitoreSupporto_internal = GUID_NULLO
        WS_VP_SIDContratto_internal = GUID_NULLO
        WS_VP_SIDPriorità_internal = GUID_NULLO
        WS_VP_SIDCopertura_internal = GUID_NULLO
        WS_VP_SIDTipoGruppoSupporto1_internal = GUID_NULLO
        WS_VP_SIDTipoGruppoSupporto2_internal = GUID_NULLO
        WS_VP_SIDGruppoSupporto_internal = GUID_NULLO
        WS_VP_SIDFlag1Postazione_internal = GUID_NULLO
        WS_VP_NoteFlag1Postazione_internal = ""
        WS_VP_SIDFlag2Postazione_internal = GUID_NULLO
        WS_VP_NoteFlag2Postazione_internal = ""
        WS_VP_SIDFlag3Postazione_internal = GUID_NULLO
        WS_VP_NoteFlag3Postazione_internal = ""
        WS_VP_LoginOperatoreModifica_internal = ""
        WS_VP_DataModifica_internal = DATA_DUMMY
        ' Both workstation loaded flags are set to True after the values above are assigned.
        WS_SwDatiPostazioneCaricati_internal = True
        WS_VP_SwDatiPostazioneCaricati_internal = True

        'carica dati AIC Asset
        HO_SwDatiOggettoHardwareCaricati = True
        ' The hardware object flags are set to True without assigning any hardware object values
        ' in this method.
        HO_VP_SwDatiOggettoHardwareCaricati = True

        ' The arguments after MailTipoInvio.INVIO_PERSONALIZZATO are read again after the call:
        ' the template flags, HTML switch, addresses, templates and format strings. A False result
        ' means no template applies, and the method ends successfully without sending.
        If CalcolaTemplateAssetCorrente(TipoMail_Type, TipoOggettoChiamata.POSTAZIONE, MailTipoInvio.INVIO_PERSONALIZZATO, SwUsaTemplateSTS, SwUsaTemplateLegacy, SwHTML, IndirizzoTO, IndirizzoCC, IndirizzoCCN, TemplateOggetto, TemplateCorpo, StringaFormatoNumerico, StringaFormatoData) Then

            'MODIFICATO ALTER06 - NUOVE MAIL ASSET E VPBASE (TRANSIZIONE)
            'metto logica di scelta
            If SwUsaTemplateSTS = False And SwUsaTemplateLegacy = False Then
                ' Subject and body are expanded separately with the same format strings and HTML
                ' switch, so a token renders the same way in both.
                Oggetto = Me.EspandiTemplate(TemplateOggetto, StringaFormatoNumerico, StringaFormatoData, SwHTML)
                Corpo = Me.EspandiTemplate(TemplateCorpo, StringaFormatoNumerico, StringaFormatoData, SwHTML)

                ' The queued message uses the addresses from the template lookup and carries
                ' SwHTML as its HTML flag. Stato takes the success of the queueing call.
                Stato = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(CType(GUID_NULLO, SqlGuid), CType(IndirizzoTO, SqlString), CType(IndirizzoCC, SqlString), CType(IndirizzoCCN, SqlString), CType(Oggetto, SqlString), CType(Corpo, SqlString), CType(SwHTML, SqlBoolean), SwInviaMailSubito)
            Else
                ' When either the STS or the Legacy template flag is set, no message is expanded
                ' or queued here, and the method still reports success.
                Stato = True
            End If
        Else
            ' No template found counts as success, so callers can't tell "nothing to send" apart
            ' from "queued".
            Stato = True
            'ok non faccio nulla e chiudo
        End If

        ' Stato is False only if the queueing call at the send step returned False. Every other
        ' path sets it to True.
        Return Stato

    End Function

#End Region

End Class

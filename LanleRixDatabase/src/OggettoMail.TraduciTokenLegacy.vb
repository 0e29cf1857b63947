' Rewrites a message template by replacing each legacy placeholder written as %Name% with the text
' held in the matching TOKEN_ member of OggettoMail, and leaves all other text in place. The
' single method scans the input once, character by character, and treats every percent sign as a
' possible boundary. PosInizioToken marks where the text not yet copied begins, and Risultato
' collects the output. Recognised placeholders are matched without regard to case and are consumed
' together with both percent signs. Unrecognised ones are copied through unchanged, and whatever
' follows the last consumed position is appended after the scan.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend Class OggettoMail

    ''' <summary>
    ''' Returns the translated string and only reads the input. A string with no percent sign comes
    ''' back whole. An empty string gives an empty result, because the loop never runs and the final
    ''' tail is empty.
    ''' </summary>
    Public Function TraduciTokenLegacy(ByVal StringaLegacy As String) As String
        Dim i As Integer
        Dim PosInizioToken As Integer
        ' Position of the percent sign being examined. Together with PosInizioToken it bounds the
        ' current candidate placeholder.
        Dim PosFineToken As Integer
        ' Output built from left to right. Between steps it holds exactly the translated form of
        ' input positions 1 to PosInizioToken - 1, and the final append adds the rest.
        Dim Risultato As String
        Dim Token As String
        ' Holds either the replacement value of a matched placeholder or, in Case Else, literal
        ' text that has already been appended.
        Dim Traduzione As String
        ' Set for every candidate and cleared only in Case Else, so after the Select it says
        ' whether Traduzione still needs appending.
        Dim TokenTrovato As Boolean

        ' PosInizioToken = 0 means no percent sign has been seen yet. After the first one it is
        ' always a 1-based position inside the input or just past its end.
        Risultato = "" : i = 0 : Token = "" : Traduzione = "" : PosInizioToken = 0 : TokenTrovato = False

        ' Mid and Left are 1-based, so positions run from 1 to Len. Each percent sign closes the
        ' candidate that began at PosInizioToken and may also open the next one.
        For i = 1 To Len(StringaLegacy)
            If Mid(StringaLegacy, i, 1) = "%" Then
                ' Every percent sign is first treated as the closing delimiter of the pending
                ' candidate.
                PosFineToken = i
                ' On the first percent sign, everything before it is literal text and seeds
                ' Risultato. The sign itself becomes the opening delimiter, so start and end are
                ' equal and the test below skips it.
                If PosInizioToken = 0 Then
                    PosInizioToken = i
                    Risultato = Left(StringaLegacy, i - 1)
                End If
                ' Equal positions mean the current sign can only open a candidate, so there is
                ' nothing to test yet. This happens for the very first sign and for a sign
                ' directly after a consumed placeholder, as in %RAM%%UUID%.
                If PosInizioToken < PosFineToken Then
                    ' The slice includes both delimiters: start 9 and end 13 give the 5-character
                    ' %RAM%. After a consumed placeholder, start points at literal text instead,
                    ' so the slice ends with a percent sign but cannot begin with one and falls
                    ' into Case Else.
                    Token = UCase(Mid(StringaLegacy, PosInizioToken, PosFineToken - PosInizioToken + 1))
                    TokenTrovato = True
                    ' Both the slice and every case label pass through UCase, so %ram% and %RAM%
                    ' reach the same branch. Each matched branch must move PosInizioToken past the
                    ' closing sign. A branch that skipped this would leave the opening sign as the
                    ' start, so the raw placeholder would be copied again by a later Case Else or
                    ' by the final tail.
                    Select Case Token
                        Case UCase("%DescrizioneOrganizzazione%")
                            Traduzione = TOKEN_GB_DescrizioneOrganizzazione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%AnnoRiferimento%")
                            Traduzione = TOKEN_ST_AnnoRiferimento
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NumeroChiamata%")
                            Traduzione = TOKEN_ST_NumeroChiamata
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneContratto%")
                            Traduzione = TOKEN_ST_DescrizioneContratto
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizionePriorità%")
                            Traduzione = TOKEN_ST_DescrizionePriorità
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneCopertura%")
                            Traduzione = TOKEN_ST_DescrizioneCopertura
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%MinutiResponse%")
                            ' Labels and TOKEN_ member names do not always correspond. Response
                            ' maps to a PrimaAssegnazione member here, Fix to a Chiusura member
                            ' below, and Guasto to a TipoProblema3 member, so search by label when
                            ' changing a mapping.
                            Traduzione = TOKEN_ST_MinutiPrimaAssegnazione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%MinutiFix%")
                            Traduzione = TOKEN_ST_MinutiChiusura
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataMaxResponse%")
                            Traduzione = TOKEN_ST_DataMaxPrimaAssegnazione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataMaxFix%")
                            Traduzione = TOKEN_ST_DataMaxChiusura
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneOperatoreADAperturaChiamata%")
                            Traduzione = TOKEN_ST_LoginOperatoreApertura
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataAperturaChiamata%")
                            Traduzione = TOKEN_ST_DataApertura
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneGuasto%")
                            Traduzione = TOKEN_ST_DescrizioneTipoProblema3
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NoteGuasto%")
                            Traduzione = TOKEN_ST_NoteProblema
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneOperatoreADAssegnazioneChiamata%")
                            Traduzione = TOKEN_ST_LoginOperatoreAssegnazioneCorrente
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataAssegnazioneChiamata%")
                            Traduzione = TOKEN_ST_DataAssegnazioneCorrente
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneGruppoSupporto%")
                            Traduzione = TOKEN_ST_DescrizioneGruppoSupporto
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneOperatoreAssegnatoChiamata%")
                            Traduzione = TOKEN_ST_DescrizioneOperatoreAssegnato
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneOperatoreADAssegnatoChiamata%")
                            Traduzione = TOKEN_ST_LoginOperatoreAssegnato
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneOperatoreADSospensioneChiamata%")
                            Traduzione = TOKEN_ST_LoginOperatoreSospensione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataSospensioneChiamata%")
                            Traduzione = TOKEN_ST_DataSospensione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneSospensione%")
                            Traduzione = TOKEN_ST_DescrizioneSospensione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NoteSospensione%")
                            ' Recognised but replaced with empty text, so this placeholder
                            ' disappears from the output instead of being copied through.
                            Traduzione = ""
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneOperatoreADChiusuraChiamata%")
                            Traduzione = TOKEN_ST_LoginOperatoreChiusura
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataChiusuraChiamata%")
                            Traduzione = TOKEN_ST_DataChiusura
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneRiparazione%")
                            Traduzione = TOKEN_ST_DescrizioneTipoSoluzione3
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NoteRiparazione%")
                            Traduzione = TOKEN_ST_NoteSoluzione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneFlag1%")
                            Traduzione = TOKEN_ST_DescrizioneFlag1
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NoteFlag1%")
                            Traduzione = TOKEN_ST_NoteFlag1
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneFlag2%")
                            Traduzione = TOKEN_ST_DescrizioneFlag2
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NoteFlag2%")
                            Traduzione = TOKEN_ST_NoteFlag2
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneFlag3%")
                            Traduzione = TOKEN_ST_DescrizioneFlag3
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NoteFlag3%")
                            Traduzione = TOKEN_ST_NoteFlag3
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NomeContatto%")
                            Traduzione = TOKEN_ST_NomeContattoAlternativo
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%TelefonoContatto%")
                            Traduzione = TOKEN_ST_TelefonoContattoAlternativo
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%EMailContatto%")
                            Traduzione = TOKEN_ST_eMailContattoAlternativo
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneOperatoreADUltimaModificaChiamata%")
                            Traduzione = TOKEN_ST_LoginOperatoreModifica
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataUltimaModificaChiamata%")
                            Traduzione = TOKEN_ST_DataModifica
                            PosInizioToken = PosFineToken + 1
                        ' Select Case takes the first label that matches. If two labels ever had
                        ' equal upper-case text, only the earlier branch would be reached, so a
                        ' new label must differ from all existing ones.
                        Case UCase("%DescrizioneHardware%")
                            Traduzione = TOKEN_ST_DescrizioneEstesaOggetto
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NumeroBolla%")
                            Traduzione = TOKEN_HO_NumeroBolla
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataBolla%")
                            Traduzione = TOKEN_HO_DataBolla
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataDecorrenzaGaranzia%")
                            Traduzione = TOKEN_HO_DataDecorrenzaGaranzia
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DurataGaranziaMesi%")
                            Traduzione = TOKEN_HO_DurataGaranziaMesi
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataScadenzaGaranzia%")
                            Traduzione = TOKEN_HO_DataScadenzaGaranzia
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataUltimoAggiornamentoAutomatico%")
                            Traduzione = TOKEN_HO_DataUltimoAggiornamentoAutomatico
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NomeNetBIOS%")
                            Traduzione = TOKEN_HO_NomeNetBIOS
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DominioWorkgroup%")
                            Traduzione = TOKEN_HO_DominioWorkgroup
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NomeSistemaOperativo%")
                            Traduzione = TOKEN_HO_NomeSistemaOperativo
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%VersioneSistemaOperativo%")
                            Traduzione = TOKEN_HO_VersioneSistemaOperativo
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%ServicePackSistemaOperativo%")
                            Traduzione = TOKEN_HO_ServicePackSistemaOperativo
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%LinguaSistemaOperativo%")
                            Traduzione = TOKEN_HO_LinguaSistemaOperativo
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%RAM%")
                            Traduzione = TOKEN_HO_RAM
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%TipoCPU%")
                            Traduzione = TOKEN_HO_TipoCPU
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NumeroCPU%")
                            Traduzione = TOKEN_HO_NumeroCPU
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NumeroCore%")
                            Traduzione = TOKEN_HO_NumeroCore
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NumeroVCPU%")
                            Traduzione = TOKEN_HO_NumeroVCPU
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%VelocitàCPU%")
                            Traduzione = TOKEN_HO_VelocitàCPU
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%IndirizzoMAC%")
                            ' These three address placeholders are likewise consumed and produce
                            ' no text at all.
                            Traduzione = ""
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%IndirizzoIPv4%")
                            Traduzione = ""
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%IndirizzoIPv6%")
                            Traduzione = ""
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%Matricola%")
                            Traduzione = TOKEN_HO_Matricola
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%MatricolaRilevata%")
                            Traduzione = TOKEN_HO_MatricolaRilevata
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%SerialNumber%")
                            Traduzione = TOKEN_HO_SerialNumber
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%SerialNumberRilevato%")
                            Traduzione = TOKEN_HO_SerialNumberRilevato
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%UUID%")
                            Traduzione = TOKEN_HO_UUID
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%UUIDRilevato%")
                            Traduzione = TOKEN_HO_UUIDRilevato
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NoteHardware%")
                            Traduzione = TOKEN_HO_Note
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%VersioneBIOS%")
                            Traduzione = TOKEN_HO_VersioneBIOS
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataBIOS%")
                            Traduzione = TOKEN_HO_DataBIOS
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%PasswordBIOS%")
                            Traduzione = TOKEN_HO_PasswordBIOS
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneOperatoreADUltimaModificaHardware%")
                            Traduzione = TOKEN_HO_LoginOperatoreModifica
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataUltimaModificaHardware%")
                            Traduzione = TOKEN_HO_DataModifica
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneOperatoreADCreazioneHardware%")
                            Traduzione = TOKEN_HO_LoginOperatoreCreazione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DataCreazioneHardware%")
                            Traduzione = TOKEN_HO_DataCreazione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizionePostazione%")
                            Traduzione = TOKEN_WS_DescrizionePostazione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneArea%")
                            Traduzione = TOKEN_WS_DescrizioneArea
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneSito%")
                            Traduzione = TOKEN_WS_DescrizioneSito
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneBuilding%")
                            Traduzione = TOKEN_WS_DescrizioneBuilding
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizionePiano%")
                            Traduzione = TOKEN_WS_DescrizionePiano
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneRoom%")
                            Traduzione = TOKEN_WS_DescrizioneRoom
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneTipoHardware%")
                            Traduzione = TOKEN_HO_DescrizioneTipoHardware
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneProduttore%")
                            Traduzione = TOKEN_HO_DescrizioneProduttore
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneModello%")
                            Traduzione = TOKEN_HO_DescrizioneModello
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneCentroCosto%")
                            Traduzione = TOKEN_HO_DescrizioneCentroCosto
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneCentroSubCosto%")
                            Traduzione = TOKEN_HO_DescrizioneCentroSubCosto
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneCentroSubSubCosto%")
                            Traduzione = TOKEN_HO_DescrizioneCentroSubSubCosto
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneFornitore%")
                            Traduzione = TOKEN_HO_DescrizioneFornitoreAcquisto
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneProduttoreRilevata%")
                            Traduzione = TOKEN_HO_DescrizioneProduttoreRilevata
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneModelloRilevata%")
                            Traduzione = TOKEN_HO_DescrizioneModelloRilevata
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%SIDHardware%")
                            Traduzione = TOKEN_HO_SIDHardware
                            PosInizioToken = PosFineToken + 1
                        ' This label draws on a TOKEN_GB_ member, like %DescrizioneOrganizzazione%
                        ' at the top, while the labels around it use TOKEN_HO_ members.
                        Case UCase("%SIDOrganizzazione%")
                            Traduzione = TOKEN_GB_SIDOrganizzazione
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%IMEI%")
                            Traduzione = TOKEN_HO_IMEI
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%PUK%")
                            Traduzione = TOKEN_HO_PUK
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%MSISDN%")
                            Traduzione = TOKEN_HO_MSISDN
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneFlag1Hardware%")
                            Traduzione = TOKEN_HO_DescrizioneFlag1Hardware
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NoteFlag1Hardware%")
                            Traduzione = TOKEN_HO_NoteFlag1Hardware
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneFlag2Hardware%")
                            Traduzione = TOKEN_HO_DescrizioneFlag2Hardware
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NoteFlag2Hardware%")
                            Traduzione = TOKEN_HO_NoteFlag2Hardware
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%DescrizioneFlag3Hardware%")
                            Traduzione = TOKEN_HO_DescrizioneFlag3Hardware
                            PosInizioToken = PosFineToken + 1
                        Case UCase("%NoteFlag3Hardware%")
                            Traduzione = TOKEN_HO_NoteFlag3Hardware
                            PosInizioToken = PosFineToken + 1
                        ' Unknown candidate: it is treated as literal text and the current sign
                        ' gets another chance as an opening delimiter. For the input "x %foo% y",
                        ' the sign at 7 forms %FOO%, so "%foo" is copied and 7 becomes the start.
                        ' The tail "% y" is added at the end, which restores the input exactly.
                        Case Else
                            ' Copies from PosInizioToken up to the current sign but not including
                            ' it. Length end - start drops the sign that may still open a
                            ' placeholder.
                            Traduzione = Mid(StringaLegacy, PosInizioToken, PosFineToken - PosInizioToken)
                            Risultato = Risultato & Traduzione
                            ' The current sign becomes the new opening delimiter. In "50% off
                            ' %RAM%", the sign at 9 first closes "% OFF %" and is kept as the
                            ' start, so the sign at 13 then forms %RAM%.
                            PosInizioToken = PosFineToken
                            ' Clearing the flag keeps the text just appended here from being added
                            ' a second time below.
                            TokenTrovato = False
                    End Select
                    ' Only a matched placeholder reaches this append, and its replacement takes
                    ' the place of the whole %Name% slice, delimiters included.
                    If TokenTrovato Then
                        Risultato = Risultato & Traduzione
                    End If
                End If
            End If
        Next
        ' Appends the uncopied tail, from PosInizioToken to the end. With no percent sign,
        ' PosInizioToken is 0, the requested length is Len + 1, and Right returns the whole
        ' string. After a placeholder that ends the input, it is Len + 1, the length is 0 and
        ' nothing is added. A lone unmatched sign, as in "a%b", leaves "%b" to be copied here
        ' after "a".
        Risultato = Risultato & Microsoft.VisualBasic.Right(StringaLegacy, Len(StringaLegacy) - (PosInizioToken - 1))
        TraduciTokenLegacy = Risultato
    End Function

End Class

' Turns one mail-template token into the text of the matching HO_VP_ value held by this part of
' OggettoMail. The token and each TOKEN_HO_VP_ constant are upper-cased before comparison, so
' matching ignores letter case and the first matching Case wins. Dates use the caller's date
' format, or become empty when equal to DATA_DUMMY. Counts go through an integer conversion and
' the numeric format, and note fields go through StringaTrasformaCodiciVbLfInTagHTML; everything
' else is returned through ToString. A token with no match comes back unchanged.
Imports System
Imports System.Data.SqlTypes
Imports LogicaThread = System.Threading

Imports AAA_Funzioni_Visual_Basic
Imports Microsoft.VisualBasic
Imports System.Web.HttpUtility
Imports System.Net.Mail
Imports LanleRix.database.OggettoConfigurazione


Partial Friend Class OggettoMail

    ''' <summary>
    ''' Expands one token by reading the HO_VP_ members, which must already hold the values to show,
    ''' since the function only reads them. StringaFormatoNumerico matters only where CInt, CShort
    ''' or CLng is used, StringaFormatoData only in the date cases, and SwInviaComeHTML only in the
    ''' note cases; all other cases ignore the three. TokenAssoluto must not be Nothing, because
    ''' ToUpper is called on it before any comparison.
    ''' </summary>
    Private Function EspandiToken_HO_VP(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String
        ' Every branch, Case Else included, assigns this variable, so this empty starting value is
        ' never what the function returns.
        Dim Risultato As String = ""

        ' Select Case evaluates the Case expressions in order and upper-cases each constant as it
        ' goes, so a token that differs from a constant only in letter case selects the same
        ' branch. If two constants were equal once upper-cased, only the earlier branch could ever
        ' be reached.
        Select Case TokenAssoluto.ToUpper
            Case TOKEN_HO_VP_SIDHardware.ToUpper
                ' Identifier values such as this SID are returned through plain ToString, so
                ' StringaFormatoNumerico is never applied to them and no grouping or padding
                ' appears.
                Risultato = HO_VP_SIDHardware.ToString
            Case TOKEN_HO_VP_DominioWorkgroup.ToUpper
                Risultato = HO_VP_DominioWorkgroup
            Case TOKEN_HO_VP_NomeNetBIOS.ToUpper
                Risultato = HO_VP_NomeNetBIOS
            Case TOKEN_HO_VP_SIDTipoHardware.ToUpper
                Risultato = HO_VP_SIDTipoHardware.ToString
            Case TOKEN_HO_VP_DescrizioneTipoHardware.ToUpper
                Risultato = HO_VP_DescrizioneTipoHardware
            ' The image value is returned exactly as its ToString gives it, with no HTML or
            ' line-break transformation, so any markup around it has to come from the template
            ' itself.
            Case TOKEN_HO_VP_IconaOggettoHardware_Immagine64.ToUpper
                Risultato = HO_VP_IconaOggettoHardware_Immagine64.ToString
            Case TOKEN_HO_VP_SIDProduttoreHardware.ToUpper
                Risultato = HO_VP_SIDProduttoreHardware.ToString
            Case TOKEN_HO_VP_DescrizioneProduttore.ToUpper
                Risultato = HO_VP_DescrizioneProduttore
            Case TOKEN_HO_VP_SIDModelloHardware.ToUpper
                Risultato = HO_VP_SIDModelloHardware.ToString
            Case TOKEN_HO_VP_DescrizioneModello.ToUpper
                Risultato = HO_VP_DescrizioneModello
            Case TOKEN_HO_VP_PartNumber.ToUpper
                Risultato = HO_VP_PartNumber
            Case TOKEN_HO_VP_NoteModello.ToUpper
                ' Only note fields are passed to StringaTrasformaCodiciVbLfInTagHTML together with
                ' SwInviaComeHTML, so their rendering depends on the mail format; descriptions,
                ' addresses and other free text are copied without that step.
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_VP_NoteModello, SwInviaComeHTML)
            Case TOKEN_HO_VP_EreditaProprietarioDaPostazione.ToUpper
                Risultato = HO_VP_EreditaProprietarioDaPostazione.ToString
            Case TOKEN_HO_VP_EreditaCentriCostoDaProprietario.ToUpper
                Risultato = HO_VP_EreditaCentriCostoDaProprietario.ToString
            Case TOKEN_HO_VP_SIDCentroCosto.ToUpper
                Risultato = HO_VP_SIDCentroCosto.ToString
            Case TOKEN_HO_VP_DescrizioneCentroCosto.ToUpper
                Risultato = HO_VP_DescrizioneCentroCosto
            Case TOKEN_HO_VP_SIDCentroSubCosto.ToUpper
                Risultato = HO_VP_SIDCentroSubCosto.ToString
            Case TOKEN_HO_VP_DescrizioneCentroSubCosto.ToUpper
                Risultato = HO_VP_DescrizioneCentroSubCosto
            Case TOKEN_HO_VP_SIDCentroSubSubCosto.ToUpper
                Risultato = HO_VP_SIDCentroSubSubCosto.ToString
            Case TOKEN_HO_VP_DescrizioneCentroSubSubCosto.ToUpper
                Risultato = HO_VP_DescrizioneCentroSubSubCosto
            Case TOKEN_HO_VP_SIDFornitoreSupporto.ToUpper
                Risultato = HO_VP_SIDfornitoresupporto.ToString
            Case TOKEN_HO_VP_DescrizioneFornitoreSupporto.ToUpper
                Risultato = HO_VP_DescrizioneFornitoreSupporto.ToString
            Case TOKEN_HO_VP_IndirizzoFornitoreSupporto.ToUpper
                Risultato = HO_VP_IndirizzoFornitoreSupporto.ToString
            Case TOKEN_HO_VP_TelefonoFornitoreSupporto.ToUpper
                Risultato = HO_VP_TelefonoFornitoreSupporto.ToString
            Case TOKEN_HO_VP_eMailFornitoreSupporto.ToUpper
                Risultato = HO_VP_eMailFornitoreSupporto.ToString
            Case TOKEN_HO_VP_SitoWebFornitoreSupporto.ToUpper
                Risultato = HO_VP_SitoWebFornitoreSupporto.ToString
            Case TOKEN_HO_VP_NoteFornitoreSupporto.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_VP_NoteFornitoreSupporto.ToString, SwInviaComeHTML)
            Case TOKEN_HO_VP_SIDContratto.ToUpper
                Risultato = HO_VP_SIDContratto.ToString
            Case TOKEN_HO_VP_DescrizioneContratto.ToUpper
                Risultato = HO_VP_DescrizioneContratto.ToString
            Case TOKEN_HO_VP_DataScadenzaContratto.ToUpper
                ' DATA_DUMMY marks a date with no real value; testing for it before CDate makes
                ' such a date yield an empty string instead of a formatted sentinel. Each of the
                ' eight date branches repeats this check on its own, so a new date token needs its
                ' own If block.
                If HO_VP_DataScadenzaContratto <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_VP_DataScadenzaContratto), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_HO_VP_NumeroTicketUsati.ToUpper
                ' The ticket count is converted with CInt before Format, so StringaFormatoNumerico
                ' acts as a numeric pattern; for example, a pattern of "0000" turns 42 into
                ' "0042". A value outside the Integer range raises OverflowException here.
                Risultato = Format(CInt(HO_VP_NumeroTicketUsati), StringaFormatoNumerico)
            Case TOKEN_HO_VP_NumeroTicketMax.ToUpper
                Risultato = Format(CInt(HO_VP_NumeroTicketMax), StringaFormatoNumerico)
            Case TOKEN_HO_VP_NumeroTicketResidui.ToUpper
                Risultato = Format(CInt(HO_VP_NumeroTicketResidui), StringaFormatoNumerico)
            Case TOKEN_HO_VP_NoteContratto.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_VP_NoteContratto.ToString, SwInviaComeHTML)
            Case TOKEN_HO_VP_SIDPriorità.ToUpper
                Risultato = HO_VP_SIDPriorità.ToString
            Case TOKEN_HO_VP_DescrizionePriorità.ToUpper
                Risultato = HO_VP_DescrizionePriorità
            Case TOKEN_HO_VP_MinutiPrimaAssegnazione.ToUpper
                ' CShort limits these minute counts to the Short range, -32768 to 32767; a larger
                ' value raises OverflowException instead of being formatted, and a fractional
                ' value is rounded to the nearest whole number with ties going to the even one.
                Risultato = Format(CShort(HO_VP_MinutiPrimaAssegnazione), StringaFormatoNumerico)
            Case TOKEN_HO_VP_MinutiPrimaLavorazione.ToUpper
                Risultato = Format(CShort(HO_VP_MinutiPrimaLavorazione), StringaFormatoNumerico)
            Case TOKEN_HO_VP_MinutiChiusura.ToUpper
                Risultato = Format(CShort(HO_VP_MinutiChiusura), StringaFormatoNumerico)
            Case TOKEN_HO_VP_SIDCopertura.ToUpper
                Risultato = HO_VP_SIDCopertura.ToString
            Case TOKEN_HO_VP_DescrizioneCopertura.ToUpper
                Risultato = HO_VP_DescrizioneCopertura.ToString
            Case TOKEN_HO_VP_SIDTipoGruppoSupporto1.ToUpper
                Risultato = HO_VP_SIDTipoGruppoSupporto1.ToString
            Case TOKEN_HO_VP_DescrizioneTipoGruppoSupporto1.ToUpper
                Risultato = HO_VP_DescrizioneTipoGruppoSupporto1.ToString
            Case TOKEN_HO_VP_SIDTipoGruppoSupporto2.ToUpper
                Risultato = HO_VP_SIDTipoGruppoSupporto2.ToString
            Case TOKEN_HO_VP_DescrizioneTipoGruppoSupporto2.ToUpper
                Risultato = HO_VP_DescrizioneTipoGruppoSupporto2.ToString
            Case TOKEN_HO_VP_SIDGruppoSupporto.ToUpper
                Risultato = HO_VP_SIDGruppoSupporto.ToString
            Case TOKEN_HO_VP_DescrizioneGruppoSupporto.ToUpper
                Risultato = HO_VP_DescrizioneGruppoSupporto.ToString
            Case TOKEN_HO_VP_eMailGruppoSupporto.ToUpper
                Risultato = HO_VP_eMailGruppoSupporto.ToString
            Case TOKEN_HO_VP_TelefonoGruppoSupporto.ToUpper
                Risultato = HO_VP_TelefonoGruppoSupporto.ToString
            Case TOKEN_HO_VP_SIDFornitoreAcquisto.ToUpper
                Risultato = HO_VP_SIDFornitoreAcquisto.ToString
            Case TOKEN_HO_VP_DescrizioneFornitoreAcquisto.ToUpper
                Risultato = HO_VP_DescrizioneFornitoreAcquisto.ToString
            Case TOKEN_HO_VP_IndirizzoFornitoreAcquisto.ToUpper
                Risultato = HO_VP_IndirizzoFornitoreAcquisto
            Case TOKEN_HO_VP_TelefonoFornitoreAcquisto.ToUpper
                Risultato = HO_VP_TelefonoFornitoreAcquisto
            Case TOKEN_HO_VP_eMailFornitoreAcquisto.ToUpper
                Risultato = HO_VP_eMailFornitoreAcquisto
            Case TOKEN_HO_VP_SitoWebFornitoreAcquisto.ToUpper
                Risultato = HO_VP_SitoWebFornitoreAcquisto
            Case TOKEN_HO_VP_NoteFornitoreAcquisto.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_VP_NoteFornitoreAcquisto, SwInviaComeHTML)
            Case TOKEN_HO_VP_NumeroBolla.ToUpper
                Risultato = HO_VP_NumeroBolla.ToString
            Case TOKEN_HO_VP_DataBolla.ToUpper
                If HO_VP_DataBolla <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_VP_DataBolla), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_HO_VP_DataDecorrenzaGaranzia.ToUpper
                If HO_VP_DataDecorrenzaGaranzia <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_VP_DataDecorrenzaGaranzia), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_HO_VP_DurataGaranziaMesi.ToUpper
                ' Unlike the counts converted with CInt or CShort, this value goes through
                ' ToString, so StringaFormatoNumerico has no effect on it.
                Risultato = HO_VP_DurataGaranziaMesi.ToString
            Case TOKEN_HO_VP_DataScadenzaGaranzia.ToUpper
                If HO_VP_DataScadenzaGaranzia <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_VP_DataScadenzaGaranzia), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_HO_VP_DescrizioneHardware.ToUpper
                Risultato = HO_VP_DescrizioneHardware.ToString
            Case TOKEN_HO_VP_DescrizioneEstesaHardware.ToUpper
                Risultato = HO_VP_DescrizioneEstesaHardware.ToString
            Case TOKEN_HO_VP_DataUltimoAggiornamentoAutomatico.ToUpper
                If HO_VP_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_VP_DataUltimoAggiornamentoAutomatico), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_HO_VP_DataUltimaLogin.ToUpper
                If HO_VP_DataUltimaLogin <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_VP_DataUltimaLogin), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_HO_VP_LoginUtente.ToUpper
                Risultato = HO_VP_LoginUtente.ToString
            Case TOKEN_HO_VP_NomeUtente.ToUpper
                Risultato = HO_VP_NomeUtente.ToString
            Case TOKEN_HO_VP_AttivaAssistenza.ToUpper
                ' Switches like this one are returned with ToString, so the text is whatever that
                ' value's ToString produces, with no mapping to other words.
                Risultato = HO_VP_AttivaAssistenza.ToString
            Case TOKEN_HO_VP_AttivaAggiornamentoAutomatico.ToUpper
                Risultato = HO_VP_AttivaAggiornamentoAutomatico.ToString
            Case TOKEN_HO_VP_NomeSistemaOperativo.ToUpper
                Risultato = HO_VP_NomeSistemaOperativo.ToString
            Case TOKEN_HO_VP_VersioneSistemaOperativo.ToUpper
                Risultato = HO_VP_VersioneSistemaOperativo.ToString
            Case TOKEN_HO_VP_ServicePackSistemaOperativo.ToUpper
                Risultato = HO_VP_ServicePackSistemaOperativo.ToString
            Case TOKEN_HO_VP_LinguaSistemaOperativo.ToUpper
                Risultato = HO_VP_LinguaSistemaOperativo.ToString
            Case TOKEN_HO_VP_RAM.ToUpper
                ' RAM is converted with CLng rather than CShort or CInt, so values far beyond
                ' 32767 or the Integer limit are still formatted, up to the Long range.
                Risultato = Format(CLng(HO_VP_RAM), StringaFormatoNumerico)
            Case TOKEN_HO_VP_TipoCPU.ToUpper
                Risultato = HO_VP_TipoCPU.ToString
            Case TOKEN_HO_VP_NumeroCPU.ToUpper
                ' The CPU count, core count, virtual CPU count and speed use CShort like the
                ' minute fields, so each must fit in -32768 to 32767 before formatting.
                Risultato = Format(CShort(HO_VP_NumeroCPU), StringaFormatoNumerico)
            Case TOKEN_HO_VP_NumeroCore.ToUpper
                Risultato = Format(CShort(HO_VP_NumeroCore), StringaFormatoNumerico)
            Case TOKEN_HO_VP_NumeroVCPU.ToUpper
                Risultato = Format(CShort(HO_VP_NumeroVCPU), StringaFormatoNumerico)
            Case TOKEN_HO_VP_VelocitàCPU.ToUpper
                Risultato = Format(CShort(HO_VP_VelocitàCPU), StringaFormatoNumerico)
            Case TOKEN_HO_VP_SerialNumber.ToUpper
                Risultato = HO_VP_SerialNumber.ToString
            Case TOKEN_HO_VP_SerialNumberRilevato.ToUpper
                Risultato = HO_VP_SerialNumberRilevato.ToString
            Case TOKEN_HO_VP_SerialNumber2.ToUpper
                Risultato = HO_VP_SerialNumber2.ToString
            Case TOKEN_HO_VP_VersioneBIOS.ToUpper
                Risultato = HO_VP_VersioneBIOS.ToString
            Case TOKEN_HO_VP_DataBIOS.ToUpper
                If HO_VP_DataBIOS <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_VP_DataBIOS), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_HO_VP_PasswordBIOS.ToUpper
                Risultato = HO_VP_PasswordBIOS.ToString
            Case TOKEN_HO_VP_Matricola.ToUpper
                Risultato = HO_VP_Matricola.ToString
            Case TOKEN_HO_VP_MatricolaRilevata.ToUpper
                Risultato = HO_VP_MatricolaRilevata.ToString
            Case TOKEN_HO_VP_Note.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_VP_Note.ToString, SwInviaComeHTML)
            Case TOKEN_HO_VP_UUID.ToUpper
                Risultato = HO_VP_UUID.ToString
            Case TOKEN_HO_VP_UUIDRilevato.ToUpper
                Risultato = HO_VP_UUIDRilevato.ToString
            Case TOKEN_HO_VP_DescrizioneProduttoreRilevata.ToUpper
                Risultato = HO_VP_DescrizioneProduttoreRilevata.ToString
            Case TOKEN_HO_VP_DescrizionemodelloRilevata.ToUpper
                Risultato = HO_VP_DescrizioneModelloRilevata.ToString
            Case TOKEN_HO_VP_SIDFlag1Hardware.ToUpper
                Risultato = HO_VP_SIDFlag1Hardware.ToString
            Case TOKEN_HO_VP_DescrizioneFlag1Hardware.ToUpper
                Risultato = HO_VP_DescrizioneFlag1Hardware
            Case TOKEN_HO_VP_NoteFlag1Hardware.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_VP_NoteFlag1Hardware.ToString, SwInviaComeHTML)
            Case TOKEN_HO_VP_SIDFlag2Hardware.ToUpper
                Risultato = HO_VP_SIDFlag2Hardware.ToString
            Case TOKEN_HO_VP_DescrizioneFlag2Hardware.ToUpper
                Risultato = HO_VP_DescrizioneFlag2Hardware
            Case TOKEN_HO_VP_NoteFlag2Hardware.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_VP_NoteFlag2Hardware.ToString, SwInviaComeHTML)
            Case TOKEN_HO_VP_SIDFlag3Hardware.ToUpper
                Risultato = HO_VP_SIDFlag3Hardware.ToString
            Case TOKEN_HO_VP_DescrizioneFlag3Hardware.ToUpper
                Risultato = HO_VP_DescrizioneFlag3Hardware
            Case TOKEN_HO_VP_NoteFlag3Hardware.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_VP_NoteFlag3Hardware.ToString, SwInviaComeHTML)
            Case TOKEN_HO_VP_IMEI.ToUpper
                Risultato = HO_VP_IMEI.ToString
            Case TOKEN_HO_VP_IMEI2.ToUpper
                Risultato = HO_VP_IMEI2.ToString
            Case TOKEN_HO_VP_PUK.ToUpper
                Risultato = HO_VP_PUK.ToString
            Case TOKEN_HO_VP_PIN.ToUpper
                Risultato = HO_VP_PIN.ToString
            Case TOKEN_HO_VP_MSISDN.ToUpper
                Risultato = HO_VP_MSISDN.ToString
            Case TOKEN_HO_VP_LoginOperatoreModifica.ToUpper
                Risultato = HO_VP_LoginOperatoreModifica.ToString
            Case TOKEN_HO_VP_LoginOperatoreModifica_Immagine64.ToUpper
                Risultato = HO_VP_LoginOperatoreModifica_Immagine64.ToString
            Case TOKEN_HO_VP_LoginOperatoreModifica_Descrizione.ToUpper
                Risultato = HO_VP_LoginOperatoreModifica_Descrizione.ToString
            ' The last date branch: an unset modification date also gives an empty string rather
            ' than a formatted DATA_DUMMY.
            Case TOKEN_HO_VP_DataModifica.ToUpper
                If HO_VP_DataModifica <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_VP_DataModifica), StringaFormatoData)
                Else
                    Risultato = ""
                End If

            ' A token that matches none of the constants is returned as given rather than blanked,
            ' so a token outside this HO_VP_ set stays in the text unchanged.
            Case Else
                Risultato = TokenAssoluto
        End Select

        ' Assigning to the function name sets the return value; since no branch returns early,
        ' this is the single place the result leaves the function.
        EspandiToken_HO_VP = Risultato
    End Function

End Class

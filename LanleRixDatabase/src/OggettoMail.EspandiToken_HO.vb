' Produces the replacement text for placeholder tokens that begin with HO_, taking each value from
' the HO_ fields that OggettoMail holds for a hardware record. EspandiToken_HO receives one token,
' a numeric pattern, a date pattern and the HTML switch. It compares the upper-cased token with
' each upper-cased TOKEN_HO_ constant in turn and converts the field of the first match. Dates are
' formatted only when they differ from DATA_DUMMY. Counters go through Format with the numeric
' pattern, and notes pass through StringaTrasformaCodiciVbLfInTagHTML. Every other field is copied
' or turned into text with ToString. The method only reads the HO_ fields, so they must already
' hold the record before it is called, or the text comes out from whatever values they had before.
#Region "Imports"
Imports System
Imports System.Data.SqlTypes
#End Region

Partial Friend Class OggettoMail


#Region "Espansione dei token"

    '-------------------------------------------------------------------------------------------------------------------------
    Private Function EspandiToken_HO(ByVal TokenAssoluto As String, ByVal StringaFormatoNumerico As String, ByVal StringaFormatoData As String, ByVal SwInviaComeHTML As Boolean) As String
        ' Returns the text for one HO_ placeholder of the current hardware record. Both
        ' TokenAssoluto and each constant are upper-cased, so matching ignores case. Select Case
        ' stops at the first matching branch, so if two constants had the same upper-case text
        ' only the earlier branch would ever run. Risultato starts empty, but every branch,
        ' including Case Else, assigns it.
        Dim Risultato As String = ""

        '**********
        '* HO_*
        '**********
        Select Case TokenAssoluto.ToUpper

            '--------------------------------------------------------------------------------------
            Case TOKEN_HO_SIDHardware.ToUpper
                ' Identifiers use plain ToString and never StringaFormatoNumerico, so a key such
                ' as 12345 stays "12345" with no group separator.
                Risultato = HO_SIDHardware.ToString
            ' Plain text fields are assigned directly, with no ToString. If such a field held
            ' Nothing, Risultato would be Nothing, and the caller would get Nothing back instead
            ' of an empty string.
            Case TOKEN_HO_DominioWorkgroup.ToUpper
                Risultato = HO_DominioWorkgroup
            Case TOKEN_HO_NomeNetBIOS.ToUpper
                Risultato = HO_NomeNetBIOS
            Case TOKEN_HO_SIDTipoHardware.ToUpper
                Risultato = HO_SIDTipoHardware.ToString
            Case TOKEN_HO_DescrizioneTipoHardware.ToUpper
                Risultato = HO_DescrizioneTipoHardware
            ' The Immagine64 field goes out through ToString with no formatting or HTML
            ' conversion. Whatever text it holds is inserted whole into the result.
            Case TOKEN_HO_IconaOggettoHardware_Immagine64.ToUpper
                Risultato = HO_IconaOggettoHardware_Immagine64.ToString
            Case TOKEN_HO_SIDProduttoreHardware.ToUpper
                Risultato = HO_SIDProduttoreHardware.ToString
            Case TOKEN_HO_DescrizioneProduttore.ToUpper
                Risultato = HO_DescrizioneProduttore
            Case TOKEN_HO_SIDModelloHardware.ToUpper
                Risultato = HO_SIDModelloHardware.ToString
            Case TOKEN_HO_DescrizioneModello.ToUpper
                Risultato = HO_DescrizioneModello
            Case TOKEN_HO_PartNumber.ToUpper
                Risultato = HO_PartNumber
            Case TOKEN_HO_NoteModello.ToUpper
                ' Only the notes fields go through StringaTrasformaCodiciVbLfInTagHTML with
                ' SwInviaComeHTML. Every other text field is inserted exactly as stored, with no
                ' HTML conversion.
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_NoteModello, SwInviaComeHTML)

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_EreditaProprietarioDaPostazione.ToUpper
                ' The two Eredita flags are turned into text by ToString alone, so their output is
                ' whatever the field's type prints, with no translation into other wording.
                Risultato = HO_EreditaProprietarioDaPostazione.ToString
            Case TOKEN_HO_EreditaCentriCostoDaProprietario.ToUpper
                Risultato = HO_EreditaCentriCostoDaProprietario.ToString
            ' Cost centres come in three levels, plain, Sub and SubSub. At each level the
            ' identifier goes through ToString and the description is copied as stored, so all
            ' three levels can be shown at once.
            Case TOKEN_HO_SIDCentroCosto.ToUpper
                Risultato = HO_SIDCentroCosto.ToString
            Case TOKEN_HO_DescrizioneCentroCosto.ToUpper
                Risultato = HO_DescrizioneCentroCosto
            Case TOKEN_HO_SIDCentroSubCosto.ToUpper
                Risultato = HO_SIDCentroSubCosto.ToString
            Case TOKEN_HO_DescrizioneCentroSubCosto.ToUpper
                Risultato = HO_DescrizioneCentroSubCosto
            Case TOKEN_HO_SIDCentroSubSubCosto.ToUpper
                Risultato = HO_SIDCentroSubSubCosto.ToString
            Case TOKEN_HO_DescrizioneCentroSubSubCosto.ToUpper
                Risultato = HO_DescrizioneCentroSubSubCosto

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_SIDFornitoreSupporto.ToUpper
                ' The support supplier contact fields are copied as stored. Only
                ' NoteFornitoreSupporto further down gets HTML conversion.
                Risultato = HO_SIDFornitoreSupporto.ToString
            Case TOKEN_HO_DescrizioneFornitoreSupporto.ToUpper
                Risultato = HO_DescrizioneFornitoreSupporto
            Case TOKEN_HO_IndirizzoFornitoreSupporto.ToUpper
                Risultato = HO_IndirizzoFornitoreSupporto
            Case TOKEN_HO_TelefonoFornitoreSupporto.ToUpper
                Risultato = HO_TelefonoFornitoreSupporto
            Case TOKEN_HO_eMailFornitoreSupporto.ToUpper
                Risultato = HO_eMailFornitoreSupporto
            Case TOKEN_HO_SitoWebFornitoreSupporto.ToUpper
                Risultato = HO_SitoWebFornitoreSupporto
            Case TOKEN_HO_NoteFornitoreSupporto.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_NoteFornitoreSupporto, SwInviaComeHTML)
            ' Contract identifier and description follow the same pattern as the other identifier
            ' and description pairs: plain ToString and a direct copy.
            Case TOKEN_HO_SIDContratto.ToUpper
                Risultato = HO_SIDContratto.ToString
            Case TOKEN_HO_DescrizioneContratto.ToUpper
                Risultato = HO_DescrizioneContratto
            Case TOKEN_HO_DataScadenzaContratto.ToUpper
                ' DATA_DUMMY marks a date that was never set. It is checked before CDate, so an
                ' unset date becomes an empty string instead of a formatted sentinel value. Every
                ' date token in this method follows this rule.
                If HO_DataScadenzaContratto <> DATA_DUMMY Then
                    ' StringaFormatoData goes to Format unchanged, so both named formats and
                    ' custom patterns work. Month and day names and separators follow the current
                    ' culture.
                    Risultato = Format(CDate(HO_DataScadenzaContratto), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_HO_NumeroTicketUsati.ToUpper
                ' Counters go through StringaFormatoNumerico. For example, 1234 with "#,##0"
                ' becomes "1,234" under an English culture, and the separator follows the current
                ' culture. CInt limits the value to the Int32 range.
                Risultato = Format(CInt(HO_NumeroTicketUsati), StringaFormatoNumerico)
            ' The maximum and remaining ticket counters share the CInt path, so a value outside
            ' the Int32 range throws OverflowException before Format is reached. A fractional
            ' value is rounded to even first: 7.5 becomes 8 and 6.5 becomes 6.
            Case TOKEN_HO_NumeroTicketMax.ToUpper
                Risultato = Format(CInt(HO_NumeroTicketMax), StringaFormatoNumerico)
            Case TOKEN_HO_NumeroTicketResidui.ToUpper
                Risultato = Format(CInt(HO_NumeroTicketResidui), StringaFormatoNumerico)
            ' The contract notes are first turned into a string with ToString, then converted for
            ' HTML when SwInviaComeHTML asks for it, as with the other notes tokens.
            Case TOKEN_HO_NoteContratto.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_NoteContratto.ToString, SwInviaComeHTML)

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_SIDPriorità.ToUpper
                ' The priority identifier and its description are separate tokens, so a template
                ' can show either or both.
                Risultato = HO_SIDPriorità.ToString
            Case TOKEN_HO_DescrizionePriorità.ToUpper
                Risultato = HO_DescrizionePriorità
            Case TOKEN_HO_MinutiPrimaAssegnazione.ToUpper
                ' CShort needs the value to fit in -32768..32767, or it throws OverflowException
                ' instead of truncating. If the field holds a fractional value, it is rounded to
                ' the nearest integer, with ties going to the even one.
                Risultato = Format(CShort(HO_MinutiPrimaAssegnazione), StringaFormatoNumerico)
            ' The minute counters share the CShort path. For example, 1500 with "#,##0" gives
            ' "1,500" under an English culture and "1.500" under an Italian one.
            Case TOKEN_HO_MinutiPrimaLavorazione.ToUpper
                Risultato = Format(CShort(HO_MinutiPrimaLavorazione), StringaFormatoNumerico)
            Case TOKEN_HO_MinutiChiusura.ToUpper
                Risultato = Format(CShort(HO_MinutiChiusura), StringaFormatoNumerico)

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_SIDCopertura.ToUpper
                ' Both coverage fields go through ToString, including the description, which
                ' elsewhere in this method would be copied directly.
                Risultato = HO_SIDCopertura.ToString
            Case TOKEN_HO_DescrizioneCopertura.ToUpper
                Risultato = HO_DescrizioneCopertura.ToString

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_SIDTipoGruppoSupporto1.ToUpper
                ' There are two support group types plus the assigned support group with its
                ' e-mail address and phone number. All of them are turned into text by ToString,
                ' with no formatting pattern.
                Risultato = HO_SIDTipoGruppoSupporto1.ToString
            Case TOKEN_HO_DescrizioneTipoGruppoSupporto1.ToUpper
                Risultato = HO_DescrizioneTipoGruppoSupporto1.ToString
            Case TOKEN_HO_SIDTipoGruppoSupporto2.ToUpper
                Risultato = HO_SIDTipoGruppoSupporto2.ToString
            Case TOKEN_HO_DescrizioneTipoGruppoSupporto2.ToUpper
                Risultato = HO_DescrizioneTipoGruppoSupporto2.ToString
            Case TOKEN_HO_SIDGruppoSupporto.ToUpper
                Risultato = HO_SIDGruppoSupporto.ToString
            Case TOKEN_HO_DescrizioneGruppoSupporto.ToUpper
                Risultato = HO_DescrizioneGruppoSupporto.ToString
            Case TOKEN_HO_eMailGruppoSupporto.ToUpper
                Risultato = HO_eMailGruppoSupporto.ToString
            Case TOKEN_HO_TelefonoGruppoSupporto.ToUpper
                Risultato = HO_TelefonoGruppoSupporto.ToString

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_SIDFornitoreAcquisto.ToUpper
                ' The purchase supplier fields here and in the next group mirror the support
                ' supplier fields. Each has its own tokens, so the two suppliers never share a
                ' value.
                Risultato = HO_SIDFornitoreAcquisto.ToString
            Case TOKEN_HO_DescrizioneFornitoreAcquisto.ToUpper
                Risultato = HO_DescrizioneFornitoreAcquisto.ToString

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_IndirizzoFornitoreAcquisto.ToUpper
                Risultato = HO_IndirizzoFornitoreAcquisto
            Case TOKEN_HO_TelefonoFornitoreAcquisto.ToUpper
                Risultato = HO_TelefonoFornitoreAcquisto
            Case TOKEN_HO_eMailFornitoreAcquisto.ToUpper
                Risultato = HO_eMailFornitoreAcquisto
            Case TOKEN_HO_SitoWebFornitoreAcquisto.ToUpper
                Risultato = HO_SitoWebFornitoreAcquisto
            Case TOKEN_HO_NoteFornitoreAcquisto.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_NoteFornitoreAcquisto, SwInviaComeHTML)
            ' NumeroBolla uses ToString, so StringaFormatoNumerico never adds group separators to
            ' it.
            Case TOKEN_HO_NumeroBolla.ToUpper
                Risultato = HO_NumeroBolla.ToString
            ' This has the same DATA_DUMMY guard as the contract expiry date. If the field holds
            ' text that CDate cannot read as a date, CDate throws InvalidCastException instead of
            ' the method returning an empty string.
            Case TOKEN_HO_DataBolla.ToUpper
                If HO_DataBolla <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_DataBolla), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            ' The warranty start date is guarded by DATA_DUMMY on its own. An unset start does not
            ' stop the duration or expiry tokens from printing their own values.
            Case TOKEN_HO_DataDecorrenzaGaranzia.ToUpper
                If HO_DataDecorrenzaGaranzia <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_DataDecorrenzaGaranzia), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_HO_DurataGaranziaMesi.ToUpper
                ' Warranty duration uses plain ToString, so StringaFormatoNumerico is not applied
                ' here, unlike the ticket and minute counters.
                Risultato = HO_DurataGaranziaMesi.ToString
            ' The warranty expiry is read from its own field and is not worked out from
            ' DataDecorrenzaGaranzia plus DurataGaranziaMesi. The three tokens show whatever each
            ' field holds, even if they disagree.
            Case TOKEN_HO_DataScadenzaGaranzia.ToUpper
                If HO_DataScadenzaGaranzia <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_DataScadenzaGaranzia), StringaFormatoData)
                Else
                    Risultato = ""
                End If

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_DescrizioneHardware.ToUpper
                ' The extended description skips StringaTrasformaCodiciVbLfInTagHTML. Any line
                ' breaks in it are kept as they are and are not turned into tags.
                Risultato = HO_DescrizioneHardware.ToString
            Case TOKEN_HO_DescrizioneEstesaHardware.ToUpper
                Risultato = HO_DescrizioneEstesaHardware.ToString

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_DataUltimoAggiornamentoAutomatico.ToUpper
                ' The last automatic update date and the last login date each use the DATA_DUMMY
                ' check, so a device never updated or never logged into yields an empty string.
                If HO_DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_DataUltimoAggiornamentoAutomatico), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            Case TOKEN_HO_DataUltimaLogin.ToUpper
                If HO_DataUltimaLogin <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_DataUltimaLogin), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            ' User, activation and operating system fields are turned into text by ToString only.
            ' A numeric-looking version string therefore never picks up separators from
            ' StringaFormatoNumerico.
            Case TOKEN_HO_LoginUtente.ToUpper
                Risultato = HO_LoginUtente.ToString
            Case TOKEN_HO_NomeUtente.ToUpper
                Risultato = HO_NomeUtente.ToString
            Case TOKEN_HO_AttivaAssistenza.ToUpper
                Risultato = HO_AttivaAssistenza.ToString
            Case TOKEN_HO_AttivaAggiornamentoAutomatico.ToUpper
                Risultato = HO_AttivaAggiornamentoAutomatico.ToString
            Case TOKEN_HO_NomeSistemaOperativo.ToUpper
                Risultato = HO_NomeSistemaOperativo.ToString
            Case TOKEN_HO_VersioneSistemaOperativo.ToUpper
                Risultato = HO_VersioneSistemaOperativo.ToString
            Case TOKEN_HO_ServicePackSistemaOperativo.ToUpper
                Risultato = HO_ServicePackSistemaOperativo.ToString
            Case TOKEN_HO_LinguaSistemaOperativo.ToUpper
                Risultato = HO_LinguaSistemaOperativo.ToString
            Case TOKEN_HO_RAM.ToUpper
                ' RAM uses CLng, so it still formats values beyond the Int32 range. The CPU
                ' counters below use the narrower CShort.
                Risultato = Format(CLng(HO_RAM), StringaFormatoNumerico)
            ' The CPU type is text and is inserted as is, while the CPU counters that follow are
            ' formatted numbers.
            Case TOKEN_HO_TipoCPU.ToUpper
                Risultato = HO_TipoCPU.ToString
            Case TOKEN_HO_NumeroCPU.ToUpper
                ' The same Short range rule as the minute counters applies to CPU count, cores,
                ' virtual CPUs and speed.
                Risultato = Format(CShort(HO_NumeroCPU), StringaFormatoNumerico)
            Case TOKEN_HO_NumeroCore.ToUpper
                Risultato = Format(CShort(HO_NumeroCore), StringaFormatoNumerico)
            Case TOKEN_HO_NumeroVCPU.ToUpper
                Risultato = Format(CShort(HO_NumeroVCPU), StringaFormatoNumerico)
            ' For example, a speed of 2400 with "#,##0" becomes "2,400" under an English culture
            ' and "2.400" under an Italian one. A value above 32767 makes CShort throw.
            Case TOKEN_HO_VelocitàCPU.ToUpper
                Risultato = Format(CShort(HO_VelocitàCPU), StringaFormatoNumerico)
            ' Stored and detected values, such as SerialNumber and SerialNumberRilevato, Matricola
            ' and MatricolaRilevata, and UUID and UUIDRilevato, are separate tokens. A template
            ' can print both side by side.
            Case TOKEN_HO_SerialNumber.ToUpper
                Risultato = HO_SerialNumber.ToString
            Case TOKEN_HO_SerialNumberRilevato.ToUpper
                Risultato = HO_SerialNumberRilevato.ToString
            Case TOKEN_HO_SerialNumber2.ToUpper
                Risultato = HO_SerialNumber2.ToString
            Case TOKEN_HO_VersioneBIOS.ToUpper
                Risultato = HO_VersioneBIOS.ToString
            ' The BIOS date follows the same DATA_DUMMY rule and the same StringaFormatoData
            ' pattern as every other date in this method.
            Case TOKEN_HO_DataBIOS.ToUpper
                If HO_DataBIOS <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_DataBIOS), StringaFormatoData)
                Else
                    Risultato = ""
                End If
            ' The BIOS password, like the PIN and PUK further down, is inserted exactly as stored
            ' through ToString.
            Case TOKEN_HO_PasswordBIOS.ToUpper
                Risultato = HO_PasswordBIOS.ToString
            Case TOKEN_HO_Matricola.ToUpper
                Risultato = HO_Matricola.ToString
            Case TOKEN_HO_MatricolaRilevata.ToUpper
                Risultato = HO_MatricolaRilevata.ToString
            ' The general hardware notes get the same line break to HTML tag handling as the
            ' model, supplier, contract and flag notes.
            Case TOKEN_HO_Note.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_Note.ToString, SwInviaComeHTML)
            Case TOKEN_HO_UUID.ToUpper
                Risultato = HO_UUID.ToString
            Case TOKEN_HO_UUIDRilevato.ToUpper
                Risultato = HO_UUIDRilevato.ToString
            Case TOKEN_HO_DescrizioneProduttoreRilevata.ToUpper
                Risultato = HO_DescrizioneProduttoreRilevata.ToString
            Case TOKEN_HO_DescrizioneModelloRilevata.ToUpper
                Risultato = HO_DescrizioneModelloRilevata.ToString

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_SIDFlag1Hardware.ToUpper
                ' Each of the three flags has an identifier, a description and notes. In each set
                ' only the notes pass through StringaTrasformaCodiciVbLfInTagHTML.
                Risultato = HO_SIDFlag1Hardware.ToString
            Case TOKEN_HO_DescrizioneFlag1Hardware.ToUpper
                Risultato = HO_DescrizioneFlag1Hardware
            Case TOKEN_HO_NoteFlag1Hardware.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_NoteFlag1Hardware.ToString, SwInviaComeHTML)
            Case TOKEN_HO_SIDFlag2Hardware.ToUpper
                Risultato = HO_SIDFlag2Hardware.ToString
            Case TOKEN_HO_DescrizioneFlag2Hardware.ToUpper
                Risultato = HO_DescrizioneFlag2Hardware
            Case TOKEN_HO_NoteFlag2Hardware.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_NoteFlag2Hardware.ToString, SwInviaComeHTML)
            Case TOKEN_HO_SIDFlag3Hardware.ToUpper
                Risultato = HO_SIDFlag3Hardware.ToString
            Case TOKEN_HO_DescrizioneFlag3Hardware.ToUpper
                Risultato = HO_DescrizioneFlag3Hardware
            Case TOKEN_HO_NoteFlag3Hardware.ToUpper
                Risultato = StringaTrasformaCodiciVbLfInTagHTML(HO_NoteFlag3Hardware.ToString, SwInviaComeHTML)

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_IMEI.ToUpper
                ' Device and SIM identifiers use ToString, not StringaFormatoNumerico, so no group
                ' separators are inserted into their digits.
                Risultato = HO_IMEI.ToString
            Case TOKEN_HO_IMEI2.ToUpper
                Risultato = HO_IMEI2.ToString
            Case TOKEN_HO_PUK.ToUpper
                Risultato = HO_PUK.ToString
            Case TOKEN_HO_PIN.ToUpper
                Risultato = HO_PIN.ToString
            Case TOKEN_HO_MSISDN.ToUpper
                Risultato = HO_MSISDN.ToString

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_LoginOperatoreModifica.ToUpper
                Risultato = HO_LoginOperatoreModifica.ToString
            ' The operator image and description tokens return the field's text through ToString
            ' with no further conversion.
            Case TOKEN_HO_LoginOperatoreModifica_Immagine64.ToUpper
                Risultato = HO_LoginOperatoreModifica_Immagine64.ToString
            Case TOKEN_HO_LoginOperatoreModifica_Descrizione.ToUpper
                Risultato = HO_LoginOperatoreModifica_Descrizione.ToString
            ' The modification and creation dates use the same StringaFormatoData as the other
            ' dates. A pattern of "d" drops the time of day, while "dd/MM/yyyy HH:mm" keeps hours
            ' and minutes.
            Case TOKEN_HO_DataModifica.ToUpper
                If HO_DataModifica <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_DataModifica), StringaFormatoData)
                Else
                    Risultato = ""
                End If

                '--------------------------------------------------------------------------------------
            Case TOKEN_HO_LoginOperatoreCreazione.ToUpper
                Risultato = HO_LoginOperatoreCreazione.ToString
            Case TOKEN_HO_LoginOperatoreCreazione_Immagine64.ToUpper
                Risultato = HO_LoginOperatoreCreazione_Immagine64.ToString
            Case TOKEN_HO_LoginOperatoreCreazione_Descrizione.ToUpper
                Risultato = HO_LoginOperatoreCreazione_Descrizione.ToString
            ' The creation date is the last recognised token, and it follows the same DATA_DUMMY
            ' rule as the modification date.
            Case TOKEN_HO_DataCreazione.ToUpper
                If HO_DataCreazione <> DATA_DUMMY Then
                    Risultato = Format(CDate(HO_DataCreazione), StringaFormatoData)
                Else
                    Risultato = ""
                End If

            Case Else
                ' An unrecognised token comes back unchanged, so a placeholder that matches no HO_
                ' field stays visible in the text instead of being blanked.
                Risultato = TokenAssoluto

        End Select

        ' The method has a single exit. An empty result can mean an unset date or an empty stored
        ' field, and the caller cannot tell these apart from the returned text.
        Return Risultato
    End Function

#End Region


End Class

' Fills the export grid GrigliaDatiVB with one row describing a single workstation and its
' hardware. Every value comes from the form's *_internal fields, so those fields must already hold
' the current record before the call. The method adds a row, then writes each cell through a named
' column. For many columns it chooses between the stored description and a blank or fixed text,
' depending on whether a related id equals GUID_SISTEMA. After the last cell, columns are
' auto-sized only when the new row sits inside or just below the visible part of the grid.
Partial Public Class FormElencoEsportaOrganizzazioneEreditato350
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Appends one row and returns nothing, so callers see the new row only through the grid.
    ''' Calling it twice with the same field values adds two identical rows, because no existing row
    ''' is looked up or updated.
    ''' </summary>
    Private Sub AggiungiRigaTabellaEsportazione()
        ' When the closure flag is set, the whole body is skipped: no row is added and no resize
        ' happens. When it is clear, every later step runs in order.
        If Not SwRichiestaChiusuraForm_internal Then
            Dim NumeroRiga As Integer
            Dim Colonna As DataGridViewCell
            ' Rows.Add() appends an empty row and returns its index, and every cell lookup below
            ' targets that index. On a grid bound to a DataSource, Rows.Add raises
            ' InvalidOperationException, so this relies on GrigliaDatiVB being filled by hand.
            NumeroRiga = GrigliaDatiVB.Rows.Add()
            ' Cells are found by column Name, so each NOME_COLONNA_* constant must match a column
            ' already defined on the grid. The single variable Colonna is reused for every cell in
            ' turn. The organization description is written with no condition and no style change.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_ORGANIZZAZIONE_DESCRIZIONE, NumeroRiga)
            Colonna.Value = DescrizioneOrganizzazione_internal
            ' The area, site, building, floor, room and workstation description cells share one
            ' rule, keyed on SIDArea_internal rather than on their own ids.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_AREA_DESCRIZIONE, NumeroRiga)
            ' For a real area, the description is written and the cell is reset to regular black.
            ' The reset matters because the other branches set bold and colour on the same cell
            ' style. When SIDArea_internal equals GUID_SISTEMA, the text depends on
            ' SIDPostazione_internal instead.
            If SIDArea_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneArea_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                ' Example: area GUID_SISTEMA with workstation GUID_POSTAZIONE_CARICO gives an
                ' empty bold green cell, here and in the five sibling columns.
                If SIDPostazione_internal = GUID_POSTAZIONE_CARICO Then
                    Colonna.Value = ""
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Green
                Else
                    ' Any other workstation id under GUID_SISTEMA shows the localized Scarico
                    ' resource string in bold red, repeated across all six location-style columns.
                    Colonna.Value = My.Resources.Scarico
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Red
                End If
            End If

            ' Same three-way choice as the area column; the site description appears only when the
            ' area is not GUID_SISTEMA.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_SITO_DESCRIZIONE, NumeroRiga)
            If SIDArea_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneSito_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                If SIDPostazione_internal = GUID_POSTAZIONE_CARICO Then
                    Colonna.Value = ""
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Green
                Else
                    Colonna.Value = My.Resources.Scarico
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Red
                End If
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_BUILDING_DESCRIZIONE, NumeroRiga)
            If SIDArea_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneBuilding_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                If SIDPostazione_internal = GUID_POSTAZIONE_CARICO Then
                    Colonna.Value = ""
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Green
                Else
                    Colonna.Value = My.Resources.Scarico
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Red
                End If
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_PIANO_DESCRIZIONE, NumeroRiga)
            If SIDArea_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizionePiano_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                If SIDPostazione_internal = GUID_POSTAZIONE_CARICO Then
                    Colonna.Value = ""
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Green
                Else
                    Colonna.Value = My.Resources.Scarico
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Red
                End If
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_ROOM_DESCRIZIONE, NumeroRiga)
            If SIDArea_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneRoom_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                If SIDPostazione_internal = GUID_POSTAZIONE_CARICO Then
                    Colonna.Value = ""
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Green
                Else
                    Colonna.Value = My.Resources.Scarico
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Red
                End If
            End If

            ' The company serial number is written unconditionally, so it still appears on rows
            ' whose location columns show the blank or Scarico marker.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_MATRICOLA_AZIENDALE, NumeroRiga)
            Colonna.Value = MatricolaAziendale_internal

            ' The workstation description follows the area rule, not SIDPostazione_internal alone:
            ' when the area is real, DescrizionePostazione_internal is shown whatever the
            ' workstation id.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE, NumeroRiga)
            If SIDArea_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizionePostazione_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                If SIDPostazione_internal = GUID_POSTAZIONE_CARICO Then
                    Colonna.Value = ""
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Green
                Else
                    Colonna.Value = My.Resources.Scarico
                    Colonna.Style.Font = FontCella(FontStyle.Bold)
                    Colonna.Style.ForeColor = Color.Red
                End If
            End If

            ' Phone, email, department and domain-user values are copied as they are, with no id
            ' check and no style change, so these cells keep the grid's default look.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_TELEFONO, NumeroRiga)
            Colonna.Value = Telefono_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_TELEFONO_2, NumeroRiga)
            Colonna.Value = Telefono2_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_TELEFONO_MOBILE, NumeroRiga)
            Colonna.Value = TelefonoMobile_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_TELEFONO_FAX, NumeroRiga)
            Colonna.Value = TelefonoFax_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_TELEFONO_ABITAZIONE, NumeroRiga)
            Colonna.Value = TelefonoAbitazione_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_TELEFONO_ABITAZIONE_2, NumeroRiga)
            Colonna.Value = TelefonoAbitazione2_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_EMAIL, NumeroRiga)
            Colonna.Value = EMail_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DIPARTIMENTO, NumeroRiga)
            Colonna.Value = Dipartimento_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_UTENTE_DOMINIO_ASSOCIATO, NumeroRiga)
            Colonna.Value = UtenteDominioAssociato_internal

            ' All three cost-centre levels of the workstation are gated by the single id
            ' SIDCentroCostoPostazione_internal. If it equals GUID_SISTEMA, every level is blanked
            ' even when its own description holds text.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CENTRO_COSTO, NumeroRiga)
            If SIDCentroCostoPostazione_internal <> GUID_SISTEMA Then
                Colonna.Value = PostazioneDescrizioneCentroCosto_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                ' The blank branch sets only the value; font and colour are left alone, so the
                ' cell keeps the style the new row received.
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CENTRO_SUB_COSTO, NumeroRiga)
            If SIDCentroCostoPostazione_internal <> GUID_SISTEMA Then
                Colonna.Value = PostazioneDescrizioneCentroSubCosto_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CENTRO_SUB_SUB_COSTO, NumeroRiga)
            If SIDCentroCostoPostazione_internal <> GUID_SISTEMA Then
                Colonna.Value = PostazioneDescrizioneCentroSubSubCosto_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            ' The two workstation activation values are written as stored, unlike the hardware
            ' activation flags further down, which are converted to 1 or 0.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_ATTIVA_ASSISTENZA, NumeroRiga)
            Colonna.Value = PostazioneAttivaAssistenza_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_ATTIVA_AGGIORNAMENTO_AUTOMATICO, NumeroRiga)
            Colonna.Value = PostazioneAttivaAggiornamentoAutomatico_internal

            ' The workstation's supplier, contract, priority and coverage have no id check: the
            ' description is always written and styled regular black, even when it is empty.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE_FORNITORE_SUPPORTO, NumeroRiga)
            Colonna.Value = Postazione_DescrizioneFornitoreSupporto_internal
            Colonna.Style.Font = FontCella(FontStyle.Regular)
            Colonna.Style.ForeColor = Color.Black

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CONTRATTO, NumeroRiga)
            Colonna.Value = Postazione_DescrizioneContratto_internal
            Colonna.Style.Font = FontCella(FontStyle.Regular)
            Colonna.Style.ForeColor = Color.Black

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE_PRIORITA, NumeroRiga)
            Colonna.Value = Postazione_DescrizionePriorità_internal
            Colonna.Style.Font = FontCella(FontStyle.Regular)
            Colonna.Style.ForeColor = Color.Black

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE_COPERTURA, NumeroRiga)
            Colonna.Value = Postazione_DescrizioneCopertura_internal
            Colonna.Style.Font = FontCella(FontStyle.Regular)
            Colonna.Style.ForeColor = Color.Black

            ' Each support-group type and the support group of the workstation is checked against
            ' its own id, so one can be blank while another is filled.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1, NumeroRiga)
            If SIDTipoGruppoSupporto1Postazione_internal <> GUID_SISTEMA Then
                Colonna.Value = PostazioneDescrizioneTipoGruppoSupporto1_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2, NumeroRiga)
            If SIDTipoGruppoSupporto2Postazione_internal <> GUID_SISTEMA Then
                Colonna.Value = PostazioneDescrizioneTipoGruppoSupporto2_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_DESCRIZIONE_GRUPPO_SUPPORTO, NumeroRiga)
            If SIDGruppoSupportoPostazione_internal <> GUID_SISTEMA Then
                Colonna.Value = PostazioneDescrizioneGruppoSupporto_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            ' Each flag description is gated by its own flag id. The matching note cell that
            ' follows is written without a check, so a note can appear next to a blank flag.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_FLAG1_POSTAZIONE_DESCRIZIONE, NumeroRiga)
            If SIDFlag1Postazione_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneFlag1Postazione_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_FLAG1_POSTAZIONE_NOTE, NumeroRiga)
            Colonna.Value = Flag1PostazioneNote_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_FLAG2_POSTAZIONE_DESCRIZIONE, NumeroRiga)
            If SIDFlag2Postazione_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneFlag2Postazione_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_FLAG2_POSTAZIONE_NOTE, NumeroRiga)
            Colonna.Value = Flag2PostazioneNote_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_FLAG3_POSTAZIONE_DESCRIZIONE, NumeroRiga)
            If SIDFlag3Postazione_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneFlag3Postazione_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_FLAG3_POSTAZIONE_NOTE, NumeroRiga)
            Colonna.Value = Flag3PostazioneNote_internal

            ' The workstation note ends the workstation block; every cell after it is filled from
            ' hardware fields.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_POSTAZIONE_NOTE, NumeroRiga)
            Colonna.Value = NotePostazione_internal

            ' Hardware type, manufacturer and model all depend on SIDTipoHardware_internal: a type
            ' equal to GUID_SISTEMA blanks all three. The part number and model notes below are
            ' still copied in that case.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_TIPO_HARDWARE_DESCRIZIONE, NumeroRiga)
            If SIDTipoHardware_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneTipoHardware_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_PRODUTTORE_DESCRIZIONE, NumeroRiga)
            If SIDTipoHardware_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneProduttore_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_MODELLO_DESCRIZIONE, NumeroRiga)
            If SIDTipoHardware_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneModello_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_MODELLO_PART_NUMBER, NumeroRiga)
            Colonna.Value = PartNumber_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_MODELLO_NOTE, NumeroRiga)
            Colonna.Value = NoteModello_internal

            ' The hardware cost-centre levels mirror the workstation ones but are gated by
            ' SIDCentroCostoHardware_internal, one id for all three levels.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_CENTRO_COSTO, NumeroRiga)
            If SIDCentroCostoHardware_internal <> GUID_SISTEMA Then
                Colonna.Value = HardwareDescrizioneCentroCosto_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_CENTRO_SUB_COSTO, NumeroRiga)
            If SIDCentroCostoHardware_internal <> GUID_SISTEMA Then
                Colonna.Value = HardwareDescrizioneCentroSubCosto_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_CENTRO_SUB_SUB_COSTO, NumeroRiga)
            If SIDCentroCostoHardware_internal <> GUID_SISTEMA Then
                Colonna.Value = HardwareDescrizioneCentroSubSubCosto_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            ' Of the hardware support fields, only the supplier is checked against its id.
            ' Contract, priority and coverage after it are always written and styled regular
            ' black.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_FORNITORE_SUPPORTO, NumeroRiga)
            If OggettoHardware_SIDFornitoreSupporto_internal <> GUID_SISTEMA Then
                Colonna.Value = OggettoHardware_DescrizioneFornitoreSupporto_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_CONTRATTO, NumeroRiga)
            Colonna.Value = OggettoHardware_DescrizioneContratto_internal
            Colonna.Style.Font = FontCella(FontStyle.Regular)
            Colonna.Style.ForeColor = Color.Black

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_PRIORITA, NumeroRiga)
            Colonna.Value = OggettoHardware_DescrizionePriorità_internal
            Colonna.Style.Font = FontCella(FontStyle.Regular)
            Colonna.Style.ForeColor = Color.Black

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_COPERTURA, NumeroRiga)
            Colonna.Value = OggettoHardware_DescrizioneCopertura_internal
            Colonna.Style.Font = FontCella(FontStyle.Regular)
            Colonna.Style.ForeColor = Color.Black

            ' Both support-group types and the support group of the hardware are gated by the one
            ' id SIDGruppoSupportoHardware_internal. On the workstation side, each of these has
            ' its own id.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1, NumeroRiga)
            If SIDGruppoSupportoHardware_internal <> GUID_SISTEMA Then
                Colonna.Value = HardwareDescrizioneTipoGruppoSupporto1_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2, NumeroRiga)
            If SIDGruppoSupportoHardware_internal <> GUID_SISTEMA Then
                Colonna.Value = HardwareDescrizioneTipoGruppoSupporto2_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_GRUPPO_SUPPORTO, NumeroRiga)
            If SIDGruppoSupportoHardware_internal <> GUID_SISTEMA Then
                Colonna.Value = HardwareDescrizioneGruppoSupporto_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            ' The purchase supplier has its own id check against GUID_SISTEMA, independent of the
            ' support supplier above.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_FORNITORE_ACQUISTO, NumeroRiga)
            If OggettoHardware_SIDFornitoreAcquisto_internal <> GUID_SISTEMA Then
                Colonna.Value = OggettoHardware_DescrizioneFornitoreAcquisto_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            ' The delivery-note number is always written; only its date below is guarded.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_NUMERO_BOLLA, NumeroRiga)
            Colonna.Value = NumeroBolla_internal

            ' A date equal to DATA_DUMMY is skipped entirely, so the cell keeps the empty value
            ' the new row started with instead of showing that date.
            If DataBolla_internal <> DATA_DUMMY Then
                Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DATA_BOLLA, NumeroRiga)
                Colonna.Value = DataBolla_internal
            End If

            ' The warranty start date follows the same DATA_DUMMY rule. The warranty length in
            ' months below is written whatever its value.
            If DataDecorrenzaGaranzia_internal <> DATA_DUMMY Then
                Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DATA_DECORRENZA_GARANZIA, NumeroRiga)
                Colonna.Value = DataDecorrenzaGaranzia_internal
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DURATA_GARANZIA_MESI, NumeroRiga)
            Colonna.Value = DurataGaranziaMesi_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE, NumeroRiga)
            Colonna.Value = DescrizioneHardware_internal

            ' Boolean activation flags become the integers 1 or 0 in the cell (True gives 1, False
            ' gives 0), so the exported column holds numbers rather than True/False text.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_ATTIVA_AGGIORNAMENTO_AUTOMATICO, NumeroRiga)
            If HardwareAttivaAggiornamentoAutomatico_internal = True Then
                Colonna.Value = 1
            Else
                Colonna.Value = 0
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_ATTIVA_ASSISTENZA, NumeroRiga)
            If HardwareAttivaAssistenza_internal = True Then
                Colonna.Value = 1
            Else
                Colonna.Value = 0
            End If

            ' Network, operating-system and CPU details are copied unchanged; how they display is
            ' left to each column's own settings.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DOMINIO_WORKGROUP, NumeroRiga)
            Colonna.Value = DominioWorkgroup_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_NOME_NETBIOS, NumeroRiga)
            Colonna.Value = NomeNetBIOS_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_NOME_SISTEMA_OPERATIVO, NumeroRiga)
            Colonna.Value = NomeSistemaOperativo_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_VERSIONE_SISTEMA_OPERATIVO, NumeroRiga)
            Colonna.Value = VersioneSistemaOperativo_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_SERVICE_PACK_SISTEMA_OPERATIVO, NumeroRiga)
            Colonna.Value = ServicePackSistemaOperativo_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_LINGUA_SISTEMA_OPERATIVO, NumeroRiga)
            Colonna.Value = LinguaSistemaOperativo_internal

            ' RAM and the CPU counts are assigned as stored, so a zero is written as 0 rather than
            ' left empty.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_RAM, NumeroRiga)
            Colonna.Value = RAM_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_TIPO_CPU, NumeroRiga)
            Colonna.Value = TipoCPU_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_NUMERO_CPU, NumeroRiga)
            Colonna.Value = NumeroCPU_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_NUMERO_CORE, NumeroRiga)
            Colonna.Value = NumeroCore_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_NUMERO_VCPU, NumeroRiga)
            Colonna.Value = NumeroVCPU_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_VELOCITA_CPU, NumeroRiga)
            Colonna.Value = VelocitàCPU_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_SERIAL_NUMBER, NumeroRiga)
            Colonna.Value = SerialNumber_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_SERIAL_NUMBER2, NumeroRiga)
            Colonna.Value = SerialNumber2_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_MATRICOLA, NumeroRiga)
            Colonna.Value = Matricola_internal

            ' A UUID equal to GUID_NULLO leaves the cell empty. Otherwise Guid.ToString writes the
            ' default hyphenated form, so the column holds text rather than a Guid value.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_UUID, NumeroRiga)
            If UUID_internal <> GUID_NULLO Then
                Colonna.Value = UUID_internal.ToString
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_VERSIONE_BIOS, NumeroRiga)
            Colonna.Value = VersioneBIOS_internal

            ' The BIOS date follows the same DATA_DUMMY rule as the delivery-note and warranty
            ' dates.
            If DataBIOS_internal <> DATA_DUMMY Then
                Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DATA_BIOS, NumeroRiga)
                Colonna.Value = DataBIOS_internal
            End If

            ' The BIOS password, IMEI, PUK, PIN and MSISDN values are copied into the row as
            ' stored, with no check.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_PASSWORD_BIOS, NumeroRiga)
            Colonna.Value = PasswordBIOS_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_IMEI, NumeroRiga)
            Colonna.Value = IMEI_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_IMEI2, NumeroRiga)
            Colonna.Value = IMEI2_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_PUK, NumeroRiga)
            Colonna.Value = PUK_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_PIN, NumeroRiga)
            Colonna.Value = PIN_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_MSISDN, NumeroRiga)
            Colonna.Value = MSISDN_internal

            ' Hardware flags repeat the workstation pattern: each description is gated by its own
            ' id, and each note is written unconditionally.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_FLAG1, NumeroRiga)
            If SIDFlag1Hardware_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneFlag1Hardware_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_NOTE_FLAG1, NumeroRiga)
            Colonna.Value = NoteFlag1Hardware_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_FLAG2, NumeroRiga)
            If SIDFlag2Hardware_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneFlag2Hardware_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_NOTE_FLAG2, NumeroRiga)
            Colonna.Value = NoteFlag2Hardware_internal

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_DESCRIZIONE_FLAG3, NumeroRiga)
            If SIDFlag3Hardware_internal <> GUID_SISTEMA Then
                Colonna.Value = DescrizioneFlag3Hardware_internal
                Colonna.Style.Font = FontCella(FontStyle.Regular)
                Colonna.Style.ForeColor = Color.Black
            Else
                Colonna.Value = ""
            End If

            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_NOTE_FLAG3, NumeroRiga)
            Colonna.Value = NoteFlag3Hardware_internal

            ' The general hardware note is the last cell written, which leaves Colonna pointing at
            ' a cell of the new row for the visibility test below.
            Colonna = GrigliaDatiVB.Item(NOME_COLONNA_HARDWARE_NOTE, NumeroRiga)
            Colonna.Value = Note_internal

            ' OwningRow.Index equals NumeroRiga here. DisplayedRowCount(False) counts only fully
            ' visible rows. Example: with the first shown row at 40 and 20 rows visible, the limit
            ' is 60. A new row at index 55 or 60 triggers a resize; one at 61 does not.
            If Colonna.OwningRow.Index <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                ' The parameterless AutoResizeColumns fits every column to the contents of all its
                ' cells. Rows added beyond the view skip this step, so during a long load the
                ' columns keep their last widths until a row lands near the visible area.
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If
    End Sub

End Class

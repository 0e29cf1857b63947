' Builds the SQL text for the hardware list: a count statement, a select column list and an order
' clause, each kept in a form field for other code to use. The select list always starts with the
' organization id, the organization description and the hardware id. It then walks the table's
' columns in display order and appends the Hardware fields each visible column needs. Columns that
' share source fields are grouped under one-shot switches, so each group's fields are appended at
' most once per call. A distinct mode switches the count to distinct hardware ids and adds
' DISTINCT to the select.
Imports LanleRix.Forms.GestioneEsportazioneExcel.ClsGestioneEsportazioneExcel
Imports LanleRix.Forms.GestioneTabelle

Partial Public Class FormElencoHardwareEreditato350
    Inherits FormElencoHardwareEreditatoGenerico

#Region " Tabella Hardware "

    ''' <summary>
    ''' Rebuilds all three strings from scratch on each call, so calling it again after the visible
    ''' columns or the distinct setting change gives a fresh list rather than a longer one. The
    ''' result depends only on SwSelectWithDistinct_internal and on the order and visibility of
    ''' TabellaHardware_internal's columns. The method sets no FROM or WHERE text.
    ''' </summary>
    Public Sub CaricaStringheSQLTabellaHardware()
        Dim Indice_Colonna As Integer

        ' Each switch starts True and means its group of fields has not been appended yet. The
        ' first visible column of a group appends every field of that group and sets the switch to
        ' False. For example, if both the area column and the room column are shown,
        ' Hardware.SIDPostazione is still added only once, because the second match finds the
        ' switch already False.
        Dim SwClausolaOperatore As Boolean = True
        Dim SwClausolaData As Boolean = True
        Dim SwClausolaPostazione As Boolean = True
        Dim SwClausolaTipoGruppoFornitore As Boolean = True
        Dim SwClausolaCentriCosto As Boolean = True
        Dim SwClausolaAsset As Boolean = True
        Dim SwClausolaFornitoreSupporto As Boolean = True

        ' In distinct mode the count uses distinct hardware ids, so it matches the number of rows
        ' a SELECT DISTINCT returns. If three identical rows came back for one hardware, count(*)
        ' would give 3 while count(distinct) gives 1.
        If (SwSelectWithDistinct_internal) Then
            StringaCountSQL_internal = "Select count(distinct Hardware.SIDHardware) as NumeroRecord"
            ' These three leading fields are present whatever columns are visible. Every later
            ' addition therefore starts with ", " so the list stays well formed.
            StringaQuerySQL_internal = "select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Hardware.SIDHardware"
        Else
            StringaCountSQL_internal = "Select count(*) as NumeroRecord"
            StringaQuerySQL_internal = "select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Hardware.SIDHardware"

        End If

        ' Only the organization description decides the order. Rows from the same organization
        ' have no order set here.
        StringaOrderSQL_internal = " order by Organizzazioni.DescrizioneOrganizzazione"

        ' The loop runs inclusively from PRIMA_COLONNA to ULTIMA_COLONNA. ColonnaPerOrdine maps a
        ' display position to a column, so fields are appended in the order the columns are shown,
        ' not in enum order.
        For Indice_Colonna = TabellaHardware_internal.PRIMA_COLONNA To TabellaHardware_internal.ULTIMA_COLONNA

            ' Positions with no column are skipped. Hidden columns are also skipped, so they add
            ' nothing to the query.
            If (TabellaHardware_internal.ColonnaPerOrdine(Indice_Colonna) IsNot Nothing) Then
                If (TabellaHardware_internal.ColonnaPerOrdine(Indice_Colonna).SwMostraColonna) Then
                    ' The switch is on the column's own index, not on its position. An index that
                    ' matches no Case below adds no field.
                    Select Case TabellaHardware_internal.ColonnaPerOrdine(Indice_Colonna).IndiceColonna
                        ' The area, site, building, floor, room and workstation descriptions all
                        ' come from the single SIDPostazione key, so one field covers all six
                        ' columns.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA, IndiceColonnaTabellaHardware.DESCRIZIONE_SITO, IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING, IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO, IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM, IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE
                            If (SwClausolaPostazione) Then
                                SwClausolaPostazione = False
                                StringaQuerySQL_internal &= ", Hardware.SIDPostazione"
                            End If

                        ' Showing any one of type, producer, model or part number adds all three
                        ' keys, because the SwClausolaAsset switch allows the block to run only
                        ' once.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE, IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE, IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE, IndiceColonnaTabellaHardware.PART_NUMBER
                            If (SwClausolaAsset) Then
                                SwClausolaAsset = False
                                StringaQuerySQL_internal &= ", Hardware.SIDTipoHardware"
                                StringaQuerySQL_internal &= ", Hardware.SIDProduttoreHardware"
                                StringaQuerySQL_internal &= ", Hardware.SIDModelloHardware"
                            End If

                        ' The three cost-centre levels are always added together as a trio of
                        ' keys, whichever level triggered them.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO, IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO, IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                            If (SwClausolaCentriCosto) Then
                                SwClausolaCentriCosto = False
                                StringaQuerySQL_internal &= ", Hardware.SIDCentroCosto"
                                StringaQuerySQL_internal &= ", Hardware.SIDCentroSubCosto"
                                StringaQuerySQL_internal &= ", Hardware.SIDCentroSubSubCosto"
                            End If

                        ' Contract, priority, coverage and support supplier share one switch. The
                        ' first of them that is visible adds all four keys: the supplier key
                        ' first, then contract, priority and coverage.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO
                            If (SwClausolaFornitoreSupporto) Then
                                SwClausolaFornitoreSupporto = False

                                StringaQuerySQL_internal &= ", Hardware.SIDFornitoreSupporto"

                                StringaQuerySQL_internal &= ", Hardware.SIDContratto"
                                StringaQuerySQL_internal &= ", Hardware.SIDPriorità"
                                StringaQuerySQL_internal &= ", Hardware.SIDCopertura"
                            End If

                        ' This column has no switch of its own. It appends its key each time its
                        ' index is met.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO
                            StringaQuerySQL_internal &= ", Hardware.SIDFornitoreAcquisto"

                        ' The support group and its two type levels are appended as three keys
                        ' together under SwClausolaTipoGruppoFornitore.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO, IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                            If (SwClausolaTipoGruppoFornitore) Then
                                SwClausolaTipoGruppoFornitore = False

                                StringaQuerySQL_internal &= ", Hardware.SIDTipoGruppoSupporto1"
                                StringaQuerySQL_internal &= ", Hardware.SIDTipoGruppoSupporto2"
                                StringaQuerySQL_internal &= ", Hardware.SIDGruppoSupporto"
                            End If

                        Case IndiceColonnaTabellaHardware.NUMERO_BOLLA
                            StringaQuerySQL_internal &= ", Hardware.NumeroBolla"

                        Case IndiceColonnaTabellaHardware.DATA_BOLLA
                            StringaQuerySQL_internal &= ", Hardware.DataBolla"

                        Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA
                            StringaQuerySQL_internal &= ", Hardware.DataDecorrenzaGaranzia"

                        Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI
                            StringaQuerySQL_internal &= ", Hardware.DurataGaranziaMesi"

                        Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA
                            ' The expiry date is not a stored column. It is computed by the
                            ' database function dbo.FNWarrantyExpiration from the organization and
                            ' hardware ids, and is aliased DataScadenzaGaranzia so it can be read
                            ' under that name.
                            StringaQuerySQL_internal &= ", dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia"

                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.DescrizioneHardware"

                        Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                            StringaQuerySQL_internal &= ", Hardware.DataUltimoAggiornamentoAutomatico"

                        Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                            StringaQuerySQL_internal &= ", Hardware.AttivaAggiornamentoAutomatico"

                        Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA
                            StringaQuerySQL_internal &= ", Hardware.AttivaAssistenza"

                        Case IndiceColonnaTabellaHardware.NOME_NETBIOS
                            StringaQuerySQL_internal &= ", Hardware.NomeNetBIOS"

                        Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN
                            StringaQuerySQL_internal &= ", Hardware.DataUltimaLogin"

                        Case IndiceColonnaTabellaHardware.LOGIN_UTENTE
                            StringaQuerySQL_internal &= ", Hardware.LoginUtente"

                        Case IndiceColonnaTabellaHardware.NOME_UTENTE
                            StringaQuerySQL_internal &= ", Hardware.NomeUtente"

                        Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP
                            StringaQuerySQL_internal &= ", Hardware.DominioWorkgroup"

                        Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO
                            StringaQuerySQL_internal &= ", Hardware.NomeSistemaOperativo"

                        Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO
                            StringaQuerySQL_internal &= ", Hardware.VersioneSistemaOperativo"

                        Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO
                            StringaQuerySQL_internal &= ", Hardware.ServicePackSistemaOperativo"

                        Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO
                            StringaQuerySQL_internal &= ", Hardware.LinguaSistemaOperativo"

                        Case IndiceColonnaTabellaHardware.RAM
                            StringaQuerySQL_internal &= ", Hardware.RAM"

                        Case IndiceColonnaTabellaHardware.TIPO_CPU
                            StringaQuerySQL_internal &= ", Hardware.TipoCPU"

                        Case IndiceColonnaTabellaHardware.NUMERO_CPU
                            StringaQuerySQL_internal &= ", Hardware.NumeroCPU"

                        Case IndiceColonnaTabellaHardware.VELOCITA_CPU
                            ' The field name contains an accented letter, so the database column
                            ' must be spelled exactly the same way.
                            StringaQuerySQL_internal &= ", Hardware.VelocitàCPU"

                        Case IndiceColonnaTabellaHardware.MATRICOLA
                            StringaQuerySQL_internal &= ", Hardware.Matricola"

                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER
                            StringaQuerySQL_internal &= ", Hardware.SerialNumber"

                        Case IndiceColonnaTabellaHardware.VERSIONE_BIOS
                            StringaQuerySQL_internal &= ", Hardware.VersioneBIOS"

                        Case IndiceColonnaTabellaHardware.DATA_BIOS
                            StringaQuerySQL_internal &= ", Hardware.DataBIOS"

                        Case IndiceColonnaTabellaHardware.PASSWORD_BIOS
                            StringaQuerySQL_internal &= ", Hardware.PasswordBIOS"

                        ' The modification date and the modifying operator's login share a switch.
                        ' Either column brings in both fields. suser_sname turns the stored
                        ' SIDOperatoreModifica into a login name, returned under the alias
                        ' LoginOperatoreModifica.
                        Case IndiceColonnaTabellaHardware.DATA_MODIFICA, IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA
                            If (SwClausolaData) Then
                                SwClausolaData = False

                                StringaQuerySQL_internal &= ", Hardware.DataModifica"
                                StringaQuerySQL_internal &= ", suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica"
                            End If

                        Case IndiceColonnaTabellaHardware.NOTE
                            StringaQuerySQL_internal &= ", Hardware.Note"

                        Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA
                            StringaQuerySQL_internal &= ", Hardware.MatricolaRilevata"

                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO
                            StringaQuerySQL_internal &= ", Hardware.SerialNumberRilevato"

                        Case IndiceColonnaTabellaHardware.UUID
                            StringaQuerySQL_internal &= ", Hardware.UUID"

                        Case IndiceColonnaTabellaHardware.UUID_RILEVATO
                            StringaQuerySQL_internal &= ", Hardware.UUIDRilevato"

                        ' This works like the modification pair. Either creation column adds
                        ' DataCreazione and the creator's login, resolved through suser_sname and
                        ' aliased LoginOperatoreCreazione.
                        Case IndiceColonnaTabellaHardware.DATA_CREAZIONE, IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE
                            If (SwClausolaOperatore) Then
                                SwClausolaOperatore = False

                                StringaQuerySQL_internal &= ", Hardware.DataCreazione"
                                StringaQuerySQL_internal &= ", suser_sname(Hardware.SIDOperatoreCreazione) as LoginOperatoreCreazione"
                            End If

                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA
                            StringaQuerySQL_internal &= ", Hardware.DescrizioneProduttoreRilevata"

                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA
                            StringaQuerySQL_internal &= ", Hardware.DescrizioneModelloRilevata"
                        Case IndiceColonnaTabellaHardware.IMEI
                            StringaQuerySQL_internal &= ", Hardware.IMEI"

                        Case IndiceColonnaTabellaHardware.PUK
                            StringaQuerySQL_internal &= ", Hardware.PUK"

                        Case IndiceColonnaTabellaHardware.MSISDN
                            StringaQuerySQL_internal &= ", Hardware.MSISDN"
                        ' For each of the three flags, the description column selects the
                        ' SIDFlagNHardware key, not text. The matching note column selects the
                        ' note text directly.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.SIDFlag1Hardware"
                        Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.NoteFlag1Hardware"

                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.SIDFlag2Hardware"
                        Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.NoteFlag2Hardware"

                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.SIDFlag3Hardware"
                        Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.NoteFlag3Hardware"
                        ' The two inheritance columns read the stored values as they are.
                        Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE
                            StringaQuerySQL_internal &= ", Hardware.EreditaProprietarioDaPostazione"
                        Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO
                            StringaQuerySQL_internal &= ", Hardware.EreditaCentriCostoDaProprietario"
                        ' The owner's workstation column selects the SIDPostazioneProprietario
                        ' key. This is separate from SIDPostazione, which the location group adds.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                            StringaQuerySQL_internal &= ", Hardware.SIDPostazioneProprietario"
                        Case IndiceColonnaTabellaHardware.NUMERO_CORE
                            StringaQuerySQL_internal &= ", Hardware.NumeroCore"
                        Case IndiceColonnaTabellaHardware.NUMERO_VCPU
                            StringaQuerySQL_internal &= ", Hardware.NumeroVCPU"
                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_2
                            StringaQuerySQL_internal &= ", Hardware.SerialNumber2"
                        Case IndiceColonnaTabellaHardware.IMEI_2
                            StringaQuerySQL_internal &= ", Hardware.IMEI2"
                        Case IndiceColonnaTabellaHardware.PIN
                            StringaQuerySQL_internal &= ", Hardware.PIN"
                    End Select
                End If
            End If
        Next

    End Sub

#End Region

End Class

' Translates object codes from the CodiceOggetto25 enumeration into the matching members of
' CodiceOggetto30 through one public function. The function is a pure lookup. A single Select Case
' compares the incoming value against a fixed list and assigns the member of the other enumeration
' that has the same name, so it keeps no state and needs no order of calls. Codes are grouped into
' blocks for upgrade scripts, tables, views, stored procedures and functions, and each block is
' bracketed by its own A_Prima and Z_Ultima members, which are mapped like the rest. A value with
' no Case shows a message box, and the function then returns the default value of CodiceOggetto30.
Partial Public Class Schema25

#Region "Eventi"

#End Region

#Region "Metodi pubblici"

    ''' <summary>
    ''' Returns the CodiceOggetto30 member whose name matches CodiceLegacy. The match is written out
    ''' by name in each Case, not taken from the underlying number. For example, if Aree were 3 in
    ''' CodiceOggetto25 and 4 in CodiceOggetto30, passing 3 would return the member whose value is
    ''' 4. The two enumerations can therefore be numbered or ordered differently, as long as every
    ''' member keeps its own Case here. The only side effect is the message box on the Case Else
    ''' path.
    ''' </summary>
    Public Function CodiceEquivalenteSchema30(ByVal CodiceLegacy As CodiceOggetto25) As CodiceOggetto30
        ' Holds the result. As a Visual Basic local of an enum type, it starts at the default
        ' value zero. Every listed Case overwrites it, and only the Case Else path leaves it
        ' unchanged.
        Dim CodiceEquivalente As CodiceOggetto30


        ' Select Case evaluates CodiceLegacy once and runs the first Case whose constant equals
        ' it. Each Case names a different member, so the order of the Cases only matters if two
        ' CodiceOggetto25 members share one underlying value. In that case the earlier Case
        ' handles both names, and the later Case never runs.
        Select Case CodiceLegacy
            ' The two upgrade script codes come before any category block. The dashed headers
            ' below are only comments, so placing a Case under one header or another has no effect
            ' on the result.
            Case CodiceOggetto25.ScriptSQLUpgradeIniziale : CodiceEquivalente = CodiceOggetto30.ScriptSQLUpgradeIniziale
            Case CodiceOggetto25.ScriptSQLUpgradeFinale : CodiceEquivalente = CodiceOggetto30.ScriptSQLUpgradeFinale


                '----- TABELLE (DATABASE)


            Case CodiceOggetto25.A_PrimaTabella : CodiceEquivalente = CodiceOggetto30.A_PrimaTabella

            ' Table codes run in alphabetical order between A_PrimaTabella and Z_UltimaTabella.
            ' Select Case does not rely on that order, so a new table member can go anywhere
            ' inside the Select as long as it gets its own Case. A member with no Case reaches
            ' Case Else.
            Case CodiceOggetto25.AggiornamentoConnettori : CodiceEquivalente = CodiceOggetto30.AggiornamentoConnettori
            Case CodiceOggetto25.AggiornamentoLog : CodiceEquivalente = CodiceOggetto30.AggiornamentoLog
            Case CodiceOggetto25.Aree : CodiceEquivalente = CodiceOggetto30.Aree
            Case CodiceOggetto25.Buildings : CodiceEquivalente = CodiceOggetto30.Buildings
            ' The cost centre tables come in three levels: CentriCosto, CentriSubCosto and
            ' CentriSubSubCosto. The stored procedure block has a matching CreaOModifica and
            ' Elimina pair for each of Costo, SubCosto and SubSubCosto.
            Case CodiceOggetto25.CentriCosto : CodiceEquivalente = CodiceOggetto30.CentriCosto
            Case CodiceOggetto25.CentriSubCosto : CodiceEquivalente = CodiceOggetto30.CentriSubCosto
            Case CodiceOggetto25.CentriSubSubCosto : CodiceEquivalente = CodiceOggetto30.CentriSubSubCosto
            Case CodiceOggetto25.Configurazione : CodiceEquivalente = CodiceOggetto30.Configurazione
            Case CodiceOggetto25.Contratti : CodiceEquivalente = CodiceOggetto30.Contratti
            ' DatiGrafico exists as a table name for contracts, for support groups and on its own.
            ' These are three separate members in both enumerations, and each needs its own Case.
            Case CodiceOggetto25.ContrattiDatiGrafico : CodiceEquivalente = CodiceOggetto30.ContrattiDatiGrafico
            Case CodiceOggetto25.ContrattiTipiCopertura : CodiceEquivalente = CodiceOggetto30.ContrattiTipiCopertura
            Case CodiceOggetto25.ContrattiTipiCoperturaPeriodi : CodiceEquivalente = CodiceOggetto30.ContrattiTipiCoperturaPeriodi
            Case CodiceOggetto25.ContrattiTipiPriorità : CodiceEquivalente = CodiceOggetto30.ContrattiTipiPriorità
            Case CodiceOggetto25.DatiGrafico : CodiceEquivalente = CodiceOggetto30.DatiGrafico
            Case CodiceOggetto25.Fornitori : CodiceEquivalente = CodiceOggetto30.Fornitori
            Case CodiceOggetto25.GruppiSupporto : CodiceEquivalente = CodiceOggetto30.GruppiSupporto
            Case CodiceOggetto25.GruppiSupportoDatiGrafico : CodiceEquivalente = CodiceOggetto30.GruppiSupportoDatiGrafico
            Case CodiceOggetto25.GruppiSupportoOperatori : CodiceEquivalente = CodiceOggetto30.GruppiSupportoOperatori
            ' Hardware has four child table codes, for hardware components, software components,
            ' documents and driver classes. Each maps one to one, like every other table.
            Case CodiceOggetto25.Hardware : CodiceEquivalente = CodiceOggetto30.Hardware
            Case CodiceOggetto25.HardwareComponentiHardware : CodiceEquivalente = CodiceOggetto30.HardwareComponentiHardware
            Case CodiceOggetto25.HardwareComponentiSoftware : CodiceEquivalente = CodiceOggetto30.HardwareComponentiSoftware
            Case CodiceOggetto25.HardwareDocumenti : CodiceEquivalente = CodiceOggetto30.HardwareDocumenti
            Case CodiceOggetto25.HardwareDriverClasses : CodiceEquivalente = CodiceOggetto30.HardwareDriverClasses
            Case CodiceOggetto25.ModelliHardware : CodiceEquivalente = CodiceOggetto30.ModelliHardware
            Case CodiceOggetto25.ModelliHardwareDocumenti : CodiceEquivalente = CodiceOggetto30.ModelliHardwareDocumenti
            Case CodiceOggetto25.ModuliStampa : CodiceEquivalente = CodiceOggetto30.ModuliStampa
            Case CodiceOggetto25.ModuliStampaPagine : CodiceEquivalente = CodiceOggetto30.ModuliStampaPagine
            Case CodiceOggetto25.ModuliStampaPagineElementi : CodiceEquivalente = CodiceOggetto30.ModuliStampaPagineElementi
            Case CodiceOggetto25.Organizzazioni : CodiceEquivalente = CodiceOggetto30.Organizzazioni
            Case CodiceOggetto25.Piani : CodiceEquivalente = CodiceOggetto30.Piani
            Case CodiceOggetto25.Postazioni : CodiceEquivalente = CodiceOggetto30.Postazioni
            Case CodiceOggetto25.ProduttoriHardware : CodiceEquivalente = CodiceOggetto30.ProduttoriHardware
            ' The QueryRentador tables come in six pairs of a base code and a Componenti code, for
            ' MacroOrganizzazioni, QGFlag1 to QGFlag3, Regioni and Tecnici, which makes 12 Cases.
            ' The stored procedure Cases further down use Flag1 to Flag3 without QG. Those are
            ' separate members, and the two sets cannot stand in for each other.
            Case CodiceOggetto25.QueryRentadorMacroOrganizzazioni : CodiceEquivalente = CodiceOggetto30.QueryRentadorMacroOrganizzazioni
            Case CodiceOggetto25.QueryRentadorMacroOrganizzazioniComponenti : CodiceEquivalente = CodiceOggetto30.QueryRentadorMacroOrganizzazioniComponenti
            Case CodiceOggetto25.QueryRentadorQGFlag1 : CodiceEquivalente = CodiceOggetto30.QueryRentadorQGFlag1
            Case CodiceOggetto25.QueryRentadorQGFlag1Componenti : CodiceEquivalente = CodiceOggetto30.QueryRentadorQGFlag1Componenti
            Case CodiceOggetto25.QueryRentadorQGFlag2 : CodiceEquivalente = CodiceOggetto30.QueryRentadorQGFlag2
            Case CodiceOggetto25.QueryRentadorQGFlag2Componenti : CodiceEquivalente = CodiceOggetto30.QueryRentadorQGFlag2Componenti
            Case CodiceOggetto25.QueryRentadorQGFlag3 : CodiceEquivalente = CodiceOggetto30.QueryRentadorQGFlag3
            Case CodiceOggetto25.QueryRentadorQGFlag3Componenti : CodiceEquivalente = CodiceOggetto30.QueryRentadorQGFlag3Componenti
            Case CodiceOggetto25.QueryRentadorRegioni : CodiceEquivalente = CodiceOggetto30.QueryRentadorRegioni
            Case CodiceOggetto25.QueryRentadorRegioniComponenti : CodiceEquivalente = CodiceOggetto30.QueryRentadorRegioniComponenti
            Case CodiceOggetto25.QueryRentadorTecnici : CodiceEquivalente = CodiceOggetto30.QueryRentadorTecnici
            Case CodiceOggetto25.QueryRentadorTecniciComponenti : CodiceEquivalente = CodiceOggetto30.QueryRentadorTecniciComponenti
            Case CodiceOggetto25.Rooms : CodiceEquivalente = CodiceOggetto30.Rooms
            Case CodiceOggetto25.ServiziAccessori : CodiceEquivalente = CodiceOggetto30.ServiziAccessori
            Case CodiceOggetto25.Siti : CodiceEquivalente = CodiceOggetto30.Siti
            ' The StoricoChiamate table has two child codes, Documenti and ServiziAccessori.
            ' StoricoTrasferimenti is a separate code placed after them alphabetically.
            Case CodiceOggetto25.StoricoChiamate : CodiceEquivalente = CodiceOggetto30.StoricoChiamate
            Case CodiceOggetto25.StoricoChiamateDocumenti : CodiceEquivalente = CodiceOggetto30.StoricoChiamateDocumenti
            Case CodiceOggetto25.StoricoChiamateServiziAccessori : CodiceEquivalente = CodiceOggetto30.StoricoChiamateServiziAccessori
            Case CodiceOggetto25.StoricoTrasferimenti : CodiceEquivalente = CodiceOggetto30.StoricoTrasferimenti
            ' Three numbered flag type tables, TipiFlag1 to TipiFlag3. The Flag1 to Flag3
            ' CreaOModifica and Elimina Cases in the stored procedure block follow the same
            ' numbering.
            Case CodiceOggetto25.TipiFlag1 : CodiceEquivalente = CodiceOggetto30.TipiFlag1
            Case CodiceOggetto25.TipiFlag2 : CodiceEquivalente = CodiceOggetto30.TipiFlag2
            Case CodiceOggetto25.TipiFlag3 : CodiceEquivalente = CodiceOggetto30.TipiFlag3
            Case CodiceOggetto25.TipiGuasto : CodiceEquivalente = CodiceOggetto30.TipiGuasto
            Case CodiceOggetto25.TipiHardware : CodiceEquivalente = CodiceOggetto30.TipiHardware
            Case CodiceOggetto25.TipiRiparazione : CodiceEquivalente = CodiceOggetto30.TipiRiparazione
            Case CodiceOggetto25.TipiSospensione : CodiceEquivalente = CodiceOggetto30.TipiSospensione

            ' Z_UltimaTabella closes the table block. It is mapped like an ordinary table, so
            ' passing the marker returns its counterpart instead of reaching Case Else. The same
            ' applies to all eight A_Prima and Z_Ultima markers in this Select.
            Case CodiceOggetto25.Z_UltimaTabella : CodiceEquivalente = CodiceOggetto30.Z_UltimaTabella


                '----- VIEW (DATABASE)


            Case CodiceOggetto25.A_PrimaView : CodiceEquivalente = CodiceOggetto30.A_PrimaView

            ' The view block holds five codes: three built on StoricoChiamate and two built on
            ' GruppiSupportoOperatori. The blank line between them only separates the two sets
            ' visually.
            Case CodiceOggetto25.VWStoricoChiamateAssegnateAMe : CodiceEquivalente = CodiceOggetto30.VWStoricoChiamateAssegnateAMe
            Case CodiceOggetto25.VWStoricoChiamateNonAssegnateEAssegnateAMe : CodiceEquivalente = CodiceOggetto30.VWStoricoChiamateNonAssegnateEAssegnateAMe
            Case CodiceOggetto25.VWStoricoChiamateChiuse : CodiceEquivalente = CodiceOggetto30.VWStoricoChiamateChiuse

            Case CodiceOggetto25.VWGruppiSupportoOperatori : CodiceEquivalente = CodiceOggetto30.VWGruppiSupportoOperatori
            Case CodiceOggetto25.VWGruppiSupportoOperatoriSoloIo : CodiceEquivalente = CodiceOggetto30.VWGruppiSupportoOperatoriSoloIo

            Case CodiceOggetto25.Z_UltimaView : CodiceEquivalente = CodiceOggetto30.Z_UltimaView


                '----- STORED PROCEDURE


            Case CodiceOggetto25.A_PrimaStoredProcedure : CodiceEquivalente = CodiceOggetto30.A_PrimaStoredProcedure

            ' The stored procedure block lists the LX codes 000 to 009 except 006, which gives
            ' nine Cases. LX006 is in the function block instead. The result depends only on the
            ' member name, so the block a Case sits in does not change what it returns.
            Case CodiceOggetto25.LX000 : CodiceEquivalente = CodiceOggetto30.LX000
            Case CodiceOggetto25.LX001 : CodiceEquivalente = CodiceOggetto30.LX001
            Case CodiceOggetto25.LX002 : CodiceEquivalente = CodiceOggetto30.LX002
            Case CodiceOggetto25.LX003 : CodiceEquivalente = CodiceOggetto30.LX003
            Case CodiceOggetto25.LX004 : CodiceEquivalente = CodiceOggetto30.LX004
            Case CodiceOggetto25.LX005 : CodiceEquivalente = CodiceOggetto30.LX005
            Case CodiceOggetto25.LX007 : CodiceEquivalente = CodiceOggetto30.LX007
            Case CodiceOggetto25.LX008 : CodiceEquivalente = CodiceOggetto30.LX008
            Case CodiceOggetto25.LX009 : CodiceEquivalente = CodiceOggetto30.LX009

            ' Most stored procedure codes come as a CreaOModifica and Elimina pair for one entity,
            ' and each half needs its own Case. If a new entity is added to CodiceOggetto25 with
            ' only one half mapped, the other half falls through to Case Else.
            Case CodiceOggetto25.SPOrganizzazioneCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPOrganizzazioneCreaOModifica
            Case CodiceOggetto25.SPOrganizzazioneElimina : CodiceEquivalente = CodiceOggetto30.SPOrganizzazioneElimina
            Case CodiceOggetto25.SPAreaCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPAreaCreaOModifica
            Case CodiceOggetto25.SPAreaElimina : CodiceEquivalente = CodiceOggetto30.SPAreaElimina
            Case CodiceOggetto25.SPSitoCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPSitoCreaOModifica
            Case CodiceOggetto25.SPSitoElimina : CodiceEquivalente = CodiceOggetto30.SPSitoElimina
            Case CodiceOggetto25.SPBuildingCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPBuildingCreaOModifica
            Case CodiceOggetto25.SPBuildingElimina : CodiceEquivalente = CodiceOggetto30.SPBuildingElimina
            Case CodiceOggetto25.SPPianoCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPPianoCreaOModifica
            Case CodiceOggetto25.SPPianoElimina : CodiceEquivalente = CodiceOggetto30.SPPianoElimina
            Case CodiceOggetto25.SPRoomCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPRoomCreaOModifica
            Case CodiceOggetto25.SPRoomElimina : CodiceEquivalente = CodiceOggetto30.SPRoomElimina
            Case CodiceOggetto25.SPPostazioneCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPPostazioneCreaOModifica
            Case CodiceOggetto25.SPPostazioneElimina : CodiceEquivalente = CodiceOggetto30.SPPostazioneElimina
            ' Postazione has a third code, SPPostazioneSposta, and Hardware has SPHardwareSposta a
            ' few Cases below. No other entity in this Select has a Sposta code.
            Case CodiceOggetto25.SPPostazioneSposta : CodiceEquivalente = CodiceOggetto30.SPPostazioneSposta
            Case CodiceOggetto25.SPHardwareCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPHardwareCreaOModifica
            Case CodiceOggetto25.SPHardwareElimina : CodiceEquivalente = CodiceOggetto30.SPHardwareElimina
            Case CodiceOggetto25.SPHardwareSposta : CodiceEquivalente = CodiceOggetto30.SPHardwareSposta
            Case CodiceOggetto25.SPTipoHardwareCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPTipoHardwareCreaOModifica
            Case CodiceOggetto25.SPTipoHardwareElimina : CodiceEquivalente = CodiceOggetto30.SPTipoHardwareElimina
            Case CodiceOggetto25.SPProduttoreHardwareCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPProduttoreHardwareCreaOModifica
            Case CodiceOggetto25.SPProduttoreHardwareElimina : CodiceEquivalente = CodiceOggetto30.SPProduttoreHardwareElimina
            Case CodiceOggetto25.SPModelloHardwareCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPModelloHardwareCreaOModifica
            Case CodiceOggetto25.SPModelloHardwareElimina : CodiceEquivalente = CodiceOggetto30.SPModelloHardwareElimina
            Case CodiceOggetto25.SPFornitoreCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPFornitoreCreaOModifica
            Case CodiceOggetto25.SPFornitoreElimina : CodiceEquivalente = CodiceOggetto30.SPFornitoreElimina
            Case CodiceOggetto25.SPCostoCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPCostoCreaOModifica
            Case CodiceOggetto25.SPCostoElimina : CodiceEquivalente = CodiceOggetto30.SPCostoElimina
            Case CodiceOggetto25.SPSubCostoCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPSubCostoCreaOModifica
            Case CodiceOggetto25.SPSubCostoElimina : CodiceEquivalente = CodiceOggetto30.SPSubCostoElimina
            Case CodiceOggetto25.SPSubSubCostoCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPSubSubCostoCreaOModifica
            Case CodiceOggetto25.SPSubSubCostoElimina : CodiceEquivalente = CodiceOggetto30.SPSubSubCostoElimina
            ' Hardware and software components pair AggiuntaManuale with Elimina instead of
            ' CreaOModifica. The prefixed groups further down use ComponenteHardwareAggiungi and
            ' ComponenteSoftwareAggiungi, which are different members with their own Cases.
            Case CodiceOggetto25.SPHardwareComponenteHardwareAggiuntaManuale : CodiceEquivalente = CodiceOggetto30.SPHardwareComponenteHardwareAggiuntaManuale
            Case CodiceOggetto25.SPHardwareComponenteHardwareElimina : CodiceEquivalente = CodiceOggetto30.SPHardwareComponenteHardwareElimina
            Case CodiceOggetto25.SPHardwareComponenteSoftwareAggiuntaManuale : CodiceEquivalente = CodiceOggetto30.SPHardwareComponenteSoftwareAggiuntaManuale
            Case CodiceOggetto25.SPHardwareComponenteSoftwareElimina : CodiceEquivalente = CodiceOggetto30.SPHardwareComponenteSoftwareElimina
            ' Organizzazione codes are not contiguous. Besides CreaOModifica and Elimina near the
            ' top of this block, there are the Blocca, EliminaBlocco, Sospendi,
            ' EliminaSospensione, AttivaDisattivaAssistenza and AnnoRiferimento codes here, and
            ' SPOrganizzazioneModuloStampaModifica after the print form codes. Each one is mapped
            ' separately.
            Case CodiceOggetto25.SPOrganizzazioneBlocca : CodiceEquivalente = CodiceOggetto30.SPOrganizzazioneBlocca
            Case CodiceOggetto25.SPOrganizzazioneEliminaBlocco : CodiceEquivalente = CodiceOggetto30.SPOrganizzazioneEliminaBlocco
            Case CodiceOggetto25.SPOrganizzazioneSospendi : CodiceEquivalente = CodiceOggetto30.SPOrganizzazioneSospendi
            Case CodiceOggetto25.SPOrganizzazioneEliminaSospensione : CodiceEquivalente = CodiceOggetto30.SPOrganizzazioneEliminaSospensione
            Case CodiceOggetto25.SPHardwareDriverClassCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPHardwareDriverClassCreaOModifica
            Case CodiceOggetto25.SPHardwareDriverClassElimina : CodiceEquivalente = CodiceOggetto30.SPHardwareDriverClassElimina
            Case CodiceOggetto25.SPOrganizzazioneAttivaDisattivaAssistenza : CodiceEquivalente = CodiceOggetto30.SPOrganizzazioneAttivaDisattivaAssistenza
            Case CodiceOggetto25.SPOrganizzazioneModificaAnnoRiferimentoManuale : CodiceEquivalente = CodiceOggetto30.SPOrganizzazioneModificaAnnoRiferimentoManuale
            Case CodiceOggetto25.SPOrganizzazioneModificaAutomatismoAnnoRiferimento : CodiceEquivalente = CodiceOggetto30.SPOrganizzazioneModificaAutomatismoAnnoRiferimento
            ' The two SPReplicaOrganizzazione codes, CambiaStatus and CambiaCallServer, stand
            ' alone and have no Elimina partner.
            Case CodiceOggetto25.SPReplicaOrganizzazioneCambiaStatus : CodiceEquivalente = CodiceOggetto30.SPReplicaOrganizzazioneCambiaStatus
            Case CodiceOggetto25.SPReplicaOrganizzazioneCambiaCallServer : CodiceEquivalente = CodiceOggetto30.SPReplicaOrganizzazioneCambiaCallServer
            Case CodiceOggetto25.SPContrattoCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPContrattoCreaOModifica
            Case CodiceOggetto25.SPContrattoElimina : CodiceEquivalente = CodiceOggetto30.SPContrattoElimina
            Case CodiceOggetto25.SPPrioritàCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPPrioritàCreaOModifica
            Case CodiceOggetto25.SPPrioritàElimina : CodiceEquivalente = CodiceOggetto30.SPPrioritàElimina
            Case CodiceOggetto25.SPCoperturaCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPCoperturaCreaOModifica
            Case CodiceOggetto25.SPCoperturaElimina : CodiceEquivalente = CodiceOggetto30.SPCoperturaElimina
            Case CodiceOggetto25.SPPeriodoDiCoperturaCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPPeriodoDiCoperturaCreaOModifica
            Case CodiceOggetto25.SPPeriodoDiCoperturaElimina : CodiceEquivalente = CodiceOggetto30.SPPeriodoDiCoperturaElimina
            Case CodiceOggetto25.SPGruppoSupportoCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPGruppoSupportoCreaOModifica
            Case CodiceOggetto25.SPGruppoSupportoElimina : CodiceEquivalente = CodiceOggetto30.SPGruppoSupportoElimina
            ' The NT codes do not follow the CreaOModifica and Elimina pattern. The group has only
            ' an Elenca code, while the user has Aggiungi, Elenca and Rimuovi.
            Case CodiceOggetto25.SPGruppoNTElenca : CodiceEquivalente = CodiceOggetto30.SPGruppoNTElenca
            Case CodiceOggetto25.SPUtenteNTAggiungi : CodiceEquivalente = CodiceOggetto30.SPUtenteNTAggiungi
            Case CodiceOggetto25.SPUtenteNTElenca : CodiceEquivalente = CodiceOggetto30.SPUtenteNTElenca
            Case CodiceOggetto25.SPUtenteNTRimuovi : CodiceEquivalente = CodiceOggetto30.SPUtenteNTRimuovi
            Case CodiceOggetto25.SPOperatoreCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPOperatoreCreaOModifica
            Case CodiceOggetto25.SPOperatoreElimina : CodiceEquivalente = CodiceOggetto30.SPOperatoreElimina
            ' Connettore has four codes: EliminaLog, ModificaPorta, Aggiungi and Elimina. Each
            ' maps to its namesake in CodiceOggetto30.
            Case CodiceOggetto25.SPConnettoreEliminaLog : CodiceEquivalente = CodiceOggetto30.SPConnettoreEliminaLog
            Case CodiceOggetto25.SPConnettoreModificaPorta : CodiceEquivalente = CodiceOggetto30.SPConnettoreModificaPorta
            Case CodiceOggetto25.SPConnettoreAggiungi : CodiceEquivalente = CodiceOggetto30.SPConnettoreAggiungi
            Case CodiceOggetto25.SPConnettoreElimina : CodiceEquivalente = CodiceOggetto30.SPConnettoreElimina
            ' The same five procedures repeat for the LanleRixCon, BrariDex, LanleRixMac and
            ' DormeNix prefixes: remove components, create or modify hardware, add a hardware
            ' component, add a software component, and add a log line. A new prefix group needs
            ' all five Cases.
            Case CodiceOggetto25.SPLanleRixConComponentiHardwareSoftwareElimina : CodiceEquivalente = CodiceOggetto30.SPLanleRixConComponentiHardwareSoftwareElimina
            Case CodiceOggetto25.SPLanleRixConHardwareCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPLanleRixConHardwareCreaOModifica
            Case CodiceOggetto25.SPLanleRixConComponenteHardwareAggiungi : CodiceEquivalente = CodiceOggetto30.SPLanleRixConComponenteHardwareAggiungi
            Case CodiceOggetto25.SPLanleRixConComponenteSoftwareAggiungi : CodiceEquivalente = CodiceOggetto30.SPLanleRixConComponenteSoftwareAggiungi
            Case CodiceOggetto25.SPLanleRixConLogAggiungiLinea : CodiceEquivalente = CodiceOggetto30.SPLanleRixConLogAggiungiLinea
            Case CodiceOggetto25.SPBrariDexComponentiHardwareSoftwareElimina : CodiceEquivalente = CodiceOggetto30.SPBrariDexComponentiHardwareSoftwareElimina
            Case CodiceOggetto25.SPBrariDexHardwareCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPBrariDexHardwareCreaOModifica
            Case CodiceOggetto25.SPBrariDexComponenteHardwareAggiungi : CodiceEquivalente = CodiceOggetto30.SPBrariDexComponenteHardwareAggiungi
            Case CodiceOggetto25.SPBrariDexComponenteSoftwareAggiungi : CodiceEquivalente = CodiceOggetto30.SPBrariDexComponenteSoftwareAggiungi
            Case CodiceOggetto25.SPBrariDexLogAggiungiLinea : CodiceEquivalente = CodiceOggetto30.SPBrariDexLogAggiungiLinea
            Case CodiceOggetto25.SPLanleRixMacComponentiHardwareSoftwareElimina : CodiceEquivalente = CodiceOggetto30.SPLanleRixMacComponentiHardwareSoftwareElimina
            Case CodiceOggetto25.SPLanleRixMacHardwareCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPLanleRixMacHardwareCreaOModifica
            Case CodiceOggetto25.SPLanleRixMacComponenteHardwareAggiungi : CodiceEquivalente = CodiceOggetto30.SPLanleRixMacComponenteHardwareAggiungi
            Case CodiceOggetto25.SPLanleRixMacComponenteSoftwareAggiungi : CodiceEquivalente = CodiceOggetto30.SPLanleRixMacComponenteSoftwareAggiungi
            Case CodiceOggetto25.SPLanleRixMacLogAggiungiLinea : CodiceEquivalente = CodiceOggetto30.SPLanleRixMacLogAggiungiLinea
            Case CodiceOggetto25.SPDormeNixComponentiHardwareSoftwareElimina : CodiceEquivalente = CodiceOggetto30.SPDormeNixComponentiHardwareSoftwareElimina
            Case CodiceOggetto25.SPDormeNixHardwareCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPDormeNixHardwareCreaOModifica
            Case CodiceOggetto25.SPDormeNixComponenteHardwareAggiungi : CodiceEquivalente = CodiceOggetto30.SPDormeNixComponenteHardwareAggiungi
            Case CodiceOggetto25.SPDormeNixComponenteSoftwareAggiungi : CodiceEquivalente = CodiceOggetto30.SPDormeNixComponenteSoftwareAggiungi
            Case CodiceOggetto25.SPDormeNixLogAggiungiLinea : CodiceEquivalente = CodiceOggetto30.SPDormeNixLogAggiungiLinea
            ' Guasto goes back to the plain CreaOModifica and Elimina pair after the prefixed
            ' groups.
            Case CodiceOggetto25.SPGuastoCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPGuastoCreaOModifica
            Case CodiceOggetto25.SPGuastoElimina : CodiceEquivalente = CodiceOggetto30.SPGuastoElimina
            ' Chiamata has seven codes. Three actions, Modifica, Sospendi and Chiudi, each have a
            ' Propria variant, and every variant is a separate member that needs its own Case.
            Case CodiceOggetto25.SPChiamataCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPChiamataCreaOModifica
            Case CodiceOggetto25.SPChiamataModificaPropria : CodiceEquivalente = CodiceOggetto30.SPChiamataModificaPropria
            Case CodiceOggetto25.SPChiamataAssegna : CodiceEquivalente = CodiceOggetto30.SPChiamataAssegna
            Case CodiceOggetto25.SPChiamataSospendi : CodiceEquivalente = CodiceOggetto30.SPChiamataSospendi
            Case CodiceOggetto25.SPChiamataSospendiPropria : CodiceEquivalente = CodiceOggetto30.SPChiamataSospendiPropria
            Case CodiceOggetto25.SPChiamataChiudi : CodiceEquivalente = CodiceOggetto30.SPChiamataChiudi
            Case CodiceOggetto25.SPChiamataChiudiPropria : CodiceEquivalente = CodiceOggetto30.SPChiamataChiudiPropria
            ' Flag1, Flag2 and Flag3 each have a CreaOModifica and Elimina pair, which gives six
            ' Cases in numeric order.
            Case CodiceOggetto25.SPFlag1CreaOModifica : CodiceEquivalente = CodiceOggetto30.SPFlag1CreaOModifica
            Case CodiceOggetto25.SPFlag1Elimina : CodiceEquivalente = CodiceOggetto30.SPFlag1Elimina
            Case CodiceOggetto25.SPFlag2CreaOModifica : CodiceEquivalente = CodiceOggetto30.SPFlag2CreaOModifica
            Case CodiceOggetto25.SPFlag2Elimina : CodiceEquivalente = CodiceOggetto30.SPFlag2Elimina
            Case CodiceOggetto25.SPFlag3CreaOModifica : CodiceEquivalente = CodiceOggetto30.SPFlag3CreaOModifica
            Case CodiceOggetto25.SPFlag3Elimina : CodiceEquivalente = CodiceOggetto30.SPFlag3Elimina
            ' ServizioAccessorio has four codes. It has the usual CreaOModifica and Elimina pair,
            ' plus Aggiungi and Rimuovi.
            Case CodiceOggetto25.SPServizioAccessorioCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPServizioAccessorioCreaOModifica
            Case CodiceOggetto25.SPServizioAccessorioElimina : CodiceEquivalente = CodiceOggetto30.SPServizioAccessorioElimina
            Case CodiceOggetto25.SPServizioAccessorioAggiungi : CodiceEquivalente = CodiceOggetto30.SPServizioAccessorioAggiungi
            Case CodiceOggetto25.SPServizioAccessorioRimuovi : CodiceEquivalente = CodiceOggetto30.SPServizioAccessorioRimuovi
            Case CodiceOggetto25.SPSospensioneCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPSospensioneCreaOModifica
            Case CodiceOggetto25.SPSospensioneElimina : CodiceEquivalente = CodiceOggetto30.SPSospensioneElimina
            Case CodiceOggetto25.SPRiparazioneCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPRiparazioneCreaOModifica
            Case CodiceOggetto25.SPRiparazioneElimina : CodiceEquivalente = CodiceOggetto30.SPRiparazioneElimina
            ' Documento codes cover three owners: ModelloHardware, Hardware and Chiamata. Each
            ' owner has CreaOModifica, Elimina and ModificaNome, which gives nine Cases in the
            ' same order for each owner.
            Case CodiceOggetto25.SPDocumentoModelloHardwareCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPDocumentoModelloHardwareCreaOModifica
            Case CodiceOggetto25.SPDocumentoModelloHardwareElimina : CodiceEquivalente = CodiceOggetto30.SPDocumentoModelloHardwareElimina
            Case CodiceOggetto25.SPDocumentoModelloHardwareModificaNome : CodiceEquivalente = CodiceOggetto30.SPDocumentoModelloHardwareModificaNome
            Case CodiceOggetto25.SPDocumentoHardwareCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPDocumentoHardwareCreaOModifica
            Case CodiceOggetto25.SPDocumentoHardwareElimina : CodiceEquivalente = CodiceOggetto30.SPDocumentoHardwareElimina
            Case CodiceOggetto25.SPDocumentoHardwareModificaNome : CodiceEquivalente = CodiceOggetto30.SPDocumentoHardwareModificaNome
            Case CodiceOggetto25.SPDocumentoChiamataCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPDocumentoChiamataCreaOModifica
            Case CodiceOggetto25.SPDocumentoChiamataElimina : CodiceEquivalente = CodiceOggetto30.SPDocumentoChiamataElimina
            Case CodiceOggetto25.SPDocumentoChiamataModificaNome : CodiceEquivalente = CodiceOggetto30.SPDocumentoChiamataModificaNome
            ' ModuloStampa has six codes: a pair for the form, a pair for its pages, and
            ' CreaElemento and EliminaElementi for page elements. These follow the ModuliStampa,
            ' ModuliStampaPagine and ModuliStampaPagineElementi table codes.
            Case CodiceOggetto25.SPModuloStampaCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPModuloStampaCreaOModifica
            Case CodiceOggetto25.SPModuloStampaElimina : CodiceEquivalente = CodiceOggetto30.SPModuloStampaElimina
            Case CodiceOggetto25.SPModuloStampaPaginaCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPModuloStampaPaginaCreaOModifica
            Case CodiceOggetto25.SPModuloStampaPaginaElimina : CodiceEquivalente = CodiceOggetto30.SPModuloStampaPaginaElimina
            Case CodiceOggetto25.SPModuloStampaPaginaCreaElemento : CodiceEquivalente = CodiceOggetto30.SPModuloStampaPaginaCreaElemento
            Case CodiceOggetto25.SPModuloStampaPaginaEliminaElementi : CodiceEquivalente = CodiceOggetto30.SPModuloStampaPaginaEliminaElementi
            Case CodiceOggetto25.SPOrganizzazioneModuloStampaModifica : CodiceEquivalente = CodiceOggetto30.SPOrganizzazioneModuloStampaModifica
            ' The QueryRentador procedures come in fours per group: CreaOModifica, Elimina,
            ' ComponenteCreaOModifica and ComponenteElimina. Six groups give 24 Cases, and a new
            ' group needs all four.
            Case CodiceOggetto25.SPQueryRentadorMacroOrganizzazioneCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneCreaOModifica
            Case CodiceOggetto25.SPQueryRentadorMacroOrganizzazioneElimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneElimina
            Case CodiceOggetto25.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica
            Case CodiceOggetto25.SPQueryRentadorMacroOrganizzazioneComponenteElimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneComponenteElimina
            Case CodiceOggetto25.SPQueryRentadorRegioneCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorRegioneCreaOModifica
            Case CodiceOggetto25.SPQueryRentadorRegioneElimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorRegioneElimina
            Case CodiceOggetto25.SPQueryRentadorRegioneComponenteCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorRegioneComponenteCreaOModifica
            Case CodiceOggetto25.SPQueryRentadorRegioneComponenteElimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorRegioneComponenteElimina
            Case CodiceOggetto25.SPQueryRentadorTecnicoCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorTecnicoCreaOModifica
            Case CodiceOggetto25.SPQueryRentadorTecnicoElimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorTecnicoElimina
            Case CodiceOggetto25.SPQueryRentadorTecnicoComponenteCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorTecnicoComponenteCreaOModifica
            Case CodiceOggetto25.SPQueryRentadorTecnicoComponenteElimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorTecnicoComponenteElimina
            Case CodiceOggetto25.SPQueryRentadorFlag1CreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag1CreaOModifica
            Case CodiceOggetto25.SPQueryRentadorFlag1Elimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag1Elimina
            Case CodiceOggetto25.SPQueryRentadorFlag1ComponenteCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag1ComponenteCreaOModifica
            Case CodiceOggetto25.SPQueryRentadorFlag1ComponenteElimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag1ComponenteElimina
            Case CodiceOggetto25.SPQueryRentadorFlag2CreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag2CreaOModifica
            Case CodiceOggetto25.SPQueryRentadorFlag2Elimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag2Elimina
            Case CodiceOggetto25.SPQueryRentadorFlag2ComponenteCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag2ComponenteCreaOModifica
            Case CodiceOggetto25.SPQueryRentadorFlag2ComponenteElimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag2ComponenteElimina
            Case CodiceOggetto25.SPQueryRentadorFlag3CreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag3CreaOModifica
            Case CodiceOggetto25.SPQueryRentadorFlag3Elimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag3Elimina
            Case CodiceOggetto25.SPQueryRentadorFlag3ComponenteCreaOModifica : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag3ComponenteCreaOModifica
            Case CodiceOggetto25.SPQueryRentadorFlag3ComponenteElimina : CodiceEquivalente = CodiceOggetto30.SPQueryRentadorFlag3ComponenteElimina

            ' Z_UltimaStoredProcedure closes the stored procedure block and is mapped like any
            ' procedure.
            Case CodiceOggetto25.Z_UltimaStoredProcedure : CodiceEquivalente = CodiceOggetto30.Z_UltimaStoredProcedure


                '----- FUNCTION


            Case CodiceOggetto25.A_PrimaFunction : CodiceEquivalente = CodiceOggetto30.A_PrimaFunction

            ' The function block holds LX006 and fifteen FN codes, which gives sixteen Cases
            ' between A_PrimaFunction and Z_UltimaFunction.
            Case CodiceOggetto25.LX006 : CodiceEquivalente = CodiceOggetto30.LX006
            Case CodiceOggetto25.FNDateFixLimit : CodiceEquivalente = CodiceOggetto30.FNDateFixLimit
            Case CodiceOggetto25.FNDateOpen : CodiceEquivalente = CodiceOggetto30.FNDateOpen
            Case CodiceOggetto25.FNDateResponseLimit : CodiceEquivalente = CodiceOggetto30.FNDateResponseLimit
            Case CodiceOggetto25.FNFirstDayOfMonth : CodiceEquivalente = CodiceOggetto30.FNFirstDayOfMonth
            ' The three version codes, Major, Minor and ServicePack, are separate members and map
            ' one to one.
            Case CodiceOggetto25.FNMajorVersion : CodiceEquivalente = CodiceOggetto30.FNMajorVersion
            Case CodiceOggetto25.FNMinorVersion : CodiceEquivalente = CodiceOggetto30.FNMinorVersion
            Case CodiceOggetto25.FNServicePackVersion : CodiceEquivalente = CodiceOggetto30.FNServicePackVersion
            Case CodiceOggetto25.FNWarrantyExpiration : CodiceEquivalente = CodiceOggetto30.FNWarrantyExpiration
            Case CodiceOggetto25.FNWeekDay : CodiceEquivalente = CodiceOggetto30.FNWeekDay
            Case CodiceOggetto25.FNWorkingDay : CodiceEquivalente = CodiceOggetto30.FNWorkingDay
            ' The hardware move codes come in pairs, FirstMove and LastMove, and each has an
            ' Operator variant. That makes four distinct members.
            Case CodiceOggetto25.FNHardwareFirstMove : CodiceEquivalente = CodiceOggetto30.FNHardwareFirstMove
            Case CodiceOggetto25.FNHardwareFirstMoveOperator : CodiceEquivalente = CodiceOggetto30.FNHardwareFirstMoveOperator
            Case CodiceOggetto25.FNHardwareLastMove : CodiceEquivalente = CodiceOggetto30.FNHardwareLastMove
            Case CodiceOggetto25.FNHardwareLastMoveOperator : CodiceEquivalente = CodiceOggetto30.FNHardwareLastMoveOperator
            Case CodiceOggetto25.FNOpenTickets : CodiceEquivalente = CodiceOggetto30.FNOpenTickets

            ' After this marker, anything not listed goes to Case Else. That includes a member
            ' added to CodiceOggetto25 without a Case, and a value cast from a number that names
            ' no member at all, which Visual Basic allows for enums.
            Case CodiceOggetto25.Z_UltimaFunction : CodiceEquivalente = CodiceOggetto30.Z_UltimaFunction


                '----- FINE CODICI OGGETTO


            Case Else
                ' MsgBox shows a modal dialog with the Codice_mancante resource text and waits for
                ' the user before the function goes on. No exception is thrown, so execution
                ' continues to the Return with CodiceEquivalente still zero. The text comes only
                ' from the resource, and CodiceLegacy is not part of it.
                MsgBox(My.Resources.Codice_mancante)

        End Select


        ' This is the single exit. Each Case assigns CodiceEquivalente and then reaches this line.
        ' On the Case Else path, the returned value is zero as a CodiceOggetto30, which is a named
        ' member only if that enumeration defines one with that value.
        Return CodiceEquivalente

    End Function

#End Region

#Region "Metodi privati"

#End Region

End Class

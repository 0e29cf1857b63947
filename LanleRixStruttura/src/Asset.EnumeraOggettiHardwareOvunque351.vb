' Builds the pieces of a SQL query that lists hardware records for whichever node is selected in
' the structure tree, and hands them to listeners through the RichiestaQueryHardware351 event. One
' private method reads the selected node's Tag (server, database, platform version, node type and
' the identifiers that node carries). A Select Case on the node type either builds the query
' inline or jumps with GoTo to a labelled section. Every section fills the same set of strings: a
' fixed from-clause, join clauses and a where-clause, plus a caption for the result list and a
' flag passed as flushForzatoBackup. Many sections first ask the user whether items at the
' discharge workstation should be listed. The event receives the strings unassembled, so
' concatenation and execution happen in its handlers.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Eventi "

    ''' <summary>
    ''' Turns the currently selected tree node into one RichiestaQueryHardware351 event. The node
    ''' must be selected and its Tag must expose the members read below, because they are accessed
    ''' late-bound. A node type that matches no Case raises no event and simply reaches the Exit Sub
    ''' after End Select. In the supplier section, cancelling the supplier-type dialog (NESSUNO)
    ''' also ends the method without an event. Every other path raises the event once and then
    ''' leaves through its own Exit Sub.
    ''' </summary>
    Private Sub EnumeraOggettiHardwareOvunque351()
        Dim nomeServer As String = ""
        Dim nomeDatabase As String = ""
        Dim tn As TreeNode
        Dim tipoNodo As New TipoNodoAlberoStruttura
        Dim versionePiattaforma As System.Version

        ' Passed through to the event unchanged. Only the discharge-by-year section and the two
        ' enterprise service group sections set it to True; every other path leaves it False.
        Dim flushForzatoBackup As Boolean = False
        ' Holds the from-clause. It is set once to " from Hardware" and never changed, so every
        ' event carries the same base table.
        Dim depCondition As String = ""
        ' Receives the inner joins. Each fragment begins with a space so that the handler can
        ' write depCondition & joinCondition & whereCondition without inserting separators.
        Dim joinCondition As String = ""
        ' Receives the where-clause, beginning with " where". It stays empty only on the global
        ' path when the user chooses to include discharged items.
        Dim whereCondition As String = ""
        ' Caption for the result list: a localized resource string, usually followed by a space
        ' and the node's display text.
        Dim descTabSIDs As String = ""

        ' One identifier per possible filter. Each section copies from tn.Tag only the identifiers
        ' its where-clause uses, and the rest keep the value New Guid gave them. Guid.ToString
        ' produces the 36-character hyphenated form, which is embedded between single quotes in
        ' the SQL text.
        Dim sidOrganizzaizone As New Guid
        Dim sidPostazione As New Guid
        Dim sidArea As New Guid
        Dim sidSito As New Guid
        Dim sidBuilding As New Guid
        Dim sidPiano As New Guid
        Dim sidRoom As New Guid
        Dim sidItem As New Guid
        Dim sidFornitore As New Guid
        Dim sidGruppoSupporto As New Guid
        Dim sidGruppoDiServizi As New Guid
        Dim sidServizioEnterprise As New Guid
        Dim sidGruppoDiOggetti As New Guid
        Dim sidTipoGruppoSupporto1 As New Guid
        Dim sidTipoGruppoSupporto2 As New Guid
        Dim sidContratto As New Guid
        Dim sidCopertura As New Guid
        Dim sidPriorità As New Guid
        Dim sidTipoHardware As New Guid
        Dim sidProduttoreHardware As New Guid
        Dim sidModelloHardware As New Guid
        Dim sidTipoHardwareAccessorio As New Guid
        Dim sidProduttoreHardwareAccessorio As New Guid
        Dim sidModelloHardwareAccessorio As New Guid
        Dim sidTipoHardwareMaster As New Guid
        Dim sidProduttoreHardwareMaster As New Guid
        Dim sidModelloHardwareMaster As New Guid
        Dim sidCentroCosto As New Guid
        Dim sidCentroSubCosto As New Guid
        Dim sidCentroSubSubCosto As New Guid
        Dim sidFlag1Hardware As New Guid
        Dim sidFlag2Hardware As New Guid
        Dim sidFlag3Hardware As New Guid

        ' The selected node drives everything. If no node is selected, tn is Nothing and the
        ' late-bound Tag accesses below throw before any query is built.
        tn = Albero.SelectedNode
        ' These four values are read once for every node type because every event call passes
        ' them, whatever filters the section adds.
        versionePiattaforma = tn.Tag.VersioneDataBase
        tipoNodo = tn.Tag.TipoNodo
        nomeServer = tn.Tag.NomeServer
        nomeDatabase = tn.Tag.NomeDataBase
        ' Every query reads from Hardware. The joins below refer to Hardware columns and rely on
        ' this table name.
        depCondition = " from Hardware"

        ' Dispatches on the node type. Cases that only need a jump use GoTo into the labelled
        ' sections after the Exit Sub. Seven cases build their query right here. A value with no
        ' matching Case falls out of the Select and reaches the Exit Sub, so no query is
        ' requested.
        Select Case tipoNodo
            ' Supporto1, Backup1, the global node and both server node types all produce the same
            ' organization-independent list.
            Case TipoNodoAlberoStruttura.Supporto1
                GoTo TuttiGliOggettiHardwareGlobale
            Case TipoNodoAlberoStruttura.Backup1
                GoTo TuttiGliOggettiHardwareGlobale
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareGlobale, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                GoTo TuttiGliOggettiHardwareGlobale
            ' Each of the following GoTo targets is a labelled block named after the node type.
            ' Each one reads its own identifiers from the Tag and ends with Exit Sub, so control
            ' never falls from one block into the next.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuOrganizzazioniMultiple
                GoTo TuttiGliOggettiHardwareSuOrganizzazioniMultiple
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuArea
                GoTo TuttiGliOggettiHardwareSuArea
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuSito
                GoTo TuttiGliOggettiHardwareSuSito
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuBuilding
                GoTo TuttiGliOggettiHardwareSuBuilding
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuPiano
                GoTo TuttiGliOggettiHardwareSuPiano
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuRoom
                GoTo TuttiGliOggettiHardwareSuRoom
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuPostazione
                GoTo TuttiGliOggettiHardwareSuPostazione
            Case TipoNodoAlberoStruttura.TuttiGliOggettiGruppiServizioEnterprise
                GoTo TuttiGliOggettiGruppiServizioEnterprise
            Case TipoNodoAlberoStruttura.TuttiGliOggettiGruppiServizioEnterprise_Servizio
                GoTo TuttiGliOggettiGruppiServizioEnterprise_Servizio
            Case TipoNodoAlberoStruttura.TuttiGliOggettiGruppiServizioEnterprise_GruppoOggetti
                GoTo TuttiGliOggettiGruppiServizioEnterprise_GruppoOggetti
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_TipiHardware
                GoTo TuttiGliOggettiHardware_TipiHardware
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_TipiHardware_TipoHardware
                GoTo TuttiGliOggettiHardware_TipiHardware_TipoHardware
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_TipiHardware_TipoHardware_ProduttoreHardware
                GoTo TuttiGliOggettiHardware_TipiHardware_TipoHardware_ProduttoreHardware
            ' The models node is sent to a block that filters the main type, producer and model
            ' columns using the accessory identifiers from the Tag.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_Modelli
                GoTo TuttiGliOggettiHardware_Modelli
            ' The removable-hardware-types node is handled by a block that reads the Master
            ' identifiers from the Tag.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_TipiHardwareRimovibili
                GoTo TuttiGliOggettiHardware_TipiHardwareRimovibili
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_Flag1
                GoTo TuttiGliOggettiHardware_Flag1
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_Flag2
                GoTo TuttiGliOggettiHardware_Flag2
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_Flag3
                GoTo TuttiGliOggettiHardware_Flag3
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_CentroCosto
                GoTo TuttiGliOggettiHardware_CentroCosto
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_CentroCosto_Subcosto
                GoTo TuttiGliOggettiHardware_CentroCosto_Subcosto
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_CentroCosto_SubCosto_SubSubCosto
                GoTo TuttiGliOggettiHardware_CentroCosto_SubCosto_SubSubCosto
            ' The supplier-list node goes to the block that opens the purchase-or-support supplier
            ' choice. That block may end without raising the event.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_Fornitori
                GoTo TuttiGliOggettiHardware_Fornitori
            ' A single supplier node does not go to a supplier-only block. It is routed to the
            ' contract block, which filters on both SIDFornitore and SIDContratto read from the
            ' node's Tag.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_Fornitori_Fornitore
                GoTo TuttiOggettiHardware_SuFornitore_Contratto
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_TipiPriorità_TipoPriorità
                GoTo TuttiGliOggettiHardware_TipiPriorità_TipoPriorità
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_TipiCopertura_TipoCopertura
                GoTo TuttiGliOggettiHardware_TipiCopertura_TipoCopertura
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_TipiGruppoSupporto_Primo_livello
                GoTo TuttiGliOggettiHardware_TipiGruppoSupporto_Primo_livello

            ' Load workstation: the result is restricted to the organization and to the fixed
            ' workstation constant GUID_POSTAZIONE_CARICO. No question about discharged items is
            ' asked, because the workstation filter already fixes where the items are.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuPostazioneCarico
                ' Default della query.
                sidOrganizzaizone = tn.Tag.SIDOrganizzazione

                flushForzatoBackup = False

                ' Every section uses the same two joins. Organizzazioni is matched on the
                ' organization, and Postazioni on the pair (organization, workstation). The
                ' where-clauses can therefore test Postazioni columns such as SIDArea or SIDRoom.
                ' Hardware rows without a matching workstation are dropped by the inner join.
                joinCondition = " inner join Organizzazioni" & _
                                "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                joinCondition &= " inner join Postazioni" & _
                                 "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                 "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The organization filter comes first and starts the clause with " where". The
                ' following fragments start with "and" and depend on it already being present.
                whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
                ' For example, for organization G the clause reads " where
                ' Hardware.SIDOrganizzazione = 'G'   and Postazioni.SIDPostazione = '<load
                ' workstation constant>'".
                whereCondition &= "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"

                ' Uses the same caption resource as an ordinary workstation node, followed by the
                ' node text.
                descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_postazione & " " & tn.Text

                ' The argument order is fixed by the event's signature: version, server, database,
                ' the control's connection timeout, the flag, then the from, join and where
                ' strings and the caption. Every RaiseEvent in this method passes them in this
                ' order.
                RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                                     nomeServer, _
                                                     nomeDatabase, _
                                                     ConnectionTimeOut_internal, _
                                                     flushForzatoBackup, _
                                                     depCondition, _
                                                     joinCondition, _
                                                     whereCondition, _
                                                     descTabSIDs)

            ' Discharge workstation: the same as the load case, but filtered on the constant
            ' GUID_POSTAZIONE_SCARICO_250, which also serves elsewhere as the workstation excluded
            ' when the user declines discharged items.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuPostazioneScarico
                ' Default della query.
                sidOrganizzaizone = tn.Tag.SIDOrganizzazione

                flushForzatoBackup = False

                joinCondition = " inner join Organizzazioni" & _
                                "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                joinCondition &= " inner join Postazioni" & _
                                 "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                 "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
                ' Postazioni.SIDPostazione equals Hardware.SIDPostazione through the join, so this
                ' is equivalent to testing the Hardware column directly.
                whereCondition &= "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_postazione & " " & tn.Text

                RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                                     nomeServer, _
                                                     nomeDatabase, _
                                                     ConnectionTimeOut_internal, _
                                                     flushForzatoBackup, _
                                                     depCondition, _
                                                     joinCondition, _
                                                     whereCondition, _
                                                     descTabSIDs)

            ' Discharge by year: lists items at the discharge workstation whose transfer history
            ' records a move to that workstation, limited to one year taken from the node's text.
            ' The flag passed to the event is True here.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuPostazioneScaricoAnno
                ' Default della query.
                sidOrganizzaizone = tn.Tag.SIDOrganizzazione

                flushForzatoBackup = True

                joinCondition = " inner join Organizzazioni" & _
                                "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                joinCondition &= " inner join Postazioni" & _
                                 "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                 "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' Adds the transfer history as a third inner join on (organization, hardware). An
                ' item with several matching history rows appears once for each of them, because
                ' nothing in these strings removes duplicates.
                joinCondition &= " inner join StoricoTrasferimenti"
                joinCondition &= "   on Hardware.SIDOrganizzazione = StoricoTrasferimenti.SIDOrganizzazione"
                joinCondition &= "   and Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware"

                whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
                whereCondition &= "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ' Only history rows whose destination (SIDPostazioneA) is the discharge
                ' workstation are kept, so items that were never moved there are excluded even if
                ' they sit there now.
                whereCondition &= "   and StoricoTrasferimenti.SIDPostazioneA = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ' Calls the database function dbo.FNHardwareLastMove for each row and compares the
                ' year of its result with the node text. The text is appended without quotes, so
                ' the node's display text has to be a plain year number for the SQL to be valid.
                whereCondition &= "   and year(dbo.FNHardwareLastMove(Hardware.SIDOrganizzazione, Hardware.SIDHardware)) = " & tn.Text

                ' Uses its own caption resource for the year list, followed by the year shown on
                ' the node.
                descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_postazione_scarico_anno & " " & tn.Text

                RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                                     nomeServer, _
                                                     nomeDatabase, _
                                                     ConnectionTimeOut_internal, _
                                                     flushForzatoBackup, _
                                                     depCondition, _
                                                     joinCondition, _
                                                     whereCondition, _
                                                     descTabSIDs)

            ' Entry workstations: the filter is on the room constant GUID_ROOM_INGRESSO, so items
            ' at any workstation whose SIDRoom is that room are listed.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardwareSuPostazioniInIngresso
                ' Default della query.
                sidOrganizzaizone = tn.Tag.SIDOrganizzazione

                flushForzatoBackup = False

                joinCondition = " inner join Organizzazioni" & _
                                "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                joinCondition &= " inner join Postazioni" & _
                                 "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                 "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
                ' Filtering on Postazioni.SIDRoom, not a Hardware column, works only because of
                ' the Postazioni join built above.
                whereCondition &= "   and Postazioni.SIDRoom = '" & FunzioniRentador.GUID_ROOM_INGRESSO.ToString & "'"

                ' The caption has no node text appended, unlike the other sections.
                descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_postazioni_in_ingresso

                RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                                     nomeServer, _
                                                     nomeDatabase, _
                                                     ConnectionTimeOut_internal, _
                                                     flushForzatoBackup, _
                                                     depCondition, _
                                                     joinCondition, _
                                                     whereCondition, _
                                                     descTabSIDs)

            ' Second-level support group type: the filter uses both first- and second-level type
            ' identifiers from the Tag. The user is then asked whether discharged items should be
            ' kept.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_TipiGruppoSupporto_Secondo_livello
                ' Default della query.
                sidOrganizzaizone = tn.Tag.SIDOrganizzazione

                sidTipoGruppoSupporto1 = tn.Tag.SIDTipoGruppoSupporto1

                sidTipoGruppoSupporto2 = tn.Tag.SIDTipoGruppoSupporto2

                flushForzatoBackup = False

                joinCondition = " inner join Organizzazioni" & _
                                "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                joinCondition &= " inner join Postazioni" & _
                                 "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                 "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
                ' Both levels are compared, so the result is limited to items whose first-level
                ' type also matches the parent of the selected node.
                whereCondition &= "   and Hardware.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                whereCondition &= "   and Hardware.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"

                ' Answering No appends an exclusion of the discharge workstation. Answering Yes
                ' leaves the where-clause as it is. The text comparison happens on the
                ' SIDPostazione column of Hardware, so it needs no extra join.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If

                descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & tn.Text

                RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                                     nomeServer, _
                                                     nomeDatabase, _
                                                     ConnectionTimeOut_internal, _
                                                     flushForzatoBackup, _
                                                     depCondition, _
                                                     joinCondition, _
                                                     whereCondition, _
                                                     descTabSIDs)

            ' A specific support group under a first-level type: the filter uses the two type
            ' levels and the group identifier, three equalities after the organization.
            Case TipoNodoAlberoStruttura.TuttiGliOggettiHardware_TipiGruppoSupporto_Primo_livello_TipoGruppoSupporto
                ' Default della query.
                sidOrganizzaizone = tn.Tag.SIDOrganizzazione

                sidTipoGruppoSupporto1 = tn.Tag.SIDTipoGruppoSupporto1

                sidTipoGruppoSupporto2 = tn.Tag.SIDTipoGruppoSupporto2

                sidGruppoSupporto = tn.Tag.SIDGruppoSupporto

                flushForzatoBackup = False

                joinCondition = " inner join Organizzazioni" & _
                                "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                joinCondition &= " inner join Postazioni" & _
                                 "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                                 "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
                ' The second-level condition is written before the first-level one here. In SQL
                ' the AND order does not change the result.
                whereCondition &= "   and Hardware.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"
                whereCondition &= "   and Hardware.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                whereCondition &= "   and Hardware.SIDGruppoSupporto = '" & sidGruppoSupporto.ToString & "'"

                ' Same optional exclusion of discharged items as in the other sections, appended
                ' after the group filter.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If

                descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_supporto & " " & tn.Text

                RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                                     nomeServer, _
                                                     nomeDatabase, _
                                                     ConnectionTimeOut_internal, _
                                                     flushForzatoBackup, _
                                                     depCondition, _
                                                     joinCondition, _
                                                     whereCondition, _
                                                     descTabSIDs)
        End Select

        ' Stops the method after an inline Case or when no Case matched. Without it, control would
        ' fall into the global section below and raise an unfiltered query.
        Exit Sub

' Global list across every organization in the database. No organization identifier is read and no
' organization condition is written.
TuttiGliOggettiHardwareGlobale:
        ' The global section is also reached from Supporto1, Backup1 and both server node types,
        ' and they all share this False flag.
        flushForzatoBackup = False

        ' The joins are still applied, so items whose workstation has no matching Postazioni row
        ' are absent even from the global list.
        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        ' This is the only place where the exclusion starts the clause with " where" and uses =
        ' instead of &=, because whereCondition is still empty here. If the user answers Yes,
        ' whereCondition stays empty and the query has no where-clause at all.
        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition = " where Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        ' The global caption is used alone, without node text.
        descTabSIDs = My.Resources.Elenco_oggetti_hardware_globale

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' One organization within a multi-organization tree: only the organization filter, plus the
' optional exclusion of discharged items.
TuttiGliOggettiHardwareSuOrganizzazioniMultiple:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        ' With organization G and the answer No, the clause becomes " where
        ' Hardware.SIDOrganizzazione = 'G' and Hardware.SIDPostazione <> '<discharge constant>'".
        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_organizzazione & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Area, site, building, floor, room and workstation follow the same pattern. Each reads one
' location identifier from the Tag and compares it with the matching Postazioni column. None of
' these six sections asks about discharged items, so those items are listed whenever their
' workstation matches.
TuttiGliOggettiHardwareSuArea:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        ' The area identifier sits on the node's Tag next to the organization. Both are needed
        ' because every where-clause starts from the organization.
        sidArea = tn.Tag.SIDArea

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' SIDArea is a Postazioni column, so this filter depends on the Postazioni join above.
        whereCondition &= "   and Postazioni.SIDArea = '" & sidArea.ToString & "'"

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_area & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Site: the same as area, but the comparison is on Postazioni.SIDSito.
TuttiGliOggettiHardwareSuSito:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidSito = tn.Tag.SIDSito

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Filters on the site column of the joined workstation rows.
        whereCondition &= "   and Postazioni.SIDSito = '" & sidSito.ToString & "'"

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_sito & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Building: the same as area, but the comparison is on Postazioni.SIDBuilding.
TuttiGliOggettiHardwareSuBuilding:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidBuilding = tn.Tag.SIDBuilding

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Filters on the building column of the joined workstation rows.
        whereCondition &= "   and Postazioni.SIDBuilding = '" & sidBuilding.ToString & "'"

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_building & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Floor: the same as area, but the comparison is on Postazioni.SIDPiano.
TuttiGliOggettiHardwareSuPiano:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidPiano = tn.Tag.SIDPiano

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Filters on the floor column of the joined workstation rows.
        whereCondition &= "   and Postazioni.SIDPiano = '" & sidPiano.ToString & "'"

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_piano & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Room: the same as area, but the comparison is on Postazioni.SIDRoom, the column that the
' entry-workstations case tests against a constant.
TuttiGliOggettiHardwareSuRoom:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidRoom = tn.Tag.SIDRoom

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Filters on the room column of the joined workstation rows.
        whereCondition &= "   and Postazioni.SIDRoom = '" & sidRoom.ToString & "'"

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_room & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' A single workstation taken from the Tag. This is the general form of the load and discharge
' cases, which use fixed workstation constants instead.
TuttiGliOggettiHardwareSuPostazione:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidPostazione = tn.Tag.SIDPostazione

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Through the join this is the same as testing Hardware.SIDPostazione, and it uses the
        ' same caption resource as the load and discharge cases.
        whereCondition &= "   and Postazioni.SIDPostazione = '" & sidPostazione.ToString & "'"

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_postazione & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Enterprise service group: hardware is linked to service groups through the table
' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware. The flag passed to the event
' is True here.
TuttiGliOggettiGruppiServizioEnterprise:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidGruppoDiServizi = tn.Tag.SIDGruppoDiServizi

        flushForzatoBackup = True

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        ' The third inner join pairs each hardware row with its link rows on (organization,
        ' hardware). An item linked several times inside the same service group (for example under
        ' two services) comes back once per link.
        joinCondition &= " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
        joinCondition &= "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
        joinCondition &= "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Only the service-group column of the link table is tested, so every service and object
        ' group under that service group is included.
        whereCondition &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & sidGruppoDiServizi.ToString & "'"

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_servizi & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Enterprise service: the same join as above, with the service identifier added after the group.
' The flag is again True.
TuttiGliOggettiGruppiServizioEnterprise_Servizio:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidGruppoDiServizi = tn.Tag.SIDGruppoDiServizi

        sidServizioEnterprise = tn.Tag.SIDServizioEnterprise

        flushForzatoBackup = True

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        joinCondition &= " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
        joinCondition &= "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
        joinCondition &= "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        whereCondition &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & sidGruppoDiServizi.ToString & "'"
        ' Both group and service must match, so a service identifier is only meaningful together
        ' with its parent group from the same Tag.
        whereCondition &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & sidServizioEnterprise.ToString & "'"

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_servizio_enterprise & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Object group: three link-table identifiers (group, service, object group). Unlike the two
' enterprise sections above, the flag passed here is False.
TuttiGliOggettiGruppiServizioEnterprise_GruppoOggetti:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidGruppoDiServizi = tn.Tag.SIDGruppoDiServizi

        sidServizioEnterprise = tn.Tag.SIDServizioEnterprise

        sidGruppoDiOggetti = tn.Tag.SIDGruppoDiOggetti

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        joinCondition &= " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
        joinCondition &= "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
        joinCondition &= "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        whereCondition &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & sidGruppoDiServizi.ToString & "'"
        whereCondition &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & sidServizioEnterprise.ToString & "'"
        ' For example, service group S, service E and object group O produce three "and"
        ' conditions after the organization, all on the link table.
        whereCondition &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & sidGruppoDiOggetti.ToString & "'"

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_oggetti & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Supplier: the Tag gives a supplier identifier, but the column to filter depends on the
' configuration and, outside small-business mode, on the user's choice between purchase and
' support supplier.
TuttiGliOggettiHardware_Fornitori:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        ' The supplier identifier is stored in sidItem, not sidFornitore, and is used only in the
        ' two supplier conditions below.
        sidItem = tn.Tag.SIDFornitore

        Dim configurazione As LanleRix.StoredProcedures.ConfigurazioneLanleRix = tn.Tag.ConfigurazioneLanleRix

        Dim tipoFornitoreScelto As TipoFornitore

        ' Starts at NESSUNO, so the variable has a defined value before either branch assigns it.
        tipoFornitoreScelto = TipoFornitore.NESSUNO

        ' The dialog is created before the configuration is checked, so it also exists, and is
        ' disposed, when it is never shown.
        Dim fSceltaTipoFornitore As New FormSceltaFraFornitoreAcquistoEFornitoreSupporto

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        ' The where-clause is started before the choice is made. If the choice turns out to be
        ' NESSUNO, the Exit Sub below throws it away.
        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"

        ' In SMALLBUSINESS configuration the purchase supplier is used without any dialog. Any
        ' other configuration value is passed to ShowDialogConDati, whose return value is the
        ' chosen type.
        If configurazione = ConfigurazioneLanleRix.SMALLBUSINESS Then
            tipoFornitoreScelto = TipoFornitore.FORNITORE_ACQUISTO
        Else
            tipoFornitoreScelto = fSceltaTipoFornitore.ShowDialogConDati(configurazione)
        End If

        ' Disposed immediately after use on both paths, before the choice is evaluated.
        fSceltaTipoFornitore.Dispose()

        ' Purchase and support map to different Hardware columns. A returned value that matches
        ' none of the three Cases adds no supplier filter and still continues to the question
        ' about discharged items.
        Select Case tipoFornitoreScelto
            Case TipoFornitore.FORNITORE_ACQUISTO
                whereCondition &= "   and Hardware.SIDFornitoreAcquisto = '" & sidItem.ToString & "'"
            Case TipoFornitore.FORNITORE_SUPPORTO
                whereCondition &= "   and Hardware.SIDFornitoreSupporto = '" & sidItem.ToString & "'"
            Case TipoFornitore.NESSUNO
                ' NESSUNO ends the method without raising the event and without asking about
                ' discharged items. The strings already built are discarded.
                Exit Sub
        End Select

        ' Asked only after a supplier type has been chosen, so cancelling the first dialog never
        ' brings up this second question.
        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_fornitore & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Contract: reached from a single-supplier node. It filters on the support supplier column and on
' the contract, so purchase-supplier links are never considered here.
TuttiOggettiHardware_SuFornitore_Contratto:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidFornitore = tn.Tag.SIDFornitore

        sidContratto = tn.Tag.SIDContratto

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Uses SIDFornitoreSupporto explicitly, unlike the supplier section, which can also choose
        ' SIDFornitoreAcquisto.
        whereCondition &= "   and Hardware.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
        whereCondition &= "   and Hardware.SIDContratto = '" & sidContratto.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_contratto & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Coverage type: supplier, contract and coverage must all match. The three identifiers come from
' the same Tag, so the node has to carry its contract context.
TuttiGliOggettiHardware_TipiCopertura_TipoCopertura:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidFornitore = tn.Tag.SIDFornitore

        sidContratto = tn.Tag.SIDContratto

        sidCopertura = tn.Tag.SIDCopertura

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        whereCondition &= "   and Hardware.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
        whereCondition &= "   and Hardware.SIDContratto = '" & sidContratto.ToString & "'"
        ' The coverage condition is the third equality after the organization. Dropping any of the
        ' earlier ones would widen the list to other contracts.
        whereCondition &= "   and Hardware.SIDCopertura = '" & sidCopertura.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_tipo_copertura & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Priority type: built like the coverage section, but the last condition is on the SIDPriorità
' column.
TuttiGliOggettiHardware_TipiPriorità_TipoPriorità:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidFornitore = tn.Tag.SIDFornitore

        sidContratto = tn.Tag.SIDContratto

        sidPriorità = tn.Tag.SIDPriorità

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        whereCondition &= "   and Hardware.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
        whereCondition &= "   and Hardware.SIDContratto = '" & sidContratto.ToString & "'"
        ' The column and variable names contain an accented letter, which is embedded in the SQL
        ' text as it is.
        whereCondition &= "   and Hardware.SIDPriorità = '" & sidPriorità.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_tipo_priorità & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Hardware type: filters on the type column only, plus the optional exclusion of discharged items.
TuttiGliOggettiHardware_TipiHardware:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidTipoHardware = tn.Tag.SIDTipoHardware

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        whereCondition &= "   and Hardware.SIDTipoHardware = '" & sidTipoHardware.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_tipo_hardware & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' A type node under the type list carries a producer as well. Both type and producer are tested,
' and the caption resource used is the producer one.
TuttiGliOggettiHardware_TipiHardware_TipoHardware:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidTipoHardware = tn.Tag.SIDTipoHardware

        sidProduttoreHardware = tn.Tag.SIDProduttoreHardware

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        whereCondition &= "   and Hardware.SIDTipoHardware = '" & sidTipoHardware.ToString & "'"
        ' With the producer condition, items of the same type from other producers are excluded.
        whereCondition &= "   and Hardware.SIDProduttoreHardware = '" & sidProduttoreHardware.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_produttore & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Producer node: type, producer and model from the Tag all have to match, so the list is a single
' model.
TuttiGliOggettiHardware_TipiHardware_TipoHardware_ProduttoreHardware:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidTipoHardware = tn.Tag.SIDTipoHardware

        sidProduttoreHardware = tn.Tag.SIDProduttoreHardware

        sidModelloHardware = tn.Tag.SIDModelloHardware

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        whereCondition &= "   and Hardware.SIDTipoHardware = '" & sidTipoHardware.ToString & "'"
        whereCondition &= "   and Hardware.SIDProduttoreHardware = '" & sidProduttoreHardware.ToString & "'"
        ' A mismatch in any of the three levels, such as a model identifier taken from a different
        ' producer, gives an empty list, not an error.
        whereCondition &= "   and Hardware.SIDModelloHardware = '" & sidModelloHardware.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_modello & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Models node: the Tag's accessory identifiers are compared with the ordinary SIDTipoHardware,
' SIDProduttoreHardware and SIDModelloHardware columns, so the result is the hardware of that
' accessory model.
TuttiGliOggettiHardware_Modelli:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidTipoHardwareAccessorio = tn.Tag.SIDTipoHardwareAccessorio

        sidProduttoreHardwareAccessorio = tn.Tag.SIDProduttoreHardwareAccessorio

        sidModelloHardwareAccessorio = tn.Tag.SIDModelloHardwareAccessorio

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' The accessory variables are used only to carry the Tag values. The columns tested are
        ' the same ones as in the producer section above.
        whereCondition &= "   and Hardware.SIDTipoHardware = '" & sidTipoHardwareAccessorio.ToString & "'"
        whereCondition &= "   and Hardware.SIDProduttoreHardware = '" & sidProduttoreHardwareAccessorio.ToString & "'"
        whereCondition &= "   and Hardware.SIDModelloHardware = '" & sidModelloHardwareAccessorio.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        ' Shares the model caption with the producer and removable-types sections, so these three
        ' lists differ only in the node text appended.
        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_modello & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Removable hardware types: the same three-column filter as the models section, but its values
' come from the Tag's Master identifiers.
TuttiGliOggettiHardware_TipiHardwareRimovibili:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidTipoHardwareMaster = tn.Tag.SIDTipoHardwareMaster

        sidProduttoreHardwareMaster = tn.Tag.SIDProduttoreHardwareMaster

        sidModelloHardwareMaster = tn.Tag.SIDModelloHardwareMaster

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Tag values named Master feed the same main type, producer and model columns, and no
        ' separate master column is tested.
        whereCondition &= "   and Hardware.SIDTipoHardware = '" & sidTipoHardwareMaster.ToString & "'"
        whereCondition &= "   and Hardware.SIDProduttoreHardware = '" & sidProduttoreHardwareMaster.ToString & "'"
        whereCondition &= "   and Hardware.SIDModelloHardware = '" & sidModelloHardwareMaster.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_modello & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' First-level cost centre: the cost-centre column only, plus the optional exclusion of discharged
' items.
TuttiGliOggettiHardware_CentroCosto:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidCentroCosto = tn.Tag.SIDCentroCosto

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Items in any sub-centre of this cost centre are included, since no sub-level is tested.
        whereCondition &= "   and Hardware.SIDCentroCosto = '" & sidCentroCosto.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_primo_livello & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Second-level cost centre: both the centre and the sub-centre have to match.
TuttiGliOggettiHardware_CentroCosto_Subcosto:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidCentroCosto = tn.Tag.SIDCentroCosto

        sidCentroSubCosto = tn.Tag.SIDCentroSubCosto

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        whereCondition &= "   and Hardware.SIDCentroCosto = '" & sidCentroCosto.ToString & "'"
        ' The parent centre condition is kept, so a sub-centre identifier only matches under the
        ' centre read from the same Tag.
        whereCondition &= "   and Hardware.SIDCentroSubCosto = '" & sidCentroSubCosto.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_secondo_livello & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Third-level cost centre: centre, sub-centre and sub-sub-centre all have to match.
TuttiGliOggettiHardware_CentroCosto_SubCosto_SubSubCosto:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidCentroCosto = tn.Tag.SIDCentroCosto

        sidCentroSubCosto = tn.Tag.SIDCentroSubCosto

        sidCentroSubSubCosto = tn.Tag.SIDCentroSubSubCosto

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        whereCondition &= "   and Hardware.SIDCentroCosto = '" & sidCentroCosto.ToString & "'"
        whereCondition &= "   and Hardware.SIDCentroSubCosto = '" & sidCentroSubCosto.ToString & "'"
        ' Each deeper level adds one more equality, so the result narrows at every level and never
        ' widens.
        whereCondition &= "   and Hardware.SIDCentroSubSubCosto = '" & sidCentroSubSubCosto.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_terzo_livello & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' First-level support group type: only SIDTipoGruppoSupporto1 is tested, so every second-level
' type and group under it is included.
TuttiGliOggettiHardware_TipiGruppoSupporto_Primo_livello:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidTipoGruppoSupporto1 = tn.Tag.SIDTipoGruppoSupporto1

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Compare the second-level section, which adds SIDTipoGruppoSupporto2 to this same
        ' condition.
        whereCondition &= "   and Hardware.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Flag 1, 2 and 3 are handled alike. Each reads its own flag identifier from the Tag, tests the
' matching Hardware column and uses the same caption resource.
TuttiGliOggettiHardware_Flag1:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidFlag1Hardware = tn.Tag.SIDFlag1Hardware

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Only the first flag column is tested, and values of the other two flags do not affect
        ' the result.
        whereCondition &= "   and Hardware.SIDFlag1Hardware = '" & sidFlag1Hardware.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_flag & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Second flag, built like the first but on SIDFlag2Hardware.
TuttiGliOggettiHardware_Flag2:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidFlag2Hardware = tn.Tag.SIDFlag2Hardware

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Tests only the second flag column.
        whereCondition &= "   and Hardware.SIDFlag2Hardware = '" & sidFlag2Hardware.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_flag & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        Exit Sub

' Third flag, built like the first but on SIDFlag3Hardware.
TuttiGliOggettiHardware_Flag3:
        ' Default della query.
        sidOrganizzaizone = tn.Tag.SIDOrganizzazione

        sidFlag3Hardware = tn.Tag.SIDFlag3Hardware

        flushForzatoBackup = False

        joinCondition = " inner join Organizzazioni" & _
                        "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        joinCondition &= " inner join Postazioni" & _
                         "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                         "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        whereCondition = " where Hardware.SIDOrganizzazione = '" & sidOrganizzaizone.ToString & "'"
        ' Tests only the third flag column.
        whereCondition &= "   and Hardware.SIDFlag3Hardware = '" & sidFlag3Hardware.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
            whereCondition &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        descTabSIDs = My.Resources.Elenco_oggetti_hardware_per_flag & " " & tn.Text

        RaiseEvent RichiestaQueryHardware351(versionePiattaforma, _
                                             nomeServer, _
                                             nomeDatabase, _
                                             ConnectionTimeOut_internal, _
                                             flushForzatoBackup, _
                                             depCondition, _
                                             joinCondition, _
                                             whereCondition, _
                                             descTabSIDs)

        ' The last labelled block ends here as well, matching the Exit Sub that closes every other
        ' section.
        Exit Sub

    End Sub

#End Region

End Class

' Builds two SQL count queries and two chart titles for the node selected in the structure tree,
' and passes them, with the server, database and connection timeout, to the handlers of
' RichiestaQueryComposizione. Control starts at a confirmation box and then reads the node's Tag
' for the server, the database, the configuration and the SIDs of the node's path. It then runs
' exactly one Case branch for the node's type. Within that branch, answers from a type chooser,
' Yes/No filter prompts or a pair of date dialogs add text to one shared Criteri string. Criteri
' becomes the body of both the grouped selection and the count query, and only the selection gets
' the trailing order by. A single local flag, set by a cancelled chooser or date dialog, decides
' at the end whether the event is raised.
Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Asks what to chart for the node selected in Albero. It builds a grouped count query, a
    ''' matching count query and two titles, then raises RichiestaQueryComposizione. No query is run
    ''' here. Any dialog the user backs out of sets IndietroDiUnLivello, and the event is then not
    ''' raised.
    ''' </summary>
    Public Sub MostraGraficoComposizioneNodi250()
        ' Selezione starts at NESSUNO, the value every chooser branch tests for cancel. Branches
        ' that show no chooser never assign Selezione and never test it.
        Dim Selezione As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO
        ' The server and database names come from the node's Tag. They reach the description
        ' lookups and the event unchanged, so the chart queries the same database the node was
        ' loaded from.
        Dim NomeServer As String
        Dim NomeDataBase As String
        ' The configuration is read from the Tag and handed only to the chooser dialog. No query
        ' text or title built here depends on it.
        Dim ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix
        ' The enum value for 0 is only a placeholder. TipoNodo is overwritten from the Tag before
        ' the Select Case reads it, so this initial value is never tested.
        Dim TipoNodo As LanleRix.StoredProcedures.TipoNodoAlberoStruttura = CType(0, StoredProcedures.TipoNodoAlberoStruttura)
        ' The empty TreeNode made here is replaced by Albero.SelectedNode before anything in this
        ' method reads it.
        Dim NodoSelezionato As New TreeNode

        ' Criteri is local and starts as Nothing. Each branch assigns it afresh with its from
        ' clause, then appends joins, where terms and finally the group by, so it holds only this
        ' call's text.
        Dim Criteri As String
        ' The grouped query handed to the event. It returns one row per group with the columns
        ' Descrizione, Quantità and SID, sorted by Descrizione.
        Dim QuerySelezione As String
        ' The companion query. It shares the selection's from, join, where and group by text but
        ' selects only count(*) as NumeroRecord.
        Dim QueryCount As String
        ' Holds only the order by clause. Every branch that builds a query sets it to the same
        ' text before appending it to the selection.
        Dim QueryAffinamento As String
        ' The general title names the scope of the chart: the database, organization, area, site,
        ' building, floor, room, cost center, contract, hardware type or manufacturer the node
        ' stands for.
        Dim TitoloGeneraleDaVisualizzare As String
        ' The field title names what is counted and what it is grouped by. Ticket branches may
        ' extend it with the chosen date range.
        Dim TitoloCampoDaVisualizzare As String

        ' Only a cancelled chooser or a cancelled date dialog sets this flag, and nothing clears
        ' it again. The flag alone decides whether the event at the end is raised.
        Dim IndietroDiUnLivello As Boolean = False

        ' Answering No leaves the method before the tree is read, so no dialog, no lookup and no
        ' event follow. The message text is built from two resources joined by ". ".
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' Precondition: Albero must have a selected node. SelectedNode is Nothing otherwise,
            ' and reading its Tag below throws. Tag is an Object read late-bound, so a Tag that
            ' lacks a member read by a branch fails only at run time, with a missing-member
            ' exception.
            NodoSelezionato = Albero.SelectedNode

            ' TipoNodo picks the branch below. Each branch reads only the Tag members its level
            ' needs. For example, a room node under a customer must carry SIDOrganizzazione,
            ' SIDArea, SIDSito, SIDBuilding, SIDPiano and SIDRoom.
            TipoNodo = CType(NodoSelezionato.Tag.TipoNodo, StoredProcedures.TipoNodoAlberoStruttura)

            ' These three Tag members are read for every node type, before any branch is chosen.
            ' Any node reachable after a Yes answer must therefore carry them.
            NomeServer = NodoSelezionato.Tag.NomeServer
            NomeDataBase = NodoSelezionato.Tag.NomeDataBase
            ' CType converts the late-bound member to the configuration type. If the Tag holds a
            ' value of some other type, the conversion fails at run time.
            ConfigurazioneLanleRix = CType(NodoSelezionato.Tag.ConfigurazioneLanleRix, StoredProcedures.ConfigurazioneLanleRix)

            ' Each Case below works on its own. It reads the Tag members its level needs, looks up
            ' a description for the title, asks its own questions, and sets Criteri, both queries
            ' and both titles.
            Select Case TipoNodo

                ' Organizzazione, Area and Piano nodes all get the same chart, grouped by
                ' organization across the whole database. None of these nodes' own SIDs are read.
                Case StoredProcedures.TipoNodoAlberoStruttura.Organizzazione _
                    , StoredProcedures.TipoNodoAlberoStruttura.Area _
                    , StoredProcedures.TipoNodoAlberoStruttura.Piano, StoredProcedures.TipoNodoAlberoStruttura.Organizzazione250
                    ' The chooser form is created when this branch runs and is disposed as soon as
                    ' it returns, before any query text is built.
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    ' The chooser is given the two types it may return. At this level they are
                    ' workstations and hardware objects.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    ' Only the returned selection is used after this point, so the form is
                    ' released at once. The prompts that follow are plain message boxes.
                    DialogForm.Dispose()

                    ' NESSUNO is how the chooser reports that no type was picked. The method then
                    ' builds nothing and raises no event.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        ' Setting the flag skips the rest of this branch. No other Case runs,
                        ' because a Select Case executes only one branch.
                        IndietroDiUnLivello = True
                    Else

                        ' Every branch selects the same three aliases in the same order:
                        ' Descrizione, then the count as Quantità, then SID. The shared order by
                        ' at the end relies on the Descrizione alias.
                        QuerySelezione = "Select Organizzazioni.DescrizioneOrganizzazione as Descrizione,"
                        ' The count is taken per group after the joins and all where terms have
                        ' been applied. It reflects only the rows that survive the filters added
                        ' below.
                        QuerySelezione &= " count(*) as Quantità,"
                        ' SID is returned alongside the description, so a handler can tell apart
                        ' two groups whose descriptions are equal.
                        QuerySelezione &= " Organizzazioni.SIDOrganizzazione as SID"
                        ' The count query starts with only its own select, so the from, where and
                        ' group by text in Criteri can be appended to both queries unchanged.
                        QueryCount = "Select count(*) as NumeroRecord"

                        ' The inner Select chooses the counted table: Postazioni for POSTAZIONE,
                        ' Hardware for OGGETTO_HARDWARE. The select list above is shared by both
                        ' cases.
                        Select Case Selezione
                            ' Workstations are counted per organization. This is the only
                            ' organization-wide branch that adds fixed workstation exclusions
                            ' before the optional prompt.
                            Case TipoOggettoComposizione.POSTAZIONE

                                ' Postazioni drives the query, so count(*) counts workstation rows
                                ' in each organization group.
                                Criteri = " from Postazioni"
                                ' An inner join drops workstations whose organization has no row
                                ' in Organizzazioni. Groups with no rows never appear, so the
                                ' chart shows no zero bars.
                                Criteri &= " inner join Organizzazioni"
                                ' At this level the group is the organization itself, so matching
                                ' on SIDOrganizzazione alone is enough to attach each workstation
                                ' to its group.
                                Criteri &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                                ' The default Guid format gives 32 hex digits grouped 8-4-4-4-12
                                ' with hyphens, wrapped here in single quotes. Workstation counts
                                ' always exclude the rows with SIDs GUID_POSTAZIONE_CARICO and
                                ' GUID_POSTAZIONE_SCARICO_250. Only the room filter below depends
                                ' on the user.
                                Criteri += " where Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                                ' The two exclusions are joined with and, so a workstation is
                                ' counted only if its SID differs from each fixed SID.
                                Criteri += "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                ' A YesNo box has no third answer. Yes keeps the rows, and No adds
                                ' the exclusion.
                                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    ' The <> also leaves out workstations whose SIDRoom is NULL,
                                    ' since a comparison with NULL is never true. This filter is
                                    ' added only on an explicit No.
                                    Criteri += "   and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                                End If

                                ' The chart spans every organization in the database, so the
                                ' general title names the database rather than a single
                                ' organization.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_database & " " & NomeDataBase
                                ' ToLower uses the current culture's casing rules. It lowercases
                                ' the resource word so that it reads mid-sentence after the
                                ' grouping prefix.
                                TitoloCampoDaVisualizzare = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Organizzazione.ToLower()

                            ' Hardware at organization level gets no fixed workstation exclusions.
                            ' Only the optional discharge filter below can narrow it.
                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware drives the query, so count(*) counts hardware rows in
                                ' each organization group.
                                Criteri = " from Hardware"
                                ' The inner join keeps only hardware whose SIDOrganizzazione has a
                                ' row in Organizzazioni.
                                Criteri &= " inner join Organizzazioni"
                                ' Hardware is joined to Organizzazioni directly through its own
                                ' SIDOrganizzazione. No workstation row is needed at this level.
                                Criteri &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                                ' Answering Yes leaves hardware assigned to the discharge
                                ' workstation in the count.
                                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    ' This filter opens with " where" because nothing before it at
                                    ' organization level adds a where clause. If the user answers
                                    ' Yes, the query has no where at all and counts hardware of
                                    ' every organization. Under standard SQL null rules, the <>
                                    ' also drops hardware whose SIDPostazione is NULL.
                                    Criteri += " where Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                                ' The general title is the same as in the workstation case. Only
                                ' the field title shows which kind of object is counted.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_database & " " & NomeDataBase
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Organizzazione.ToLower()

                        End Select

                        ' The group by must come after every where term, including the optional
                        ' ones added by the prompts, because SQL accepts no where condition after
                        ' group by. SID is grouped as well as the description because it sits in
                        ' the select list. It also keeps two organizations with the same
                        ' description as separate rows.
                        Criteri += " group by Organizzazioni.DescrizioneOrganizzazione, Organizzazioni.SIDOrganizzazione"
                        ' QueryCount is built from Criteri after the group by has been appended.
                        ' It therefore runs the same from, joins, where and group by as the
                        ' selection, and returns one NumeroRecord row per organization, each
                        ' holding that group's count. The order by is left off this query because
                        ' Descrizione is not in its select list.
                        QueryCount += Criteri
                        ' The order by uses the select alias Descrizione. SQL accepts an alias in
                        ' order by but not in where or group by, which is why the group by names
                        ' the real column. It is appended to the selection only, after QueryCount
                        ' has taken its copy of Criteri.
                        QueryAffinamento = " order by Descrizione"
                        ' Criteri already ends with the group by, so the order by can only follow
                        ' it. Example: two organizations with 3 and 5 counted workstations give
                        ' selection rows (A, 3, SID of A) and (B, 5, SID of B) in Descrizione
                        ' order. QueryCount returns the rows 3 and 5, with no order by.
                        QuerySelezione += Criteri & QueryAffinamento

                    End If

                ' This branch and those down to the room node each read one more path SID from the
                ' Tag than the level above, and they filter on all of them.
                Case StoredProcedures.TipoNodoAlberoStruttura.ClienteSottoClienteOrganizzazione
                    ' The chooser form is created here but shown only after the organization
                    ' description has been looked up.
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    ' The description is read before the chooser opens. It is fetched even if the
                    ' user then backs out.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)

                    ' DescrizioneOrganizzazione feeds only the general title. It plays no part in
                    ' either query.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                    ' The same two choices as at organization level: workstations or hardware
                    ' objects.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    ' The form is released as soon as the choice is known. Only Selezione is used
                    ' afterwards.
                    DialogForm.Dispose()
                    ' NESSUNO means no type was picked. The description already fetched above is
                    ' then simply not used.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        ' With the flag set, nothing more is built in this branch and no event is
                        ' raised.
                        IndietroDiUnLivello = True
                    Else

                        ' From this node down, the chart groups one level below the selected node.
                        ' Organization groups by area, area by site, site by building, building by
                        ' floor, floor by room, and room by workstation.
                        QuerySelezione = "Select Aree.DescrizioneArea as Descrizione,"
                        ' Quantità counts the workstation or hardware rows that fall in each area
                        ' after filtering.
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " Aree.SIDArea as SID"
                        ' QueryCount is started with only its select list. The shared Criteri is
                        ' appended later, after the group by.
                        QueryCount = "Select count(*) as NumeroRecord"

                        ' Selezione decides whether Postazioni or Hardware drives the count. The
                        ' area grouping stays the same for both.
                        Select Case Selezione
                            Case TipoOggettoComposizione.POSTAZIONE

                                ' Postazioni drives the query, so count(*) counts workstations per
                                ' area of this organization.
                                Criteri = " from Postazioni"
                                Criteri &= " inner join Aree"
                                ' The join matches on both SIDOrganizzazione and SIDArea. A
                                ' workstation therefore pairs only with the area row of its own
                                ' organization.
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                                Criteri &= "   and Postazioni.SIDArea = Aree.SIDArea)"
                                ' The node fixes the organization here. The inner join further
                                ' limits the count to workstations that have a matching area.
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ' The same fixed workstation exclusions are applied as at
                                ' organization level.
                                Criteri += "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                                Criteri += "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                                ' The exit-room prompt is asked only after the chooser returns
                                ' POSTAZIONE. The hardware path asks the discharge question
                                ' instead.
                                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    ' This term starts with " and" because the where clause was
                                    ' opened by the organization filter above it.
                                    Criteri += " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                                End If

                                ' The general title uses the organization description looked up
                                ' before the chooser, not the database name.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_organizzazione & " " & DescrizioneOrganizzazione
                                ' The field title names the area as the grouping level, lowercased
                                ' to read mid-sentence.
                                TitoloCampoDaVisualizzare = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Area.ToLower()

                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware is located through its workstation. The query joins
                                ' Postazioni on organization and SIDPostazione, then reaches the
                                ' area through the workstation's SIDArea. Hardware with no
                                ' matching workstation row is not counted.
                                Criteri = " from Hardware"
                                ' The first join pairs each hardware row with the workstation of
                                ' the same organization that has its SIDPostazione.
                                Criteri &= " inner join Postazioni"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                ' The second join reaches Aree from the workstation's columns, not
                                ' from the hardware row.
                                Criteri &= " inner join Aree"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                                Criteri &= "   and Postazioni.SIDArea = Aree.SIDArea)"
                                ' The organization filter is on the hardware row. Both joins
                                ' already require the same SIDOrganizzazione on Postazioni and
                                ' Aree.
                                Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                ' Answering Yes keeps hardware on the discharge workstation in the
                                ' count.
                                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    ' This filter starts with " and" because the where clause was
                                    ' opened just above.
                                    Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                                ' The hardware case uses the same general title as the workstation
                                ' case. Only the field title changes.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_organizzazione & " " & DescrizioneOrganizzazione
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Area.ToLower()

                        End Select

                        ' One group per area. SIDArea is grouped alongside the description so that
                        ' two areas with the same name stay apart.
                        Criteri += " group by Aree.DescrizioneArea, Aree.SIDArea"
                        ' QueryCount takes Criteri only after the group by, so it yields one
                        ' NumeroRecord row per area.
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        ' The order by uses the Descrizione alias, which exists only in the
                        ' selection's select list.
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' At area level and below, neither the exit-room nor the discharge prompt is
                ' asked, and no fixed workstation exclusions are added. Every counted row passes
                ' only the path filters.
                Case StoredProcedures.TipoNodoAlberoStruttura.ClienteSottoClienteArea
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    ' The organization SID is used in both the joins and the where clause.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The area SID is used only in the where clause, because sites are joined on
                    ' organization and site.
                    Dim SIDArea As Guid = CType(NodoSelezionato.Tag.SIDArea, System.Guid)

                    ' The area description is looked up from both SIDs, before the chooser opens,
                    ' and is used only in the general title.
                    Dim DescrizioneArea As String = LeggiDescrizioneArea(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea)
                    ' The same pair of choices is offered at area level.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    DialogForm.Dispose()
                    ' A cancel here discards the description read above. Nothing more is built.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' At area level the chart groups by site, within the organization and area
                        ' taken from the node.
                        QuerySelezione = "Select Siti.DescrizioneSito as Descrizione,"
                        ' Quantità counts workstations or hardware per site within this area.
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " Siti.SIDSito as SID"
                        ' The count query starts from its own select list, so it can share the
                        ' same Criteri.
                        QueryCount = "Select count(*) as NumeroRecord"

                        ' Neither case below asks a Yes/No question, so the counts depend only on
                        ' the node's path.
                        Select Case Selezione
                            Case TipoOggettoComposizione.POSTAZIONE

                                ' Workstations join Siti on organization and SIDSito. The area
                                ' restriction comes from the where clause, not from the join.
                                Criteri = " from Postazioni"
                                ' The inner join drops workstations whose site has no row in Siti
                                ' for the same organization.
                                Criteri &= " inner join Siti"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                                Criteri &= "   and Postazioni.SIDSito = Siti.SIDSito)"
                                ' The organization condition opens the where clause. The area term
                                ' that follows starts with " and".
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ' Both SIDs from the node are required to match, so a site is
                                ' counted only for workstations of this area.
                                Criteri += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"

                                ' The general title names the area looked up earlier.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_area & " " & DescrizioneArea
                                TitoloCampoDaVisualizzare = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Sito.ToLower()

                            ' Hardware reaches sites only through its workstation, so two joins
                            ' are needed.
                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware drives the query, so count(*) counts hardware rows per
                                ' site.
                                Criteri = " from Hardware"
                                Criteri &= " inner join Postazioni"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                ' Siti is joined through the workstation's SIDSito, which is the
                                ' only link from a hardware row to a site in this query.
                                Criteri &= " inner join Siti"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                                Criteri &= "   and Postazioni.SIDSito = Siti.SIDSito)"
                                ' Location filters read Postazioni columns, because the hardware
                                ' reaches sites only through its workstation.
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ' The area filter is on Postazioni as well, because the hardware
                                ' row is not tested for area here.
                                Criteri += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"

                                ' The same general title is used for both object types at area
                                ' level.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_area & " " & DescrizioneArea
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Sito.ToLower()

                        End Select

                        ' One group per site. SID stays in the group by so that same-named sites
                        ' remain separate.
                        Criteri += " group by Siti.DescrizioneSito, Siti.SIDSito"
                        ' The count query gets the same filters and grouping as the selection, one
                        ' row per site.
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        ' Only the selection is sorted. The count query is left unsorted.
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' At site level the Tag must carry the organization, area and site SIDs.
                Case StoredProcedures.TipoNodoAlberoStruttura.ClienteSottoClienteSito
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    Dim SIDArea As Guid = CType(NodoSelezionato.Tag.SIDArea, System.Guid)
                    ' The site SID is the third path SID. A site node whose Tag lacks it fails
                    ' here, at run time.
                    Dim SIDSito As Guid = CType(NodoSelezionato.Tag.SIDSito, System.Guid)

                    ' The site description comes from all three SIDs and feeds only the general
                    ' title.
                    Dim DescrizioneSito As String = LeggiDescrizioneSito(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito)
                    ' The same workstation-or-hardware choice is offered at site level.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    DialogForm.Dispose()
                    ' On NESSUNO, nothing is built and the flag blocks the event.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' At site level the chart groups by building. The where clause below pins
                        ' organization, area and site.
                        QuerySelezione = "Select Buildings.DescrizioneBuilding as Descrizione,"
                        ' Quantità is the number of workstations or hardware rows per building.
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " Buildings.SIDBuilding as SID"
                        QueryCount = "Select count(*) as NumeroRecord"

                        ' Both cases share the building grouping and the three-level path filter.
                        Select Case Selezione
                            Case TipoOggettoComposizione.POSTAZIONE

                                ' Postazioni drives the query, so each building's count is a count
                                ' of workstations.
                                Criteri = " from Postazioni"
                                Criteri &= " inner join Buildings"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                                ' The join matches on organization and building. The area and site
                                ' checks are left to the where clause.
                                Criteri &= "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
                                ' All three ancestor SIDs are checked, so a building row is
                                ' counted only under this exact path.
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Criteri += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                                ' With organization, area and site all fixed, only workstations of
                                ' this site are grouped.
                                Criteri += "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"

                                ' The general title names the site looked up earlier.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_sito & " " & DescrizioneSito
                                TitoloCampoDaVisualizzare = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Building.ToLower()

                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware drives the query, so count(*) counts hardware rows per
                                ' building.
                                Criteri = " from Hardware"
                                Criteri &= " inner join Postazioni"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                ' Buildings is reached from the workstation's SIDBuilding, after
                                ' the hardware-to-workstation join.
                                Criteri &= " inner join Buildings"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                                Criteri &= "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
                                ' These match the workstation branch above. Both types at this
                                ' level must use the same path filters.
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Criteri += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                                Criteri += "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"

                                ' Both object types at site level share the same general title.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_sito & " " & DescrizioneSito
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Building.ToLower()

                        End Select

                        ' The group by names the real columns, because the select alias cannot be
                        ' used here.
                        Criteri += " group by Buildings.DescrizioneBuilding, Buildings.SIDBuilding"
                        ' The count query gets one NumeroRecord row per building, matching the
                        ' selection's groups.
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' At building level the Tag must carry four path SIDs.
                Case StoredProcedures.TipoNodoAlberoStruttura.ClienteSottoClienteBuilding
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    Dim SIDArea As Guid = CType(NodoSelezionato.Tag.SIDArea, System.Guid)
                    Dim SIDSito As Guid = CType(NodoSelezionato.Tag.SIDSito, System.Guid)
                    ' The building SID completes the path read from the Tag.
                    Dim SIDBuilding As Guid = CType(NodoSelezionato.Tag.SIDBuilding, System.Guid)

                    ' The building description is read from all four SIDs, before the chooser is
                    ' shown.
                    Dim DescrizioneBuilding As String = LeggiDescrizioneBuilding(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding)
                    ' The same two object types are offered at building level.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    DialogForm.Dispose()
                    ' On NESSUNO, the flag is set and this branch builds nothing.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' At building level the chart groups by floor.
                        QuerySelezione = "Select Piani.DescrizionePiano as Descrizione,"
                        ' Quantità counts workstations or hardware rows per floor.
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " Piani.SIDPiano as SID"
                        QueryCount = "Select count(*) as NumeroRecord"

                        Select Case Selezione
                            Case TipoOggettoComposizione.POSTAZIONE

                                ' Postazioni drives the query, so each floor's count is a count of
                                ' workstations.
                                Criteri = " from Postazioni"
                                Criteri &= " inner join Piani"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                                ' The join matches on organization and floor. The higher levels
                                ' are checked in the where clause.
                                Criteri &= "   and Postazioni.SIDPiano = Piani.SIDPiano)"
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Criteri += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                                Criteri += "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                                ' Four ancestor SIDs from the node narrow the count to
                                ' workstations in this building.
                                Criteri += "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"

                                ' The general title names the building looked up earlier.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_building & " " & DescrizioneBuilding
                                TitoloCampoDaVisualizzare = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Piano.ToLower()

                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware drives the query and reaches floors through its
                                ' workstation.
                                Criteri = " from Hardware"
                                Criteri &= " inner join Postazioni"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                ' Piani is joined from the workstation's SIDPiano.
                                Criteri &= " inner join Piani"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                                Criteri &= "   and Postazioni.SIDPiano = Piani.SIDPiano)"
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Criteri += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                                Criteri += "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                                ' Hardware reaches the floor only through Postazioni. Rows whose
                                ' workstation lacks a floor match drop out at the inner join.
                                Criteri += "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"

                                ' Both object types at building level share the same general
                                ' title.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_building & " " & DescrizioneBuilding
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Piano.ToLower()

                        End Select

                        ' One group per floor. SIDPiano keeps same-named floors apart.
                        Criteri += " group by Piani.DescrizionePiano, Piani.SIDPiano"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' At floor level the Tag must carry five path SIDs.
                Case StoredProcedures.TipoNodoAlberoStruttura.ClienteSottoClientePiano
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    Dim SIDArea As Guid = CType(NodoSelezionato.Tag.SIDArea, System.Guid)
                    Dim SIDSito As Guid = CType(NodoSelezionato.Tag.SIDSito, System.Guid)
                    Dim SIDBuilding As Guid = CType(NodoSelezionato.Tag.SIDBuilding, System.Guid)
                    ' The floor SID is the fifth path SID read from the Tag.
                    Dim SIDPiano As Guid = CType(NodoSelezionato.Tag.SIDPiano, System.Guid)

                    ' The floor description is read from all five SIDs and is used only in the
                    ' general title.
                    Dim DescrizionePiano As String = LeggiDescrizionePiano(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano)
                    ' The same two object types are offered at floor level.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    DialogForm.Dispose()
                    ' On NESSUNO, the flag is set and nothing more is built.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' At floor level the chart groups by room.
                        QuerySelezione = "Select Rooms.DescrizioneRoom as Descrizione,"
                        ' Quantità counts workstations or hardware rows per room.
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " Rooms.SIDRoom as SID"
                        QueryCount = "Select count(*) as NumeroRecord"

                        Select Case Selezione
                            Case TipoOggettoComposizione.POSTAZIONE

                                ' Postazioni drives the query, so each room's count is a count of
                                ' workstations.
                                Criteri = " from Postazioni"
                                Criteri &= " inner join Rooms"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                                ' The join matches on organization and room. The rest of the path
                                ' is checked in the where clause.
                                Criteri &= "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Criteri += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                                Criteri += "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                                Criteri += "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                                ' Five ancestor SIDs pin the workstation path, down to this floor.
                                Criteri += "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"

                                ' The general title names the floor looked up earlier.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_piano & " " & DescrizionePiano
                                TitoloCampoDaVisualizzare = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Room.ToLower()


                            ' Hardware drives the query and reaches rooms through its workstation.
                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                Criteri = " from Hardware"
                                Criteri &= " inner join Postazioni"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                                ' Rooms is joined from the workstation's SIDRoom.
                                Criteri &= " inner join Rooms"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                                Criteri &= "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Criteri += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                                Criteri += "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                                Criteri += "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                                ' These filters match the workstation branch, so both counts cover
                                ' the same workstations.
                                Criteri += "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"

                                ' Both object types at floor level share the same general title.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_piano & " " & DescrizionePiano
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Room.ToLower()

                        End Select

                        ' One group per room. SIDRoom keeps same-named rooms apart.
                        Criteri += " group by Rooms.DescrizioneRoom, Rooms.SIDRoom"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' A room node skips the chooser and the prompts, so after the confirmation box the
                ' user is asked nothing more.
                Case StoredProcedures.TipoNodoAlberoStruttura.ClienteSottoClienteRoom
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    Dim SIDArea As Guid = CType(NodoSelezionato.Tag.SIDArea, System.Guid)
                    Dim SIDSito As Guid = CType(NodoSelezionato.Tag.SIDSito, System.Guid)
                    Dim SIDBuilding As Guid = CType(NodoSelezionato.Tag.SIDBuilding, System.Guid)
                    Dim SIDPiano As Guid = CType(NodoSelezionato.Tag.SIDPiano, System.Guid)
                    ' The room node must carry all six SIDs of its path in its Tag.
                    Dim SIDRoom As Guid = CType(NodoSelezionato.Tag.SIDRoom, System.Guid)

                    ' The room description is read from all six SIDs. It is the only lookup in
                    ' this branch and feeds only the general title.
                    Dim DescrizioneRoom As String = LeggiDescrizioneRoom(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)

                    ' A room node shows no chooser. It always counts hardware per workstation, and
                    ' IndietroDiUnLivello stays False.
                    QuerySelezione = "Select Postazioni.DescrizionePostazione as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " Postazioni.SIDPostazione as SID"
                    ' Here QueryCount yields one row per workstation of the room, each holding
                    ' that workstation's hardware count.
                    QueryCount = "Select count(*) as NumeroRecord"

                    ' The count starts from Hardware joined to Postazioni. Workstations in the
                    ' room with no hardware produce no group.
                    Criteri = " from Hardware"
                    Criteri &= " inner join Postazioni"
                    Criteri &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Criteri &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' All six path SIDs are tested on Postazioni, so a hardware row counts only if
                    ' its workstation matches every one of them.
                    Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Criteri += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Criteri += "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Criteri += "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Criteri += "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    Criteri += "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"

                    ' The general title names the room looked up earlier.
                    TitoloGeneraleDaVisualizzare = My.Resources.Composizione_room & " " & DescrizioneRoom
                    TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Postazione.ToLower()

                    ' Each group is one workstation in the room. SID distinguishes workstations
                    ' that share a description.
                    Criteri += " group by Postazioni.DescrizionePostazione, Postazioni.SIDPostazione"
                    ' The count query shares the per-workstation grouping.
                    QueryCount += Criteri
                    QueryAffinamento = " order by Descrizione"
                    ' Workstations are listed by description through the Descrizione alias.
                    QuerySelezione += Criteri & QueryAffinamento

                ' The first cost-center level groups by CentriCosto within the node's
                ' organization.
                Case StoredProcedures.TipoNodoAlberoStruttura.CentridiCostodiPrimoLivello
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    ' Only the organization SID is read from the Tag at this level.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)

                    ' The organization description feeds the general title in both cases below.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' Workstations or hardware objects are offered, as for the customer path.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    DialogForm.Dispose()
                    ' On NESSUNO, the flag is set and nothing more is built.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' At cost-center level the chart groups by first-level cost center within
                        ' the organization from the node.
                        QuerySelezione = "Select CentriCosto.DescrizioneCentroCosto as Descrizione,"
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " CentriCosto.SIDCentroCosto as SID"
                        ' The count query starts with only its select list, so it can share
                        ' Criteri.
                        QueryCount = "Select count(*) as NumeroRecord"

                        Select Case Selezione
                            Case TipoOggettoComposizione.POSTAZIONE

                                ' Postazioni drives the query, so each cost center's count is a
                                ' count of workstations.
                                Criteri = " from Postazioni"
                                Criteri &= " inner join CentriCosto"
                                ' The first join term ties the cost center to the workstation's
                                ' organization.
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
                                ' The join matches on organization and SIDCentroCosto, so a
                                ' workstation pairs only with its own organization's cost center.
                                Criteri &= "   and Postazioni.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
                                ' The organization condition opens the where clause. The
                                ' exclusions and the optional exit-room term follow with " and".
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ' The same fixed workstation exclusions apply as at organization
                                ' level. These filters work on SIDs, so renaming a workstation
                                ' does not affect them.
                                Criteri += "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                                Criteri += "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                ' The exit-room prompt is asked here as at organization level. All
                                ' three cost-center levels ask it when counting workstations.
                                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    Criteri += " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                                End If

                                ' The title has the shape "<prefix> (<organization word in
                                ' lowercase> <description>)", so the organization shows in
                                ' parentheses after the chart name.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_centri_di_costo & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                                ' The field title names the first cost-center level as the
                                ' grouping.
                                TitoloCampoDaVisualizzare = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Centro_di_costo_di_primo_livello.ToLower()

                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware drives the query, so each cost center's count is a
                                ' count of hardware rows.
                                Criteri = " from Hardware"
                                ' Hardware carries its own SIDCentroCosto and is joined directly,
                                ' without going through a workstation.
                                Criteri &= " inner join CentriCosto"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
                                ' This where has only the organization term, so the optional
                                ' discharge term that follows starts with " and".
                                Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    ' Hardware is not joined to Postazioni here. Under standard
                                    ' SQL null rules, the <> therefore also drops hardware whose
                                    ' SIDPostazione is NULL.
                                    Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                                ' Both object types share the same general title at this level.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_centri_di_costo & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Centro_di_costo_di_primo_livello.ToLower()

                        End Select

                        ' One group per first-level cost center. The SID keeps same-named centers
                        ' apart.
                        Criteri += " group by CentriCosto.DescrizioneCentroCosto, CentriCosto.SIDCentroCosto"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' The second cost-center level groups by CentriSubCosto, under the first-level
                ' center taken from the node.
                Case StoredProcedures.TipoNodoAlberoStruttura.CentridiCostodiSecondoLivello
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The first-level center SID comes from the Tag and is used only in the where
                    ' clause.
                    Dim SIDCentroCosto As Guid = CType(NodoSelezionato.Tag.SIDCentroCosto, System.Guid)

                    ' The description of the first-level center is read before the chooser and
                    ' appears in the general title.
                    Dim DescrizioneCentroCosto As String = LeggiDescrizioneCentroCosto(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto)
                    ' The workstation and hardware choices are offered again at this level.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    DialogForm.Dispose()
                    ' On NESSUNO, the flag is set and nothing more is built.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' At the second cost-center level the chart groups by the sub-centers of
                        ' the selected first-level center.
                        QuerySelezione = "Select CentriSubCosto.DescrizioneCentroSubCosto as Descrizione,"
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " CentriSubCosto.SIDCentroSubCosto as SID"
                        ' The count query will share the same Criteri as the selection.
                        QueryCount = "Select count(*) as NumeroRecord"

                        Select Case Selezione
                            Case TipoOggettoComposizione.POSTAZIONE

                                ' Postazioni drives the query, so the counts are workstations per
                                ' sub-center.
                                Criteri = " from Postazioni"
                                Criteri &= " inner join CentriSubCosto"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
                                Criteri &= "   and Postazioni.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
                                ' The organization condition opens the where clause. Every later
                                ' term starts with " and".
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ' The parent center from the node limits the workstations. The
                                ' inner join to CentriSubCosto drops workstations with no
                                ' sub-center match.
                                Criteri += "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                                ' The same fixed workstation exclusions apply as at the first
                                ' cost-center level.
                                Criteri += "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                                Criteri += "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                ' Answering No drops workstations in the exit room. Yes keeps
                                ' them.
                                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    Criteri += " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                                End If

                                ' The general title names the first-level center from the node,
                                ' while the field title names the second level being grouped.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_centro_di_costo_di_primo_livello & " " & DescrizioneCentroCosto
                                TitoloCampoDaVisualizzare = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Centro_di_costo_di_secondo_livello.ToLower()

                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware drives the query, so the counts are hardware rows per
                                ' sub-center.
                                Criteri = " from Hardware"
                                Criteri &= " inner join CentriSubCosto"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
                                ' The organization term opens the where clause, and the
                                ' parent-center term follows it.
                                Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ' Hardware is filtered by its own parent-center SID, matching the
                                ' workstation branch.
                                Criteri += "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                                ' Answering No drops hardware assigned to the discharge
                                ' workstation.
                                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                                ' Both object types share the same general title at this level.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_centro_di_costo_di_primo_livello & " " & DescrizioneCentroCosto
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Centro_di_costo_di_secondo_livello.ToLower()

                        End Select

                        ' One group per sub-center, sorted by description only in the selection.
                        Criteri += " group by CentriSubCosto.DescrizioneCentroSubCosto, CentriSubCosto.SIDCentroSubCosto"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' The third cost-center level groups by CentriSubSubCosto, under both parent
                ' centers taken from the node.
                Case StoredProcedures.TipoNodoAlberoStruttura.CentridiCostodiTerzoLivello
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The first-level center SID is needed for the where clause.
                    Dim SIDCentroCosto As Guid = CType(NodoSelezionato.Tag.SIDCentroCosto, System.Guid)
                    ' The second-level center SID is needed for the where clause as well.
                    Dim SIDCentroSubCosto As Guid = CType(NodoSelezionato.Tag.SIDCentroSubCosto, System.Guid)

                    ' The sub-center description is read from all three SIDs and feeds only the
                    ' general title.
                    Dim DescrizioneCentroSubCosto As String = LeggiDescrizioneCentroSubCosto(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto)
                    ' The same workstation-or-hardware choice is offered at the third level.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    DialogForm.Dispose()
                    ' On NESSUNO, the flag is set and nothing more is built.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' At the third level the chart groups by the sub-sub-centers under the
                        ' selected sub-center.
                        QuerySelezione = "Select CentriSubSubCosto.DescrizioneCentroSubSubCosto as Descrizione,"
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " CentriSubSubCosto.SIDCentroSubSubCosto as SID"
                        ' The count query will share the third-level Criteri.
                        QueryCount = "Select count(*) as NumeroRecord"

                        Select Case Selezione
                            Case TipoOggettoComposizione.POSTAZIONE

                                ' Postazioni drives the query, so the counts are workstations per
                                ' third-level center.
                                Criteri = " from Postazioni"
                                Criteri &= " inner join CentriSubSubCosto"
                                Criteri &= "   on (Postazioni.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
                                Criteri &= "   and Postazioni.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"
                                ' The organization term opens the where clause. The two
                                ' parent-center terms follow it.
                                Criteri += " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Criteri += "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                                ' Both parent levels are checked, so only the exact branch of the
                                ' cost-center tree is counted.
                                Criteri += "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                                ' The same fixed workstation exclusions apply as at the other
                                ' cost-center levels.
                                Criteri += "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                                Criteri += "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                ' Answering No drops workstations in the exit room.
                                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    Criteri += " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                                End If

                                ' The general title names the second-level center from the node.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_centro_di_costo_di_secondo_livello & " " & DescrizioneCentroSubCosto
                                TitoloCampoDaVisualizzare = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Centro_di_costo_di_terzo_livello.ToLower()

                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware drives the query, so the counts are hardware rows per
                                ' third-level center.
                                Criteri = " from Hardware"
                                Criteri &= " inner join CentriSubSubCosto"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"
                                Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                Criteri += "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                                ' These mirror the workstation filters above, using the
                                ' cost-center SIDs on the hardware row.
                                Criteri += "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                                ' Answering No drops hardware assigned to the discharge
                                ' workstation.
                                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                                ' Both object types share the same general title at this level.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_centro_di_costo_di_secondo_livello & " " & DescrizioneCentroSubCosto
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Centro_di_costo_di_terzo_livello.ToLower()

                        End Select

                        ' One group per third-level center. The SID keeps same-named centers
                        ' apart.
                        Criteri += " group by CentriSubSubCosto.DescrizioneCentroSubSubCosto, CentriSubSubCosto.SIDCentroSubSubCosto"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' A supplier node reads only the organization SID from its Tag.
                Case StoredProcedures.TipoNodoAlberoStruttura.FornitoreacquistoAccountinganagraphic
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The organization description feeds only the general title.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' A supplier node shows no chooser and no discharge prompt. It always counts
                    ' hardware per purchase supplier.
                    QuerySelezione = "Select Fornitori.DescrizioneFornitore as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " Fornitori.SIDFornitore as SID"
                    ' The count query shares the supplier Criteri built below.
                    QueryCount = "Select count(*) as NumeroRecord"

                    ' Hardware drives the query, so each supplier's count is a count of hardware
                    ' rows.
                    Criteri = " from Hardware"
                    ' The inner join keeps only hardware whose supplier has a row in Fornitori for
                    ' the same organization.
                    Criteri &= " inner join Fornitori"
                    Criteri &= "   on (Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                    Criteri &= "   and Hardware.SIDFornitore = Fornitori.SIDFornitore)"
                    ' Without a discharge prompt, discharged hardware of the organization is
                    ' always included here.
                    Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                    ' The group by follows the organization filter, which is the only where term
                    ' in this branch.
                    Criteri += " group by Fornitori.DescrizioneFornitore, Fornitori.SIDFornitore"
                    QueryCount += Criteri
                    QueryAffinamento = " order by Descrizione"
                    QuerySelezione += Criteri & QueryAffinamento

                    ' DescrizioneOrganizzazione is used only for the title.
                    TitoloGeneraleDaVisualizzare = My.Resources.Composizione_fornitori & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                    ' The field title names the purchase supplier as the grouping.
                    TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Fornitore_di_acquisto.ToLower()

                ' A contract node offers hardware or support tickets. Both are grouped by contract
                ' within the node's organization.
                Case StoredProcedures.TipoNodoAlberoStruttura.ContractsBaseContract
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    ' Only the organization SID is read from the Tag at this level.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)

                    ' The organization description is read before the chooser and feeds the
                    ' general title.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' At contract level the chooser offers hardware or support tickets;
                    ' workstations are not offered.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    ' The chooser is released before the date dialogs, which use a separate form.
                    DialogForm.Dispose()
                    ' On NESSUNO, the flag is set and nothing more is built.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' Groups are contracts. The organization from the node is the only scope
                        ' filter.
                        QuerySelezione = "Select Contratti.DescrizioneContratto as Descrizione,"
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " Contratti.SIDContratto as SID"
                        ' The count query starts bare and receives Criteri after the group by.
                        QueryCount = "Select count(*) as NumeroRecord"

                        ' The inner Select picks Hardware or StoricoChiamate as the counted table.
                        Select Case Selezione
                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware joins Contratti on organization and SIDContratto. The
                                ' grouping is by the contract stored on each hardware row.
                                Criteri = " from Hardware"
                                ' The inner join drops hardware whose SIDContratto matches no
                                ' contract of its organization.
                                Criteri &= " inner join Contratti"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDContratto = Contratti.SIDContratto)"

                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_contratti & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Contratto.ToLower()

                                ' The titles above do not touch Criteri, so the where can follow
                                ' them. The where must still precede the discharge filter, which
                                ' starts with " and".
                                Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                ' Answering Yes keeps hardware on the discharge workstation. No
                                ' adds the exclusion.
                                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                            ' Ticket mode counts StoricoChiamate rows, but groups by the same
                            ' contract columns as the hardware case.
                            Case TipoOggettoComposizione.TICKET_SUPPORTO
                                ' Ticket mode asks for an optional date range on DataApertura
                                ' before it builds the query.
                                Dim DialogFormDataInizio As New FormInserimentoData
                                Dim DataInizio As Date = DATA_DUMMY
                                ' CriteriDate starts empty, so when neither date is set, appending
                                ' it to Criteri adds nothing.
                                Dim CriteriDate As String = ""

                                ' This parses as Not (result = True), because comparison binds
                                ' tighter than Not in Visual Basic. Any result other than True is
                                ' treated as cancel. DataInizio starts at DATA_DUMMY, and only a
                                ' value that differs from DATA_DUMMY afterwards adds a lower
                                ' bound.
                                If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) = True Then
                                    ' Cancelling the start date skips the end-date dialog, the
                                    ' Criteri assignment and both titles. Only the Dispose below
                                    ' and the shared group by still run.
                                    IndietroDiUnLivello = True
                                Else

                                    ' A date left at DATA_DUMMY adds no lower bound. Either bound,
                                    ' or both, may be absent.
                                    If DataInizio <> DATA_DUMMY Then
                                        ' Strings.Right keeps the last n characters, so padding
                                        ' then trimming gives fixed widths. For example, year 2024
                                        ' gives "00002024" and then "2024", month 3 gives "003"
                                        ' and then "03", and day 7 gives "007" and then "07". The
                                        ' filter becomes { d '2024-03-07' }. Only the date reaches
                                        ' the ODBC escape; any time of day picked in the dialog is
                                        ' dropped.
                                        Dim AnnoInizio As String = Strings.Right("0000" & DataInizio.Year, 4)
                                        Dim MeseInizio As String = Strings.Right("00" & DataInizio.Month, 2)
                                        Dim GiornoInizio As String = Strings.Right("00" & DataInizio.Day, 2)
                                        ' CriteriDate terms start with " and". They must be
                                        ' appended after a where clause, which every ticket branch
                                        ' opens first.
                                        CriteriDate += " and DataApertura >= { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' }"
                                    End If

                                    ' DataFine is reset to the sentinel before the second dialog,
                                    ' so an untouched end date can be detected.
                                    Dim DataFine As Date = DATA_DUMMY

                                    ' The same dialog instance is shown again for the end date.
                                    ' Cancelling here also drops the whole chart.
                                    If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) = True Then
                                        ' A start term may already sit in CriteriDate, but Criteri
                                        ' is never assigned on this path, so that term is
                                        ' discarded with the rest.
                                        IndietroDiUnLivello = True
                                    Else

                                        ' Example: an end date of 2024-03-07 adds DataApertura <
                                        ' dateadd(day, 1, { d '2024-03-07' }). Tickets opened at
                                        ' any time on 7 March qualify, and 8 March at midnight
                                        ' does not.
                                        If DataFine <> DATA_DUMMY Then
                                            ' These locals carry the start-date names but are
                                            ' declared again inside this If block, so they do not
                                            ' clash with those above.
                                            Dim AnnoInizio As String = Strings.Right("0000" & DataFine.Year, 4)
                                            Dim MeseInizio As String = Strings.Right("00" & DataFine.Month, 2)
                                            Dim GiornoInizio As String = Strings.Right("00" & DataFine.Day, 2)
                                            ' The end bound compares DataApertura with a date-only
                                            ' literal built in the same way as the start.
                                            CriteriDate += " and DataApertura < dateadd(day, 1, { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' })"
                                        End If

                                        ' Tickets come from StoricoChiamate, joined to the
                                        ' contract on organization and SIDContratto.
                                        Criteri = " from StoricoChiamate"
                                        ' The join attaches each ticket to its contract by
                                        ' organization and SIDContratto.
                                        Criteri &= " inner join Contratti"
                                        Criteri &= "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                                        Criteri &= "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)"
                                        ' Only the organization is fixed, so every contract of
                                        ' that organization with matching tickets becomes a group.
                                        Criteri += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        ' The date terms go last in the where clause, after the
                                        ' organization condition that opens it.
                                        Criteri += CriteriDate

                                        ' The general title is the same as in the hardware case.
                                        ' Only the field title shows that tickets are counted.
                                        TitoloGeneraleDaVisualizzare = My.Resources.Composizione_contratti & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                                        ' The field title may be extended below with the chosen
                                        ' dates.
                                        TitoloCampoDaVisualizzare = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Contratto.ToLower()

                                        ' Title suffix examples. With both dates it reads ".
                                        ' Inizio: <start> fine: <end>", with Fine lowercased
                                        ' mid-sentence. With only an end date it reads ". Fine:
                                        ' <end>". With neither date nothing is added.
                                        If DataInizio <> DATA_DUMMY Then
                                            ' The title formats the date with
                                            ' FormatoDataOraBreve_internal, the same format string
                                            ' that was passed to the date dialog.
                                            TitoloCampoDaVisualizzare &= ". " & My.Resources.Inizio & ": " & Format(DataInizio, FormatoDataOraBreve_internal)
                                            If DataFine <> DATA_DUMMY Then
                                                TitoloCampoDaVisualizzare &= " " & My.Resources.Fine.ToLower() & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                                            End If
                                        Else
                                            ' Fine keeps its capital here because it opens the
                                            ' suffix.
                                            If DataFine <> DATA_DUMMY Then
                                                TitoloCampoDaVisualizzare &= ". " & My.Resources.Fine & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                                            End If
                                        End If

                                    End If

                                End If
                                ' Dispose sits outside both If blocks, so the date form is
                                ' released whether the user confirmed or cancelled.
                                DialogFormDataInizio.Dispose()

                        End Select

                        ' This runs after the inner Select even when a date dialog was cancelled.
                        ' Criteri may then still be Nothing, which Visual Basic string
                        ' concatenation treats as an empty string, so no exception is thrown. The
                        ' half-built queries are never used, because IndietroDiUnLivello blocks
                        ' the event.
                        Criteri += " group by Contratti.DescrizioneContratto, Contratti.SIDContratto"
                        ' The count query gets one NumeroRecord row per contract.
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' A priority node groups hardware or tickets by priority type, within one contract
                ' taken from the node.
                Case StoredProcedures.TipoNodoAlberoStruttura.ContractsContractPriorities
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    ' The organization SID is used in the joins and the where clause.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The contract SID must be present in the Tag of a priority node.
                    Dim SIDContratto As Guid = CType(NodoSelezionato.Tag.SIDContratto, System.Guid)

                    ' The contract description is read from both SIDs before the chooser and is
                    ' used only in the general title.
                    Dim DescrizioneContratto As String = LeggiDescrizioneContratto250(NomeServer, NomeDataBase, SIDOrganizzazione, SIDContratto)

                    ' Hardware or support tickets are offered, as at the contract node.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    DialogForm.Dispose()
                    ' On NESSUNO, the flag is set and nothing more is built.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' Groups are the contract's priority types, taken from
                        ' ContrattiTipiPriorità.
                        QuerySelezione = "Select ContrattiTipiPriorità.DescrizionePriorità as Descrizione,"
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " ContrattiTipiPriorità.SIDPriorità as SID"
                        ' The count query starts bare and will share the priority Criteri.
                        QueryCount = "Select count(*) as NumeroRecord"

                        Select Case Selezione
                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware drives the query, so each priority's count is a count
                                ' of hardware rows.
                                Criteri = " from Hardware"
                                ' The join key is organization plus SIDPriorità. The contract
                                ' restriction comes from the where on Hardware.SIDContratto.
                                Criteri &= " inner join ContrattiTipiPriorità"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"

                                ' The general title names the contract, and the field title names
                                ' the priority type.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_priorità.ToLower()

                                ' The organization term opens the where clause. The contract and
                                ' discharge terms follow it with " and".
                                Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ' This pins the hardware to the contract of the selected node.
                                Criteri += "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"

                                ' Answering No drops hardware assigned to the discharge
                                ' workstation.
                                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                            ' Ticket mode groups StoricoChiamate rows by the priority stored on
                            ' each ticket.
                            Case TipoOggettoComposizione.TICKET_SUPPORTO
                                Dim DialogFormDataInizio As New FormInserimentoData
                                ' The sentinel start value lets the code detect a start date the
                                ' user left untouched.
                                Dim DataInizio As Date = DATA_DUMMY
                                Dim CriteriDate As String = ""

                                ' Cancelling the start date sets the flag, and the end-date dialog
                                ' is then never shown.
                                If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) = True Then
                                    ' Cancelling the start date skips the end date and the query
                                    ' build for this node.
                                    IndietroDiUnLivello = True
                                Else

                                    If DataInizio <> DATA_DUMMY Then
                                        Dim AnnoInizio As String = Strings.Right("0000" & DataInizio.Year, 4)
                                        Dim MeseInizio As String = Strings.Right("00" & DataInizio.Month, 2)
                                        Dim GiornoInizio As String = Strings.Right("00" & DataInizio.Day, 2)
                                        CriteriDate += " and DataApertura >= { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' }"
                                    End If

                                    Dim DataFine As Date = DATA_DUMMY

                                    ' The end-date dialog reuses the same form. A cancel here
                                    ' comes after a start term may already have been built.
                                    If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) = True Then
                                        ' Any start term collected so far is discarded, because
                                        ' Criteri is never assigned on this path.
                                        IndietroDiUnLivello = True
                                    Else

                                        If DataFine <> DATA_DUMMY Then
                                            Dim AnnoInizio As String = Strings.Right("0000" & DataFine.Year, 4)
                                            Dim MeseInizio As String = Strings.Right("00" & DataFine.Month, 2)
                                            Dim GiornoInizio As String = Strings.Right("00" & DataFine.Day, 2)
                                            ' Example: an end date of 2024-01-31 admits tickets
                                            ' opened before { d '2024-02-01' }, so the whole of 31
                                            ' January is included.
                                            CriteriDate += " and DataApertura < dateadd(day, 1, { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' })"
                                        End If

                                        ' StoricoChiamate drives the query, so each priority's
                                        ' count is a count of tickets.
                                        Criteri = " from StoricoChiamate"
                                        Criteri &= " inner join ContrattiTipiPriorità"
                                        Criteri &= "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                                        Criteri &= "   and StoricoChiamate.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
                                        ' The organization term opens the where clause. The
                                        ' contract and date terms follow with " and".
                                        Criteri += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        ' For tickets the contract is matched on
                                        ' StoricoChiamate.SIDContratto, not on the priority table.
                                        Criteri += "   and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'"
                                        ' The date terms are appended last, after the contract
                                        ' filter.
                                        Criteri += CriteriDate

                                        ' The ticket chart keeps the contract as the general
                                        ' title.
                                        TitoloGeneraleDaVisualizzare = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                                        TitoloCampoDaVisualizzare = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_priorità.ToLower()

                                        If DataInizio <> DATA_DUMMY Then
                                            TitoloCampoDaVisualizzare &= ". " & My.Resources.Inizio & ": " & Format(DataInizio, FormatoDataOraBreve_internal)
                                            If DataFine <> DATA_DUMMY Then
                                                TitoloCampoDaVisualizzare &= " " & My.Resources.Fine.ToLower() & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                                            End If
                                        Else
                                            If DataFine <> DATA_DUMMY Then
                                                TitoloCampoDaVisualizzare &= ". " & My.Resources.Fine & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                                            End If
                                        End If

                                    End If

                                End If
                                ' The date form is released on every path through this case.
                                DialogFormDataInizio.Dispose()

                        End Select

                        ' One group per priority type. SIDPriorità keeps same-named priorities
                        ' apart.
                        Criteri += " group by ContrattiTipiPriorità.DescrizionePriorità, ContrattiTipiPriorità.SIDPriorità"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' A coverage node groups hardware or tickets by coverage type, within one contract
                ' taken from the node.
                Case StoredProcedures.TipoNodoAlberoStruttura.ContractsContractCoverage
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    ' The organization SID is used in the joins and the where clause.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The contract SID comes from the Tag and limits both object types to one
                    ' contract.
                    Dim SIDContratto As Guid = CType(NodoSelezionato.Tag.SIDContratto, System.Guid)

                    ' The description is read before the chooser opens, so it is fetched even on
                    ' cancel.
                    Dim DescrizioneContratto As String = LeggiDescrizioneContratto250(NomeServer, NomeDataBase, SIDOrganizzazione, SIDContratto)

                    ' Hardware or support tickets are offered again.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    DialogForm.Dispose()
                    ' On NESSUNO, the flag is set and nothing more is built.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' Groups are the coverage types, taken from ContrattiTipiCopertura.
                        QuerySelezione = "Select ContrattiTipiCopertura.DescrizioneCopertura as Descrizione,"
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " ContrattiTipiCopertura.SIDCopertura as SID"
                        ' The count query starts bare and will share the coverage Criteri.
                        QueryCount = "Select count(*) as NumeroRecord"

                        Select Case Selezione
                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware drives the query, so each coverage type's count is a
                                ' count of hardware rows.
                                Criteri = " from Hardware"
                                Criteri &= " inner join ContrattiTipiCopertura"
                                ' The join key is organization plus SIDCopertura. The contract
                                ' restriction is in the where clause.
                                Criteri &= "   on (Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"

                                ' The general title names the contract, and the field title names
                                ' the coverage type.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_copertura.ToLower()

                                ' The organization term opens the where clause. The contract and
                                ' discharge terms follow with " and".
                                Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ' This limits the hardware to the contract from the node.
                                Criteri += "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"

                                ' Answering No drops hardware assigned to the discharge
                                ' workstation.
                                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                            ' Ticket mode groups StoricoChiamate rows by the coverage stored on
                            ' each ticket.
                            Case TipoOggettoComposizione.TICKET_SUPPORTO
                                Dim DialogFormDataInizio As New FormInserimentoData
                                Dim DataInizio As Date = DATA_DUMMY
                                Dim CriteriDate As String = ""

                                ' Cancelling the start date skips the end date and the query
                                ' build.
                                If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) = True Then
                                    IndietroDiUnLivello = True
                                Else

                                    If DataInizio <> DATA_DUMMY Then
                                        Dim AnnoInizio As String = Strings.Right("0000" & DataInizio.Year, 4)
                                        Dim MeseInizio As String = Strings.Right("00" & DataInizio.Month, 2)
                                        Dim GiornoInizio As String = Strings.Right("00" & DataInizio.Day, 2)
                                        CriteriDate += " and DataApertura >= { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' }"
                                    End If

                                    Dim DataFine As Date = DATA_DUMMY

                                    ' A cancel here discards any start term collected in
                                    ' CriteriDate.
                                    If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) = True Then
                                        IndietroDiUnLivello = True
                                    Else

                                        If DataFine <> DATA_DUMMY Then
                                            Dim AnnoInizio As String = Strings.Right("0000" & DataFine.Year, 4)
                                            Dim MeseInizio As String = Strings.Right("00" & DataFine.Month, 2)
                                            Dim GiornoInizio As String = Strings.Right("00" & DataFine.Day, 2)
                                            ' The end bound is exclusive at midnight of the day
                                            ' after the chosen end date.
                                            CriteriDate += " and DataApertura < dateadd(day, 1, { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' })"
                                        End If

                                        ' StoricoChiamate drives the query, so each coverage
                                        ' type's count is a count of tickets.
                                        Criteri = " from StoricoChiamate"
                                        Criteri &= " inner join ContrattiTipiCopertura"
                                        Criteri &= "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                                        Criteri &= "   and StoricoChiamate.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
                                        Criteri += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        ' The ticket count uses the same contract restriction as
                                        ' the hardware count.
                                        Criteri += "   and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'"
                                        ' The date terms come last, after the contract filter.
                                        Criteri += CriteriDate

                                        ' The ticket chart keeps the contract as the general
                                        ' title.
                                        TitoloGeneraleDaVisualizzare = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                                        TitoloCampoDaVisualizzare = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_copertura.ToLower()

                                        If DataInizio <> DATA_DUMMY Then
                                            TitoloCampoDaVisualizzare &= ". " & My.Resources.Inizio & ": " & Format(DataInizio, FormatoDataOraBreve_internal)
                                            If DataFine <> DATA_DUMMY Then
                                                TitoloCampoDaVisualizzare &= " " & My.Resources.Fine.ToLower() & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                                            End If
                                        Else
                                            If DataFine <> DATA_DUMMY Then
                                                TitoloCampoDaVisualizzare &= ". " & My.Resources.Fine & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                                            End If
                                        End If

                                    End If

                                End If
                                ' The date form is released on every path through this case.
                                DialogFormDataInizio.Dispose()

                        End Select

                        ' One group per coverage type, sorted by description only in the
                        ' selection.
                        Criteri += " group by ContrattiTipiCopertura.DescrizioneCopertura, ContrattiTipiCopertura.SIDCopertura"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' A support-group node groups hardware or tickets by support group within the
                ' node's organization.
                Case StoredProcedures.TipoNodoAlberoStruttura.RepairTicketsBaseContract
                    Dim DialogForm As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                    ' Only the organization SID is read from the Tag at this level.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)

                    ' The organization description feeds only the general title.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' The chooser offers hardware or support tickets, as at contract level.
                    Selezione = CType(DialogForm.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per), TipoOggettoComposizione)
                    DialogForm.Dispose()
                    ' On NESSUNO, the flag is set and nothing more is built.
                    If Selezione = TipoOggettoComposizione.NESSUNO Then
                        IndietroDiUnLivello = True
                    Else

                        ' Groups are support groups within the organization from the node.
                        QuerySelezione = "Select GruppiSupporto.DescrizioneGruppoSupporto as Descrizione,"
                        QuerySelezione &= " count(*) as Quantità,"
                        QuerySelezione &= " GruppiSupporto.SIDGruppoSupporto as SID"
                        ' The count query starts bare and will share the support-group Criteri.
                        QueryCount = "Select count(*) as NumeroRecord"

                        Select Case Selezione
                            Case TipoOggettoComposizione.OGGETTO_HARDWARE

                                ' Hardware drives the query, so each group's count is a count of
                                ' hardware rows.
                                Criteri = " from Hardware"
                                ' Hardware joins GruppiSupporto through its own SIDGruppoSupporto.
                                Criteri &= " inner join GruppiSupporto"
                                Criteri &= "   on (Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                                Criteri &= "   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"

                                ' The general title puts the organization in parentheses after the
                                ' chart name.
                                TitoloGeneraleDaVisualizzare = My.Resources.Composizione_gruppi_di_supporto & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                                TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Gruppo_di_supporto.ToLower()

                                ' There is no contract filter here, unlike the contract-node
                                ' branches. Every hardware row of the organization that has a
                                ' matching support group is counted.
                                Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                ' Answering No drops hardware assigned to the discharge
                                ' workstation.
                                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                    Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                                End If

                            ' Ticket mode groups StoricoChiamate rows by the support group stored
                            ' on each ticket.
                            Case TipoOggettoComposizione.TICKET_SUPPORTO
                                Dim DialogFormDataInizio As New FormInserimentoData
                                Dim DataInizio As Date = DATA_DUMMY
                                Dim CriteriDate As String = ""

                                ' Cancelling the start date skips the end date and the query
                                ' build.
                                If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) = True Then
                                    IndietroDiUnLivello = True
                                Else

                                    If DataInizio <> DATA_DUMMY Then
                                        Dim AnnoInizio As String = Strings.Right("0000" & DataInizio.Year, 4)
                                        Dim MeseInizio As String = Strings.Right("00" & DataInizio.Month, 2)
                                        Dim GiornoInizio As String = Strings.Right("00" & DataInizio.Day, 2)
                                        CriteriDate += " and DataApertura >= { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' }"
                                    End If

                                    Dim DataFine As Date = DATA_DUMMY

                                    ' A cancel here discards any start term collected in
                                    ' CriteriDate.
                                    If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) = True Then
                                        IndietroDiUnLivello = True
                                    Else

                                        If DataFine <> DATA_DUMMY Then
                                            Dim AnnoInizio As String = Strings.Right("0000" & DataFine.Year, 4)
                                            Dim MeseInizio As String = Strings.Right("00" & DataFine.Month, 2)
                                            Dim GiornoInizio As String = Strings.Right("00" & DataFine.Day, 2)
                                            CriteriDate += " and DataApertura < dateadd(day, 1, { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' })"
                                        End If

                                        ' Tickets join GruppiSupporto through the group stored on
                                        ' each ticket.
                                        Criteri = " from StoricoChiamate"
                                        Criteri &= " inner join GruppiSupporto"
                                        Criteri &= "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                                        Criteri &= "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                                        ' Tickets are not filtered by contract either. The
                                        ' organization and the optional dates are the only where
                                        ' terms.
                                        Criteri += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                        ' The date terms follow the organization condition that
                                        ' opens the where clause.
                                        Criteri += CriteriDate

                                        ' The ticket chart keeps the same general title as the
                                        ' hardware chart.
                                        TitoloGeneraleDaVisualizzare = My.Resources.Composizione_gruppi_di_supporto & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                                        TitoloCampoDaVisualizzare = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Gruppo_di_supporto.ToLower()

                                        If DataInizio <> DATA_DUMMY Then
                                            TitoloCampoDaVisualizzare &= ". " & My.Resources.Inizio & ": " & Format(DataInizio, FormatoDataOraBreve_internal)
                                            If DataFine <> DATA_DUMMY Then
                                                TitoloCampoDaVisualizzare &= " " & My.Resources.Fine.ToLower() & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                                            End If
                                        Else
                                            If DataFine <> DATA_DUMMY Then
                                                TitoloCampoDaVisualizzare &= ". " & My.Resources.Fine & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                                            End If
                                        End If

                                    End If

                                End If
                                ' The date form is released on every path through this case.
                                DialogFormDataInizio.Dispose()

                        End Select

                        ' One group per support group. The SID keeps same-named groups apart.
                        Criteri += " group by GruppiSupporto.DescrizioneGruppoSupporto, GruppiSupporto.SIDGruppoSupporto"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If

                ' A hardware-path node reads only the organization SID from its Tag.
                Case StoredProcedures.TipoNodoAlberoStruttura.HardwarePath
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The organization description feeds only the general title.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' A hardware-path node shows no chooser. It always counts hardware per
                    ' hardware type.
                    QuerySelezione = "Select TipiHardware.DescrizioneTipoHardware as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " TipiHardware.SIDTipoHardware as SID"
                    ' The count query shares the hardware-type Criteri built below.
                    QueryCount = "Select count(*) as NumeroRecord"

                    ' The inner join leaves out hardware whose type has no row in TipiHardware.
                    Criteri = " from Hardware"
                    Criteri &= " inner join TipiHardware"
                    Criteri &= "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                    Criteri &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"

                    ' The general title puts the organization in parentheses after the chart name.
                    TitoloGeneraleDaVisualizzare = My.Resources.Composizione_tipi_hardware & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                    TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_oggetto_hardware.ToLower()

                    ' The where must come before the optional discharge filter, which starts with
                    ' " and".
                    Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                    ' Answering No drops hardware assigned to the discharge workstation.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If

                    ' One group per hardware type. SIDTipoHardware keeps same-named types apart.
                    Criteri += " group by TipiHardware.DescrizioneTipoHardware, TipiHardware.SIDTipoHardware"
                    QueryCount += Criteri
                    QueryAffinamento = " order by Descrizione"
                    QuerySelezione += Criteri & QueryAffinamento

                ' A hardware-type node reads the organization and the type SID from its Tag.
                Case StoredProcedures.TipoNodoAlberoStruttura.HardwareHardwareType
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The type SID is used only in the where clause. The grouping is by
                    ' manufacturer.
                    Dim SIDTipoHardware As Guid = CType(NodoSelezionato.Tag.SIDTipoHardware, System.Guid)

                    ' The type description is looked up and used only in the general title.
                    Dim DescrizioneTipoHardware As String = ModuliComuni_internal.LeggiDescrizioneTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)

                    ' A type node groups the hardware of that type by manufacturer.
                    QuerySelezione = "Select ProduttoriHardware.DescrizioneProduttore as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " ProduttoriHardware.SIDProduttoreHardware as SID"
                    ' The count query shares the manufacturer Criteri built below.
                    QueryCount = "Select count(*) as NumeroRecord"

                    ' Hardware drives the query, so each manufacturer's count is a count of
                    ' hardware rows of this type.
                    Criteri = " from Hardware"
                    Criteri &= " inner join ProduttoriHardware"
                    Criteri &= "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                    ' The join reaches manufacturers through the hardware's own
                    ' SIDProduttoreHardware. The type restriction is in the where clause.
                    Criteri &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"

                    ' The general title names the hardware type looked up earlier.
                    TitoloGeneraleDaVisualizzare = My.Resources.Composizione_tipo_hardware & " " & DescrizioneTipoHardware
                    TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Produttore_hardware.ToLower()

                    Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The type SID from the node limits the hardware to this type.
                    Criteri += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                    ' Answering No drops hardware assigned to the discharge workstation.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If

                    ' One group per manufacturer. The SID keeps same-named manufacturers apart.
                    Criteri += " group by ProduttoriHardware.DescrizioneProduttore, ProduttoriHardware.SIDProduttoreHardware"
                    QueryCount += Criteri
                    QueryAffinamento = " order by Descrizione"
                    QuerySelezione += Criteri & QueryAffinamento

                ' A manufacturer node reads three SIDs from its Tag: organization, type and
                ' manufacturer.
                Case StoredProcedures.TipoNodoAlberoStruttura.HardwareHardwareManufacturer
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    Dim SIDTipoHardware As Guid = CType(NodoSelezionato.Tag.SIDTipoHardware, System.Guid)
                    ' The manufacturer SID joins the type SID in the where clause.
                    Dim SIDProduttoreHardware As Guid = CType(NodoSelezionato.Tag.SIDProduttoreHardware, System.Guid)

                    ' The manufacturer description is looked up from all three SIDs and used only
                    ' in the general title.
                    Dim DescrizioneProduttoreHardware As String = ModuliComuni_internal.LeggiDescrizioneProduttoreHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware)

                    ' A manufacturer node groups by model, within both the type and the
                    ' manufacturer from the node.
                    QuerySelezione = "Select ModelliHardware.DescrizioneModello as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " ModelliHardware.SIDModelloHardware as SID"
                    ' The count query shares the model Criteri built below.
                    QueryCount = "Select count(*) as NumeroRecord"

                    ' Hardware drives the query, so each model's count is a count of hardware
                    ' rows.
                    Criteri = " from Hardware"
                    Criteri &= " inner join ModelliHardware"
                    Criteri &= "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                    ' The join matches models on organization and SIDModelloHardware. Type and
                    ' manufacturer are checked in the where clause.
                    Criteri &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"

                    ' The general title names the manufacturer looked up earlier.
                    TitoloGeneraleDaVisualizzare = My.Resources.Composizione_produttore_hardware & " " & DescrizioneProduttoreHardware
                    TitoloCampoDaVisualizzare = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Modello_hardware.ToLower()

                    Criteri += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Criteri += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    ' Type and manufacturer are both checked, so only the node's exact path is
                    ' counted.
                    Criteri += "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

                    ' Answering No drops hardware assigned to the discharge workstation.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Criteri += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If

                    ' One group per model. SIDModelloHardware keeps same-named models apart.
                    Criteri += " group by ModelliHardware.DescrizioneModello, ModelliHardware.SIDModelloHardware"
                    QueryCount += Criteri
                    QueryAffinamento = " order by Descrizione"
                    QuerySelezione += Criteri & QueryAffinamento

                ' Trouble types are grouped over tickets of the node's organization only, with an
                ' optional date range.
                Case StoredProcedures.TipoNodoAlberoStruttura.RepairTicketsTroubleTypes

                    ' Only the organization SID is read from the Tag here.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The organization description feeds only the general title.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' Trouble types are counted on tickets only. The date prompts follow directly,
                    ' with no chooser.
                    QuerySelezione = "Select TipiGuasto.DescrizioneGuasto as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " TipiGuasto.SIDGuasto as SID"
                    ' The count query shares the trouble-type Criteri built further down.
                    QueryCount = "Select count(*) as NumeroRecord"

                    ' The date form is created before any question is asked, and disposed at the
                    ' end of the branch whatever the outcome.
                    Dim DialogFormDataInizio As New FormInserimentoData
                    Dim DataInizio As Date = DATA_DUMMY
                    ' DataFine is left unset until the start date is accepted. On cancel it is
                    ' never read, because the block below is skipped.
                    Dim DataFine As Date
                    ' CriteriDate starts empty, so with no dates set it adds nothing to the where
                    ' clause.
                    Dim CriteriDate As String = ""

                    ' There is no chooser here, so the start-date dialog is the first question
                    ' after the confirmation box.
                    If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) = True Then
                        IndietroDiUnLivello = True
                    Else

                        If DataInizio <> DATA_DUMMY Then
                            Dim AnnoInizio As String = Strings.Right("0000" & DataInizio.Year, 4)
                            Dim MeseInizio As String = Strings.Right("00" & DataInizio.Month, 2)
                            Dim GiornoInizio As String = Strings.Right("00" & DataInizio.Day, 2)
                            ' The start bound is inclusive from midnight of the chosen day,
                            ' because only the date reaches the ODBC escape.
                            CriteriDate += " and DataApertura >= { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' }"
                        End If

                        ' The sentinel reset is what makes an untouched end date detectable.
                        DataFine = DATA_DUMMY

                        ' The second dialog reuses the same form for the end date.
                        If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) = True Then
                            ' A cancel here sets the flag, so the guarded block below builds
                            ' nothing.
                            IndietroDiUnLivello = True
                        Else

                            If DataFine <> DATA_DUMMY Then
                                Dim AnnoInizio As String = Strings.Right("0000" & DataFine.Year, 4)
                                Dim MeseInizio As String = Strings.Right("00" & DataFine.Month, 2)
                                Dim GiornoInizio As String = Strings.Right("00" & DataFine.Day, 2)
                                ' Example: an end date of 2024-06-30 admits tickets opened before
                                ' { d '2024-07-01' }.
                                CriteriDate += " and DataApertura < dateadd(day, 1, { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' })"
                            End If

                        End If

                    End If

                    ' Here the query and titles are built only when both dates are confirmed. The
                    ' contract branches instead assemble them regardless and rely on the final
                    ' check.
                    If Not IndietroDiUnLivello Then
                        ' StoricoChiamate drives the query, so each trouble type's count is a
                        ' count of tickets.
                        Criteri = " from StoricoChiamate"
                        Criteri &= " inner join TipiGuasto"
                        Criteri &= "   on (StoricoChiamate.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione"
                        Criteri &= "   and StoricoChiamate.SIDGuasto = TipiGuasto.SIDGuasto)"
                        ' The organization condition is the only fixed where term. The date terms
                        ' follow with " and".
                        Criteri += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' The date terms follow the organization condition that opens the where
                        ' clause.
                        Criteri += CriteriDate

                        ' The general title puts the organization in parentheses after the chart
                        ' name.
                        TitoloGeneraleDaVisualizzare = My.Resources.Composizione_tipi_di_guasto & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                        TitoloCampoDaVisualizzare = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_guasto.ToLower()

                        ' The suffix follows the same pattern as the contract branches: both
                        ' dates, start only, end only, or none.
                        If DataInizio <> DATA_DUMMY Then
                            TitoloCampoDaVisualizzare &= ". " & My.Resources.Inizio & ": " & Format(DataInizio, FormatoDataOraBreve_internal)
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= " " & My.Resources.Fine.ToLower() & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= ". " & My.Resources.Fine & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        End If

                        ' One group per trouble type. SIDGuasto keeps same-named types apart.
                        Criteri += " group by TipiGuasto.DescrizioneGuasto, TipiGuasto.SIDGuasto"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If
                    ' Dispose runs after the guarded block, so the form is released on both the
                    ' confirmed and the cancelled paths.
                    DialogFormDataInizio.Dispose()

                ' Suspension types are grouped over tickets of the node's organization, with an
                ' optional date range.
                Case StoredProcedures.TipoNodoAlberoStruttura.RepairTicketsStopRepairTypes

                    ' Only the organization SID is read from the Tag here.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The organization description feeds only the general title.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' Groups are suspension types, with the same date-prompt flow as trouble
                    ' types.
                    QuerySelezione = "Select TipiSospensione.DescrizioneSospensione as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " TipiSospensione.SIDSospensione as SID"
                    ' The count query shares the suspension Criteri built further down.
                    QueryCount = "Select count(*) as NumeroRecord"

                    ' The date form serves both date prompts in this branch.
                    Dim DialogFormDataInizio As New FormInserimentoData
                    Dim DataInizio As Date = DATA_DUMMY
                    ' DataFine is given the sentinel only once the start date is accepted, just as
                    ' in the trouble-type branch.
                    Dim DataFine As Date
                    Dim CriteriDate As String = ""

                    ' There is no chooser here, so the start-date dialog follows the confirmation
                    ' box directly.
                    If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) = True Then
                        ' A cancel here skips the end-date dialog and the guarded query build.
                        IndietroDiUnLivello = True
                    Else

                        If DataInizio <> DATA_DUMMY Then
                            Dim AnnoInizio As String = Strings.Right("0000" & DataInizio.Year, 4)
                            Dim MeseInizio As String = Strings.Right("00" & DataInizio.Month, 2)
                            Dim GiornoInizio As String = Strings.Right("00" & DataInizio.Day, 2)
                            ' The start bound is inclusive from midnight of the chosen day.
                            CriteriDate += " and DataApertura >= { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' }"
                        End If

                        DataFine = DATA_DUMMY

                        ' The same form is shown again for the end date.
                        If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) = True Then
                            ' A cancel here discards any start term collected in CriteriDate.
                            IndietroDiUnLivello = True
                        Else

                            If DataFine <> DATA_DUMMY Then
                                Dim AnnoInizio As String = Strings.Right("0000" & DataFine.Year, 4)
                                Dim MeseInizio As String = Strings.Right("00" & DataFine.Month, 2)
                                Dim GiornoInizio As String = Strings.Right("00" & DataFine.Day, 2)
                                ' The end bound is exclusive at midnight of the day after the
                                ' chosen end date.
                                CriteriDate += " and DataApertura < dateadd(day, 1, { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' })"
                            End If

                        End If

                    End If

                    If Not IndietroDiUnLivello Then
                        ' StoricoChiamate drives the query, so each suspension type's count is a
                        ' count of tickets.
                        Criteri = " from StoricoChiamate"
                        Criteri &= " inner join TipiSospensione"
                        Criteri &= "   on (StoricoChiamate.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione"
                        Criteri &= "   and StoricoChiamate.SIDSospensione = TipiSospensione.SIDSospensione)"
                        ' The organization condition opens the where clause. The date terms follow
                        ' it.
                        Criteri += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        Criteri += CriteriDate

                        ' The general title puts the organization in parentheses after the chart
                        ' name.
                        TitoloGeneraleDaVisualizzare = My.Resources.Composizione_tipi_di_sospensione & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                        TitoloCampoDaVisualizzare = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_sospensione.ToLower()

                        If DataInizio <> DATA_DUMMY Then
                            TitoloCampoDaVisualizzare &= ". " & My.Resources.Inizio & ": " & Format(DataInizio, FormatoDataOraBreve_internal)
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= " " & My.Resources.Fine.ToLower() & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= ". " & My.Resources.Fine & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        End If

                        ' One group per suspension type. The SID keeps same-named types apart.
                        Criteri += " group by TipiSospensione.DescrizioneSospensione, TipiSospensione.SIDSospensione"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If
                    ' The date form is released on both the confirmed and the cancelled paths.
                    DialogFormDataInizio.Dispose()

                ' Repair types are grouped over tickets of the node's organization, with an
                ' optional date range.
                Case StoredProcedures.TipoNodoAlberoStruttura.RepairTicketsFixRepairTypes

                    ' In this branch the date locals are declared before the Tag is read. The
                    ' order has no effect on the queries.
                    Dim DialogFormDataInizio As New FormInserimentoData
                    Dim DataInizio As Date = DATA_DUMMY
                    ' DataFine is given the sentinel only once the start date is accepted.
                    Dim DataFine As Date
                    Dim CriteriDate As String = ""

                    ' Only the organization SID is read from the Tag here.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The organization description feeds only the general title.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' Groups are repair types. The title and date flow match the two branches
                    ' above.
                    QuerySelezione = "Select TipiRiparazione.DescrizioneRiparazione as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " TipiRiparazione.SIDRiparazione as SID"
                    ' The count query shares the repair-type Criteri built further down.
                    QueryCount = "Select count(*) as NumeroRecord"

                    ' Cancelling the start date skips the end-date dialog and the query build.
                    If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) = True Then
                        IndietroDiUnLivello = True
                    Else

                        If DataInizio <> DATA_DUMMY Then
                            Dim AnnoInizio As String = Strings.Right("0000" & DataInizio.Year, 4)
                            Dim MeseInizio As String = Strings.Right("00" & DataInizio.Month, 2)
                            Dim GiornoInizio As String = Strings.Right("00" & DataInizio.Day, 2)
                            ' The start bound is inclusive from midnight of the chosen day.
                            CriteriDate += " and DataApertura >= { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' }"
                        End If

                        DataFine = DATA_DUMMY

                        ' The same form is shown again for the end date.
                        If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) = True Then
                            ' A cancel here discards any start term collected in CriteriDate.
                            IndietroDiUnLivello = True
                        Else

                            If DataFine <> DATA_DUMMY Then
                                Dim AnnoInizio As String = Strings.Right("0000" & DataFine.Year, 4)
                                Dim MeseInizio As String = Strings.Right("00" & DataFine.Month, 2)
                                Dim GiornoInizio As String = Strings.Right("00" & DataFine.Day, 2)
                                ' The end bound is exclusive at midnight of the day after the
                                ' chosen end date.
                                CriteriDate += " and DataApertura < dateadd(day, 1, { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' })"
                            End If

                        End If

                    End If

                    If Not IndietroDiUnLivello Then
                        ' StoricoChiamate drives the query, so each repair type's count is a count
                        ' of tickets.
                        Criteri = " from StoricoChiamate"
                        Criteri &= " inner join TipiRiparazione"
                        Criteri &= "   on (StoricoChiamate.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione"
                        Criteri &= "   and StoricoChiamate.SIDRiparazione = TipiRiparazione.SIDRiparazione)"
                        ' The organization condition opens the where clause. The date terms follow
                        ' it.
                        Criteri += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        Criteri += CriteriDate

                        ' The general title puts the organization in parentheses after the chart
                        ' name.
                        TitoloGeneraleDaVisualizzare = My.Resources.Composizione_tipi_di_riparazione & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                        TitoloCampoDaVisualizzare = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_riparazione.ToLower()

                        If DataInizio <> DATA_DUMMY Then
                            TitoloCampoDaVisualizzare &= ". " & My.Resources.Inizio & ": " & Format(DataInizio, FormatoDataOraBreve_internal)
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= " " & My.Resources.Fine.ToLower() & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= ". " & My.Resources.Fine & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        End If

                        ' One group per repair type. The SID keeps same-named types apart.
                        Criteri += " group by TipiRiparazione.DescrizioneRiparazione, TipiRiparazione.SIDRiparazione"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If
                    ' The date form is released on both the confirmed and the cancelled paths.
                    DialogFormDataInizio.Dispose()

                ' Flag 1 values are grouped over tickets of the node's organization, with an
                ' optional date range.
                Case StoredProcedures.TipoNodoAlberoStruttura.ServiceTickets2SOF1

                    ' The date form serves both date prompts in this branch.
                    Dim DialogFormDataInizio As New FormInserimentoData
                    Dim DataInizio As Date = DATA_DUMMY
                    Dim DataFine As Date
                    Dim CriteriDate As String = ""

                    ' Only the organization SID is read from the Tag here.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The organization description feeds only the general title.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' Groups are the values of ticket flag 1.
                    QuerySelezione = "Select TipiFlag1.DescrizioneFlag1 as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " TipiFlag1.SIDFlag1 as SID"
                    ' The count query shares the flag 1 Criteri built further down.
                    QueryCount = "Select count(*) as NumeroRecord"

                    ' There is no chooser here, so the start-date dialog follows the confirmation
                    ' box directly.
                    If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) = True Then
                        ' A cancel here skips the end-date dialog and the guarded query build.
                        IndietroDiUnLivello = True
                    Else

                        If DataInizio <> DATA_DUMMY Then
                            Dim AnnoInizio As String = Strings.Right("0000" & DataInizio.Year, 4)
                            Dim MeseInizio As String = Strings.Right("00" & DataInizio.Month, 2)
                            Dim GiornoInizio As String = Strings.Right("00" & DataInizio.Day, 2)
                            ' The start bound is inclusive from midnight of the chosen day.
                            CriteriDate += " and DataApertura >= { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' }"
                        End If

                        DataFine = DATA_DUMMY

                        ' The same form is shown again for the end date.
                        If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) = True Then
                            ' A cancel here discards any start term collected in CriteriDate.
                            IndietroDiUnLivello = True
                        Else

                            If DataFine <> DATA_DUMMY Then
                                Dim AnnoInizio As String = Strings.Right("0000" & DataFine.Year, 4)
                                Dim MeseInizio As String = Strings.Right("00" & DataFine.Month, 2)
                                Dim GiornoInizio As String = Strings.Right("00" & DataFine.Day, 2)
                                ' The end bound is exclusive at midnight of the day after the
                                ' chosen end date.
                                CriteriDate += " and DataApertura < dateadd(day, 1, { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' })"
                            End If

                        End If

                    End If

                    If Not IndietroDiUnLivello Then
                        ' StoricoChiamate drives the query, so each flag 1 value's count is a
                        ' count of tickets.
                        Criteri = " from StoricoChiamate"
                        Criteri &= " inner join TipiFlag1"
                        Criteri &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                        Criteri &= "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)"
                        ' The organization condition opens the where clause. The date terms follow
                        ' it.
                        Criteri += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        Criteri += CriteriDate

                        ' The general title names flag 1 and puts the organization in parentheses.
                        TitoloGeneraleDaVisualizzare = My.Resources.Composizione_Flag1_ticket_di_supporto & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                        ' All three flag branches use the same Tipo_di_flag field label. Only the
                        ' general title names which flag.
                        TitoloCampoDaVisualizzare = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower()

                        If DataInizio <> DATA_DUMMY Then
                            TitoloCampoDaVisualizzare &= ". " & My.Resources.Inizio & ": " & Format(DataInizio, FormatoDataOraBreve_internal)
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= " " & My.Resources.Fine.ToLower() & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= ". " & My.Resources.Fine & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        End If

                        ' One group per flag 1 value. SIDFlag1 keeps same-named values apart.
                        Criteri += " group by TipiFlag1.DescrizioneFlag1, TipiFlag1.SIDFlag1"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If
                    ' The date form is released on both the confirmed and the cancelled paths.
                    DialogFormDataInizio.Dispose()

                ' Flag 2 values are grouped over tickets of the node's organization, with an
                ' optional date range.
                Case StoredProcedures.TipoNodoAlberoStruttura.ServiceTickets2SOF2

                    Dim DialogFormDataInizio As New FormInserimentoData
                    Dim DataInizio As Date = DATA_DUMMY
                    Dim DataFine As Date
                    Dim CriteriDate As String = ""

                    ' Only the organization SID is read from the Tag here.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The organization description feeds only the general title.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' Groups are the values of ticket flag 2. Apart from the table and resource
                    ' names, the flow matches flag 1.
                    QuerySelezione = "Select TipiFlag2.DescrizioneFlag2 as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " TipiFlag2.SIDFlag2 as SID"
                    ' The count query shares the flag 2 Criteri built further down.
                    QueryCount = "Select count(*) as NumeroRecord"

                    ' The start-date dialog follows the confirmation box directly.
                    If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) = True Then
                        ' A cancel here skips the end-date dialog and the guarded query build.
                        IndietroDiUnLivello = True
                    Else

                        If DataInizio <> DATA_DUMMY Then
                            Dim AnnoInizio As String = Strings.Right("0000" & DataInizio.Year, 4)
                            Dim MeseInizio As String = Strings.Right("00" & DataInizio.Month, 2)
                            Dim GiornoInizio As String = Strings.Right("00" & DataInizio.Day, 2)
                            ' The start bound is inclusive from midnight of the chosen day.
                            CriteriDate += " and DataApertura >= { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' }"
                        End If

                        DataFine = DATA_DUMMY

                        ' The same form is shown again for the end date.
                        If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) = True Then
                            ' A cancel here discards any start term collected in CriteriDate.
                            IndietroDiUnLivello = True
                        Else

                            If DataFine <> DATA_DUMMY Then
                                Dim AnnoInizio As String = Strings.Right("0000" & DataFine.Year, 4)
                                Dim MeseInizio As String = Strings.Right("00" & DataFine.Month, 2)
                                Dim GiornoInizio As String = Strings.Right("00" & DataFine.Day, 2)
                                ' The end bound is exclusive at midnight of the day after the
                                ' chosen end date.
                                CriteriDate += " and DataApertura < dateadd(day, 1, { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' })"
                            End If

                        End If

                    End If

                    If Not IndietroDiUnLivello Then
                        ' StoricoChiamate drives the query, so each flag 2 value's count is a
                        ' count of tickets.
                        Criteri = " from StoricoChiamate"
                        Criteri &= " inner join TipiFlag2"
                        Criteri &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                        Criteri &= "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)"
                        ' The organization condition opens the where clause. The date terms follow
                        ' it.
                        Criteri += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        Criteri += CriteriDate

                        ' The general title names flag 2, which is what separates this chart from
                        ' the other flag charts.
                        TitoloGeneraleDaVisualizzare = My.Resources.Composizione_Flag2_ticket_di_supporto & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                        TitoloCampoDaVisualizzare = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower()

                        If DataInizio <> DATA_DUMMY Then
                            TitoloCampoDaVisualizzare &= ". " & My.Resources.Inizio & ": " & Format(DataInizio, FormatoDataOraBreve_internal)
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= " " & My.Resources.Fine.ToLower() & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= ". " & My.Resources.Fine & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        End If

                        ' One group per flag 2 value. SIDFlag2 keeps same-named values apart.
                        Criteri += " group by TipiFlag2.DescrizioneFlag2, TipiFlag2.SIDFlag2"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If
                    ' The date form is released on both the confirmed and the cancelled paths.
                    DialogFormDataInizio.Dispose()

                ' Flag 3 values are grouped over tickets of the node's organization, with an
                ' optional date range.
                Case StoredProcedures.TipoNodoAlberoStruttura.ServiceTickets2Sof3

                    Dim DialogFormDataInizio As New FormInserimentoData
                    Dim DataInizio As Date = DATA_DUMMY
                    Dim DataFine As Date
                    Dim CriteriDate As String = ""

                    ' Only the organization SID is read from the Tag here.
                    Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, System.Guid)
                    ' The organization description feeds only the general title.
                    Dim DescrizioneOrganizzazione As String = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                    ' Groups are the values of ticket flag 3. Apart from the table and resource
                    ' names, the flow matches flag 1.
                    QuerySelezione = "Select TipiFlag3.DescrizioneFlag3 as Descrizione,"
                    QuerySelezione &= " count(*) as Quantità,"
                    QuerySelezione &= " TipiFlag3.SIDFlag3 as SID"
                    ' The count query shares the flag 3 Criteri built further down.
                    QueryCount = "Select count(*) as NumeroRecord"


                    ' The start-date dialog follows the confirmation box directly.
                    If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataInizio) = True Then
                        ' A cancel here skips the end-date dialog and the guarded query build.
                        IndietroDiUnLivello = True
                    Else

                        If DataInizio <> DATA_DUMMY Then
                            Dim AnnoInizio As String = Strings.Right("0000" & DataInizio.Year, 4)
                            Dim MeseInizio As String = Strings.Right("00" & DataInizio.Month, 2)
                            Dim GiornoInizio As String = Strings.Right("00" & DataInizio.Day, 2)
                            ' The start bound is inclusive from midnight of the chosen day.
                            CriteriDate += " and DataApertura >= { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' }"
                        End If

                        DataFine = DATA_DUMMY

                        ' The same form is shown again for the end date.
                        If Not DialogFormDataInizio.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFine) = True Then
                            ' A cancel here discards any start term collected in CriteriDate.
                            IndietroDiUnLivello = True
                        Else

                            If DataFine <> DATA_DUMMY Then
                                Dim AnnoInizio As String = Strings.Right("0000" & DataFine.Year, 4)
                                Dim MeseInizio As String = Strings.Right("00" & DataFine.Month, 2)
                                Dim GiornoInizio As String = Strings.Right("00" & DataFine.Day, 2)
                                ' The end bound is exclusive at midnight of the day after the
                                ' chosen end date.
                                CriteriDate += " and DataApertura < dateadd(day, 1, { d '" & AnnoInizio & "-" & MeseInizio & "-" & GiornoInizio & "' })"
                            End If

                        End If

                    End If

                    If Not IndietroDiUnLivello Then
                        ' StoricoChiamate drives the query, so each flag 3 value's count is a
                        ' count of tickets.
                        Criteri = " from StoricoChiamate"
                        Criteri &= " inner join TipiFlag3"
                        Criteri &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                        Criteri &= "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)"
                        ' The organization condition opens the where clause. The date terms follow
                        ' it.
                        Criteri += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        Criteri += CriteriDate

                        ' The general title names flag 3 so that it can be told apart from the
                        ' other two flag charts.
                        TitoloGeneraleDaVisualizzare = My.Resources.Composizione_Flag3_ticket_di_supporto & " (" & My.Resources.Organizzazione.ToLower() & " " & DescrizioneOrganizzazione & ")"
                        TitoloCampoDaVisualizzare = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower()

                        If DataInizio <> DATA_DUMMY Then
                            TitoloCampoDaVisualizzare &= ". " & My.Resources.Inizio & ": " & Format(DataInizio, FormatoDataOraBreve_internal)
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= " " & My.Resources.Fine.ToLower() & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFine <> DATA_DUMMY Then
                                TitoloCampoDaVisualizzare &= ". " & My.Resources.Fine & ": " & Format(DataFine, FormatoDataOraBreve_internal)
                            End If
                        End If

                        ' One group per flag 3 value. SIDFlag3 keeps same-named values apart.
                        Criteri += " group by TipiFlag3.DescrizioneFlag3, TipiFlag3.SIDFlag3"
                        QueryCount += Criteri
                        QueryAffinamento = " order by Descrizione"
                        QuerySelezione += Criteri & QueryAffinamento
                    End If
                    ' The date form is released on both the confirmed and the cancelled paths,
                    ' before the shared flag check after the Select.
                    DialogFormDataInizio.Dispose()

            End Select

            ' This is the single gate for every branch. Any cancel anywhere above leaves it True,
            ' and the built strings are discarded.
            If Not IndietroDiUnLivello Then

                ' RaiseEvent calls the handlers synchronously, in the order they subscribed. With
                ' no subscriber nothing runs, and the method ends without any message. The
                ' arguments are positional, so QueryCount must stay before QuerySelezione and the
                ' general title before the field title, as in the event declaration.
                RaiseEvent RichiestaQueryComposizione(NomeServer, NomeDataBase, ConnectionTimeOut_internal, QueryCount, QuerySelezione, TitoloGeneraleDaVisualizzare, TitoloCampoDaVisualizzare)

            End If

        End If

    End Sub

End Class

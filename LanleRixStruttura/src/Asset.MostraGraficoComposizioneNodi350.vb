' Builds, for the node selected in the Albero tree, two SQL texts that count items grouped one
' level below that node, and hands them with a title and subtitle to whatever handles
' RichiestaQueryComposizione. Control runs from a confirmation prompt, through a read of the
' node's Tag, into one Select Case arm per node type. Most arms first show a choice dialog for the
' kind of item to count, then either a Yes/No question or two date dialogs. Every arm assembles
' one shared tail of from, joins, where and group by, appends it to a count prefix and to a select
' prefix, and adds order by only to the select text. One Boolean collects every cancellation and
' is the only gate on the final event, so nothing is sent when a dialog is cancelled, and the
' method itself never runs a query.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Dati membro "

#End Region

#Region " Eventi classe "

#End Region

#Region " Proprietà "

#End Region

#Region " Metodi privati "

#End Region

#Region " Metodi pubblici "

#Region " Visualizza "

    ''' <summary>
    ''' Builds a grouped count query for the node selected in Albero and raises
    ''' RichiestaQueryComposizione with it. Each node type groups the items beneath it by the next
    ''' level down, or by the lookup the node lists. For some nodes the user first picks what to
    ''' count. Then the user answers whether excluded rows come back in, or, for tickets, gives an
    ''' optional date range.
    ''' </summary>
    Public Sub MostraGraficoComposizioneNodi350()
        ' Oggetto is set only by an object-choice dialog and is read only in arms that show one,
        ' right after the call, so its starting value never reaches a test. In the supplier-list
        ' hardware arm a separate local, not this one, receives the purchase-or-support answer.
        Dim Oggetto As New TipoOggettoComposizione
        Dim MessaggioDiErrore As String
        ' NomeServer and NomeDataBase are copied from the Tag once and then passed unchanged to
        ' every description lookup and to the raised event. The method opens no connection with
        ' them itself; it only forwards them.
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        ' Holds the node kind that chooses the outer Select Case arm. It is compared by enum
        ' value, so the arm that runs depends on the number the Tag reports, not on any text.
        Dim TipoNodoSelezionato As LanleRix.StoredProcedures.TipoNodoAlberoStruttura
        ' Set from the Tag in every arm except the first. Each arm that sets it also writes it
        ' into the where clause as Guid.ToString text between single quotes, so it decides whose
        ' rows are counted.
        Dim SIDOrganizzazione As System.Guid
        ' The Descrizione variables come from the database lookups and feed only Titolo. No query
        ' string built in this method contains any of them, so a description with a quote in it
        ' cannot change a query.
        Dim DescrizioneOrganizzazione As String
        ' Where an arm fills one of the SID variables below, it takes the value from the Tag of
        ' the selected node and uses it in the description lookup, in a where filter, or in both,
        ' always quoted as Guid text.
        Dim SIDArea As System.Guid
        Dim DescrizioneArea As String
        Dim SIDSito As System.Guid
        Dim DescrizioneSito As String
        Dim SIDBuilding As System.Guid
        Dim DescrizioneBuilding As String
        Dim SIDPiano As System.Guid
        Dim DescrizionePiano As String
        Dim SIDRoom As System.Guid
        Dim DescrizioneRoom As String
        Dim SIDCentroCosto As System.Guid
        Dim DescrizioneCentroCosto As String
        Dim SIDCentroSubCosto As System.Guid
        Dim DescrizioneCentroSubCosto As String
        Dim SIDCentroSubSubCosto As System.Guid
        Dim DescrizioneCentroSubSubCosto As String
        Dim SIDTipoFornitore As System.Guid
        Dim DescrizioneTipoFornitore As String
        Dim SIDFornitore As System.Guid
        Dim DescrizioneFornitore As String
        Dim SIDContratto As System.Guid
        Dim DescrizioneContratto As String
        Dim SIDContrattoTipoPriorità As System.Guid
        Dim DescrizioneContrattoTipoPriorità As String
        Dim SIDContrattoTipoCopertura As System.Guid
        Dim DescrizioneContrattoTipoCopertura As String
        Dim SIDTipoGruppoSupporto1 As System.Guid
        Dim DescrizioneTipoGruppoSupporto1 As String
        Dim SIDTipoGruppoSupporto2 As System.Guid
        Dim DescrizioneTipoGruppoSupporto2 As String
        Dim SIDGruppoSupporto As System.Guid
        Dim DescrizioneGruppoSupporto As String
        Dim SIDTipoPostazione As System.Guid
        Dim DescrizioneTipoPostazione As String
        Dim SIDTipoHardware As System.Guid
        Dim DescrizioneTipoHardware As String
        Dim SIDProduttoreHardware As System.Guid
        Dim DescrizioneProduttoreHardware As String
        Dim SIDModelloHardware As System.Guid
        Dim DescrizioneModelloHardware As String
        Dim SIDFlag1ServizioEnterprise As System.Guid
        Dim DescrizioneFlag1ServizioEnterprise As String
        Dim SIDFlag2ServizioEnterprise As System.Guid
        Dim DescrizioneFlag2ServizioEnterprise As String
        Dim SIDFlag3ServizioEnterprise As System.Guid
        Dim DescrizioneFlag3ServizioEnterprise As String
        Dim SIDFlag1Postazione As System.Guid
        Dim DescrizioneFlag1Postazione As String
        Dim SIDFlag2Postazione As System.Guid
        Dim DescrizioneFlag2Postazione As String
        Dim SIDFlag3Postazione As System.Guid
        Dim DescrizioneFlag3Postazione As String
        Dim SIDFlag1Hardware As System.Guid
        Dim DescrizioneFlag1Hardware As String
        Dim SIDFlag2Hardware As System.Guid
        Dim DescrizioneFlag2Hardware As String
        Dim SIDFlag3Hardware As System.Guid
        Dim DescrizioneFlag3Hardware As String
        Dim SIDTipoProblema1 As System.Guid
        Dim DescrizioneTipoProblema1 As String
        Dim SIDTipoProblema2 As System.Guid
        Dim DescrizioneTipoProblema2 As String
        Dim SIDTipoProblema3 As System.Guid
        Dim DescrizioneTipoProblema3 As String
        Dim SIDTipoSoluzione1 As System.Guid
        Dim DescrizioneTipoSoluzione1 As String
        Dim SIDTipoSoluzione2 As System.Guid
        Dim DescrizioneTipoSoluzione2 As String
        Dim SIDTipoSoluzione3 As System.Guid
        Dim DescrizioneTipoSoluzione3 As String
        Dim SIDFlag1 As System.Guid
        Dim DescrizioneFlag1 As String
        Dim SIDFlag2 As System.Guid
        Dim DescrizioneFlag2 As String
        Dim SIDFlag3 As System.Guid
        Dim DescrizioneFlag3 As String
        ' Every cancelled dialog in the branches below sets this to True. The event at the end is
        ' raised only while it is still False.
        Dim ViSonoCriteriDiRicerca As Boolean = False
        ' The TreeNode created here is replaced by Albero.SelectedNode before any of its members
        ' is read.
        Dim NodoSelezionato As New TreeNode
        ' Receives the grouped select text: one row per group with Descrizione, Quantità and SID.
        ' Of the three query variables it is the only one that ends with order by.
        Dim MyQuerySelezione As String
        ' Receives the count text. Because the shared tail it gets already ends with the group by,
        ' the server returns one NumeroRecord row per group, each holding that group's size, so
        ' the number of rows equals the number of rows the select text returns.
        Dim MyQueryCount As String
        ' Declared without a value, so it starts as Nothing. Most arms reset it to an empty string
        ' before appending; the ticket-list arms near the end append to it directly, which still
        ' works because the & operator treats Nothing as an empty string.
        Dim MyQueryGroupAndOrder As String
        ' Only ticket branches fill MyQueryWhere. Exactly one branch runs per call and the
        ' variable starts empty, so date clauses never carry over from an earlier request.
        Dim MyQueryWhere As String = ""
        ' These start empty, so the handler receives empty strings rather than Nothing if a branch
        ' leaves a caption unset.
        Dim Titolo As String = ""
        Dim Sottotitolo As String = ""
        Dim Capoverso As String = ""

        ' The user confirms first because the grouped count can take long. Answering No returns
        ' without reading the node or touching the database.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' A node must be selected in Albero when this runs. Otherwise SelectedNode is Nothing
            ' and the Tag read on the next line throws.
            NodoSelezionato = Albero.SelectedNode
            ' Tag is read late bound, so its members are resolved only at run time. The Tag of
            ' every node type handled here has to expose TipoNodo, NomeServer, NomeDataBase,
            ' ConfigurazioneLanleRix and the SID members its branch reads below. A missing member
            ' throws MissingMemberException, not a compile error.
            TipoNodoSelezionato = NodoSelezionato.Tag.TipoNodo
            ' Each arm that looks up a description does so before it shows its own dialogs, so
            ' that lookup runs against this server and database even when the user cancels
            ' afterwards.
            NomeServer = NodoSelezionato.Tag.NomeServer
            NomeDataBase = NodoSelezionato.Tag.NomeDataBase
            ' ConfigurazioneLanleRix is used only as an argument to the choice dialogs; the
            ' queries themselves depend on NomeServer and NomeDataBase.
            ConfigurazioneLanleRix = NodoSelezionato.Tag.ConfigurazioneLanleRix

            ' Each branch must leave MyQuerySelezione, MyQueryCount, Titolo and Sottotitolo
            ' filled, or set ViSonoCriteriDiRicerca to True. The event after the Select Case
            ' relies on one of the two.
            Select Case TipoNodoSelezionato

            ' Besides Organizzazione, this branch is reached by the raw enum values 4 and 6. They
            ' are matched by number through CType, not by member name, so renumbering
            ' TipoNodoAlberoStruttura changes which nodes land here and the compiler gives no
            ' warning.
            Case TipoNodoAlberoStruttura.Organizzazione, CType(4, TipoNodoAlberoStruttura), CType(6, TipoNodoAlberoStruttura)    '2, 4, 6

                ' This arm reads nothing else from the Tag. No SID is needed because the groups
                ' span every organization in the database rather than the contents of one of them.
                Dim FormSelezioneTipoOggetto As New FormSceltaFraTreTipiDiOggettoPerGraficoComposizione
                ' The dialog receives the configuration, the three kinds in this order and the
                ' caption resource. The code treats its result as one of those kinds or NESSUNO:
                ' the If below tests NESSUNO and the inner Select Case has one arm for each
                ' offered kind.
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                ' Disposed as soon as the answer is stored in Oggetto; the enum value is all the
                ' method keeps from the form.
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ' The dialog returns NESSUNO when nothing is chosen. Setting the flag here is
                    ' what stops the event at the end of the method. On this path the query
                    ' strings are never assigned, so raising them would hand Nothing to the
                    ' handler.
                    ViSonoCriteriDiRicerca = True
                Else

                    ' Every branch selects the same three aliased columns, Descrizione, Quantità
                    ' and SID, in this order. The handler can then read any composition result the
                    ' same way, whatever tables were grouped.
                    MyQuerySelezione = ""
                    ' Select prefix for this arm. Like every fragment appended later, it relies on
                    ' the next piece opening with a space: the tail starts with " from", so the
                    ' joined text reads "... as SID from ...".
                    MyQuerySelezione = MyQuerySelezione & "Select Organizzazioni.DescrizioneOrganizzazione as Descrizione,"
                    ' Quantità is count(*) per group, so it counts the rows left after the inner
                    ' join. Those rows come from SEGruppiDiServiziServiziEnterprise, Postazioni or
                    ' Hardware, according to the kind picked in the dialog.
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " Organizzazioni.SIDOrganizzazione as SID"
                    MyQueryCount = ""
                    ' Traced for workstations with No answered, MyQueryCount ends as: Select
                    ' count(*) as NumeroRecord from Postazioni inner join Organizzazioni on
                    ' Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione where
                    ' Postazioni.SIDPostazione <> the quoted GUID_POSTAZIONE_CARICO text and
                    ' Postazioni.SIDPostazione <> the quoted GUID_POSTAZIONE_SCARICO_250 text and
                    ' Postazioni.SIDRoom <> the quoted GUID_ROOM_USCITA text group by
                    ' Organizzazioni.DescrizioneOrganizzazione, Organizzazioni.SIDOrganizzazione.
                    ' The only differences are the extra spaces before "on" and "and".
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    ' MyQueryGroupAndOrder holds the shared tail: from, joins, where and group by.
                    ' Both the count query and the select query end with it, so any condition
                    ' added to it affects both equally.
                    MyQueryGroupAndOrder = ""

                    ' Only the three kinds offered by the dialog have arms here, and there is no
                    ' Case Else. Any kind added to the dialog call needs its own arm in this
                    ' block.
                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            ' Enterprise services are counted straight from
                            ' SEGruppiDiServiziServiziEnterprise. Each row falls into the group of
                            ' the organization named by its own SIDOrganizzazione.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            ' The inner join drops any enterprise service whose SIDOrganizzazione
                            ' matches no Organizzazioni row. Such rows appear in no group and are
                            ' not counted at all.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Organizzazioni"
                            ' No where clause limits the organization at this level. Enterprise
                            ' services of every organization in the database are counted, one
                            ' group per organization, which is why the title names NomeDataBase
                            ' rather than an organization.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' NomeDataBase is the same value passed to the event, so the title
                            ' names the database the handler will query.
                            Titolo = My.Resources.Composizione_database & " " & NomeDataBase
                            ' This is the subtitle pattern used throughout: a "grouped by"
                            ' resource, one space, then the grouping level's resource lowered with
                            ' ToLower. ToLower applies the current culture's casing rules.
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Organizzazione.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            ' Workstations are grouped by their own organization key. The join
                            ' needs only that one column because the organization is itself the
                            ' grouping level.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Organizzazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' The rows GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO_250 are
                            ' always left out of workstation counts that come after a choice
                            ' dialog. Every such workstation branch repeats these two conditions
                            ' before the optional room filter, so the filter can always be joined
                            ' with "and".
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            ' The question is asked every time this branch runs. Only a No answer
                            ' adds the room filter.
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                ' Here the where clause already exists from the two workstation
                                ' exclusions above, so the room filter is joined with "and".
                                ' Answering Yes leaves workstations in the GUID_ROOM_USCITA room
                                ' in the count.
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_database & " " & NomeDataBase
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Organizzazione.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            ' Hardware carries its own SIDOrganizzazione, so no workstation join
                            ' is needed at this level. An item is counted whatever its
                            ' SIDPostazione holds, unless the filter below removes it.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Organizzazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            ' Only a No answer excludes hardware assigned to the
                            ' GUID_POSTAZIONE_SCARICO_250 workstation. With Yes those items are
                            ' counted with the rest.
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                ' In this branch nothing has opened a where clause before this
                                ' point, so this filter has to start with "where". If any other
                                ' condition is ever added ahead of it, this one must become "and",
                                ' or the query ends up with two where keywords.
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_database & " " & NomeDataBase
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Organizzazione.ToLower

                    End Select

                    ' Grouping on both the description and the SID keeps two rows that share a
                    ' description but have different SIDs as separate groups. The SID selected
                    ' above must also appear here or the server rejects the select list. Any
                    ' change to the grouped columns has to be matched in the select list at the
                    ' top of the branch.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by Organizzazioni.DescrizioneOrganizzazione, Organizzazioni.SIDOrganizzazione"
                    ' The count query takes its copy of the shared tail here, before "order by
                    ' Descrizione" is added on the next line. The count query selects only
                    ' NumeroRecord and defines no Descrizione alias, so moving this line below the
                    ' order by would give the handler a count query that orders by a column it
                    ' does not select. Every branch repeats this copy-then-order sequence, and the
                    ' two lines must stay in this order in each of them.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    ' Ordering by the alias sorts the groups by their description text. Only the
                    ' select query carries it, as explained above.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    ' The select query receives the tail with the order by, so its groups match
                    ' those of the count query one for one.
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Area node: the count is limited to the organization in the node's Tag, with one
            ' group per area.
            Case TipoNodoAlberoStruttura.Area                                                  '126

                Dim FormSelezioneTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                ' The Tag of an Area node must expose SIDOrganizzazione. It drives the description
                ' lookup, the title and the where clause of both arms.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' The organization description is read before the object dialog, so this database
                ' read happens even when the user then cancels.
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                ' Only workstations and hardware are offered at this level; enterprise services
                ' are not grouped by area.
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are now area rows. The two Aree columns named here must match the
                    ' group by appended at the end of this arm, or the server rejects the
                    ' statement.
                    MyQuerySelezione = MyQuerySelezione & "Select Aree.DescrizioneArea as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " Aree.SIDArea as SID"
                    MyQueryCount = ""
                    ' Traced for hardware with Yes answered, MyQueryCount ends as: Select count(*)
                    ' as NumeroRecord from Hardware inner join Postazioni on (organization and
                    ' workstation keys) inner join Aree on (organization and area keys) where
                    ' Hardware.SIDOrganizzazione = the quoted organization Guid group by
                    ' Aree.DescrizioneArea, Aree.SIDArea.
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            ' Aree is the grouping table. A workstation whose area key has no row
                            ' among its own organization's areas drops out, because the join is
                            ' inner.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Aree"
                            ' Areas are joined on the pair of organization and area keys, so an
                            ' area row is matched only within the workstation's own organization.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = Aree.SIDArea)"
                            ' Guid.ToString gives the 36-character hyphenated form, so the quoted
                            ' literal holds only hexadecimal digits and hyphens.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The same two workstation rows excluded at the organization level are
                            ' excluded here, ahead of the optional room filter.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            ' The question comes after the two exclusions are in place, so a No
                            ' answer only appends one more condition to a where clause that is
                            ' already open.
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                ' Joined with "and" because the where clause already exists at
                                ' this point.
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            ' From this level down, the title names the node itself, read by the
                            ' lookup before the dialog, instead of the database.
                            Titolo = My.Resources.Composizione_organizzazione & " " & DescrizioneOrganizzazione
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Area.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            ' Hardware is placed in an area through the workstation it is assigned
                            ' to. Hardware whose workstation row is not found drops out of the
                            ' count because both joins are inner joins.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            ' Hardware reaches Aree only through this join, which is matched on
                            ' both the organization key and the workstation key.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Aree"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = Aree.SIDArea)"
                            ' The organization is checked on Hardware. The workstation join above
                            ' already requires Hardware and Postazioni to share the same
                            ' organization.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The retired question comes after the organization filter, so a No
                            ' answer adds an "and" condition on Hardware.SIDPostazione.
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                ' As at the organization level, only No excludes hardware on the
                                ' GUID_POSTAZIONE_SCARICO_250 workstation; Yes keeps it.
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_organizzazione & " " & DescrizioneOrganizzazione
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Area.ToLower

                    End Select

                    ' Same rule as everywhere: description and SID together, matching the select
                    ' list of this branch.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by Aree.DescrizioneArea, Aree.SIDArea"
                    ' Example: if areas A and B hold 5 and 2 matching workstations and area C
                    ' holds none, the count text returns two rows and the select text returns A 5
                    ' and B 2. C is absent because the inner joins give it no rows.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    ' The select text is complete after this line. Order by Descrizione sorts the
                    ' groups by their text, so A comes before B whatever their SIDs are.
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Site node: the count is limited to one area of one organization, with one group per
            ' site.
            Case TipoNodoAlberoStruttura.Sito                                                  '127

                Dim FormSelezioneTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                ' A Site node's Tag must carry SIDOrganizzazione and SIDArea, and both become
                ' filters below.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' SIDArea from the Tag serves both the description lookup and the area filter
                ' below.
                SIDArea = NodoSelezionato.Tag.SIDArea
                ' LeggiDescrizioneArea is called without the ModuliComuni_internal prefix used for
                ' the organization lookup. It takes the organization and area keys, and its result
                ' appears only in the two titles.
                DescrizioneArea = LeggiDescrizioneArea(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are site rows. The Siti description and key named here must match
                    ' the group by at the end of the arm.
                    MyQuerySelezione = MyQuerySelezione & "Select Siti.DescrizioneSito as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " Siti.SIDSito as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Siti"
                            ' Sites are joined on organization and site key together, so a site
                            ' row of another organization never pairs with a workstation.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDSito = Siti.SIDSito)"
                            ' Both ancestor keys of the node are filtered. Only workstations under
                            ' the selected area are grouped by site.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The Siti join compares no area column. This condition on
                            ' Postazioni.SIDArea is what confines the groups to the node's area.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"

                            ' At this level the where clause holds only the two ancestor keys. The
                            ' workstation arm adds no reserved-row exclusion and asks no include
                            ' question.
                            Titolo = My.Resources.Composizione_area & " " & DescrizioneArea
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Sito.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            ' Hardware reaches its site through the workstation it is assigned to.
                            ' The site counted is the workstation's site.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' Siti is joined from Postazioni on the organization and site keys. As
                            ' in the workstation arm, no area column of Siti is compared.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Siti"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDSito = Siti.SIDSito)"
                            ' Hardware is filtered through its workstation's organization and
                            ' area, not through columns of Hardware itself.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' This area filter reads the workstation row. Hardware without a
                            ' matching workstation has already been removed by the inner join
                            ' above.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                            Titolo = My.Resources.Composizione_area & " " & DescrizioneArea
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Sito.ToLower

                    End Select

                    ' The groups follow the site rows, so two sites with the same name in this
                    ' area stay separate through their SIDs.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by Siti.DescrizioneSito, Siti.SIDSito"
                    ' Example: an area whose workstations sit in sites A and B, 4 in A and 7 in B,
                    ' gives two groups. The select text returns A 4 and B 7. The count text
                    ' returns two NumeroRecord rows, 4 and 7, in no guaranteed order because it
                    ' has no order by.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Building node: the count is limited to one site of one area, with one group per
            ' building.
            Case TipoNodoAlberoStruttura.Building                                             '128

                Dim FormSelezioneTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                ' A Building node's Tag must expose SIDOrganizzazione, SIDArea and SIDSito.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDArea = NodoSelezionato.Tag.SIDArea
                ' The three ancestor keys read from the Tag are all used again as filters below.
                SIDSito = NodoSelezionato.Tag.SIDSito
                ' The site description is read with all three keys, before the dialog appears, and
                ' is used only in the titles.
                DescrizioneSito = LeggiDescrizioneSito(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are building rows, keyed by DescrizioneBuilding and SIDBuilding
                    ' to match the group by after the inner Select Case.
                    MyQuerySelezione = MyQuerySelezione & "Select Buildings.DescrizioneBuilding as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " Buildings.SIDBuilding as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Buildings"
                            ' Buildings is matched on the organization and building keys only.
                            ' Area and site are enforced by the where clause on Postazioni, not by
                            ' the join.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
                            ' The full chain of ancestor keys, organization, area and site, is
                            ' repeated in the filter so only workstations under the selected site
                            ' are grouped.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                            ' With this third condition, only workstations whose organization,
                            ' area and site all match the Tag are grouped. A workstation that
                            ' matches two of the three keys is left out.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                            ' The title names the site, which is the parent of the buildings being
                            ' grouped.
                            Titolo = My.Resources.Composizione_sito & " " & DescrizioneSito
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Building.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            ' As at the site level, hardware is located through its workstation,
                            ' so a building counts the hardware of the workstations placed in it.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Buildings"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
                            ' These filters use Postazioni columns, since Hardware is joined to
                            ' Postazioni above.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                            Titolo = My.Resources.Composizione_sito & " " & DescrizioneSito
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Building.ToLower

                    End Select

                    ' Groups follow the building rows, keyed by description and SID together.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by Buildings.DescrizioneBuilding, Buildings.SIDBuilding"
                    ' Traced for hardware, MyQueryCount reads: Select count(*) as NumeroRecord
                    ' from Hardware inner join Postazioni on (...) inner join Buildings on (...)
                    ' where Postazioni.SIDOrganizzazione = the quoted organization Guid and
                    ' Postazioni.SIDArea = the quoted area Guid and Postazioni.SIDSito = the
                    ' quoted site Guid group by Buildings.DescrizioneBuilding,
                    ' Buildings.SIDBuilding.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Floor node: the count is limited to one building, with one group per floor.
            Case TipoNodoAlberoStruttura.Piano                                                '129

                Dim FormSelezioneTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                ' A Floor node's Tag must expose the four keys from organization down to building.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDArea = NodoSelezionato.Tag.SIDArea
                SIDSito = NodoSelezionato.Tag.SIDSito
                SIDBuilding = NodoSelezionato.Tag.SIDBuilding
                ' The building description is read for the title before the object dialog is
                ' shown.
                DescrizioneBuilding = LeggiDescrizioneBuilding(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are floor rows, keyed by DescrizionePiano and SIDPiano to match
                    ' the group by after the inner Select Case.
                    MyQuerySelezione = MyQuerySelezione & "Select Piani.DescrizionePiano as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " Piani.SIDPiano as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Piani"
                            ' Floors are matched on the organization and floor keys. Building,
                            ' site and area are enforced only by the where clause.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPiano = Piani.SIDPiano)"
                            ' Organization, area, site and building from the Tag are all filtered,
                            ' so only workstations of this building are grouped by floor.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                            ' The building key is the fourth condition. A workstation must match
                            ' all four keys from the Tag to be counted.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                            ' The title names the building, which is the parent of the floors
                            ' being grouped.
                            Titolo = My.Resources.Composizione_building & " " & DescrizioneBuilding
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Piano.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            ' Hardware is placed on a floor through its workstation; inner joins
                            ' drop hardware without a matching workstation or floor.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Piani"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPiano = Piani.SIDPiano)"
                            ' The ancestor filters act on Postazioni, the table that carries the
                            ' location keys in this join.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                            Titolo = My.Resources.Composizione_building & " " & DescrizioneBuilding
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Piano.ToLower

                    End Select

                    ' Groups follow the floor rows, keyed by description and SID together.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by Piani.DescrizionePiano, Piani.SIDPiano"
                    ' Example: a building with floors 0, 1 and 2, where only floors 0 and 2 have
                    ' matching items, 3 and 8, gives two groups. Floor 1 is absent because no
                    ' joined row exists for it.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Room node: the count is limited to one floor, with one group per room.
            Case TipoNodoAlberoStruttura.Room                                                 '130

                Dim FormSelezioneTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                ' A Room node's Tag must expose the five keys from organization down to floor.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDArea = NodoSelezionato.Tag.SIDArea
                SIDSito = NodoSelezionato.Tag.SIDSito
                SIDBuilding = NodoSelezionato.Tag.SIDBuilding
                SIDPiano = NodoSelezionato.Tag.SIDPiano
                ' The floor description is read for the title before the object dialog is shown.
                DescrizionePiano = LeggiDescrizionePiano(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are room rows, keyed by DescrizioneRoom and SIDRoom to match the
                    ' group by after the inner Select Case.
                    MyQuerySelezione = MyQuerySelezione & "Select Rooms.DescrizioneRoom as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " Rooms.SIDRoom as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Rooms"
                            ' Rooms is matched on the organization and room keys only. The five
                            ' ancestor keys are enforced by the where clause.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
                            ' All five ancestor keys from the Tag are filtered, so only
                            ' workstations on this floor are grouped by room.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                            ' This is the fifth and last ancestor condition, so the where clause
                            ' now holds five equalities joined by "and".
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                            ' The title names the floor, which is the parent of the rooms being
                            ' grouped.
                            Titolo = My.Resources.Composizione_piano & " " & DescrizionePiano
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Room.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            ' Hardware reaches its room through the workstation it is assigned to.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Rooms"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
                            ' The filters use Postazioni columns, as at the higher levels.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                            Titolo = My.Resources.Composizione_piano & " " & DescrizionePiano
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Room.ToLower

                    End Select

                    ' Groups follow the room rows, keyed by description and SID together.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by Rooms.DescrizioneRoom, Rooms.SIDRoom"
                    ' Example with hardware chosen: a floor with rooms R1 and R2 whose
                    ' workstations hold 6 and 9 items gives select rows R1 6 and R2 9. A room
                    ' whose workstations hold no hardware produces no group.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Workstation node: there is no object dialog. The count is always hardware, one group
            ' per workstation in the selected room.
            Case TipoNodoAlberoStruttura.Workstation                                          '131

                Dim FormSelezioneTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                ' A Workstation node's Tag must expose all six location keys, from organization
                ' down to room, and all six become filters.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDArea = NodoSelezionato.Tag.SIDArea
                SIDSito = NodoSelezionato.Tag.SIDSito
                SIDBuilding = NodoSelezionato.Tag.SIDBuilding
                SIDPiano = NodoSelezionato.Tag.SIDPiano
                SIDRoom = NodoSelezionato.Tag.SIDRoom
                ' The room description is the last location read, used only for the title.
                DescrizioneRoom = LeggiDescrizioneRoom(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)

                ' No dialog in this branch can be cancelled, so the queries are always built here
                ' and the flag stays False.
                MyQuerySelezione = ""
                ' The groups are workstation rows. Postazioni is both the grouping table and the
                ' table that carries the location filters.
                MyQuerySelezione = MyQuerySelezione & "Select Postazioni.DescrizionePostazione as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " Postazioni.SIDPostazione as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                ' The inner join keeps only hardware whose assigned workstation row exists and
                ' matches the filters below.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                ' Only Postazioni is joined, and Hardware supplies the rows counted, so Quantità
                ' is the number of hardware items on each workstation.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Postazioni"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The full location chain of the node, organization down to room, is taken from
                ' the Tag and filtered on Postazioni.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                ' The room filter closes the chain. Only workstations in the node's room, under
                ' the same floor, building, site, area and organization, form groups.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"

                ' The title names the room, which is the parent of the workstations being grouped.
                Titolo = My.Resources.Composizione_room & " " & DescrizioneRoom
                Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Postazione.ToLower

                ' Grouping by workstation description and SID keeps workstations with the same
                ' name as separate groups.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by Postazioni.DescrizionePostazione, Postazioni.SIDPostazione"
                ' Example: a room with workstations W1, W2 and W3, where W1 has 2 items, W2 has 1
                ' and W3 has none, gives select rows W1 2 and W2 1. W3 has no hardware row to
                ' join, so it yields no group.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                '
                'Liste dei Servizi Enterprise
                '
            Case TipoNodoAlberoStruttura.SEGruppiDiServiziServiziEnterprise                   '179

                ' At this node the groups are first-level cost centres, whichever of the three
                ' kinds is counted.
                Dim FormSelezioneTipoOggetto As New FormSceltaFraTreTipiDiOggettoPerGraficoComposizione
                ' Only SIDOrganizzazione is needed from the Tag. No cost-centre key is filtered,
                ' because every first-level centre of the organization can become a group.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' The organization description goes into the titles of all three arms, in
                ' parentheses after the lowered Organizzazione resource.
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                ' All three object kinds are offered here, unlike the location levels.
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are first-level cost centres, keyed by DescrizioneCentroCosto and
                    ' SIDCentroCosto to match the group by after the inner Select Case.
                    MyQuerySelezione = MyQuerySelezione & "Select CentriCosto.DescrizioneCentroCosto as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " CentriCosto.SIDCentroCosto as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join CentriCosto"
                            ' Cost centres are joined on organization and cost-centre key
                            ' together.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
                            ' Enterprise services get no include question; every row of the
                            ' organization with a matching cost centre is counted.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' Title pattern for list nodes: the composition resource, a space,
                            ' "(", the lowered Organizzazione resource, a space, the organization
                            ' description, then ")".
                            Titolo = My.Resources.Composizione_centri_di_costo & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Centro_di_costo_di_primo_livello.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join CentriCosto"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
                            ' Workstations are grouped by their own first-level cost-centre
                            ' column.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
                            ' The organization filter opens the where clause for workstations, and
                            ' the two reserved-row exclusions follow it with "and".
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The two reserved workstation rows are left out here as well, before
                            ' the optional room filter.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            ' Same include question as the other workstation arms. Only a No
                            ' answer adds the room exclusion.
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_centri_di_costo & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Centro_di_costo_di_primo_livello.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join CentriCosto"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
                            ' Hardware is grouped by its own cost-centre column, not through a
                            ' workstation.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
                            ' The organization filter is on Hardware because no workstation join
                            ' is used in this arm.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' Answering Yes leaves the where clause with only the organization
                            ' filter, so hardware on every workstation is counted under its cost
                            ' centre.
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_centri_di_costo & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Centro_di_costo_di_primo_livello.ToLower

                    End Select

                    ' All three arms join CentriCosto, so one group by serves them all.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by CentriCosto.DescrizioneCentroCosto, CentriCosto.SIDCentroCosto"
                    ' Example: if the organization's hardware has 10 items on centre C1 and 4 on
                    ' C2, and 3 of C1's items are on GUID_POSTAZIONE_SCARICO_250, answering No
                    ' gives C1 7 and C2 4, and answering Yes gives C1 10 and C2 4.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' First-level cost centre node: the count is limited to that centre, with one group
            ' per second-level centre.
            Case TipoNodoAlberoStruttura.SEGruppiDiServiziCentroDiCostoDiPrimoLivello         '180

                Dim FormSelezioneTipoOggetto As New FormSceltaFraTreTipiDiOggettoPerGraficoComposizione
                ' A first-level centre node's Tag must expose SIDOrganizzazione and
                ' SIDCentroCosto.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDCentroCosto = NodoSelezionato.Tag.SIDCentroCosto
                ' The first-level centre description goes into the title of every arm.
                DescrizioneCentroCosto = LeggiDescrizioneCentroCosto(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are second-level centres, keyed by DescrizioneCentroSubCosto and
                    ' SIDCentroSubCosto to match the group by after the inner Select Case.
                    MyQuerySelezione = MyQuerySelezione & "Select CentriSubCosto.DescrizioneCentroSubCosto as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " CentriSubCosto.SIDCentroSubCosto as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join CentriSubCosto"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
                            ' The grouping column is the second-level key, while the selected
                            ' first-level centre is applied as a filter below.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
                            ' The organization filter comes first, and the parent-centre condition
                            ' follows it with "and".
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' Only items under the selected first-level centre are counted.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                            ' The title names the first-level centre that was read before the
                            ' dialog.
                            Titolo = My.Resources.Composizione_centro_di_costo_di_primo_livello & " " & DescrizioneCentroCosto
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Centro_di_costo_di_secondo_livello.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join CentriSubCosto"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
                            ' CentriSubCosto is matched on the organization and second-level keys
                            ' only. The parent first-level key is compared only in the where
                            ' clause.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The parent centre filter on workstations mirrors the one on
                            ' enterprise services.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_centro_di_costo_di_primo_livello & " " & DescrizioneCentroCosto
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Centro_di_costo_di_secondo_livello.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join CentriSubCosto"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The parent centre filter is applied to Hardware directly.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_centro_di_costo_di_primo_livello & " " & DescrizioneCentroCosto
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Centro_di_costo_di_secondo_livello.ToLower

                    End Select

                    ' All three arms join CentriSubCosto, so one group by serves them all.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by CentriSubCosto.DescrizioneCentroSubCosto, CentriSubCosto.SIDCentroSubCosto"
                    ' Example: under first-level centre C, services on second-level centres S1 and
                    ' S2, 3 and 5 of them, give select rows S1 3 and S2 5. Items of any other
                    ' first-level centre are removed by the filter on SIDCentroCosto.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Second-level cost centre node: one group per third-level centre.
            Case TipoNodoAlberoStruttura.SEGruppiDiServiziCentroDiCostoDiSecondoLivello       '181

                Dim FormSelezioneTipoOggetto As New FormSceltaFraTreTipiDiOggettoPerGraficoComposizione
                ' A second-level centre node's Tag must expose SIDOrganizzazione, SIDCentroCosto
                ' and SIDCentroSubCosto.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDCentroCosto = NodoSelezionato.Tag.SIDCentroCosto
                SIDCentroSubCosto = NodoSelezionato.Tag.SIDCentroSubCosto
                ' The description lookup needs both parent keys, just like the filters below.
                DescrizioneCentroSubCosto = LeggiDescrizioneCentroSubCosto(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are third-level centres, keyed by DescrizioneCentroSubSubCosto
                    ' and SIDCentroSubSubCosto to match the group by after the inner Select Case.
                    MyQuerySelezione = MyQuerySelezione & "Select CentriSubSubCosto.DescrizioneCentroSubSubCosto as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " CentriSubSubCosto.SIDCentroSubSubCosto as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join CentriSubSubCosto"
                            ' CentriSubSubCosto is matched on the organization and third-level
                            ' keys only. Both parent keys are compared in the where clause.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' Both parent levels are filtered, first-level and second-level
                            ' centre, so only items under the selected second-level centre are
                            ' counted.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                            ' The title names the second-level centre, which is the parent of the
                            ' groups.
                            Titolo = My.Resources.Composizione_centro_di_costo_di_secondo_livello & " " & DescrizioneCentroSubCosto
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Centro_di_costo_di_terzo_livello.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join CentriSubSubCosto"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"
                            ' Organization filter for workstations. The two parent keys and the
                            ' two reserved-row exclusions follow it, all joined with "and".
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The same two parent filters apply to workstations.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_centro_di_costo_di_secondo_livello & " " & DescrizioneCentroSubCosto
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Centro_di_costo_di_terzo_livello.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join CentriSubSubCosto"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"
                            ' The organization filter reads Hardware's own column, and the two
                            ' parent keys below are also Hardware columns.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' And to hardware, on its own columns.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_centro_di_costo_di_secondo_livello & " " & DescrizioneCentroSubCosto
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Centro_di_costo_di_terzo_livello.ToLower

                    End Select

                    ' All three arms join CentriSubSubCosto, so one group by serves them all.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by CentriSubSubCosto.DescrizioneCentroSubSubCosto, CentriSubSubCosto.SIDCentroSubSubCosto"
                    ' For workstations with No answered, the where clause ends up with six
                    ' conditions: organization, first-level key, second-level key, the two
                    ' reserved-row exclusions and the room exclusion. Every condition after the
                    ' first is opened with "and".
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

                '
                'Liste dei supporti
                '
            Case TipoNodoAlberoStruttura.ListaDeiSupporti                                     '183

                ' Support list node: a four-choice dialog that also offers support tickets. One
                ' group per supplier within the organization.
                Dim FormSelezioneTipoOggetto As New FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione
                ' The support-list node's Tag needs only SIDOrganizzazione, because every supplier
                ' of the organization can become a group.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                ' TICKET_SUPPORTO is offered only by the four-choice dialog used here and at the
                ' contract and support-group nodes.
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are supplier rows, keyed by DescrizioneFornitore and SIDFornitore
                    ' to match the group by after the inner Select Case.
                    MyQuerySelezione = MyQuerySelezione & "Select Fornitori.DescrizioneFornitore as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " Fornitori.SIDFornitore as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    ' There are four arms, one for each kind offered by the four-choice dialog.
                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Fornitori"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                            ' Enterprise services are grouped by their support supplier column.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDFornitoreSupporto = Fornitori.SIDFornitore)"
                            ' This is an organization filter only. Enterprise services get neither
                            ' exclusions nor questions in this arm.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            Titolo = My.Resources.Composizione_fornitori & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Fornitore_di_supporto.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Fornitori"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                            ' Workstations are also grouped by their support supplier.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDFornitoreSupporto = Fornitori.SIDFornitore)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The two reserved workstation rows are excluded before the optional
                            ' room filter.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_fornitori & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Fornitore_di_supporto.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            ' Created as a new TipoOggettoComposizione and then overwritten by the
                            ' supplier dialog's answer before it is tested.
                            Dim FornitoreResponsabileAcquisto As New TipoOggettoComposizione
                            ' A two-choice form separate from the object dialog. It is used only
                            ' for the supplier kind and is disposed right after its answer is
                            ' read.
                            Dim FormSelezioneTipoFornitore As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                            ' For hardware a second dialog picks which supplier column the groups
                            ' follow: SIDFornitoreAcquisto for the purchase supplier or
                            ' SIDFornitoreSupporto for the support supplier. Enterprise services,
                            ' workstations and tickets at this node always follow the support
                            ' supplier.
                            FornitoreResponsabileAcquisto = FormSelezioneTipoFornitore.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.FORNITORE_ACQUISTO, TipoOggettoComposizione.FORNITORE_SUPPORTO, My.Resources.Mostra_composizione_per_tipo_di_fornitore)
                            FormSelezioneTipoFornitore.Dispose()
                            ' NESSUNO from the supplier dialog skips both joins.
                            If FornitoreResponsabileAcquisto <> TipoOggettoComposizione.NESSUNO Then
                                ' Any answer other than NESSUNO and FORNITORE_ACQUISTO falls into
                                ' the Else arm and joins on the support supplier.
                                If FornitoreResponsabileAcquisto = TipoOggettoComposizione.FORNITORE_ACQUISTO Then
                                    ' Purchase supplier: hardware is joined on
                                    ' SIDFornitoreAcquisto.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Fornitori"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                                    ' SIDFornitoreAcquisto is the column compared with
                                    ' Fornitori.SIDFornitore here, so each item is grouped under
                                    ' its purchase supplier.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDFornitoreAcquisto = Fornitori.SIDFornitore)"
                                    Titolo = My.Resources.Composizione_fornitori & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                                    Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Fornitore_di_acquisto.ToLower
                                Else
                                    ' Support supplier: hardware is joined on
                                    ' SIDFornitoreSupporto.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Fornitori"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                                    ' The same join, using SIDFornitoreSupporto. The from and join
                                    ' fragments are otherwise identical to the purchase branch.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDFornitoreSupporto = Fornitori.SIDFornitore)"
                                    Titolo = My.Resources.Composizione_fornitori & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                                    Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Fornitore_di_supporto.ToLower
                                End If
                            Else
                                ViSonoCriteriDiRicerca = True
                            End If
                            ' The organization filter and the optional retired filter belong to
                            ' both supplier joins above. They are appended once after the If
                            ' instead of in each arm, so a condition added here applies to
                            ' purchase and support grouping alike.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' A No answer appends the "and" condition to the organization filter
                            ' written on the line above.
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If

                        Case TipoOggettoComposizione.TICKET_SUPPORTO

                            ' One form instance asks for the start date and then the end date.
                            Dim FormInserimentoDataIniziale = New FormInserimentoData
                            ' DataIniziale and DataFinale keep the picked values for both the
                            ' query text and the subtitle. The string parts declared next hold
                            ' only padded digits.
                            Dim DataIniziale As DateTime
                            Dim DataFinale As DateTime
                            Dim DataIniziale_Anno As String
                            Dim DataIniziale_Mese As String
                            Dim DataIniziale_Giorno As String
                            Dim DataFinale_Anno As String
                            Dim DataFinale_Mese As String
                            Dim DataFinale_Giorno As String
                            ' DATA_DUMMY stands for "no date chosen". A value still equal to
                            ' DATA_DUMMY after its dialog adds no bound. The range can therefore
                            ' be open at either end or at both, and with both open every ticket of
                            ' the scope is counted.
                            DataIniziale = DATA_DUMMY
                            DataFinale = DATA_DUMMY

                            ' A False result means the start-date dialog was cancelled. The
                            ' end-date dialog is then not shown and the from clause is never
                            ' built. The group by appended after this Select Case only extends a
                            ' tail that the event will not send.
                            If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                                ViSonoCriteriDiRicerca = True
                            Else
                                ' A start bound is added only when a start date was actually
                                ' picked.
                                If DataIniziale <> DATA_DUMMY Then
                                    ' Padding and then taking the rightmost characters gives
                                    ' fixed-width parts. Year 987 becomes "0000987" and then
                                    ' "0987"; month 7 becomes "007" and then "07"; month 12
                                    ' becomes "0012" and then "12". Only year, month and day reach
                                    ' the query, so any time in the picked value is dropped.
                                    DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                                    DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                                    ' Day 5 becomes "005" and then "05"; day 28 becomes "0028" and
                                    ' then "28". The & operator turns the Integer into plain
                                    ' digits with no separators, so the padding arithmetic holds.
                                    DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                                    ' MyQueryWhere is meant to be pasted after an existing where
                                    ' clause, so each part starts with " and". The bound uses the
                                    ' ODBC date escape { d 'yyyy-mm-dd' }, which needs a
                                    ' four-digit year and two digits each for month and day. That
                                    ' is why the parts are padded above.
                                    MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                                End If
                                ' The end-date dialog is reached only after the start-date dialog
                                ' was accepted.
                                If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                                    ViSonoCriteriDiRicerca = True
                                Else
                                    ' An end bound is added only when an end date was picked.
                                    ' While DataFinale is still DATA_DUMMY, the range stays open
                                    ' at the top.
                                    If DataFinale <> DATA_DUMMY Then
                                        ' The start-date part variables are reused to hold the end
                                        ' date. The start clause was already appended to
                                        ' MyQueryWhere above, so overwriting them here cannot
                                        ' alter it.
                                        DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                                        DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                                        DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                                        ' For a picked end day D the clause reads DataApertura <
                                        ' dateadd(day, 1, D), which means before midnight at the
                                        ' start of the next day. A ticket opened late on D still
                                        ' counts; one opened at midnight after D does not. If D
                                        ' comes before the start day, both bounds stay in, no
                                        ' ticket can satisfy them, and every group disappears.
                                        MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                                    End If
                                    ' The from clause is built only after both date dialogs have
                                    ' been accepted. A cancelled start date or a cancelled end
                                    ' date therefore never produces a ticket query.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Fornitori"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                                    ' Tickets are grouped by the support supplier recorded on the
                                    ' ticket.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDFornitoreSupporto = Fornitori.SIDFornitore)"
                                    ' The organization filter opens the where clause.
                                    ' MyQueryWhere, which may be empty, is appended right after
                                    ' it.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    ' The date clauses go after the organization filter because
                                    ' each one begins with "and". Placing MyQueryWhere before the
                                    ' where clause would produce invalid SQL.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                                    Titolo = My.Resources.Composizione_fornitori & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                                    Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Fornitore_di_supporto.ToLower
                                    ' The subtitle gets at most one sentence about the range. With
                                    ' both bounds it reads "Inizio: start fine: end". With only a
                                    ' start it reads "Inizio: start". With only an end it reads
                                    ' "Fine: end", capitalized because that word opens the
                                    ' sentence.
                                    If DataIniziale <> DATA_DUMMY Then
                                        ' The dates are printed with FormatoDataOraBreve_internal,
                                        ' the same pattern passed to the date dialogs, so the
                                        ' subtitle shows each value in the form the user saw while
                                        ' picking it.
                                        Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    Else
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    End If
                                End If
                            End If
                            ' Reached after the start-date dialog whether it was accepted or
                            ' cancelled, so the single form instance is disposed on every path
                            ' through this arm.
                            FormInserimentoDataIniziale.Dispose()

                    End Select

                    ' Every arm joins Fornitori, so one group by serves all four object kinds. It
                    ' is also appended on a cancelled ticket path, where the event is not raised.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by Fornitori.DescrizioneFornitore, Fornitori.SIDFornitore"
                    ' Example: tickets on suppliers F1 and F2, 12 and 30 of them within the range,
                    ' give select rows F1 12 and F2 30, with two NumeroRecord rows in the count
                    ' result.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Supplier node: the count is limited to items whose support supplier is the selected
            ' supplier, with one group per contract.
            Case TipoNodoAlberoStruttura.TipiFornitoreFornitori_350                   '192

                Dim FormSelezioneTipoOggetto As New FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione
                ' A supplier node's Tag must expose SIDOrganizzazione and SIDFornitore. The
                ' supplier key both names the title and filters every arm.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDFornitore = NodoSelezionato.Tag.SIDFornitore
                ' Both the organization and the supplier key from the Tag are needed for the
                ' title.
                DescrizioneFornitore = ModuliComuni_internal.LeggiDescrizioneFornitore(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are contract rows, keyed by DescrizioneContratto and SIDContratto
                    ' to match the group by after the inner Select Case.
                    MyQuerySelezione = MyQuerySelezione & "Select Contratti.DescrizioneContratto as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " Contratti.SIDContratto as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Contratti"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                            ' Contracts are joined on organization and contract key together.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDContratto = Contratti.SIDContratto)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The selected supplier acts as a filter on the support supplier
                            ' column, while the groups follow the contract.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                            ' Contract-level titles put the lowered support-supplier resource and
                            ' the supplier description in parentheses after the composition
                            ' resource.
                            Titolo = My.Resources.Composizione_contratti & " (" & My.Resources.Fornitore_di_supporto.ToLower & " " & DescrizioneFornitore & ")"
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Contratto.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Contratti"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                            ' Contratti is matched on the organization and contract keys. The
                            ' supplier is compared only in the where clause.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDContratto = Contratti.SIDContratto)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The same supplier filter applies to workstations, before the
                            ' reserved-row exclusions.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_contratti & " (" & My.Resources.Fornitore_di_supporto.ToLower & " " & DescrizioneFornitore & ")"
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Contratto.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Contratti"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDContratto = Contratti.SIDContratto)"
                            ' In this arm the captions are set before the where clause is written.
                            ' The order does not matter, because captions and query text are
                            ' independent strings.
                            Titolo = My.Resources.Composizione_contratti & " (" & My.Resources.Fornitore_di_supporto.ToLower & " " & DescrizioneFornitore & ")"
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Contratto.ToLower
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The supplier filter on hardware uses its support supplier column,
                            ' not the purchase one.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If

                        Case TipoOggettoComposizione.TICKET_SUPPORTO

                            Dim FormInserimentoDataIniziale = New FormInserimentoData
                            Dim DataIniziale As DateTime
                            Dim DataFinale As DateTime
                            Dim DataIniziale_Anno As String
                            Dim DataIniziale_Mese As String
                            Dim DataIniziale_Giorno As String
                            Dim DataFinale_Anno As String
                            Dim DataFinale_Mese As String
                            Dim DataFinale_Giorno As String
                            ' Both bounds start at DATA_DUMMY, so a dialog the user leaves
                            ' untouched adds no bound to the ticket range.
                            DataIniziale = DATA_DUMMY
                            DataFinale = DATA_DUMMY

                            If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                                ViSonoCriteriDiRicerca = True
                            Else
                                If DataIniziale <> DATA_DUMMY Then
                                    ' The year is padded by taking the rightmost four characters
                                    ' of "0000" followed by the year. A four-digit year passes
                                    ' through unchanged: 2000 becomes "00002000" and then "2000".
                                    DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                                    DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                                    DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                                    ' The start bound is DataApertura >= the start day at
                                    ' midnight, so a ticket opened at any time on the start day is
                                    ' counted.
                                    MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                                End If
                                If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                                    ViSonoCriteriDiRicerca = True
                                Else
                                    ' An end bound is added only when an end date was actually
                                    ' picked.
                                    If DataFinale <> DATA_DUMMY Then
                                        DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                                        DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                                        DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                                        ' The end clause is appended after the start clause, so
                                        ' with both dates MyQueryWhere holds two "and" clauses,
                                        ' with the start bound first.
                                        MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                                    End If
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join Contratti"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                                    ' Tickets are matched to Contratti through the contract key
                                    ' recorded on the ticket itself.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    ' Tickets are limited to the selected support supplier and
                                    ' grouped by contract.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                                    ' The date clauses follow the supplier filter because they
                                    ' begin with "and".
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                                    Titolo = My.Resources.Composizione_contratti & " (" & My.Resources.Fornitore_di_supporto.ToLower & " " & DescrizioneFornitore & ")"
                                    Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Contratto.ToLower
                                    If DataIniziale <> DATA_DUMMY Then
                                        Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    Else
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    End If
                                End If
                            End If
                            FormInserimentoDataIniziale.Dispose()

                    End Select

                    ' Every arm joins Contratti, so one group by serves all four object kinds.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by Contratti.DescrizioneContratto, Contratti.SIDContratto"
                    ' Example: a supplier's tickets on contracts K1 and K2, 9 and 0 of them within
                    ' the range, give only the row K1 9. K2 has no ticket row to join, so it shows
                    ' no group.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Contract node: the count is limited to one contract, with one group per priority
            ' type.
            Case TipoNodoAlberoStruttura.ContrattiContratto                                           '201

                Dim FormSelezioneTipoOggetto As New FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione
                ' A contract node's Tag must expose SIDOrganizzazione, SIDFornitore and
                ' SIDContratto.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDFornitore = NodoSelezionato.Tag.SIDFornitore
                SIDContratto = NodoSelezionato.Tag.SIDContratto
                ' The supplier key is used here only for the description lookup. The filters below
                ' test organization and contract.
                DescrizioneContratto = ModuliComuni_internal.LeggiDescrizioneContratto350(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore, SIDContratto)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are priority types, keyed by DescrizionePriorità and SIDPriorità
                    ' to match the group by after the inner Select Case.
                    MyQuerySelezione = MyQuerySelezione & "Select ContrattiTipiPriorità.DescrizionePriorità as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " ContrattiTipiPriorità.SIDPriorità as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join ContrattiTipiPriorità"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                            ' Priority types are joined on organization and priority key together.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
                            ' The organization filter comes first. The contract condition follows
                            ' it, so only items of the selected contract are grouped by priority.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The contract filter keeps only items under the selected contract.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDContratto = '" & SIDContratto.ToString & "'"
                            ' The title names the contract that was read before the dialog.
                            Titolo = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Tipo_di_priorità.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join ContrattiTipiPriorità"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                            ' Workstations are grouped by their own priority column.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The contract filter for workstations is placed before the
                            ' reserved-row exclusions and the optional room filter.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Tipo_di_priorità.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join ContrattiTipiPriorità"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                            ' Hardware is grouped by its own priority column.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
                            Titolo = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_priorità.ToLower
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The contract filter reads Hardware's own SIDContratto, not any
                            ' workstation column.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If

                        Case TipoOggettoComposizione.TICKET_SUPPORTO

                            Dim FormInserimentoDataIniziale = New FormInserimentoData
                            Dim DataIniziale As DateTime
                            Dim DataFinale As DateTime
                            Dim DataIniziale_Anno As String
                            Dim DataIniziale_Mese As String
                            Dim DataIniziale_Giorno As String
                            Dim DataFinale_Anno As String
                            Dim DataFinale_Mese As String
                            Dim DataFinale_Giorno As String
                            DataIniziale = DATA_DUMMY
                            DataFinale = DATA_DUMMY

                            If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                                ViSonoCriteriDiRicerca = True
                            Else
                                If DataIniziale <> DATA_DUMMY Then
                                    DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                                    DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                                    DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                                    MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                                End If
                                If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                                    ViSonoCriteriDiRicerca = True
                                Else
                                    If DataFinale <> DATA_DUMMY Then
                                        DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                                        DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                                        DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                                        MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                                    End If
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                                    ' ContrattiTipiPriorità is the grouping table for tickets too,
                                    ' matched on the organization and the ticket's priority key.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join ContrattiTipiPriorità"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                                    ' Tickets are grouped by the priority recorded on the ticket.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    ' The contract filter precedes the date clauses, which begin
                                    ' with "and".
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'"
                                    ' The date clauses come last in the where clause, after the
                                    ' organization and the contract.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                                    Titolo = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                                    Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_priorità.ToLower
                                    If DataIniziale <> DATA_DUMMY Then
                                        Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    Else
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    End If
                                End If
                            End If
                            FormInserimentoDataIniziale.Dispose()

                    End Select

                    ' Every arm joins ContrattiTipiPriorità, so one group by serves all four
                    ' object kinds.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by ContrattiTipiPriorità.DescrizionePriorità, ContrattiTipiPriorità.SIDPriorità"
                    ' Example: within one contract, workstations with priorities P1 and P2, 15 and
                    ' 4 of them, plus 2 whose priority key matches no ContrattiTipiPriorità row,
                    ' give P1 15 and P2 4. The 2 unmatched rows are not counted.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' This node groups by coverage type within the selected contract.
            Case TipoNodoAlberoStruttura.ContrattiPriorità                                           '203

                Dim FormSelezioneTipoOggetto As New FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione
                ' This node's Tag must expose the same three keys as the contract node's Tag.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDFornitore = NodoSelezionato.Tag.SIDFornitore
                SIDContratto = NodoSelezionato.Tag.SIDContratto
                ' As at the contract node, the supplier key serves only the description lookup.
                DescrizioneContratto = ModuliComuni_internal.LeggiDescrizioneContratto350(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore, SIDContratto)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are coverage types, keyed by DescrizioneCopertura and
                    ' SIDCopertura to match the group by after the inner Select Case.
                    MyQuerySelezione = MyQuerySelezione & "Select ContrattiTipiCopertura.DescrizioneCopertura as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " ContrattiTipiCopertura.SIDCopertura as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join ContrattiTipiCopertura"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                            ' Coverage types are joined on organization and coverage key together.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' Only items under the selected contract are counted.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDContratto = '" & SIDContratto.ToString & "'"
                            ' The title names the contract, as at the contract node, although the
                            ' groups here are coverage types.
                            Titolo = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Tipo_di_copertura.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join ContrattiTipiCopertura"
                            ' ContrattiTipiCopertura is matched on the organization and the
                            ' workstation's own coverage key.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                            ' Workstations are grouped by their own coverage column.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The contract filter for workstations comes before the reserved-row
                            ' exclusions.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Tipo_di_copertura.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join ContrattiTipiCopertura"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                            ' Hardware is grouped by its own coverage column.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
                            Titolo = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_copertura.ToLower
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The contract filter reads Hardware's own column.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If

                        Case TipoOggettoComposizione.TICKET_SUPPORTO

                            Dim FormInserimentoDataIniziale = New FormInserimentoData
                            Dim DataIniziale As DateTime
                            Dim DataFinale As DateTime
                            Dim DataIniziale_Anno As String
                            Dim DataIniziale_Mese As String
                            Dim DataIniziale_Giorno As String
                            Dim DataFinale_Anno As String
                            Dim DataFinale_Mese As String
                            Dim DataFinale_Giorno As String
                            DataIniziale = DATA_DUMMY
                            DataFinale = DATA_DUMMY

                            If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                                ViSonoCriteriDiRicerca = True
                            Else
                                If DataIniziale <> DATA_DUMMY Then
                                    DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                                    DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                                    DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                                    MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                                End If
                                If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                                    ViSonoCriteriDiRicerca = True
                                Else
                                    If DataFinale <> DATA_DUMMY Then
                                        DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                                        DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                                        DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                                        MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                                    End If
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join ContrattiTipiCopertura"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                                    ' Tickets are grouped by the coverage recorded on the ticket.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    ' The contract filter on the ticket comes before the date
                                    ' clauses.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                                    Titolo = My.Resources.Composizione_contratto & " " & DescrizioneContratto
                                    Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_copertura.ToLower
                                    If DataIniziale <> DATA_DUMMY Then
                                        Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    Else
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    End If
                                End If
                            End If
                            FormInserimentoDataIniziale.Dispose()

                    End Select

                    ' Every arm joins ContrattiTipiCopertura, so one group by serves all four
                    ' object kinds.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by ContrattiTipiCopertura.DescrizioneCopertura, ContrattiTipiCopertura.SIDCopertura"
                    ' Example: a contract's hardware on coverage types C1 and C2, 6 and 2 items,
                    ' gives select rows C1 6 and C2 2, ordered by description.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' First-level support group type list: one group per first-level type within the
            ' organization.
            Case TipoNodoAlberoStruttura.ListaTipiDiGruppoDiSupporto1                 '240

                Dim FormSelezioneTipoOggetto As New FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione
                ' Only SIDOrganizzazione is taken from the Tag, so every first-level support group
                ' type of the organization can become a group.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are first-level support group types, keyed by their description
                    ' and SIDTipoGruppoSupporto1 to match the group by after the inner Select
                    ' Case.
                    MyQuerySelezione = MyQuerySelezione & "Select TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1 as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " TipiGruppoSupporto1.SIDTipoGruppoSupporto1 as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiGruppoSupporto1"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                            ' Types are joined on organization and type key together.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
                            ' Enterprise services here get an organization filter only.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            Titolo = My.Resources.Composizione_tipi_di_gruppo_di_supporto_di_primo_livello & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiGruppoSupporto1"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                            ' Workstations are matched to TipiGruppoSupporto1 on the organization
                            ' and on their own first-level type key.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
                            ' Workstations are grouped by their own first-level type column, after
                            ' the reserved-row exclusions below.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_tipi_di_gruppo_di_supporto_di_primo_livello & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiGruppoSupporto1"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
                            Titolo = My.Resources.Composizione_tipi_di_gruppo_di_supporto_di_primo_livello & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello.ToLower
                            ' The hardware filter comes after the title lines but still follows
                            ' the joins.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If

                        Case TipoOggettoComposizione.TICKET_SUPPORTO

                            Dim FormInserimentoDataIniziale = New FormInserimentoData
                            Dim DataIniziale As DateTime
                            Dim DataFinale As DateTime
                            Dim DataIniziale_Anno As String
                            Dim DataIniziale_Mese As String
                            Dim DataIniziale_Giorno As String
                            Dim DataFinale_Anno As String
                            Dim DataFinale_Mese As String
                            Dim DataFinale_Giorno As String
                            DataIniziale = DATA_DUMMY
                            DataFinale = DATA_DUMMY

                            If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                                ViSonoCriteriDiRicerca = True
                            Else
                                If DataIniziale <> DATA_DUMMY Then
                                    DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                                    DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                                    DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                                    MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                                End If
                                If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                                    ViSonoCriteriDiRicerca = True
                                Else
                                    If DataFinale <> DATA_DUMMY Then
                                        DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                                        DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                                        DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                                        MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                                    End If
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiGruppoSupporto1"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                                    ' Tickets are grouped by the first-level type recorded on the
                                    ' ticket.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
                                    ' The organization filter is on the ticket. The date clauses
                                    ' are appended right after it, because no other key is
                                    ' filtered at this node.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                                    Titolo = My.Resources.Composizione_tipi_di_gruppo_di_supporto_di_primo_livello & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                                    Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello.ToLower
                                    If DataIniziale <> DATA_DUMMY Then
                                        Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    Else
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    End If
                                End If
                            End If
                            FormInserimentoDataIniziale.Dispose()

                    End Select

                    ' Every arm joins TipiGruppoSupporto1, so one group by serves all four object
                    ' kinds.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1, TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    ' Example: the organization's tickets on types T1 and T2, 20 and 11 of them
                    ' within the range, give rows T1 20 and T2 11.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' First-level type node: one group per second-level type under it.
            Case TipoNodoAlberoStruttura.TipiDiGruppoDiSupporto1Tipi2                 '241

                Dim FormSelezioneTipoOggetto As New FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione
                ' This node's Tag must expose SIDOrganizzazione and SIDTipoGruppoSupporto1.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDTipoGruppoSupporto1 = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                ' The description lookup needs the organization and the first-level key.
                DescrizioneTipoGruppoSupporto1 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupporto1)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are second-level types, keyed by DescrizioneTipoGruppoSupporto2
                    ' and SIDTipoGruppoSupporto2.
                    MyQuerySelezione = MyQuerySelezione & "Select TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2 as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " TipiGruppoSupporto2.SIDTipoGruppoSupporto2 as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiGruppoSupporto2"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                            ' Unlike the cost-centre joins, this join also compares the
                            ' first-level key, so a second-level type row is matched only under
                            ' its own first-level type.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The selected first-level type is a filter, while the groups follow
                            ' the second-level key.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            ' The title names the first-level type, which is the parent of the
                            ' groups.
                            Titolo = My.Resources.Composizione_tipo_di_gruppo_di_supporto_di_primo_livello & " " & DescrizioneTipoGruppoSupporto1
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiGruppoSupporto2"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                            ' The same three-column join is used for workstations: organization,
                            ' first-level key and second-level key.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The same parent filter applies to workstations.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_tipo_di_gruppo_di_supporto_di_primo_livello & " " & DescrizioneTipoGruppoSupporto1
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiGruppoSupporto2"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                            ' The same three-column join is used for hardware.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
                            Titolo = My.Resources.Composizione_tipo_di_gruppo_di_supporto_di_primo_livello & " " & DescrizioneTipoGruppoSupporto1
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello.ToLower
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' And to hardware, on its own columns.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If

                        Case TipoOggettoComposizione.TICKET_SUPPORTO

                            Dim FormInserimentoDataIniziale = New FormInserimentoData
                            Dim DataIniziale As DateTime
                            Dim DataFinale As DateTime
                            Dim DataIniziale_Anno As String
                            Dim DataIniziale_Mese As String
                            Dim DataIniziale_Giorno As String
                            Dim DataFinale_Anno As String
                            Dim DataFinale_Mese As String
                            Dim DataFinale_Giorno As String
                            DataIniziale = DATA_DUMMY
                            DataFinale = DATA_DUMMY

                            If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                                ViSonoCriteriDiRicerca = True
                            Else
                                If DataIniziale <> DATA_DUMMY Then
                                    DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                                    DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                                    DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                                    MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                                End If
                                If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                                    ViSonoCriteriDiRicerca = True
                                Else
                                    If DataFinale <> DATA_DUMMY Then
                                        DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                                        DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                                        DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                                        MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                                    End If
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiGruppoSupporto2"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                                    ' The ticket join carries the first-level key as well, as in
                                    ' the other three arms.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    ' Tickets are limited to the selected first-level type before
                                    ' the date clauses.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                                    Titolo = My.Resources.Composizione_tipo_di_gruppo_di_supporto_di_primo_livello & " " & DescrizioneTipoGruppoSupporto1
                                    Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello.ToLower
                                    If DataIniziale <> DATA_DUMMY Then
                                        Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    Else
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    End If
                                End If
                            End If
                            FormInserimentoDataIniziale.Dispose()

                    End Select

                    ' Every arm joins TipiGruppoSupporto2, so one group by serves all four object
                    ' kinds.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2, TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    ' Example: under first-level type T, second-level types U1 and U2 with 5 items
                    ' each give two rows. Because the counts tie, their order comes from the
                    ' descriptions alone.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Second-level type node: one group per support group under it.
            Case TipoNodoAlberoStruttura.TipiDiGruppoDiSupporto1Tipi2Gruppi                 '246

                Dim FormSelezioneTipoOggetto As New FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione
                ' This node's Tag must expose SIDOrganizzazione and both type keys.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDTipoGruppoSupporto1 = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                SIDTipoGruppoSupporto2 = NodoSelezionato.Tag.SIDTipoGruppoSupporto2
                ' The description lookup needs both parent keys, like the filters below.
                DescrizioneTipoGruppoSupporto2 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2)
                Oggetto = FormSelezioneTipoOggetto.ShowDialogConDati(ConfigurazioneLanleRix, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                FormSelezioneTipoOggetto.Dispose()

                If Oggetto = TipoOggettoComposizione.NESSUNO Then
                    ViSonoCriteriDiRicerca = True
                Else

                    MyQuerySelezione = ""
                    ' The groups are support groups, keyed by DescrizioneGruppoSupporto and
                    ' SIDGruppoSupporto.
                    MyQuerySelezione = MyQuerySelezione & "Select GruppiSupporto.DescrizioneGruppoSupporto as Descrizione,"
                    MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                    MyQuerySelezione = MyQuerySelezione & " GruppiSupporto.SIDGruppoSupporto as SID"
                    MyQueryCount = ""
                    MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                    MyQueryGroupAndOrder = ""

                    Select Case Oggetto

                        Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join GruppiSupporto"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                            ' GruppiSupporto is matched on the organization and support group
                            ' keys. The two type keys are compared in the where clause instead.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' Both parent levels are filtered, so only items under the selected
                            ' second-level type are counted.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            ' The title names the second-level type, which is the parent of the
                            ' support groups.
                            Titolo = My.Resources.Composizione_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & DescrizioneTipoGruppoSupporto2
                            Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Gruppo_di_supporto.ToLower

                        Case TipoOggettoComposizione.POSTAZIONE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join GruppiSupporto"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' The same two parent filters apply to workstations.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                            End If
                            Titolo = My.Resources.Composizione_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & DescrizioneTipoGruppoSupporto2
                            Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Gruppo_di_supporto.ToLower

                        Case TipoOggettoComposizione.OGGETTO_HARDWARE
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join GruppiSupporto"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                            Titolo = My.Resources.Composizione_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & DescrizioneTipoGruppoSupporto2
                            Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Gruppo_di_supporto.ToLower
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' And to hardware.
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If

                        Case TipoOggettoComposizione.TICKET_SUPPORTO

                            Dim FormInserimentoDataIniziale = New FormInserimentoData
                            Dim DataIniziale As DateTime
                            Dim DataFinale As DateTime
                            Dim DataIniziale_Anno As String
                            Dim DataIniziale_Mese As String
                            Dim DataIniziale_Giorno As String
                            Dim DataFinale_Anno As String
                            Dim DataFinale_Mese As String
                            Dim DataFinale_Giorno As String
                            DataIniziale = DATA_DUMMY
                            DataFinale = DATA_DUMMY

                            If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                                ViSonoCriteriDiRicerca = True
                            Else
                                If DataIniziale <> DATA_DUMMY Then
                                    DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                                    DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                                    DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                                    MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                                End If
                                If FormInserimentoDataIniziale.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                                    ViSonoCriteriDiRicerca = True
                                Else
                                    If DataFinale <> DATA_DUMMY Then
                                        DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                                        DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                                        DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                                        MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                                    End If
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join GruppiSupporto"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    ' Tickets are limited to both parent levels before the date
                                    ' clauses.
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                                    Titolo = My.Resources.Composizione_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & DescrizioneTipoGruppoSupporto2
                                    Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Gruppo_di_supporto.ToLower
                                    If DataIniziale <> DATA_DUMMY Then
                                        Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    Else
                                        If DataFinale <> DATA_DUMMY Then
                                            Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                                        End If
                                    End If
                                End If
                            End If
                            FormInserimentoDataIniziale.Dispose()

                    End Select

                    ' Every arm joins GruppiSupporto, so one group by serves all four object
                    ' kinds.
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by GruppiSupporto.DescrizioneGruppoSupporto, GruppiSupporto.SIDGruppoSupporto"
                    ' Example: workstations in groups G1 and G2, 8 and 3 of them, with No answered
                    ' and one G1 workstation in the GUID_ROOM_USCITA room, give G1 7 and G2 3.
                    MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                    MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

                End If

            ' Workstation type list: there is no object dialog. Workstations of the organization
            ' are grouped by type.
            Case TipoNodoAlberoStruttura.ElencoTipiPostazione

                ' Only SIDOrganizzazione is read, so every workstation type of the organization
                ' can become a group.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                ' No dialog before this point can be cancelled, so the queries are always built,
                ' although the include question is still asked below.
                MyQuerySelezione = ""
                ' The groups are workstation types, keyed by DescrizioneTipoPostazione and
                ' SIDTipoPostazione.
                MyQuerySelezione = MyQuerySelezione & "Select TipiPostazione.DescrizioneTipoPostazione as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiPostazione.SIDTipoPostazione as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiPostazione"
                ' Types are joined on organization and type key together; workstations with no
                ' matching type are not counted.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = TipiPostazione.SIDOrganizzazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDTipoPostazione = TipiPostazione.SIDTipoPostazione)"
                ' The captions are set between the join and the where clause. They do not depend
                ' on the query text.
                Titolo = My.Resources.Composizione_tipi_postazione & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Tipo_di_postazione.ToLower
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The two reserved workstation rows are excluded, as in every prompted workstation
                ' count.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ' The include question is the only prompt in this arm, and either answer produces
                ' a query.
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                End If
                ' These group by columns match the select list at the top of this arm.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiPostazione.DescrizioneTipoPostazione, TipiPostazione.SIDTipoPostazione"
                ' Example: 12 workstations of type A and 3 of type B, with Yes answered, give A 12
                ' and B 3. A No answer can lower either count by the workstations in the
                ' GUID_ROOM_USCITA room.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' Hardware type list: there is no object dialog. Hardware of the organization is
            ' grouped by type.
            Case TipoNodoAlberoStruttura.ElencoTipiHardware

                ' Only SIDOrganizzazione is read from the Tag, so every hardware type of the
                ' organization can become a group.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' The groups are hardware types, keyed by DescrizioneTipoHardware and
                ' SIDTipoHardware.
                MyQuerySelezione = MyQuerySelezione & "Select TipiHardware.DescrizioneTipoHardware as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiHardware.SIDTipoHardware as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiHardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                ' Hardware with no matching type row is not counted because of the inner join.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"
                Titolo = My.Resources.Composizione_tipi_hardware & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_oggetto_hardware.ToLower
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' This is the only question in the arm, and either answer still produces a query.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiHardware.DescrizioneTipoHardware, TipiHardware.SIDTipoHardware"
                ' Example: 40 items of type A and 9 of type B, 2 of the A items on
                ' GUID_POSTAZIONE_SCARICO_250, give A 38 and B 9 with No, or A 40 and B 9 with
                ' Yes.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' Hardware producer list under one hardware type: one group per producer.
            Case TipoNodoAlberoStruttura.ElencoProduttoriHardware

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' The Tag must also expose SIDTipoHardware, which is used both for the title
                ' lookup and as a filter.
                SIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardware
                ' The hardware type description goes into the title.
                DescrizioneTipoHardware = ModuliComuni_internal.LeggiDescrizioneTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)

                MyQuerySelezione = ""
                ' The groups are producers, keyed by DescrizioneProduttore and
                ' SIDProduttoreHardware.
                MyQuerySelezione = MyQuerySelezione & "Select ProduttoriHardware.DescrizioneProduttore as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " ProduttoriHardware.SIDProduttoreHardware as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join ProduttoriHardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                ' ProduttoriHardware is matched on the organization and producer keys only. The
                ' hardware type is enforced by the where clause.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"
                ' The title names the hardware type, which is the parent of the producers.
                Titolo = My.Resources.Composizione_tipo_hardware & " " & DescrizioneTipoHardware
                Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Produttore_hardware.ToLower
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Only hardware of the selected type is counted.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by ProduttoriHardware.DescrizioneProduttore, ProduttoriHardware.SIDProduttoreHardware"
                ' Example: within type T, producers M1 and M2 with 5 and 3 items give M1 5 and M2
                ' 3. Items of other types are removed by the type filter.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' Hardware model list under one producer: one group per model.
            Case TipoNodoAlberoStruttura.ElencoModelliHardware

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardware
                ' SIDProduttoreHardware from the Tag is added to SIDTipoHardware, and the
                ' description lookup takes all three keys.
                SIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardware
                ' Only the producer description reaches the title; the hardware type is not named
                ' in it.
                DescrizioneProduttoreHardware = ModuliComuni_internal.LeggiDescrizioneProduttoreHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware)

                MyQuerySelezione = ""
                ' The groups are models, keyed by DescrizioneModello and SIDModelloHardware.
                MyQuerySelezione = MyQuerySelezione & "Select ModelliHardware.DescrizioneModello as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " ModelliHardware.SIDModelloHardware as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join ModelliHardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                ' ModelliHardware is matched on the organization and model keys only. Type and
                ' producer are enforced by the where clause.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
                Titolo = My.Resources.Composizione_produttore_hardware & " " & DescrizioneProduttoreHardware
                Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Modello_hardware.ToLower
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Both the type and the producer from the Tag are filtered.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                ' This is the producer filter. Together with the type filter above, it lets only
                ' items of this producer under this type be counted.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by ModelliHardware.DescrizioneModello, ModelliHardware.SIDModelloHardware"
                ' Example: models X and Y of the producer, with 4 and 1 items, give X 4 and Y 1,
                ' ordered by model description.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' First enterprise service flag list: all enterprise services of the organization are
            ' grouped by this flag, with no include question.
            Case TipoNodoAlberoStruttura.ListaDeiFlag1

                ' Only SIDOrganizzazione is read, so every value of the first enterprise-service
                ' flag in the organization can become a group.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' The groups are values of the first enterprise-service flag, keyed by description
                ' and SID to match the group by below.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag1ServizioEnterprise.DescrizioneFlag1ServizioEnterprise as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag1ServizioEnterprise.SIDFlag1ServizioEnterprise as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag1ServizioEnterprise"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = TipiFlag1ServizioEnterprise.SIDOrganizzazione"
                ' Services whose flag key matches no TipiFlag1ServizioEnterprise row of the
                ' organization are left out by the inner join.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDFlag1ServizioEnterprise = TipiFlag1ServizioEnterprise.SIDFlag1ServizioEnterprise)"
                Titolo = My.Resources.Composizione_Flag1_servizio_enterprise & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower
                ' No retired filter exists for enterprise services, so the where clause holds only
                ' the organization.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' No dialog runs in this arm, so nothing can be cancelled and the event always
                ' carries this query.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag1ServizioEnterprise.DescrizioneFlag1ServizioEnterprise, TipiFlag1ServizioEnterprise.SIDFlag1ServizioEnterprise"
                ' Example: services with flag values F and G, 7 and 2 of them, give F 7 and G 2.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' Second enterprise service flag list, built the same way as the first.
            Case TipoNodoAlberoStruttura.ListaDeiFlag2

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' Same shape as the first flag list, with TipiFlag2ServizioEnterprise as the
                ' grouping table. The select columns must match its group by.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag2ServizioEnterprise.DescrizioneFlag2ServizioEnterprise as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag2ServizioEnterprise.SIDFlag2ServizioEnterprise as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag2ServizioEnterprise"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = TipiFlag2ServizioEnterprise.SIDOrganizzazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDFlag2ServizioEnterprise = TipiFlag2ServizioEnterprise.SIDFlag2ServizioEnterprise)"
                Titolo = My.Resources.Composizione_Flag2_servizio_enterprise & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower
                ' The organization filter is the whole where clause here.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag2ServizioEnterprise.DescrizioneFlag2ServizioEnterprise, TipiFlag2ServizioEnterprise.SIDFlag2ServizioEnterprise"
                ' Example: 3 services on value F and 1 on value G give two rows, F 3 and G 1.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' Third enterprise service flag list, built the same way as the first.
            Case TipoNodoAlberoStruttura.ListaDeiFlag3

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' Same shape again, with TipiFlag3ServizioEnterprise as the grouping table.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag3ServizioEnterprise.DescrizioneFlag3ServizioEnterprise as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag3ServizioEnterprise.SIDFlag3ServizioEnterprise as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from SEGruppiDiServiziServiziEnterprise"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag3ServizioEnterprise"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = TipiFlag3ServizioEnterprise.SIDOrganizzazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and SEGruppiDiServiziServiziEnterprise.SIDFlag3ServizioEnterprise = TipiFlag3ServizioEnterprise.SIDFlag3ServizioEnterprise)"
                Titolo = My.Resources.Composizione_Flag3_servizio_enterprise & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Servizi_enterprise_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower
                ' The organization filter is again the whole where clause.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag3ServizioEnterprise.DescrizioneFlag3ServizioEnterprise, TipiFlag3ServizioEnterprise.SIDFlag3ServizioEnterprise"
                ' The count text gets the group-by tail, one NumeroRecord row for each flag value
                ' present.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' First workstation flag list: workstations grouped by this flag, with the reserved
            ' rows excluded and the room question asked.
            Case TipoNodoAlberoStruttura.ListaDeiFlag1Postazione

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' The groups are values of the first workstation flag, keyed by description and
                ' SID.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag1Postazione.DescrizioneFlag1Postazione as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag1Postazione.SIDFlag1Postazione as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag1Postazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = TipiFlag1Postazione.SIDOrganizzazione"
                ' Workstations whose flag key matches no TipiFlag1Postazione row of the
                ' organization are not counted.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDFlag1Postazione = TipiFlag1Postazione.SIDFlag1Postazione)"
                Titolo = My.Resources.Composizione_Flag1_postazione & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Tipo_di_flag.ToLower
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The reserved-row exclusions follow the organization filter, as in the other
                ' workstation lists.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ' A No answer adds the room exclusion after the two reserved-row conditions.
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                End If
                ' These group by columns match the TipiFlag1Postazione columns in the select list.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag1Postazione.DescrizioneFlag1Postazione, TipiFlag1Postazione.SIDFlag1Postazione"
                ' Example: values F and G on 10 and 6 workstations, one of the G workstations in
                ' the GUID_ROOM_USCITA room, give F 10 and G 5 with No.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' Second workstation flag list, built like the first.
            Case TipoNodoAlberoStruttura.ListaDeiFlag2Postazione

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' Second workstation flag: TipiFlag2Postazione is the grouping table, joined on
                ' organization and flag key.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag2Postazione.DescrizioneFlag2Postazione as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag2Postazione.SIDFlag2Postazione as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag2Postazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = TipiFlag2Postazione.SIDOrganizzazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDFlag2Postazione = TipiFlag2Postazione.SIDFlag2Postazione)"
                Titolo = My.Resources.Composizione_Flag2_postazione & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Tipo_di_flag.ToLower
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The reserved-row exclusions are the same as in the first workstation flag list.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                End If
                ' These group by columns match the TipiFlag2Postazione select list.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag2Postazione.DescrizioneFlag2Postazione, TipiFlag2Postazione.SIDFlag2Postazione"
                ' Example: one flag value on 4 workstations gives a single row with Quantità 4.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' Third workstation flag list, built like the first.
            Case TipoNodoAlberoStruttura.ListaDeiFlag3Postazione

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' Third workstation flag: TipiFlag3Postazione is the grouping table.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag3Postazione.DescrizioneFlag3Postazione as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag3Postazione.SIDFlag3Postazione as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Postazioni"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag3Postazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Postazioni.SIDOrganizzazione = TipiFlag3Postazione.SIDOrganizzazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDFlag3Postazione = TipiFlag3Postazione.SIDFlag3Postazione)"
                Titolo = My.Resources.Composizione_Flag3_postazione & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Postazioni_raggruppate_per & " " & My.Resources.Tipo_di_flag.ToLower
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The reserved-row exclusions are the same as in the first workstation flag list.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                End If
                ' These group by columns match the TipiFlag3Postazione select list.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag3Postazione.DescrizioneFlag3Postazione, TipiFlag3Postazione.SIDFlag3Postazione"
                ' The count text gets the tail before the order by is added.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' First hardware flag list: hardware grouped by this flag, with the retired question
            ' asked.
            Case TipoNodoAlberoStruttura.ListaDeiFlag1Hardware

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' The groups are values of the first hardware flag, keyed by description and SID.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag1Hardware.DescrizioneFlag1Hardware as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag1Hardware.SIDFlag1Hardware as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag1Hardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione"
                ' Hardware whose flag key matches no TipiFlag1Hardware row of the organization is
                ' not counted.
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)"
                Titolo = My.Resources.Composizione_Flag1_hardware & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' A No answer adds the exclusion of hardware on GUID_POSTAZIONE_SCARICO_250 after
                ' the organization filter.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag1Hardware.DescrizioneFlag1Hardware, TipiFlag1Hardware.SIDFlag1Hardware"
                ' Example: values F and G on 20 and 5 items, 1 of the F items on
                ' GUID_POSTAZIONE_SCARICO_250, give F 19 and G 5 with No.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' Second hardware flag list, built like the first.
            Case TipoNodoAlberoStruttura.ListaDeiFlag2Hardware

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' Second hardware flag: TipiFlag2Hardware is the grouping table.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag2Hardware.DescrizioneFlag2Hardware as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag2Hardware.SIDFlag2Hardware as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag2Hardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)"
                Titolo = My.Resources.Composizione_Flag2_hardware & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The same retired question as in the first hardware flag list.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag2Hardware.DescrizioneFlag2Hardware, TipiFlag2Hardware.SIDFlag2Hardware"
                ' These group by columns match the TipiFlag2Hardware select list.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' Third hardware flag list, built like the first.
            Case TipoNodoAlberoStruttura.ListaDeiFlag3Hardware

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' Third hardware flag: TipiFlag3Hardware is the grouping table.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag3Hardware.DescrizioneFlag3Hardware as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag3Hardware.SIDFlag3Hardware as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                MyQueryGroupAndOrder = ""

                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from Hardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag3Hardware"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione"
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)"
                Titolo = My.Resources.Composizione_Flag3_hardware & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                Sottotitolo = My.Resources.Oggetti_hardware_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The same retired question as in the first hardware flag list.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    MyQueryGroupAndOrder = MyQueryGroupAndOrder & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag3Hardware.DescrizioneFlag3Hardware, TipiFlag3Hardware.SIDFlag3Hardware"
                ' These group by columns match the TipiFlag3Hardware select list.
                MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder

            ' First-level problem type list: there is no object dialog. Tickets of the
            ' organization are grouped by problem type, within an optional opening-date range.
            Case TipoNodoAlberoStruttura.ListaDeiTipiProblema1

                ' Named FormiInserimentoData in these ticket-list arms. One instance asks for both
                ' dates and is disposed at the end of the arm on every path.
                Dim FormiInserimentoData = New FormInserimentoData
                Dim DataIniziale As DateTime
                Dim DataFinale As DateTime
                Dim DataIniziale_Anno As String
                Dim DataIniziale_Mese As String
                Dim DataIniziale_Giorno As String
                Dim DataFinale_Anno As String
                Dim DataFinale_Mese As String
                Dim DataFinale_Giorno As String

                ' Only SIDOrganizzazione is read, so every first-level problem type of the
                ' organization can become a group.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' The groups are first-level problem types, keyed by description and
                ' SIDTipoProblema1.
                MyQuerySelezione = MyQuerySelezione & "Select TipiProblema1.DescrizioneTipoProblema1 as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiProblema1.SIDTipoProblema1 as SID"
                MyQueryCount = ""
                ' The select and count prefixes are set before any date dialog, so a cancel leaves
                ' them assigned but never sent.
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                ' Both bounds start as DATA_DUMMY, so an untouched dialog adds no bound.
                DataIniziale = DATA_DUMMY
                DataFinale = DATA_DUMMY

                ' Cancelling the start date skips the end-date dialog and leaves the from clause
                ' unbuilt.
                If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                    ViSonoCriteriDiRicerca = True
                Else
                    ' A start bound is added only when a start date was picked.
                    If DataIniziale <> DATA_DUMMY Then
                        DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                        DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                        DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                        MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                    End If
                    ' The end-date dialog appears only after the start date was accepted.
                    If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                        ViSonoCriteriDiRicerca = True
                    Else
                        If DataFinale <> DATA_DUMMY Then
                            DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                            DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                            DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                            ' The end clause covers the whole picked end day, as in the ticket
                            ' arms reached through an object dialog.
                            MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                        End If
                    End If
                    ' This guard keeps a cancelled end date from building the tail. Unlike the
                    ' ticket arms nested in object dialogs, the group by here is appended only on
                    ' success.
                    If ViSonoCriteriDiRicerca = False Then
                        ' This is built only when both date dialogs were accepted. The whole
                        ' sequence from the from clause to the group by sits inside this guard.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiProblema1"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiProblema1.SIDOrganizzazione"
                        ' Each ticket falls into the group of the first-level problem type
                        ' recorded on it.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoProblema1 = TipiProblema1.SIDTipoProblema1)"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' The date clauses follow the organization filter because they begin with
                        ' "and".
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                        ' The title names the organization, in parentheses after the composition
                        ' resource.
                        Titolo = My.Resources.Composizione_dei_tipi_di_problema_di_primo_livello & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                        Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_problema_di_primo_livello.ToLower
                        If DataIniziale <> DATA_DUMMY Then
                            Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        End If
                        ' The group by is appended inside the guard, so a cancelled path leaves
                        ' the tail untouched.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiProblema1.DescrizioneTipoProblema1, TipiProblema1.SIDTipoProblema1"
                        ' Example: tickets on problem types P and Q, 14 and 6 of them within the
                        ' range, give P 14 and Q 6.
                        MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                        MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder
                    End If
                End If
                ' Disposed after both the accepted and the cancelled paths.
                FormiInserimentoData.Dispose()

            ' Second-level problem type list under one first-level type: one group per
            ' second-level type.
            Case TipoNodoAlberoStruttura.ListaDeiTipiProblema2

                Dim FormiInserimentoData = New FormInserimentoData
                Dim DataIniziale As DateTime
                Dim DataFinale As DateTime
                Dim DataIniziale_Anno As String
                Dim DataIniziale_Mese As String
                Dim DataIniziale_Giorno As String
                Dim DataFinale_Anno As String
                Dim DataFinale_Mese As String
                Dim DataFinale_Giorno As String

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' The Tag of this node must also expose SIDTipoProblema1, which is used in the
                ' lookup and as a filter.
                SIDTipoProblema1 = NodoSelezionato.Tag.SIDTipoProblema1
                ' The first-level description is read before the date dialogs and goes into the
                ' title.
                DescrizioneTipoProblema1 = ModuliComuni_internal.LeggiDescrizioneTipoProblema1(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoProblema1)

                MyQuerySelezione = ""
                ' The groups are second-level problem types, keyed by description and
                ' SIDTipoProblema2.
                MyQuerySelezione = MyQuerySelezione & "Select TipiProblema2.DescrizioneTipoProblema2 as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiProblema2.SIDTipoProblema2 as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                DataIniziale = DATA_DUMMY
                DataFinale = DATA_DUMMY

                If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                    ViSonoCriteriDiRicerca = True
                Else
                    If DataIniziale <> DATA_DUMMY Then
                        DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                        DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                        DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                        MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                    End If
                    If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                        ViSonoCriteriDiRicerca = True
                    Else
                        If DataFinale <> DATA_DUMMY Then
                            DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                            DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                            DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                            MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                        End If
                    End If
                    If ViSonoCriteriDiRicerca = False Then
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiProblema2"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiProblema2.SIDOrganizzazione"
                        ' The join compares only the organization and second-level keys. The
                        ' first-level key is enforced by the filter below.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoProblema2 = TipiProblema2.SIDTipoProblema2)"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' The selected first-level type is a filter, while the groups follow the
                        ' second-level key.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                        ' The title names the first-level type, which is the parent of the groups.
                        Titolo = My.Resources.Composizione_tipo_di_problema_di_primo_livello & " " & DescrizioneTipoProblema1
                        Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_problema_di_secondo_livello.ToLower
                        If DataIniziale <> DATA_DUMMY Then
                            Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        End If
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiProblema2.DescrizioneTipoProblema2, TipiProblema2.SIDTipoProblema2"
                        ' Example: under type P, second-level types P1 and P2 with 3 and 9 tickets
                        ' give P1 3 and P2 9.
                        MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                        MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder
                    End If
                End If
                FormiInserimentoData.Dispose()

            ' Third-level problem type list under one second-level type.
            Case TipoNodoAlberoStruttura.ListaDeiTipiProblema3

                Dim FormiInserimentoData = New FormInserimentoData
                Dim DataIniziale As DateTime
                Dim DataFinale As DateTime
                Dim DataIniziale_Anno As String
                Dim DataIniziale_Mese As String
                Dim DataIniziale_Giorno As String
                Dim DataFinale_Anno As String
                Dim DataFinale_Mese As String
                Dim DataFinale_Giorno As String

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' This Tag must expose both parent problem-type keys, SIDTipoProblema1 and
                ' SIDTipoProblema2.
                SIDTipoProblema1 = NodoSelezionato.Tag.SIDTipoProblema1
                SIDTipoProblema2 = NodoSelezionato.Tag.SIDTipoProblema2
                ' The second-level description is read with all three keys, before the date
                ' dialogs.
                DescrizioneTipoProblema2 = ModuliComuni_internal.LeggiDescrizioneTipoProblema2(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2)

                MyQuerySelezione = ""
                ' The groups are third-level problem types, keyed by description and
                ' SIDTipoProblema3.
                MyQuerySelezione = MyQuerySelezione & "Select TipiProblema3.DescrizioneTipoProblema3 as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiProblema3.SIDTipoProblema3 as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                DataIniziale = DATA_DUMMY
                DataFinale = DATA_DUMMY

                If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                    ViSonoCriteriDiRicerca = True
                Else
                    If DataIniziale <> DATA_DUMMY Then
                        DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                        DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                        DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                        MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                    End If
                    If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                        ViSonoCriteriDiRicerca = True
                    Else
                        If DataFinale <> DATA_DUMMY Then
                            DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                            DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                            DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                            MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                        End If
                    End If
                    If ViSonoCriteriDiRicerca = False Then
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiProblema3"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiProblema3.SIDOrganizzazione"
                        ' The join compares only the organization and third-level keys. Both
                        ' parents are enforced by the filters below.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoProblema3 = TipiProblema3.SIDTipoProblema3)"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' Both parent levels are filtered before the date clauses.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                        ' The title names the second-level type, which is the parent of the
                        ' groups.
                        Titolo = My.Resources.Composizione_tipo_di_problema_di_secondo_livello & " " & DescrizioneTipoProblema2
                        Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_problema_di_terzo_livello.ToLower
                        If DataIniziale <> DATA_DUMMY Then
                            Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        End If
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiProblema3.DescrizioneTipoProblema3, TipiProblema3.SIDTipoProblema3"
                        ' Example: third-level types under the selected second-level type with 5
                        ' and 0 tickets give one row, since the type with 0 tickets has no row to
                        ' join.
                        MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                        MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder
                    End If
                End If
                FormiInserimentoData.Dispose()

            ' First-level solution type list: tickets of the organization grouped by solution
            ' type, within an optional date range.
            Case TipoNodoAlberoStruttura.ListaDeiTipiSoluzione1

                Dim FormiInserimentoData = New FormInserimentoData
                Dim DataIniziale As DateTime
                Dim DataFinale As DateTime
                Dim DataIniziale_Anno As String
                Dim DataIniziale_Mese As String
                Dim DataIniziale_Giorno As String
                Dim DataFinale_Anno As String
                Dim DataFinale_Mese As String
                Dim DataFinale_Giorno As String

                ' Only SIDOrganizzazione is read, so every first-level solution type of the
                ' organization can become a group.
                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' The groups are first-level solution types, keyed by description and
                ' SIDTipoSoluzione1.
                MyQuerySelezione = MyQuerySelezione & "Select TipiSoluzione1.DescrizioneTipoSoluzione1 as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiSoluzione1.SIDTipoSoluzione1 as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                DataIniziale = DATA_DUMMY
                DataFinale = DATA_DUMMY

                If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                    ViSonoCriteriDiRicerca = True
                Else
                    If DataIniziale <> DATA_DUMMY Then
                        DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                        DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                        DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                        MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                    End If
                    If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                        ViSonoCriteriDiRicerca = True
                    Else
                        If DataFinale <> DATA_DUMMY Then
                            DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                            DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                            DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                            MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                        End If
                    End If
                    If ViSonoCriteriDiRicerca = False Then
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiSoluzione1"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                        ' Each ticket falls into the group of the first-level solution type
                        ' recorded on it.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1)"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                        ' The title names the organization, in parentheses after the composition
                        ' resource.
                        Titolo = My.Resources.Composizione_dei_tipi_di_soluzione_di_primo_livello & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                        Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_soluzione_di_primo_livello.ToLower
                        If DataIniziale <> DATA_DUMMY Then
                            Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        End If
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiSoluzione1.DescrizioneTipoSoluzione1, TipiSoluzione1.SIDTipoSoluzione1"
                        ' Example: solution types S and T with 8 and 8 tickets give two rows that
                        ' tie on count and are ordered by description.
                        MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                        MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder
                    End If
                End If
                FormiInserimentoData.Dispose()

            ' Second-level solution type list under one first-level type.
            Case TipoNodoAlberoStruttura.ListaDeiTipiSoluzione2

                Dim FormiInserimentoData = New FormInserimentoData
                Dim DataIniziale As DateTime
                Dim DataFinale As DateTime
                Dim DataIniziale_Anno As String
                Dim DataIniziale_Mese As String
                Dim DataIniziale_Giorno As String
                Dim DataFinale_Anno As String
                Dim DataFinale_Mese As String
                Dim DataFinale_Giorno As String

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                ' The Tag must also expose SIDTipoSoluzione1, which is used in the lookup and as a
                ' filter.
                SIDTipoSoluzione1 = NodoSelezionato.Tag.SIDTipoSoluzione1
                DescrizioneTipoSoluzione1 = ModuliComuni_internal.LeggiDescrizioneTipoSoluzione1(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoSoluzione1)

                MyQuerySelezione = ""
                ' The groups are second-level solution types, keyed by description and
                ' SIDTipoSoluzione2.
                MyQuerySelezione = MyQuerySelezione & "Select TipiSoluzione2.DescrizioneTipoSoluzione2 as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiSoluzione2.SIDTipoSoluzione2 as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                DataIniziale = DATA_DUMMY
                DataFinale = DATA_DUMMY

                If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                    ViSonoCriteriDiRicerca = True
                Else
                    If DataIniziale <> DATA_DUMMY Then
                        DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                        DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                        DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                        MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                    End If
                    If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                        ViSonoCriteriDiRicerca = True
                    Else
                        If DataFinale <> DATA_DUMMY Then
                            DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                            DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                            DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                            MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                        End If
                    End If
                    If ViSonoCriteriDiRicerca = False Then
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiSoluzione2"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                        ' The join compares only the organization and second-level keys. The
                        ' first-level key is enforced by the filter below.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2)"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' The selected first-level solution type is a filter, while the groups
                        ' follow the second-level key.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                        ' The title names the first-level solution type, which is the parent of
                        ' the groups.
                        Titolo = My.Resources.Composizione_tipo_di_soluzione_di_primo_livello & " " & DescrizioneTipoSoluzione1
                        Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_soluzione_di_secondo_livello.ToLower
                        If DataIniziale <> DATA_DUMMY Then
                            Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        End If
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiSoluzione2.DescrizioneTipoSoluzione2, TipiSoluzione2.SIDTipoSoluzione2"
                        ' The count text gets the tail before the order by, one row for each
                        ' second-level type found.
                        MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                        MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder
                    End If
                End If
                FormiInserimentoData.Dispose()

            ' Third-level solution type list under one second-level type.
            Case TipoNodoAlberoStruttura.ListaDeiTipiSoluzione3

                Dim FormiInserimentoData = New FormInserimentoData
                Dim DataIniziale As DateTime
                Dim DataFinale As DateTime
                Dim DataIniziale_Anno As String
                Dim DataIniziale_Mese As String
                Dim DataIniziale_Giorno As String
                Dim DataFinale_Anno As String
                Dim DataFinale_Mese As String
                Dim DataFinale_Giorno As String

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                SIDTipoSoluzione1 = NodoSelezionato.Tag.SIDTipoSoluzione1
                ' This Tag must expose both parent solution-type keys, SIDTipoSoluzione1 and
                ' SIDTipoSoluzione2.
                SIDTipoSoluzione2 = NodoSelezionato.Tag.SIDTipoSoluzione2
                DescrizioneTipoSoluzione2 = ModuliComuni_internal.LeggiDescrizioneTipoSoluzione2(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2)

                MyQuerySelezione = ""
                ' The groups are third-level solution types, keyed by description and
                ' SIDTipoSoluzione3.
                MyQuerySelezione = MyQuerySelezione & "Select TipiSoluzione3.DescrizioneTipoSoluzione3 as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiSoluzione3.SIDTipoSoluzione3 as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                DataIniziale = DATA_DUMMY
                DataFinale = DATA_DUMMY

                If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                    ViSonoCriteriDiRicerca = True
                Else
                    If DataIniziale <> DATA_DUMMY Then
                        DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                        DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                        DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                        MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                    End If
                    If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                        ViSonoCriteriDiRicerca = True
                    Else
                        If DataFinale <> DATA_DUMMY Then
                            DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                            DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                            DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                            MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                        End If
                    End If
                    If ViSonoCriteriDiRicerca = False Then
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiSoluzione3"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
                        ' The join compares only the organization and third-level keys. Both
                        ' parents are enforced by the filters below.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3)"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' Both parent levels are filtered before the date clauses.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                        ' The title names the second-level solution type, which is the parent of
                        ' the groups.
                        Titolo = My.Resources.Composizione_tipo_di_soluzione_di_secondo_livello & " " & DescrizioneTipoSoluzione2
                        Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_soluzione_di_terzo_livello.ToLower
                        If DataIniziale <> DATA_DUMMY Then
                            Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        End If
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiSoluzione3.DescrizioneTipoSoluzione3, TipiSoluzione3.SIDTipoSoluzione3"
                        ' The count text gets the tail before the order by is added.
                        MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                        MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder
                    End If
                End If
                FormiInserimentoData.Dispose()

            ' First ticket flag list: tickets of the organization grouped by this flag, within an
            ' optional date range.
            Case TipoNodoAlberoStruttura.ListaDeiFlag1TicketDiSupporto

                Dim FormiInserimentoData = New FormInserimentoData
                Dim DataIniziale As DateTime
                Dim DataFinale As DateTime
                Dim DataIniziale_Anno As String
                Dim DataIniziale_Mese As String
                Dim DataIniziale_Giorno As String
                Dim DataFinale_Anno As String
                Dim DataFinale_Mese As String
                Dim DataFinale_Giorno As String

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' The groups are values of the first ticket flag, keyed by DescrizioneFlag1 and
                ' SIDFlag1.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag1.DescrizioneFlag1 as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag1.SIDFlag1 as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                DataIniziale = DATA_DUMMY
                DataFinale = DATA_DUMMY

                If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                    ViSonoCriteriDiRicerca = True
                Else
                    If DataIniziale <> DATA_DUMMY Then
                        DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                        DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                        DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                        MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                    End If
                    If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                        ViSonoCriteriDiRicerca = True
                    Else
                        If DataFinale <> DATA_DUMMY Then
                            DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                            DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                            DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                            MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                        End If
                    End If
                    If ViSonoCriteriDiRicerca = False Then
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag1"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                        ' Each ticket falls into the group of the flag value recorded on it.
                        ' Tickets whose key matches no TipiFlag1 row are not counted.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                        ' The title names the organization, in parentheses after the composition
                        ' resource.
                        Titolo = My.Resources.Composizione_Flag1_ticket_di_supporto & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                        Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower
                        If DataIniziale <> DATA_DUMMY Then
                            Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        End If
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag1.DescrizioneFlag1, TipiFlag1.SIDFlag1"
                        ' Example: flag values F and G on 25 and 4 tickets within the range give F
                        ' 25 and G 4.
                        MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                        MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder
                    End If
                End If
                FormiInserimentoData.Dispose()

            ' Second ticket flag list, built like the first.
            Case TipoNodoAlberoStruttura.ListaDeiFlag2TicketDiSupporto

                Dim FormiInserimentoData = New FormInserimentoData
                Dim DataIniziale As DateTime
                Dim DataFinale As DateTime
                Dim DataIniziale_Anno As String
                Dim DataIniziale_Mese As String
                Dim DataIniziale_Giorno As String
                Dim DataFinale_Anno As String
                Dim DataFinale_Mese As String
                Dim DataFinale_Giorno As String

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' Second ticket flag: TipiFlag2 is the grouping table, keyed by DescrizioneFlag2
                ' and SIDFlag2.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag2.DescrizioneFlag2 as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag2.SIDFlag2 as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                DataIniziale = DATA_DUMMY
                DataFinale = DATA_DUMMY

                If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                    ViSonoCriteriDiRicerca = True
                Else
                    If DataIniziale <> DATA_DUMMY Then
                        DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                        DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                        DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                        MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                    End If
                    If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                        ViSonoCriteriDiRicerca = True
                    Else
                        If DataFinale <> DATA_DUMMY Then
                            DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                            DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                            DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                            MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                        End If
                    End If
                    If ViSonoCriteriDiRicerca = False Then
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag2"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                        ' Tickets are matched to TipiFlag2 on the organization and the ticket's
                        ' second flag key.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                        Titolo = My.Resources.Composizione_Flag2_ticket_di_supporto & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                        Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower
                        If DataIniziale <> DATA_DUMMY Then
                            Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        End If
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag2.DescrizioneFlag2, TipiFlag2.SIDFlag2"
                        ' The count text gets the tail before the order by is added.
                        MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                        MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder
                    End If
                End If
                FormiInserimentoData.Dispose()

            ' Third ticket flag list, built like the first.
            Case TipoNodoAlberoStruttura.ListaDeiFlag3TicketDiSupporto

                Dim FormiInserimentoData = New FormInserimentoData
                Dim DataIniziale As DateTime
                Dim DataFinale As DateTime
                Dim DataIniziale_Anno As String
                Dim DataIniziale_Mese As String
                Dim DataIniziale_Giorno As String
                Dim DataFinale_Anno As String
                Dim DataFinale_Mese As String
                Dim DataFinale_Giorno As String

                SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)

                MyQuerySelezione = ""
                ' Third ticket flag: TipiFlag3 is the grouping table, keyed by DescrizioneFlag3
                ' and SIDFlag3.
                MyQuerySelezione = MyQuerySelezione & "Select TipiFlag3.DescrizioneFlag3 as Descrizione,"
                MyQuerySelezione = MyQuerySelezione & " count(*) as Quantità,"
                MyQuerySelezione = MyQuerySelezione & " TipiFlag3.SIDFlag3 as SID"
                MyQueryCount = ""
                MyQueryCount = MyQueryCount & "Select count(*) as NumeroRecord"
                DataIniziale = DATA_DUMMY
                DataFinale = DATA_DUMMY

                If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataIniziale) = False Then
                    ViSonoCriteriDiRicerca = True
                Else
                    If DataIniziale <> DATA_DUMMY Then
                        DataIniziale_Anno = Strings.Right("0000" & DataIniziale.Year, 4)
                        DataIniziale_Mese = Strings.Right("00" & DataIniziale.Month, 2)
                        DataIniziale_Giorno = Strings.Right("00" & DataIniziale.Day, 2)
                        MyQueryWhere = MyQueryWhere & " and DataApertura >= { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' }"
                    End If
                    If FormiInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", DataFinale) = False Then
                        ViSonoCriteriDiRicerca = True
                    Else
                        If DataFinale <> DATA_DUMMY Then
                            DataIniziale_Anno = Strings.Right("0000" & DataFinale.Year, 4)
                            DataIniziale_Mese = Strings.Right("00" & DataFinale.Month, 2)
                            DataIniziale_Giorno = Strings.Right("00" & DataFinale.Day, 2)
                            MyQueryWhere = MyQueryWhere & " and DataApertura < dateadd(day, 1, { d '" & DataIniziale_Anno & "-" & DataIniziale_Mese & "-" & DataIniziale_Giorno & "' })"
                        End If
                    End If
                    If ViSonoCriteriDiRicerca = False Then
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " from StoricoChiamate"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " inner join TipiFlag3"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                        ' Tickets are matched to TipiFlag3 on the organization and the ticket's
                        ' third flag key.
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & MyQueryWhere
                        Titolo = My.Resources.Composizione_Flag3_ticket_di_supporto & " (" & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & ")"
                        Sottotitolo = My.Resources.Ticket_di_supporto_raggruppati_per & " " & My.Resources.Tipo_di_flag.ToLower
                        If DataIniziale <> DATA_DUMMY Then
                            Sottotitolo = Sottotitolo & ". " & My.Resources.Inizio & ": " & Format(DataIniziale, FormatoDataOraBreve_internal)
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & " " & My.Resources.Fine.ToLower & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If DataFinale <> DATA_DUMMY Then
                                Sottotitolo = Sottotitolo & ". " & My.Resources.Fine & ": " & Format(DataFinale, FormatoDataOraBreve_internal)
                            End If
                        End If
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " group by TipiFlag3.DescrizioneFlag3, TipiFlag3.SIDFlag3"
                        ' The count text gets the tail before the order by is added.
                        MyQueryCount = MyQueryCount & MyQueryGroupAndOrder
                        MyQueryGroupAndOrder = MyQueryGroupAndOrder & " order by Descrizione"
                        MyQuerySelezione = MyQuerySelezione & MyQueryGroupAndOrder
                    End If
                End If
                ' This is the last statement of the final arm. After it the outer Select Case ends
                ' and only the gated event remains.
                FormiInserimentoData.Dispose()

            End Select

            ' This is the only place the queries leave the method. The control never runs them
            ' itself: the handler gets the server, the database, the connection timeout, both
            ' queries and the two captions. Every cancelled dialog above sets
            ' ViSonoCriteriDiRicerca to True, so a query left partly built by a cancelled dialog
            ' is never raised.
            If ViSonoCriteriDiRicerca = False Then RaiseEvent RichiestaQueryComposizione(NomeServer, NomeDataBase, ConnectionTimeOut_internal, MyQueryCount, MyQuerySelezione, Titolo, Sottotitolo)

        End If

    End Sub

#End Region

#End Region

#Region " Eventi ereditati "
#End Region

#Region " Eventi "
#End Region

End Class

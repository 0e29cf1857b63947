' Builds SQL fragments that list the operating systems recorded on the hardware under the node
' selected in the Albero tree, and hands them to whoever handles
' RichiestaQueryElencoSoftwareSistemiOperativi350 instead of running them. The single routine
' reads the node's Tag for its type, its server and database and the chain of SID keys above it. A
' Select Case then picks one of four shapes: plain Hardware filters, a Postazioni join for
' location levels, a derived table over the service-group link table, or an early exit for
' container nodes. Every raising branch fills the same locals and passes them in the same order,
' so the listener always receives one argument list. Two message boxes gate the work: a general
' confirmation and, in most raising branches, a question about decommissioned hardware.
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.DBM

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Routines di gestione degli eventi"

#Region "Enumerazione dei sistemi operativi in rete"
    ''' <summary>
    ''' This reads the selected tree node and builds SQL fragments for the hardware under it that
    ''' has a non-blank operating system name. It raises
    ''' RichiestaQueryElencoSoftwareSistemiOperativi350 with the server, the database, the timeout
    ''' and those fragments. It does not run any query itself.
    ''' </summary>
    Private Sub EnumeraSistemiOperativi350()

        'dichiarazione delle variabili per contenere i risultati della query
        Dim ServerQuery As String = ""
        ' ServerQuery and DBQuery start empty, but both are overwritten from the node's Tag before
        ' the first dialog. Every RaiseEvent therefore sends the node's own values and never these
        ' defaults.
        Dim DBQuery As String = ""

        ' TipoQuery starts at Nessuna. Only the group branches change it.
        Dim TipoQuery As TipoQueryHardwareSoftwareServizi = TipoQueryHardwareSoftwareServizi.QueryStandard

        'dichiarazione delle variabili per contenere i dati relativi al nodo selezionato
        Dim TipoOggetto As TipoNodoAlberoStruttura = Nothing

        'dichiarazione di un oggetto TreeNode col quale lavorare invece che con la treeview per alleggerire il carico di lavoro di questa
        Dim Nodo As New TreeNode

        ' TestoQuery is the caption that travels with the event. Every branch that raises assigns
        ' it just before its RaiseEvent, so it is never passed unassigned even though it has no
        ' initial value.
        Dim TestoQuery As String

        ' ApplicaFiltro is never set to True anywhere in this routine.
        Dim ApplicaFiltro As Boolean = False

        ' ToReturnQuery holds the opening from part of the main query. In the Hardware-only and
        ' location branches it is just " from Hardware". In the group branches it becomes a whole
        ' nested derived table with its aliases, which is why it is passed separately from
        ' FromQuery.
        Dim ToReturnQuery As String = ""
        ' These four strings are assigned inside each Case before they are used.
        ' OtherHardwareQuery is only set and read in the branches that ask about decommissioned
        ' items.
        Dim FromQuery As String
        ' When filled, WhereQuery starts with " where", so it opens the condition list of the main
        ' query. The organisation where string only extends an existing list. The group branches
        ' leave WhereQuery empty because their conditions sit inside ToReturnQuery.
        Dim WhereQuery As String
        ' OtherHardwareQuery is either the empty string or a clause that begins with "and".
        ' Appending it after an existing condition therefore gives valid SQL in both cases. The
        ' Organizzazione branch prefixes the clause with one space and the other branches with
        ' three, which SQL treats the same.
        Dim OtherHardwareQuery As String
        ' FromOrganizzazioneQuery, JoinOrganizzazioneQuery and WhereOrganizzazioneQuery describe a
        ' second query that ties the same hardware to the Organizzazioni table. The first names
        ' the driving table, the second carries every join that the third's conditions need, and
        ' the third adds the key filters.
        Dim FromOrganizzazioneQuery As String = ""
        Dim JoinOrganizzazioneQuery As String = ""
        Dim WhereOrganizzazioneQuery As String = ""

        ' ShowDeletedHardware stays False unless a branch asks the question and the user answers
        ' Yes.
        Dim ShowDeletedHardware As Boolean = False

        'riabilitazione per ogni evento di necessità della GUI
        Application.DoEvents()

        'inizializzazione delle variabili col nodo selezionato
        Nodo = Me.Albero.SelectedNode

        'inizializzazione delle variabili coi dati relativi al nodo selezionato
        TipoOggetto = Nodo.Tag.TipoNodo

        ' Each node carries the server and database it belongs to, so the request goes to that
        ' node's own host.
        ServerQuery = CStr(Nodo.Tag.NomeServer)
        ' Nodo.Tag is read late bound, so TipoNodo, NomeServer, NomeDataBase and every SID
        ' property are resolved only at run time. A Tag object without one of these members throws
        ' when its line runs, not at compile time. A node must also be selected, because a Nothing
        ' node has no Tag to read.
        DBQuery = CStr(Nodo.Tag.NomeDataBase)


        ' This confirmation comes before any check of the node type. If the user answers No,
        ' nothing is raised. For the node types that exit straight away, the question is still
        ' asked first.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' There is no Case Else. A node type not listed here falls through, and no event is
            ' raised.
            Select Case TipoOggetto

                ' These are root or container nodes. They carry no single key that could restrict
                ' Hardware, so nothing is listed for them.
                Case TipoNodoAlberoStruttura.Root,
                     TipoNodoAlberoStruttura.Utenti_e_protezione,
                     TipoNodoAlberoStruttura.Industria,
                     TipoNodoAlberoStruttura.Segmenti_Organizzazione,
                     TipoNodoAlberoStruttura.Segmenti_Fornitore, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy

                    ' Exit Sub leaves the whole routine, so no RaiseEvent runs and the listener is
                    ' sent nothing for these container types. None of the fragment variables have
                    ' been filled at this point.
                    Exit Sub

                ' The four selectable node types share one Case, so any of them reaches the same
                ' Exit Sub. As with the containers above, the user has already answered Yes to the
                ' first dialog when this exit happens.
                Case TipoNodoAlberoStruttura.SelectableHardwareSoftware,
                     TipoNodoAlberoStruttura.SelectableGruppoDiServizi,
                     TipoNodoAlberoStruttura.SelectableServizioEnterprise,
                     TipoNodoAlberoStruttura.SelectableGruppoDiOggetti

                    'esce quando si tenta di elencare un nodo selezionabile: esce senza o passando per la routine di 
                    'popolamento della list view in quanto questo popolamento non ha ragione di esistere dato che visualizza 
                    'lo stesso elenco nella listview quando si clicca o seleziona uno di questi nodi

                    Exit Sub

                Case TipoNodoAlberoStruttura.NodoSistemiOperativi

                    'esce quando si tenta di elencare il nodo contenitore dei sistemi operativi: esce senza o passando per la routine 
                    'di popolamento della list view in quanto questo popolamento non ha ragione di esistere dato che visualizza 
                    'lo stesso elenco nella listview quando si clicca o seleziona uno di questi nodi

                    'esce senza inserire nulla

                    Exit Sub

                ' The organisation branch is the broadest one that raises the event. Only
                ' SIDOrganizzazione restricts Hardware, so every machine of that organisation with
                ' a named operating system is listed, subject to the decommission answer. No
                ' Postazioni join is built, because no location column is tested.
                Case TipoNodoAlberoStruttura.Organizzazione

                    ' The tag must hold each SID as a Guid. Each branch reads only the keys its
                    ' node type needs, from the organisation down to the selected level.
                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)

                    ' QueryStandard goes with the plain shape built below, where ToReturnQuery is
                    ' a simple " from Hardware". The variable already holds QueryStandard from its
                    ' declaration, so this assignment leaves its value unchanged.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    ' This is the second prompt, shown only in the branches that offer it. The
                    ' dialog is YesNo, so there is no cancel: No excludes decommissioned hardware
                    ' and Yes keeps it. ShowDeletedHardware records the answer so it can be passed
                    ' on together with the SQL fragments.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        ' False is also the declared default. What this arm actually changes is
                        ' OtherHardwareQuery on the next line, which puts the exclusion into the
                        ' SQL.
                        ShowDeletedHardware = False

                        ' Hardware counts as decommissioned when it sits on the special
                        ' workstation GUID_POSTAZIONE_SCARICO_250. Excluding that SIDPostazione
                        ' removes decommissioned items without any separate status column. The
                        ' same clause goes into both where strings, so both queries see the same
                        ' set of hardware.
                        OtherHardwareQuery = " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    Else

                        ' With Yes, True travels with the event and no extra clause is added.
                        ' Hardware on the decommission workstation therefore stays in both result
                        ' sets.
                        ShowDeletedHardware = True

                        ' The empty string is assigned so the variable is definitely set before it
                        ' is appended below. Concatenating an empty string with & leaves both
                        ' where strings exactly as they were.
                        OtherHardwareQuery = ""

                    End If

                    ' In the branches that filter on Hardware columns, the source is the Hardware
                    ' table on its own, so FromQuery stays empty.
                    ToReturnQuery = " from Hardware"
                    FromQuery = ""
                    ' Guid.ToString gives the hyphenated 36-character form, which is wrapped in
                    ' single quotes and compared as a literal against the column. Because the text
                    ' comes from a Guid, it holds only hex digits and hyphens, so it cannot
                    ' contain a quote that would end the literal early.
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The trim comparison drops rows whose operating system name is blank or only
                    ' spaces. For example, '   ' trims to '' and is excluded. A NULL name is also
                    ' excluded, because NULL <> '' is unknown rather than true.
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    ' Traced for a No answer, WhereQuery ends with the operating system test
                    ' followed by " and Hardware.SIDPostazione <> '...'" holding the decommission
                    ' workstation key. For a Yes answer it ends at the operating system test. The
                    ' main query then reads " from Hardware" + "" + WhereQuery.
                    WhereQuery &= OtherHardwareQuery

                    ' Here the organisation query joins only Organizzazioni, because its
                    ' conditions test Hardware columns alone. The location branches differ: they
                    ' append FromQuery to the join string so that Postazioni columns become
                    ' reachable.
                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    ' The organisation join matches on SIDOrganizzazione only. Each hardware row
                    ' carries exactly one organisation key.
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' WhereOrganizzazioneQuery begins with "and", so it can only follow an
                    ' existing condition. It repeats the filters of WhereQuery, apart from the
                    ' non-empty operating system test, against the organisation join built just
                    ' above.
                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The same exclusion clause is appended here, so the organisation query and
                    ' the main query leave out the same decommissioned items.
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    ' The title is the localised resource text followed by a space and the text of
                    ' the node. For example, a node with text "Milano" gives the resource text,
                    ' then " Milano".
                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_organizzazione & " " & Nodo.Text

                    ' The arguments must follow the declared parameter order of the event. Most of
                    ' them are strings, so swapping two of them, for example WhereQuery and
                    ' FromQuery, still compiles and only fails when the SQL runs.
                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The location branches ask no question about decommissioned items.
                ' ShowDeletedHardware is passed at its initial False, and no SIDPostazione
                ' exclusion is added to either where string, so hardware on the decommission
                ' workstation is not filtered out here.
                Case TipoNodoAlberoStruttura.Area

                    ' An Area node's Tag must carry both the organisation key and its own area
                    ' key. Each deeper location level reads one more key, and every key read here
                    ' is also written into both where strings.
                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDArea As Guid = CType(Nodo.Tag.SIDArea, Guid)

                    ' The location branches keep QueryStandard even though they add a join. The
                    ' join travels in FromQuery, while ToReturnQuery stays the plain " from
                    ' Hardware".
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    ' For location branches the main query's source is ToReturnQuery followed by
                    ' FromQuery: " from Hardware inner join Postazioni on (...)". FromQuery has no
                    ' leading "from", so it only reads correctly when placed after ToReturnQuery.
                    ToReturnQuery = " from Hardware"
                    ' The location levels are stored on the workstation and not on the hardware,
                    ' so Hardware is joined to Postazioni. The join matches both SIDOrganizzazione
                    ' and SIDPostazione, so a workstation is only matched within the same
                    ' organisation.
                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' The location filters test Postazioni columns. Every ancestor key from the
                    ' tag is matched, not only the key of the selected level.
                    WhereQuery = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    ' NomeSistemaOperativo is unqualified here while Postazioni is joined. It
                    ' resolves to the Hardware column only as long as Postazioni has no column
                    ' with that name; otherwise SQL Server reports an ambiguous column name.
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"

                    ' The organisation query for location levels starts from Hardware and joins
                    ' Organizzazioni as in the other branches. The Postazioni join is appended to
                    ' this string a few lines below, once FromQuery has been built.
                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' Unlike WhereQuery, this string tests Postazioni columns and carries no
                    ' non-blank operating system test. The organisation query can therefore match
                    ' hardware under this area whose operating system name is blank.
                    WhereOrganizzazioneQuery = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    ' Appending FromQuery places " inner join Postazioni on (...)" after the
                    ' Organizzazioni join. The chain becomes from Hardware, inner join
                    ' Organizzazioni, inner join Postazioni. Without it, the Postazioni conditions
                    ' in WhereOrganizzazioneQuery would name a table that is not in the query.
                    JoinOrganizzazioneQuery &= FromQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_area & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The Sito branch follows the Area branch step for step. The only changes are the
                ' SIDSito key read from the Tag, the extra SIDSito condition in both where
                ' strings, and the site title resource.
                Case TipoNodoAlberoStruttura.Sito

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDArea As Guid = CType(Nodo.Tag.SIDArea, Guid)
                    ' The site Tag must hold all three keys. Area and organisation are still
                    ' matched, so a site key is only compared within the rows that already match
                    ' its parent keys.
                    Dim SIDSito As Guid = CType(Nodo.Tag.SIDSito, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    ' The site level adds SIDSito to the organisation and area keys already
                    ' matched.
                    ToReturnQuery = " from Hardware"
                    ' The Postazioni join is rebuilt identically in each of the six location
                    ' branches. A change to its condition must be made in all six, and also
                    ' reaches each organisation join through the later append of FromQuery.
                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    WhereQuery = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' For a site node the organisation where string becomes three "and
                    ' Postazioni..." conditions, for organisation, area and site. The main
                    ' WhereQuery holds those three key tests plus its operating system test.
                    WhereOrganizzazioneQuery = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    ' As in the Area branch, the Postazioni join is added after the Organizzazioni
                    ' join so that the three Postazioni conditions above can resolve.
                    JoinOrganizzazioneQuery &= FromQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_sito & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The Building branch adds SIDBuilding to the site-level filters. Its Tag must
                ' carry four keys, and all four go into each where string.
                Case TipoNodoAlberoStruttura.Building

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDArea As Guid = CType(Nodo.Tag.SIDArea, Guid)
                    Dim SIDSito As Guid = CType(Nodo.Tag.SIDSito, Guid)
                    ' SIDBuilding is read from the same Tag as its parent keys. A building node
                    ' whose Tag lacks any of the four properties fails at this point, before any
                    ' SQL is built.
                    Dim SIDBuilding As Guid = CType(Nodo.Tag.SIDBuilding, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    ToReturnQuery = " from Hardware"
                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    WhereQuery = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    ' The building condition comes after the three parent conditions and before
                    ' the operating system test. Every condition is joined with "and", so their
                    ' order does not change the rows matched.
                    WhereQuery &= "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    ' This append is what lets the four Postazioni conditions in
                    ' WhereOrganizzazioneQuery refer to a joined table.
                    JoinOrganizzazioneQuery &= FromQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_building & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The Piano branch adds SIDPiano, giving five location keys read from the Tag and
                ' tested on Postazioni.
                Case TipoNodoAlberoStruttura.Piano

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDArea As Guid = CType(Nodo.Tag.SIDArea, Guid)
                    Dim SIDSito As Guid = CType(Nodo.Tag.SIDSito, Guid)
                    Dim SIDBuilding As Guid = CType(Nodo.Tag.SIDBuilding, Guid)
                    ' The floor key is the fifth Guid cast from the Tag. Like the others, it is
                    ' embedded in the SQL as a quoted literal through ToString.
                    Dim SIDPiano As Guid = CType(Nodo.Tag.SIDPiano, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    ToReturnQuery = " from Hardware"
                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    WhereQuery = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    ' The floor condition narrows the workstations to one floor of the selected
                    ' building, site, area and organisation. Hardware then follows through its
                    ' SIDPostazione in the join.
                    WhereQuery &= "  and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    ' The Postazioni join is appended once more, so the five floor-level
                    ' conditions resolve in the organisation query.
                    JoinOrganizzazioneQuery &= FromQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_piano & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The Room branch adds SIDRoom, giving six keys. It is the last location level
                ' above a single workstation.
                Case TipoNodoAlberoStruttura.Room

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDArea As Guid = CType(Nodo.Tag.SIDArea, Guid)
                    Dim SIDSito As Guid = CType(Nodo.Tag.SIDSito, Guid)
                    Dim SIDBuilding As Guid = CType(Nodo.Tag.SIDBuilding, Guid)
                    Dim SIDPiano As Guid = CType(Nodo.Tag.SIDPiano, Guid)
                    ' Six Guids are read from the Tag here. Each one is used twice, once in
                    ' WhereQuery and once in WhereOrganizzazioneQuery.
                    Dim SIDRoom As Guid = CType(Nodo.Tag.SIDRoom, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    ToReturnQuery = " from Hardware"
                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    WhereQuery = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    ' The room condition restricts the workstations to that room, so only hardware
                    ' sitting on a workstation in that room remains.
                    WhereQuery &= "  and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    ' The same FromQuery append as in the other location branches keeps the
                    ' Postazioni join ahead of the room conditions it serves.
                    JoinOrganizzazioneQuery &= FromQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_room & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The workstation is the deepest location level. Seven keys must all match, and
                ' the tag must carry every one of them.
                Case TipoNodoAlberoStruttura.Postazione

                    ' For a workstation node the Tag must supply all seven keys, from the
                    ' organisation down to SIDPostazione itself.
                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDArea As Guid = CType(Nodo.Tag.SIDArea, Guid)
                    Dim SIDSito As Guid = CType(Nodo.Tag.SIDSito, Guid)
                    Dim SIDBuilding As Guid = CType(Nodo.Tag.SIDBuilding, Guid)
                    Dim SIDPiano As Guid = CType(Nodo.Tag.SIDPiano, Guid)
                    Dim SIDRoom As Guid = CType(Nodo.Tag.SIDRoom, Guid)
                    ' SIDPostazione is both a join column and a filter in this branch. Hardware
                    ' joins Postazioni on SIDPostazione, and the where string fixes it to this one
                    ' value.
                    Dim SIDPostazione As Guid = CType(Nodo.Tag.SIDPostazione, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    ToReturnQuery = " from Hardware"
                    FromQuery = " inner join Postazioni"
                    FromQuery &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    FromQuery &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    WhereQuery = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    WhereQuery &= "  and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    ' Because the join already equates Hardware.SIDPostazione with
                    ' Postazioni.SIDPostazione, this condition limits the result to hardware
                    ' assigned to the one selected workstation. The six parent conditions must
                    ' also match the workstation's row in Postazioni.
                    WhereQuery &= "  and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                    ' This is the sixth and last location append of FromQuery to the organisation
                    ' join string.
                    JoinOrganizzazioneQuery &= FromQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_postazione & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The service group, enterprise service and object group branches each add one
                ' more link-table key than the branch before them. All three use the same
                ' derived-table shape.
                Case TipoNodoAlberoStruttura.GruppoDiServizi

                    ' The service-group Tag needs only the organisation and group keys. The
                    ' enterprise service and object group branches read one and two more keys.
                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDGruppoDiServizi As Guid = CType(Nodo.Tag.SIDGruppoDiServizi, Guid)

                    ' The group branches also pass ApplicaFiltro as False.
                    ApplicaFiltro = False

                    ' The group branches pass TipoQuery as Servizi. Every other branch passes
                    ' Nessuna.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                    ' The decommission question is asked only after the node type is known and the
                    ' first dialog has been confirmed. Its answer changes OtherHardwareQuery and
                    ' ShowDeletedHardware and nothing else.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        ' The clause tests Hardware.SIDPostazione. It works inside the derived
                        ' table because Hardware is joined there, and in the organisation query
                        ' because that query joins Hardware as well.
                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ' The group branches build a derived table instead of a plain source table.
                    ' The inner select joins Hardware to the service-group link table, and the
                    ' outer select distinct keeps SIDHardware in its column list. A machine linked
                    ' to the group through several rows therefore appears once, while two machines
                    ' with the same operating system stay as two rows. For example, one machine
                    ' linked under two object groups of the same service group gives two join rows
                    ' and one row after distinct. The fragment starts with "from" and has no
                    ' select list, so whatever follows this event must supply the select part.
                    ToReturnQuery = "  from (select distinct NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, SIDHardware"
                    ' The inner select returns four operating system columns plus
                    ' Hardware.SIDHardware. The outer distinct names these columns unqualified,
                    ' which works because the derived table QueryInterna exposes exactly these
                    ' five.
                    ToReturnQuery &= "          from (select Hardware.NomeSistemaOperativo, Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo, Hardware.LinguaSistemaOperativo, Hardware.SIDHardware"
                    ToReturnQuery &= "                  from Hardware"
                    ' The link table is joined on both SIDOrganizzazione and SIDHardware. A link
                    ' row only pairs with the hardware of its own organisation.
                    ToReturnQuery &= "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    ToReturnQuery &= "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    ToReturnQuery &= "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    ' The organisation and group filters are applied to the link table's columns.
                    ' The join has already tied those columns to the Hardware rows.
                    ToReturnQuery &= "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Filtering on SIDGruppoDiServizi alone keeps every link row of the group,
                    ' whatever enterprise service or object group that row belongs to. The outer
                    ' distinct then collapses the repeated rows for the same machine.
                    ToReturnQuery &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' Here the column is qualified with Hardware. It therefore refers to the
                    ' Hardware column whatever columns the link table in the same select may have.
                    ToReturnQuery &= "                    and rtrim(ltrim(Hardware.NomeSistemaOperativo)) <> ''"
                    ' The exclusion clause must be appended before this closing parenthesis so
                    ' that it stays inside the inner where. The parenthesis closes the inner
                    ' select that QueryInterna names. If the order is changed, the filter falls
                    ' outside the subquery and the SQL no longer parses.
                    ToReturnQuery &= OtherHardwareQuery & ")"
                    ' SQL Server requires an alias on every derived table. QueryInterna names the
                    ' inner select, and this parenthesis closes the outer select distinct.
                    ' QueryMediana on the next line then names that outer select.
                    ToReturnQuery &= "                 as QueryInterna)"
                    ' The finished fragment is a from clause over QueryMediana, whose only columns
                    ' are the five in the distinct list. Any select list used with this fragment
                    ' can name only those columns.
                    ToReturnQuery &= "        as QueryMediana"
                    ' The group branches put all filtering inside the derived table, so the
                    ' separate from and where fragments are left empty.
                    FromQuery = ""
                    ' With FromQuery and WhereQuery empty, the main query is ToReturnQuery alone.
                    ' A condition added later would have to refer to QueryMediana's columns, not
                    ' to Hardware.
                    WhereQuery = ""

                    ' For the group branches, the organisation query starts from the link table
                    ' and joins Hardware and then Organizzazioni. This is why the matching where
                    ' string tests the link table's columns and not Hardware's.
                    FromOrganizzazioneQuery = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    ' The Hardware join repeats the two-key condition used inside the derived
                    ' table. The organisation query therefore pairs the same link rows with the
                    ' same machines before its where conditions apply.
                    JoinOrganizzazioneQuery = " inner join Hardware"
                    JoinOrganizzazioneQuery &= "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    JoinOrganizzazioneQuery &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                    JoinOrganizzazioneQuery &= " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    ' These conditions repeat the inner where on the link table. The organisation
                    ' query has no distinct, so a machine linked several times under the group
                    ' yields several joined rows there.
                    WhereOrganizzazioneQuery = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' Appended last, the exclusion tests Hardware, which this join chain already
                    ' includes. It therefore drops the same decommissioned machines as the derived
                    ' table does.
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_gruppo_di_servizi & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The ServizioEnterprise branch matches the service-group branch except for one
                ' extra link-table key, SIDServizioEnterprise. It appears both inside the derived
                ' table and in the organisation where string.
                Case TipoNodoAlberoStruttura.ServizioEnterprise

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDGruppoDiServizi As Guid = CType(Nodo.Tag.SIDGruppoDiServizi, Guid)
                    ' The Tag of an enterprise service node must hold its parent group key as well
                    ' as its own. Both keys are matched together, not the service key alone.
                    Dim SIDServizioEnterprise As Guid = CType(Nodo.Tag.SIDServizioEnterprise, Guid)

                    ' The three group branches set QueryServiziEnterprise, and all other raising
                    ' branches set QueryStandard. This value accompanies the derived-table form of
                    ' ToReturnQuery.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                    ' The same YesNo question as in the other branches that ask it. Its answer
                    ' feeds both the inner where of the derived table and the organisation where
                    ' string.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ' The derived table is rebuilt here in full rather than shared with the
                    ' service-group branch. A change to its column list or aliases must be
                    ' repeated in all three group branches.
                    ToReturnQuery = "  from (select distinct NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, SIDHardware"
                    ToReturnQuery &= "          from (select Hardware.NomeSistemaOperativo, Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo, Hardware.LinguaSistemaOperativo, Hardware.SIDHardware"
                    ToReturnQuery &= "                  from Hardware"
                    ToReturnQuery &= "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    ToReturnQuery &= "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    ToReturnQuery &= "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    ToReturnQuery &= "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ToReturnQuery &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' This adds the enterprise service key to the inner where, inside the
                    ' parentheses of the derived table.
                    ToReturnQuery &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDservizioenterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' The blank-name test stays inside the inner select, so machines with blank
                    ' operating system names never reach the outer distinct.
                    ToReturnQuery &= "                    and rtrim(ltrim(Hardware.NomeSistemaOperativo)) <> ''"
                    ' Concatenated with the closing parenthesis, the exclusion ends up as the last
                    ' condition of the inner where. With a Yes answer, only the parenthesis is
                    ' added.
                    ToReturnQuery &= OtherHardwareQuery & ")"
                    ToReturnQuery &= "                 as QueryInterna)"
                    ToReturnQuery &= "        as QueryMediana"
                    ' Both fragments are empty, as in the service-group branch, because every
                    ' filter already sits inside ToReturnQuery.
                    FromQuery = ""
                    WhereQuery = ""

                    ' The organisation query again starts from the link table. Its where string
                    ' can then test the same link-table columns as the inner select of the derived
                    ' table.
                    FromOrganizzazioneQuery = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    JoinOrganizzazioneQuery = " inner join Hardware"
                    JoinOrganizzazioneQuery &= "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    JoinOrganizzazioneQuery &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                    JoinOrganizzazioneQuery &= " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ' This is the only condition added to the organisation where string compared
                    ' with the service-group branch. It mirrors the single condition added inside
                    ' the derived table.
                    WhereOrganizzazioneQuery &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_servizio_enterprise & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The GruppoDiOggetti branch adds SIDGruppoDiOggetti to the enterprise service
                ' filters, giving four link-table keys in both the inner where and the
                ' organisation where string.
                Case TipoNodoAlberoStruttura.GruppoDiOggetti

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDGruppoDiServizi As Guid = CType(Nodo.Tag.SIDGruppoDiServizi, Guid)
                    Dim SIDServizioEnterprise As Guid = CType(Nodo.Tag.SIDServizioEnterprise, Guid)
                    ' The object group node's Tag must provide four Guids. All of them are read
                    ' before the decommission question is asked.
                    Dim SIDGruppoDiOggetti As Guid = CType(Nodo.Tag.SIDGruppoDiOggetti, Guid)

                    ' QueryServiziEnterprise again goes with the derived-table form built below.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ToReturnQuery = "  from (select distinct NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, SIDHardware"
                    ToReturnQuery &= "          from (select Hardware.NomeSistemaOperativo, Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo, Hardware.LinguaSistemaOperativo, Hardware.SIDHardware"
                    ToReturnQuery &= "                  from Hardware"
                    ToReturnQuery &= "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    ToReturnQuery &= "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    ToReturnQuery &= "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    ToReturnQuery &= "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ToReturnQuery &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    ToReturnQuery &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDservizioenterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' The object group key is the deepest link-table filter. All three ancestor
                    ' keys are still matched with it.
                    ToReturnQuery &= "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDgruppodioggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                    ToReturnQuery &= "                    and rtrim(ltrim(Hardware.NomeSistemaOperativo)) <> ''"
                    ' As in the other group branches, the exclusion clause must come before the
                    ' closing parenthesis, so it filters inside QueryInterna.
                    ToReturnQuery &= OtherHardwareQuery & ")"
                    ToReturnQuery &= "                 as QueryInterna)"
                    ToReturnQuery &= "        as QueryMediana"
                    FromQuery = ""
                    WhereQuery = ""

                    FromOrganizzazioneQuery = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    JoinOrganizzazioneQuery = " inner join Hardware"
                    JoinOrganizzazioneQuery &= "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    JoinOrganizzazioneQuery &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                    JoinOrganizzazioneQuery &= " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    WhereOrganizzazioneQuery &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    ' The object group condition narrows the organisation query to link rows of
                    ' that one object group. The three parent keys are still required to match.
                    WhereOrganizzazioneQuery &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_gruppo_di_oggetti & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The hardware type, manufacturer and model branches filter Hardware columns
                ' directly, without joining Postazioni.
                Case TipoNodoAlberoStruttura.TipoHardware

                    ' The hardware type, manufacturer and model branches each add one Hardware
                    ' column on top of the previous one. Their Tags must carry every key read
                    ' here.
                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDTipoHardware As Guid = CType(Nodo.Tag.SIDTipoHardware, Guid)

                    ' Like the other Hardware-column branches, this one keeps QueryStandard and a
                    ' plain " from Hardware" source.
                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ' The decommission clause goes last, after the non-empty operating system
                    ' test, in both where strings.
                    ToReturnQuery = " from Hardware"
                    ' FromQuery stays empty because every condition tests Hardware itself. The
                    ' main query is therefore " from Hardware" followed directly by WhereQuery.
                    FromQuery = ""
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Traced with a No answer, WhereQuery becomes " where
                    ' Hardware.SIDOrganizzazione = '...' and Hardware.SIDTipoHardware = '...' and
                    ' rtrim(ltrim(NomeSistemaOperativo)) <> '' and Hardware.SIDPostazione <>
                    ' '...'".
                    WhereQuery &= "  and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    WhereQuery &= OtherHardwareQuery

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    ' The exclusion is appended to the organisation string too, so both queries
                    ' omit the same decommissioned machines when the answer is No.
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_tipo_hardware & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The manufacturer node also matches the hardware type above it. The list is
                ' therefore limited to that manufacturer's hardware within that one type.
                Case TipoNodoAlberoStruttura.ProduttoreHardware

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDTipoHardware As Guid = CType(Nodo.Tag.SIDTipoHardware, Guid)
                    ' A manufacturer node's Tag must also carry the hardware type key above it,
                    ' and both keys are matched.
                    Dim SIDProduttoreHardware As Guid = CType(Nodo.Tag.SIDProduttoreHardware, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ToReturnQuery = " from Hardware"
                    FromQuery = ""
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereQuery &= "  and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    ' The manufacturer condition is tested on the Hardware row itself, with no
                    ' join to a manufacturer table.
                    WhereQuery &= "  and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    WhereQuery &= OtherHardwareQuery

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    ' As in WhereQuery, the organisation string matches type and manufacturer
                    ' together.
                    WhereOrganizzazioneQuery &= " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_produttore & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The model branch matches type, manufacturer and model together, all taken from
                ' the tag of the selected node.
                Case TipoNodoAlberoStruttura.ModelloHardware

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDTipoHardware As Guid = CType(Nodo.Tag.SIDTipoHardware, Guid)
                    Dim SIDProduttoreHardware As Guid = CType(Nodo.Tag.SIDProduttoreHardware, Guid)
                    ' A model node needs four keys in its Tag: organisation, type, manufacturer
                    ' and model.
                    Dim SIDModelloHardware As Guid = CType(Nodo.Tag.SIDModelloHardware, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ToReturnQuery = " from Hardware"
                    FromQuery = ""
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereQuery &= "  and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    WhereQuery &= "  and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    ' The model key is combined with its type and manufacturer keys. A model key
                    ' therefore only matches hardware whose type and manufacturer also equal those
                    ' of the selected node.
                    WhereQuery &= "  and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    WhereQuery &= OtherHardwareQuery

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    ' The organisation string repeats the four key conditions but not the
                    ' operating system test, so it can include hardware of this model whose
                    ' operating system name is blank.
                    WhereOrganizzazioneQuery &= " and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_modello & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The supplier branch filters on Hardware.SIDFornitore within the organisation.
                Case TipoNodoAlberoStruttura.Fornitore

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    ' A supplier node needs only the organisation and supplier keys. Supplier is
                    ' matched independently of type, model or location.
                    Dim SIDFornitore As Guid = CType(Nodo.Tag.SIDFornitore, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ToReturnQuery = " from Hardware"
                    FromQuery = ""
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The supplier is tested on Hardware.SIDFornitore, a column of the hardware
                    ' row, so no join is needed.
                    WhereQuery &= "  and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    WhereQuery &= OtherHardwareQuery

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    ' The organisation string mirrors the two key tests of WhereQuery, followed by
                    ' the decommission clause when the answer was No.
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_fornitore & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The cost centre branches add one key for each level. At the third level, the
                ' first- and second-level keys are still matched alongside SIDCentroSubSubCosto.
                Case TipoNodoAlberoStruttura.CentroDiCostoDiPrimoLivello

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    ' A first-level cost centre node needs the organisation and SIDCentroCosto
                    ' keys. Sub-levels are not tested, so hardware at any second or third level
                    ' under this centre is included.
                    Dim SIDCentroCosto As Guid = CType(Nodo.Tag.SIDCentroCosto, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ToReturnQuery = " from Hardware"
                    FromQuery = ""
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Only SIDCentroCosto is compared. Hardware rows carrying any
                    ' SIDCentroSubCosto value under this centre pass the filter.
                    WhereQuery &= "  and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    ' The first-level cost centre is matched on SIDCentroCosto within the
                    ' organisation.
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    ' The decommission clause goes after the blank-name test, as in every
                    ' Hardware-column branch.
                    WhereQuery &= OtherHardwareQuery

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_centro_di_costo_di_primo_livello & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                Case TipoNodoAlberoStruttura.CentroDiCostoDiSecondoLivello

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDCentroCosto As Guid = CType(Nodo.Tag.SIDCentroCosto, Guid)
                    ' A second-level node needs three keys. The first-level key is still matched
                    ' together with SIDCentroSubCosto.
                    Dim SIDCentroSubCosto As Guid = CType(Nodo.Tag.SIDCentroSubCosto, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ToReturnQuery = " from Hardware"
                    FromQuery = ""
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereQuery &= "  and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    ' This condition narrows the result to one sub-centre within the already
                    ' matched first-level centre.
                    WhereQuery &= "  and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    WhereQuery &= OtherHardwareQuery

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    ' The organisation string mirrors the three cost centre tests and then the
                    ' exclusion clause.
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_centro_di_costo_di_secondo_livello & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                Case TipoNodoAlberoStruttura.CentroDiCostoDiTerzoLivello

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDCentroCosto As Guid = CType(Nodo.Tag.SIDCentroCosto, Guid)
                    Dim SIDCentroSubCosto As Guid = CType(Nodo.Tag.SIDCentroSubCosto, Guid)
                    ' A third-level node needs four keys in its Tag. All of them are matched in
                    ' both where strings.
                    Dim SIDCentroSubSubCosto As Guid = CType(Nodo.Tag.SIDCentroSubSubCosto, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ToReturnQuery = " from Hardware"
                    FromQuery = ""
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereQuery &= "  and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    WhereQuery &= "  and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    ' The third-level condition is the narrowest cost centre filter and still
                    ' requires the first two levels to match.
                    WhereQuery &= "  and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    WhereQuery &= OtherHardwareQuery

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_centro_di_costo_di_terzo_livello & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                ' The three flag branches differ only in the column they test: SIDFlag1Hardware,
                ' SIDFlag2Hardware or SIDFlag3Hardware.
                Case TipoNodoAlberoStruttura.Flag1

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    ' The Flag1 node's Tag must carry SIDFlag1Hardware alongside the organisation
                    ' key.
                    Dim SIDFlag1Hardware As Guid = CType(Nodo.Tag.SIDFlag1Hardware, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ToReturnQuery = " from Hardware"
                    FromQuery = ""
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The flag value is compared with the hardware's own SIDFlag1Hardware column
                    ' within the organisation.
                    WhereQuery &= "  and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    WhereQuery &= OtherHardwareQuery

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The organisation string repeats the flag test, so both queries cover the
                    ' same flagged hardware.
                    WhereOrganizzazioneQuery &= " and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_Flag1 & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                Case TipoNodoAlberoStruttura.Flag2

                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    ' The Flag2 node's Tag must carry SIDFlag2Hardware alongside the organisation
                    ' key.
                    Dim SIDFlag2Hardware As Guid = CType(Nodo.Tag.SIDFlag2Hardware, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ToReturnQuery = " from Hardware"
                    FromQuery = ""
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' This is the same filter as in Flag1, applied to the SIDFlag2Hardware column.
                    WhereQuery &= "  and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    WhereQuery &= OtherHardwareQuery

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_Flag2 & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

                Case TipoNodoAlberoStruttura.Flag3

                    ' The Flag3 node's Tag must carry SIDFlag3Hardware alongside the organisation
                    ' key.
                    Dim SIDOrganizzazione As Guid = CType(Nodo.Tag.SIDOrganizzazione, Guid)
                    Dim SIDFlag3Hardware As Guid = CType(Nodo.Tag.SIDFlag3Hardware, Guid)

                    TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard

                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then

                        OtherHardwareQuery = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        ShowDeletedHardware = False

                    Else

                        OtherHardwareQuery = ""

                        ShowDeletedHardware = True

                    End If

                    ToReturnQuery = " from Hardware"
                    FromQuery = ""
                    WhereQuery = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' This is the same filter as in Flag1, applied to the SIDFlag3Hardware column.
                    WhereQuery &= "  and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
                    WhereQuery &= "  and rtrim(ltrim(NomeSistemaOperativo)) <> ''"
                    WhereQuery &= OtherHardwareQuery

                    FromOrganizzazioneQuery = " from Hardware"
                    JoinOrganizzazioneQuery = " inner join Organizzazioni"
                    JoinOrganizzazioneQuery &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                    WhereOrganizzazioneQuery = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    WhereOrganizzazioneQuery &= " and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
                    ' As in the other flag branches, the exclusion clause ends the organisation
                    ' string, and the event is then raised with the same argument order as every
                    ' other branch.
                    WhereOrganizzazioneQuery &= OtherHardwareQuery

                    TestoQuery = My.Resources.Elenco_sistemi_operativi_per_Flag3 & " " & Nodo.Text

                    RaiseEvent RichiestaQueryElencoSoftwareSistemiOperativi350(TipoQuery, ServerQuery, DBQuery, ConnectionTimeOut_internal, SIDOrganizzazione,
                                                                              ApplicaFiltro, ToReturnQuery, FromQuery, WhereQuery,
                                                                              TestoQuery, ShowDeletedHardware, FromOrganizzazioneQuery, JoinOrganizzazioneQuery,
                                                                              WhereOrganizzazioneQuery)

            End Select

        End If

    End Sub
#End Region 'Enumerazione dei sistemi operativi in rete

#End Region 'Routines di gestione degli eventi

End Class

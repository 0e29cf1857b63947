' Turns the node selected in the Albero tree into SQL fragments for a list of hardware systems. It
' passes them, with the target server and database, to the handlers of
' RichiestaQueryElencoHardwareSistemi350. Control runs through a confirmation prompt, late-bound
' reads of the node's Tag, a Select Case on the node type and, in fourteen of the twenty cases, a
' prompt about retired items. The cases take three shapes: filters on Hardware columns alone,
' filters through a join to Postazioni, and a derived table over a link table for service and
' object groups. Each case fills both fragment sets together, and only local variables are
' written.
Imports System.Data.SqlClient
Imports LanleRix.Gestione
Imports LanleRix.Calcolo
Imports LanleRix.StoredProcedures
Imports System.Math
Imports LanleRix.DBM

Partial Public Class Asset
    Inherits UserControl

    ''' <summary>
    ''' Builds two sets of SQL fragments for the node selected in Albero and passes them with
    ''' RichiestaQueryElencoHardwareSistemi350; no query runs in this method. The first set
    ''' (ArgomentoFrom350, ArgomentoInnerJoin350, ArgomentoWhere350) opens its own where clause,
    ''' while the second set (FromQuerySelect350, InnerJoinQuerySelect350, WhereQuerySelect350) only
    ''' adds "and" conditions. The event is raised at most once per call.
    ''' </summary>
    Private Sub EnumeraSistemiHardware350()
        ' Together with ConnectionTimeOut_internal, these two values fill the second to fourth
        ' arguments of every RaiseEvent call in this method, always in the same positions.
        Dim NomeServer As String
        Dim NomeDataBase As String
        ' The initial 0 never reaches the event on its own. Each of the twenty cases assigns
        ' TipoQSHS again before its RaiseEvent, so changing this initializer changes no query.
        Dim TipoQSHS As TipoQueryHardwareSoftwareServizi = CType(0, TipoQueryHardwareSoftwareServizi)
        ' The initial value is overwritten from the Tag before the Select Case reads it. Only the
        ' value cast from Tag.TipoNodo decides which case runs.
        Dim TipoNodo As TipoNodoAlberoStruttura = New TipoNodoAlberoStruttura
        ' Replaced by Albero.SelectedNode below. From then on, every Tag read and the Text used in
        ' each heading go through this local reference.
        Dim NodoSelezionato As TreeNode = New TreeNode
        Dim ApplicaFiltroTemporale As Boolean = False
        ' Holds one of two forms. It is either a bare table name (" from Hardware") or, in the
        ' three group cases, a whole parenthesized derived table with its two aliases, and the
        ' handler receives both forms through the same parameter.
        Dim ArgomentoFrom350 As String = ""
        ' Not initialized here. Every case that raises the event sets it first: to the empty
        ' string wherever the first query needs no join, and to the Postazioni join in the six
        ' location cases.
        Dim ArgomentoInnerJoin350 As String
        ' Only the fourteen cases that ask the retired-items question assign it, and only those
        ' same cases concatenate it, so no path reads it before assignment. The six location cases
        ' never touch it.
        Dim ArgomentoInnerJoin As String
        ' Its conditions are written with two spaces before each "and", while the second set uses
        ' one. SQL ignores the difference, so the two sets only need to agree in their conditions,
        ' not in their spacing.
        Dim ArgomentoWhere350 As String
        ' None of the three second-set fragments is ever left empty. Each of the twenty cases
        ' gives them a from, at least one inner join, and a where fragment starting with " and".
        ' The first set, by contrast, can carry empty join and where fragments.
        Dim FromQuerySelect350 As String = ""
        ' Every case joins Organizzazioni here, so in all shapes the second query can only return
        ' hardware whose organization row exists. The location and group cases add a Postazioni or
        ' Hardware join alongside it.
        Dim InnerJoinQuerySelect350 As String = ""
        Dim WhereQuerySelect350 As String = ""
        Dim ApplicaFiltroTemporaleQuerySelect350 As Boolean = False
        ' Each of the twenty cases uses a different resource string as the prefix, so the heading
        ' shows which level the list was built for. It is passed between the first and the second
        ' fragment sets in the event's argument list.
        Dim TestoIntestazione As String

        ' Pending window messages are processed before SelectedNode is read and before the modal
        ' prompts. Handlers for those messages run here on this thread, so they can change the
        ' selection this method then uses.
        Application.DoEvents()

        ' Read once into a local. The prompts below are modal, and all later reads go through this
        ' reference, so the Tag and Text used are those of the node captured here, whatever Albero
        ' shows as selected afterwards.
        NodoSelezionato = Albero.SelectedNode
        ' Tag is typed Object, so this member and every other member read from Tag below is
        ' late-bound and resolved only at run time, which needs Option Strict Off in this file. A
        ' node must be selected, and its Tag must not be Nothing, or the read throws
        ' NullReferenceException. The Tag must expose TipoNodo, NomeServer, NomeDataBase and every
        ' SID member the matching case reads. A missing member throws MissingMemberException at
        ' the read, and a value not convertible to Guid throws InvalidCastException.
        TipoNodo = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)

        ' The server and database come from the node rather than the control. Nodes can point at
        ' different targets, and the handler receives these values unchanged.
        NomeServer = CType(NodoSelezionato.Tag.NomeServer, String)
        ' TipoNodo, NomeServer and NomeDataBase are read before the first prompt, so a Tag missing
        ' any of them fails before the user is asked anything. The SID members are read only after
        ' the user confirms.
        NomeDataBase = CType(NodoSelezionato.Tag.NomeDataBase, String)

        ' Answering No to this warning leaves the method with no fragments built and no event
        ' raised. The retired-items question comes later and only inside the cases that ask it, so
        ' the user can see two prompts in a row.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' Node types with no case below fall through silently. No event is raised even though
            ' the user has already confirmed the first prompt.
            Select Case TipoNodo
                ' Organization level, the broadest filter. The first query matches only
                ' Hardware.SIDOrganizzazione and uses no join. Apart from the three members read
                ' above, its Tag needs only SIDOrganizzazione.
                Case TipoNodoAlberoStruttura.Organizzazione350
                    ' Declared inside the Case block, so its scope ends at the next Case. That
                    ' lets each case declare its own Qs_ variables under the same names without
                    ' conflict, and none keeps a value between calls.
                    Dim Qs_IDOrganizzazione350 As Guid

                    ' The same Guid goes into the SQL text and, separately, into the event's fifth
                    ' argument. Every case passes its organization Guid in that position, even
                    ' when its SQL filters on deeper levels.
                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    ' ApplicaFiltroTemporale is False in every case of this method. Only
                    ' ApplicaFiltroTemporaleQuerySelect350 follows the user's answer.
                    ApplicaFiltroTemporale = False
                    ' Equal to the declared initial value, but each case assigns TipoQSHS anyway,
                    ' so the value sent with each case does not depend on the initializer.
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    ' Yes keeps retired items in the list and No excludes them. The same prompt
                    ' and branch are repeated in every case that asks it, so a change here must be
                    ' made in each of them.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ' ArgomentoInnerJoin holds a where condition, not a join, and is appended
                        ' after a complete condition, so it must start with a space and "and".
                        ' Hardware whose SIDPostazione equals
                        ' FunzioniRentador.GUID_POSTAZIONE_SCARICO_250 is what gets excluded.
                        ' Under SQL comparison rules a NULL SIDPostazione also fails "<>", so
                        ' while this condition is on, hardware with no workstation is dropped too.
                        ArgomentoInnerJoin = " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ' ApplicaFiltroTemporaleQuerySelect350 is False exactly when the
                        ' retired-item condition is applied and True when it is left out. The
                        ' handler receives both values, so this pairing must stay in step in every
                        ' case that asks the question.
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ' The empty string makes the later concatenations add nothing, so the
                        ' where clauses end at the preceding condition.
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ' At the organization level every filter is a column of Hardware, so no join
                    ' is needed and ArgomentoInnerJoin350 stays empty.
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ' Every fragment starts with a space so fragments can be concatenated
                    ' directly. This one opens the where clause itself. The Guid is written with
                    ' its default ToString text of 36 characters (32 hex digits and 4 hyphens)
                    ' between single quotes and compared as a literal against the SID column.
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ' The "RAM <> 0" condition appears in every case of this method and is what
                    ' limits the list to systems. A row whose RAM is NULL is dropped as well,
                    ' because NULL <> 0 is not true in SQL. The double leading space is harmless
                    ' in the SQL text.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ' Order matters here. The retired-item condition begins with "and", so it can
                    ' only follow a complete condition and never open the where clause.
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    ' Both sets start from Hardware here, but only the second joins
                    ' Organizzazioni. Columns of Organizzazioni are therefore in scope only in a
                    ' statement built from the second set.
                    FromQuerySelect350 = " from Hardware"
                    ' This inner join leaves out hardware whose SIDOrganizzazione has no row in
                    ' Organizzazioni, even when the first query returns that hardware.
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    ' The three spaces before "on" are layout only. This text is concatenated
                    ' right after " inner join Organizzazioni", and the two pieces together form
                    ' one join clause.
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    ' This fragment starts with " and", unlike ArgomentoWhere350, so it can only
                    ' follow a where clause that is already open. Starting it with "where" would
                    ' put two where keywords into the combined statement.
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ' The second set receives the same retired-item text as the first, so both
                    ' queries keep or drop retired hardware together. It gets no "RAM <> 0"
                    ' condition, though. With the answer No it ends with the organization
                    ' condition followed by the SIDPostazione condition; with Yes it ends at the
                    ' organization condition.
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    ' The heading is a resource prefix, one space, then the node's visible text.
                    ' It uses the node's Text, not its Tag.
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_organizzazione & " " & NodoSelezionato.Text
                    ' RaiseEvent calls the attached handlers synchronously on this thread, so any
                    ' query they run finishes before this method returns. With no handler attached
                    ' the fragments are discarded. ConnectionTimeOut_internal is passed through
                    ' unchanged.
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' The location cases (Area, Sito, Building, Piano, Room, Postazione) ask no
                ' retired-items question. ApplicaFiltroTemporaleQuerySelect350 keeps the False it
                ' was declared with.
                Case TipoNodoAlberoStruttura.Area350
                    ' Area level, the first of six location cases. Area is not a Hardware column,
                    ' so the area is reached through the Postazioni row that each hardware item
                    ' points to with SIDPostazione.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDArea350 As Guid

                    ' An area node's Tag must carry both SIDOrganizzazione and SIDArea. Both are
                    ' read before any SQL text is built, so a missing member stops the method with
                    ' no event raised, after the first prompt has already been answered Yes.
                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDArea350 = CType(NodoSelezionato.Tag.SIDArea, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    ' The first set still starts from Hardware. The area filter comes from the
                    ' Postazioni join that follows, not from the from fragment.
                    ArgomentoFrom350 = " from Hardware"
                    ' Postazioni is joined on both SIDOrganizzazione and SIDPostazione, so a
                    ' workstation row matches only hardware of the same organization. As an inner
                    ' join, it leaves out hardware with no matching Postazioni row.
                    ArgomentoInnerJoin350 = " inner join Postazioni"
                    ' The opening parenthesis here closes at the end of the next fragment, so
                    ' these two lines must be edited together to keep the on-clause balanced. The
                    ' same split appears in every location case and in both fragment sets.
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' The first set filters the organization on Hardware, and the second set
                    ' filters it on Postazioni. The join makes the two columns equal, so both sets
                    ' select the same organization.
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ' Each level is filtered together with all of its ancestors read from the Tag.
                    ' A node at this depth therefore needs every ancestor SID in its Tag as well
                    ' as its own.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    ' Location cases add no retired-item condition after this, so the RAM
                    ' condition closes the where clause. For an area node the fragment reads "
                    ' where Hardware.SIDOrganizzazione = …  and Postazioni.SIDArea = …  and
                    ' Hardware.RAM <> 0".
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    FromQuerySelect350 = " from Hardware"
                    ' The second set joins Organizzazioni before Postazioni. Each on-clause names
                    ' only Hardware and the table it joins, so neither join depends on the
                    ' position of the other.
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & " inner join Postazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' In location cases the second set carries the same place conditions as the
                    ' first but no RAM condition. Rows with zero or NULL RAM are therefore not
                    ' excluded by these fragments, although the first set excludes them.
                    WhereQuerySelect350 = " and Postazioni.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_area & " " & NodoSelezionato.Text
                    ' All twenty RaiseEvent calls pass the same fourteen arguments in the same
                    ' order. A change to the event's parameter list must be applied to every one
                    ' of them.
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Sito adds Postazioni.SIDSito to the area-level conditions, so the Tag must also
                ' carry SIDArea.
                Case TipoNodoAlberoStruttura.Sito350
                    ' Site level, one below area. The three Qs_ variables hold the organization,
                    ' area and site, and all three enter both where fragments.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDArea350 As Guid
                    Dim Qs_IDSito350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDArea350 = CType(NodoSelezionato.Tag.SIDArea, Guid)
                    ' SIDSito is read last. A Tag that carries it but lacks SIDArea still fails at
                    ' the earlier SIDArea read.
                    Qs_IDSito350 = CType(NodoSelezionato.Tag.SIDSito, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = " inner join Postazioni"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' All conditions are joined with "and". A workstation whose stored area
                    ' differs from the Tag's SIDArea is excluded even when its site matches, so a
                    ' site node with an inconsistent area in its Tag gives an empty list.
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDSito = '" & Qs_IDSito350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & " inner join Postazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    WhereQuerySelect350 = " and Postazioni.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    ' The site condition is the last one in this second-set fragment. No
                    ' retired-item or RAM condition follows it in this case.
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDSito = '" & Qs_IDSito350.ToString & "'"
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_sito & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Building adds Postazioni.SIDBuilding on top of area and site, and reads all
                ' three from the Tag.
                Case TipoNodoAlberoStruttura.Building350
                    ' Building level. There are four Qs_ Guids, and each where fragment gets the
                    ' area, site and building conditions after the organization one.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDArea350 As Guid
                    Dim Qs_IDSito350 As Guid
                    Dim Qs_IDBuilding350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDArea350 = CType(NodoSelezionato.Tag.SIDArea, Guid)
                    Qs_IDSito350 = CType(NodoSelezionato.Tag.SIDSito, Guid)
                    ' A building node's Tag must carry SIDOrganizzazione, SIDArea, SIDSito and
                    ' SIDBuilding, read in that order. The first missing one throws, and the ones
                    ' after it are not read.
                    Qs_IDBuilding350 = CType(NodoSelezionato.Tag.SIDBuilding, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    ' The first-set from and join text is identical in all six location cases.
                    ' Only the where fragment grows from one level to the next.
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = " inner join Postazioni"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDSito = '" & Qs_IDSito350.ToString & "'"
                    ' Each deeper location level appends one more "and" before the RAM condition,
                    ' so RAM stays last in every location case.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDBuilding = '" & Qs_IDBuilding350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & " inner join Postazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    WhereQuerySelect350 = " and Postazioni.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDSito = '" & Qs_IDSito350.ToString & "'"
                    ' Mirrors the building condition of the first set on the same Postazioni
                    ' column, so both sets keep the same place filters.
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDBuilding = '" & Qs_IDBuilding350.ToString & "'"
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_building & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Piano adds Postazioni.SIDPiano on top of area, site and building.
                Case TipoNodoAlberoStruttura.Piano350
                    ' Floor level, named Piano here. There are five Guids, from the organization
                    ' down to the floor.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDArea350 As Guid
                    Dim Qs_IDSito350 As Guid
                    Dim Qs_IDBuilding350 As Guid
                    Dim Qs_IDPiano350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDArea350 = CType(NodoSelezionato.Tag.SIDArea, Guid)
                    Qs_IDSito350 = CType(NodoSelezionato.Tag.SIDSito, Guid)
                    Qs_IDBuilding350 = CType(NodoSelezionato.Tag.SIDBuilding, Guid)
                    ' SIDPiano is the fifth Tag member read in this case. Any of the five that is
                    ' missing throws before the SQL text is built.
                    Qs_IDPiano350 = CType(NodoSelezionato.Tag.SIDPiano, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = " inner join Postazioni"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDSito = '" & Qs_IDSito350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDBuilding = '" & Qs_IDBuilding350.ToString & "'"
                    ' For a floor node the finished first where fragment is built in order. It is
                    ' the organization condition, then the area, site, building and floor
                    ' conditions on Postazioni, then "Hardware.RAM <> 0", each joined by "and".
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDPiano = '" & Qs_IDPiano350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & " inner join Postazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' The organization is again tested on Postazioni rather than Hardware, as in
                    ' every location case of the second set.
                    WhereQuerySelect350 = " and Postazioni.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDSito = '" & Qs_IDSito350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDBuilding = '" & Qs_IDBuilding350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDPiano = '" & Qs_IDPiano350.ToString & "'"
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_piano & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Room adds Postazioni.SIDRoom on top of the four levels above it.
                Case TipoNodoAlberoStruttura.Room350
                    ' Room level. There are six Guids, the deepest location level above a single
                    ' workstation.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDArea350 As Guid
                    Dim Qs_IDSito350 As Guid
                    Dim Qs_IDBuilding350 As Guid
                    Dim Qs_IDPiano350 As Guid
                    Dim Qs_IDRoom350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDArea350 = CType(NodoSelezionato.Tag.SIDArea, Guid)
                    Qs_IDSito350 = CType(NodoSelezionato.Tag.SIDSito, Guid)
                    Qs_IDBuilding350 = CType(NodoSelezionato.Tag.SIDBuilding, Guid)
                    Qs_IDPiano350 = CType(NodoSelezionato.Tag.SIDPiano, Guid)
                    ' SIDRoom joins the five ancestors already read, so a room node must carry all
                    ' six SID members.
                    Qs_IDRoom350 = CType(NodoSelezionato.Tag.SIDRoom, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = " inner join Postazioni"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDSito = '" & Qs_IDSito350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDBuilding = '" & Qs_IDBuilding350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDPiano = '" & Qs_IDPiano350.ToString & "'"
                    ' The room is the last place filter before RAM. The list holds only hardware
                    ' whose workstation row has this room together with every ancestor value read
                    ' from the Tag.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDRoom = '" & Qs_IDRoom350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & " inner join Postazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' Six place conditions follow in the second set, all on Postazioni columns,
                    ' matching the six in the first set.
                    WhereQuerySelect350 = " and Postazioni.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDSito = '" & Qs_IDSito350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDBuilding = '" & Qs_IDBuilding350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDPiano = '" & Qs_IDPiano350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDRoom = '" & Qs_IDRoom350.ToString & "'"
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_room & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Postazione matches Postazioni.SIDPostazione, which through the join equals
                ' Hardware.SIDPostazione. The ancestor conditions stay in the where clause as
                ' well.
                Case TipoNodoAlberoStruttura.Postazione350
                    ' Workstation level. There are seven Guids, the most of any case in this
                    ' method.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDArea350 As Guid
                    Dim Qs_IDSito350 As Guid
                    Dim Qs_IDBuilding350 As Guid
                    Dim Qs_IDPiano350 As Guid
                    Dim Qs_IDRoom350 As Guid
                    Dim Qs_IDPostazione350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDArea350 = CType(NodoSelezionato.Tag.SIDArea, Guid)
                    Qs_IDSito350 = CType(NodoSelezionato.Tag.SIDSito, Guid)
                    Qs_IDBuilding350 = CType(NodoSelezionato.Tag.SIDBuilding, Guid)
                    Qs_IDPiano350 = CType(NodoSelezionato.Tag.SIDPiano, Guid)
                    Qs_IDRoom350 = CType(NodoSelezionato.Tag.SIDRoom, Guid)
                    ' SIDPostazione is read from the Tag like its ancestors. It is compared with
                    ' Postazioni.SIDPostazione only in SQL and is not checked in code.
                    Qs_IDPostazione350 = CType(NodoSelezionato.Tag.SIDPostazione, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = " inner join Postazioni"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ArgomentoInnerJoin350 = ArgomentoInnerJoin350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDSito = '" & Qs_IDSito350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDBuilding = '" & Qs_IDBuilding350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDPiano = '" & Qs_IDPiano350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDRoom = '" & Qs_IDRoom350.ToString & "'"
                    ' The join already ties Postazioni.SIDPostazione to Hardware.SIDPostazione, so
                    ' this condition limits the list to hardware at exactly that workstation. If
                    ' the node's SIDPostazione equals
                    ' FunzioniRentador.GUID_POSTAZIONE_SCARICO_250, that hardware is listed,
                    ' because location cases add no exclusion.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Postazioni.SIDPostazione = '" & Qs_IDPostazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & " inner join Postazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    WhereQuerySelect350 = " and Postazioni.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDArea = '" & Qs_IDArea350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDSito = '" & Qs_IDSito350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDBuilding = '" & Qs_IDBuilding350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDPiano = '" & Qs_IDPiano350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDRoom = '" & Qs_IDRoom350.ToString & "'"
                    ' The workstation condition closes the second set here as well, so the two
                    ' queries name the same single workstation.
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Postazioni.SIDPostazione = '" & Qs_IDPostazione350.ToString & "'"
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_postazione & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Service group level. Hardware is reached through the link table
                ' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware rather than
                ' through Hardware columns, and the retired-items question is asked again.
                Case TipoNodoAlberoStruttura.GruppoDiServizi350
                    ' Service group level. The Tag must carry SIDOrganizzazione and
                    ' SIDGruppoDiServizi.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDGruppoDiServizi350 As Guid

                    ' Both Guids are read before the retired-items prompt. A missing Tag member
                    ' therefore fails after the first prompt but before the second one, in this
                    ' and every case that asks the question.
                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDGruppoDiServizi350 = CType(NodoSelezionato.Tag.SIDGruppoDiServizi, Guid)
                    ApplicaFiltroTemporale = False
                    ' TipoQSHS is 1 only in the three cases whose ArgomentoFrom350 is a derived
                    ' table and whose ArgomentoInnerJoin350 and ArgomentoWhere350 are empty. Every
                    ' other case passes 0, so the value and the fragment shape must change
                    ' together.
                    TipoQSHS = CType(1, TipoQueryHardwareSoftwareServizi)
                    ' TipoQSHS is already set when this is asked, and the answer changes only
                    ' ArgomentoInnerJoin and the second-set flag. TipoQSHS stays 1 either way.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ' This uses three leading spaces where the organization case uses one, and
                        ' SQL ignores the difference. The same text is placed both inside the
                        ' derived table and at the end of WhereQuerySelect350.
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ' This ArgomentoFrom350 is a complete derived table, not a table name. The
                    ' inner select joins Hardware to the link table. The outer select distinct
                    ' removes the duplicate rows that join produces. A hardware item linked to
                    ' three object groups under the same service group gives three join rows and
                    ' one row after distinct. Distinct works per item because all seven columns
                    ' come from the same Hardware row and include SIDHardware.
                    ArgomentoFrom350 = "  from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
                    ' The inner select qualifies its seven columns with Hardware, and the outer
                    ' select names them unqualified. Those names resolve against the derived table
                    ' QueryInterna, which exposes exactly these seven columns.
                    ArgomentoFrom350 = ArgomentoFrom350 & "          from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                  from Hardware"
                    ' This inner join leaves out hardware with no link row for this organization.
                    ' Only hardware with at least one link row can appear in the first query.
                    ArgomentoFrom350 = ArgomentoFrom350 & "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    ' The on-clause matches both SIDOrganizzazione and SIDHardware. A link row of
                    ' another organization cannot pair with this hardware even if the SIDHardware
                    ' values coincide.
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    ' The inner where tests the link table's SIDOrganizzazione, which the join
                    ' makes equal to Hardware.SIDOrganizzazione. This is the only place the first
                    ' query names the organization.
                    ArgomentoFrom350 = ArgomentoFrom350 & "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ' Link rows of this group pass whatever their SIDServizioEnterprise or
                    ' SIDGruppoDiOggetti hold. One hardware item can therefore match several rows
                    ' here.
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & Qs_IDGruppoDiServizi350.ToString & "'"
                    ' The retired-item condition is concatenated before the ")" that closes the
                    ' inner select, so it filters inside the derived table. After that parenthesis
                    ' it would sit outside any where clause. Parenthesis count: "(select distinct"
                    ' opens the outer level and "(select Hardware" opens the inner one. The "on
                    ' (...)" pair closes on its own line. This ")" closes the inner select, and
                    ' the ")" after QueryInterna closes the outer one.
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and Hardware.RAM <> 0" & ArgomentoInnerJoin & ")"
                    ' SQL Server requires an alias on every derived table, so QueryInterna and
                    ' QueryMediana must stay even though no column here is qualified with them.
                    ArgomentoFrom350 = ArgomentoFrom350 & "                 as QueryInterna)"
                    ' The fragment ends with the alias of the outer derived table, so on its own
                    ' it is a complete from clause.
                    ArgomentoFrom350 = ArgomentoFrom350 & "        as QueryMediana"
                    ' Both stay empty because every filter already sits inside ArgomentoFrom350. A
                    ' where added here would apply to the outer derived table, whose only columns
                    ' are the seven selected.
                    ArgomentoInnerJoin350 = ""
                    ' ArgomentoWhere350 is empty in all three group cases, and the first set then
                    ' has neither a join nor a where outside the derived table.
                    ArgomentoWhere350 = ""
                    ' The second query starts from the link table and has no distinct. Hardware
                    ' linked several times within the same group comes back once per link row,
                    ' while the first query returns it once.
                    FromQuerySelect350 = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    ' Organizzazioni's on-clause below names Hardware, so the Hardware join has to
                    ' come first. In the reverse order the Organizzazioni clause would refer to
                    ' Hardware before it is joined.
                    InnerJoinQuerySelect350 = " inner join Hardware"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    ' These conditions repeat the ones built inside ArgomentoFrom350. A change to
                    ' one set must be mirrored in the other, or the two queries will cover
                    ' different hardware.
                    WhereQuerySelect350 = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ' Unlike the inner select, the second set has no "RAM <> 0". Nothing in these
                    ' fragments excludes linked hardware with zero or NULL RAM.
                    WhereQuerySelect350 = WhereQuerySelect350 & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & Qs_IDGruppoDiServizi350.ToString & "'"
                    ' The retired-item text refers to Hardware.SIDPostazione. It resolves because
                    ' Hardware is joined in InnerJoinQuerySelect350, even though the second set
                    ' starts from the link table.
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_gruppo_di_servizi & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Same shape as the service group case plus one link-table condition on
                ' SIDServizioEnterprise. The Tag must carry both SIDGruppoDiServizi and
                ' SIDServizioEnterprise.
                Case TipoNodoAlberoStruttura.ServizioEnterprise350
                    ' Enterprise service level. There are three Guids: the organization, the group
                    ' and the service, with the group and the service both matched on the link
                    ' table.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDGruppoDiServizi350 As Guid
                    Dim Qs_IDServizioEnterprise350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDGruppoDiServizi350 = CType(NodoSelezionato.Tag.SIDGruppoDiServizi, Guid)
                    ' SIDServizioEnterprise is read after SIDGruppoDiServizi. A node of this type
                    ' whose Tag lacks the group member fails at that earlier read.
                    Qs_IDServizioEnterprise350 = CType(NodoSelezionato.Tag.SIDServizioEnterprise, Guid)
                    ApplicaFiltroTemporale = False
                    ' Same value as in the service group case. The first query again comes
                    ' entirely from ArgomentoFrom350.
                    TipoQSHS = CType(1, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = "  from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
                    ArgomentoFrom350 = ArgomentoFrom350 & "          from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                  from Hardware"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & Qs_IDGruppoDiServizi350.ToString & "'"
                    ' New derived-table conditions belong before the RAM line, which carries the
                    ' ")" that closes the inner select. Text appended after that line would land
                    ' between the two aliases instead of inside a where clause.
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & Qs_IDServizioEnterprise350.ToString & "'"
                    ' With the answer Yes, ArgomentoInnerJoin is empty. This line then adds "and
                    ' Hardware.RAM <> 0)", and the inner select ends right after the RAM
                    ' condition.
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and Hardware.RAM <> 0" & ArgomentoInnerJoin & ")"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                 as QueryInterna)"
                    ArgomentoFrom350 = ArgomentoFrom350 & "        as QueryMediana"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = ""
                    FromQuerySelect350 = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    InnerJoinQuerySelect350 = " inner join Hardware"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    WhereQuerySelect350 = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & Qs_IDGruppoDiServizi350.ToString & "'"
                    ' Same service condition as in the inner select, so both queries use the same
                    ' link rows. The second set still has no distinct, so one hardware item can
                    ' appear once per matching link row.
                    WhereQuerySelect350 = WhereQuerySelect350 & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & Qs_IDServizioEnterprise350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_servizio_enterprise & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Same shape again with a condition on SIDGruppoDiOggetti. All three ancestor SIDs
                ' plus the organization must be present in the Tag.
                Case TipoNodoAlberoStruttura.GruppoDiOggetti350
                    ' Object group level, the narrowest of the three link-table cases, with four
                    ' Guids.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDGruppoDiServizi350 As Guid
                    Dim Qs_IDServizioEnterprise350 As Guid
                    Dim Qs_IDGruppoDiOggetti350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDGruppoDiServizi350 = CType(NodoSelezionato.Tag.SIDGruppoDiServizi, Guid)
                    Qs_IDServizioEnterprise350 = CType(NodoSelezionato.Tag.SIDServizioEnterprise, Guid)
                    ' Four Tag members are read here in order. Each becomes a separate condition
                    ' on the link table, so all four must exist.
                    Qs_IDGruppoDiOggetti350 = CType(NodoSelezionato.Tag.SIDGruppoDiOggetti, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(1, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = "  from (select distinct NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM, SIDHardware"
                    ArgomentoFrom350 = ArgomentoFrom350 & "          from (select Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU, Hardware.TipoCPU, Hardware.VelocitàCPU, Hardware.RAM, Hardware.SIDHardware"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                  from Hardware"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                  inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                  where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & Qs_IDGruppoDiServizi350.ToString & "'"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & Qs_IDServizioEnterprise350.ToString & "'"
                    ' With the object group fixed as well, the inner select can still return
                    ' repeated hardware only when the link table has several rows with the same
                    ' hardware and the same four keys.
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & Qs_IDGruppoDiOggetti350.ToString & "'"
                    ' This case adds no parentheses to the inner where, so the closing ")" on this
                    ' line still ends the inner select.
                    ArgomentoFrom350 = ArgomentoFrom350 & "                    and Hardware.RAM <> 0" & ArgomentoInnerJoin & ")"
                    ArgomentoFrom350 = ArgomentoFrom350 & "                 as QueryInterna)"
                    ArgomentoFrom350 = ArgomentoFrom350 & "        as QueryMediana"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = ""
                    ' The second set again starts from the link table, and its joins are identical
                    ' in all three group cases.
                    FromQuerySelect350 = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    InnerJoinQuerySelect350 = " inner join Hardware"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    WhereQuerySelect350 = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & Qs_IDGruppoDiServizi350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & Qs_IDServizioEnterprise350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & Qs_IDGruppoDiOggetti350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_gruppo_di_oggetti & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Hardware type level. It filters Hardware columns only, needs no join and asks
                ' the retired-items question. It has the organization shape plus SIDTipoHardware.
                Case TipoNodoAlberoStruttura.TipoHardware350
                    ' Hardware type level, the first of ten Hardware-column cases that follow.
                    ' Like the organization case, they filter Hardware alone in the first query.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDTipoHardware350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    ' SIDTipoHardware is read after SIDOrganizzazione. The retired-items prompt
                    ' appears only once both reads succeed.
                    Qs_IDTipoHardware350 = CType(NodoSelezionato.Tag.SIDTipoHardware, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ' No join is used, because every condition below names a Hardware column, so
                    ' ArgomentoInnerJoin350 is empty.
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDTipoHardware = '" & Qs_IDTipoHardware350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ' Appended after RAM. With the answer No the fragment ends "… and Hardware.RAM
                    ' <> 0   and Hardware.SIDPostazione <> …"; with Yes it ends at the RAM
                    ' condition.
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    ' The second set filters the organization on Hardware here, not on
                    ' Organizzazioni. The Organizzazioni join only requires that a matching row
                    ' exists.
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDTipoHardware = '" & Qs_IDTipoHardware350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_tipo_hardware & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' The producer is read from the Tag member SIDProduttoreHardware and filtered
                ' within the hardware type of the same node.
                Case TipoNodoAlberoStruttura.Produttore350
                    ' Producer level. There are three Guids, the organization, the hardware type
                    ' and the producer, and Qs_IDProduttore350 holds the value read from
                    ' SIDProduttoreHardware.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDTipoHardware350 As Guid
                    Dim Qs_IDProduttore350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDTipoHardware350 = CType(NodoSelezionato.Tag.SIDTipoHardware, Guid)
                    Qs_IDProduttore350 = CType(NodoSelezionato.Tag.SIDProduttoreHardware, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDTipoHardware = '" & Qs_IDTipoHardware350.ToString & "'"
                    ' The conditions are combined with "and". Hardware whose SIDTipoHardware
                    ' differs from the node's type is excluded even when its producer matches.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDProduttoreHardware = '" & Qs_IDProduttore350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    ' The second set repeats the type and producer conditions without RAM, in the
                    ' same order as the first set.
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDTipoHardware = '" & Qs_IDTipoHardware350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDProduttoreHardware = '" & Qs_IDProduttore350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_produttore & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Model level. Type, producer and model are all read from the Tag, so each must be
                ' present or the late-bound read fails.
                Case TipoNodoAlberoStruttura.Modello350
                    ' Model level. There are four Guids: the organization, type, producer and
                    ' model.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDTipoHardware350 As Guid
                    Dim Qs_IDProduttore350 As Guid
                    Dim Qs_IDModello350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDTipoHardware350 = CType(NodoSelezionato.Tag.SIDTipoHardware, Guid)
                    Qs_IDProduttore350 = CType(NodoSelezionato.Tag.SIDProduttoreHardware, Guid)
                    ' SIDModelloHardware is the fourth Tag read, and all four reads come before
                    ' the retired-items prompt.
                    Qs_IDModello350 = CType(NodoSelezionato.Tag.SIDModelloHardware, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDTipoHardware = '" & Qs_IDTipoHardware350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDProduttoreHardware = '" & Qs_IDProduttore350.ToString & "'"
                    ' The model condition follows the type and producer conditions, and all three
                    ' must agree with the Hardware row. A Tag whose type or producer differs from
                    ' the stored values of that model's hardware gives no rows.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDModelloHardware = '" & Qs_IDModello350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDTipoHardware = '" & Qs_IDTipoHardware350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDProduttoreHardware = '" & Qs_IDProduttore350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDModelloHardware = '" & Qs_IDModello350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_modello & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Each flag case reads only its own Tag member and matches only the matching
                ' column of Hardware.
                Case TipoNodoAlberoStruttura.Flag1Hardware350
                    ' Flag 1 level. There are two Guids, the organization and the flag value,
                    ' which is read from SIDFlag1Hardware into Qs_IDFlag1Apparato350.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDFlag1Apparato350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDFlag1Apparato350 = CType(NodoSelezionato.Tag.SIDFlag1Hardware, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ' Each flag case builds the same retired-item text as the other
                        ' Hardware-column cases. The three flag cases differ only in the Tag
                        ' member, the column and the heading resource.
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ' Only one flag column is tested per case, so hardware is listed whatever
                    ' values its other two flag columns hold.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDFlag1Hardware = '" & Qs_IDFlag1Apparato350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDFlag1Hardware = '" & Qs_IDFlag1Apparato350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_Flag1 & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Same shape as Flag1, reading SIDFlag2Hardware and matching
                ' Hardware.SIDFlag2Hardware.
                Case TipoNodoAlberoStruttura.Flag2Hardware350
                    ' Flag 2 level, built like Flag 1 but with SIDFlag2Hardware and its own
                    ' heading resource.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDFlag2Apparato350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDFlag2Apparato350 = CType(NodoSelezionato.Tag.SIDFlag2Hardware, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ' Hardware.SIDFlag2Hardware is compared with the Guid from the Tag. A row with
                    ' NULL in this column never matches, because NULL compared with "=" is not
                    ' true.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDFlag2Hardware = '" & Qs_IDFlag2Apparato350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDFlag2Hardware = '" & Qs_IDFlag2Apparato350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_Flag2 & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Same shape as Flag1, reading SIDFlag3Hardware and matching
                ' Hardware.SIDFlag3Hardware.
                Case TipoNodoAlberoStruttura.Flag3Hardware350
                    ' Flag 3 level, built like Flag 1 but with SIDFlag3Hardware.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDFlag3Apparato350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDFlag3Apparato350 = CType(NodoSelezionato.Tag.SIDFlag3Hardware, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ' As in the other flag cases, the organization condition comes first. The flag
                    ' is the only other Hardware column tested before RAM.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDFlag3Hardware = '" & Qs_IDFlag3Apparato350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDFlag3Hardware = '" & Qs_IDFlag3Apparato350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_Flag3 & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' First cost-centre level. It matches Hardware.SIDCentroCosto directly, with no
                ' join.
                Case TipoNodoAlberoStruttura.CentroCosto350
                    ' First cost-centre level. There are two Guids, the organization and the cost
                    ' centre.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDCentroCosto350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDCentroCosto350 = CType(NodoSelezionato.Tag.SIDCentroCosto, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ' Only SIDCentroCosto is tested. Hardware is listed whatever its
                    ' SIDCentroSubCosto and SIDCentroSubSubCosto columns hold, as long as this
                    ' column matches.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDCentroCosto = '" & Qs_IDCentroCosto350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDCentroCosto = '" & Qs_IDCentroCosto350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_centro_di_costo_di_primo_livello & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Second level. It matches SIDCentroSubCosto together with its parent
                ' SIDCentroCosto, and both must be in the Tag.
                Case TipoNodoAlberoStruttura.CentroSubCosto350
                    ' Second cost-centre level, with three Guids.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDCentroCosto350 As Guid
                    Dim Qs_IDCentroSubCosto350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDCentroCosto350 = CType(NodoSelezionato.Tag.SIDCentroCosto, Guid)
                    Qs_IDCentroSubCosto350 = CType(NodoSelezionato.Tag.SIDCentroSubCosto, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDCentroCosto = '" & Qs_IDCentroCosto350.ToString & "'"
                    ' Both the parent and the second-level Guid are tested on Hardware. A row
                    ' whose SIDCentroCosto differs from the Tag's value is excluded even when its
                    ' SIDCentroSubCosto matches.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDCentroSubCosto = '" & Qs_IDCentroSubCosto350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDCentroCosto = '" & Qs_IDCentroCosto350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDCentroSubCosto = '" & Qs_IDCentroSubCosto350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_centro_di_costo_di_secondo_livello & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Third level. It matches SIDCentroSubSubCosto together with both parent levels
                ' read from the Tag.
                Case TipoNodoAlberoStruttura.CentroSubSubCosto350
                    ' Third cost-centre level, with four Guids, the deepest of the cost-centre
                    ' cases.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDCentroCosto350 As Guid
                    Dim Qs_IDCentroSubCosto350 As Guid
                    Dim Qs_IDCentroSubSubCosto350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDCentroCosto350 = CType(NodoSelezionato.Tag.SIDCentroCosto, Guid)
                    Qs_IDCentroSubCosto350 = CType(NodoSelezionato.Tag.SIDCentroSubCosto, Guid)
                    Qs_IDCentroSubSubCosto350 = CType(NodoSelezionato.Tag.SIDCentroSubSubCosto, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDCentroCosto = '" & Qs_IDCentroCosto350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDCentroSubCosto = '" & Qs_IDCentroSubCosto350.ToString & "'"
                    ' With the answer Yes, the where fragment is the organization condition, then
                    ' the three cost-centre conditions, then "Hardware.RAM <> 0", with nothing
                    ' after it.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDCentroSubSubCosto = '" & Qs_IDCentroSubSubCosto350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDCentroCosto = '" & Qs_IDCentroCosto350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDCentroSubCosto = '" & Qs_IDCentroSubCosto350.ToString & "'"
                    ' The second set carries the same four conditions as the first, again without
                    ' the RAM condition.
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDCentroSubSubCosto = '" & Qs_IDCentroSubSubCosto350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_centro_di_costo_di_terzo_livello & " " & NodoSelezionato.Text
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
                ' Supplier level. It matches Hardware.SIDFornitore with the same retired-items
                ' handling as the other Hardware-column cases.
                Case TipoNodoAlberoStruttura.Fornitore350
                    ' Supplier level. There are two Guids, the organization and the supplier read
                    ' from SIDFornitore.
                    Dim Qs_IDOrganizzazione350 As Guid
                    Dim Qs_IDFornitore350 As Guid

                    Qs_IDOrganizzazione350 = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                    Qs_IDFornitore350 = CType(NodoSelezionato.Tag.SIDFornitore, Guid)
                    ApplicaFiltroTemporale = False
                    TipoQSHS = CType(0, TipoQueryHardwareSoftwareServizi)
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ArgomentoInnerJoin = "   and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        ApplicaFiltroTemporaleQuerySelect350 = False
                    Else
                        ArgomentoInnerJoin = ""
                        ApplicaFiltroTemporaleQuerySelect350 = True
                    End If
                    ArgomentoFrom350 = " from Hardware"
                    ArgomentoInnerJoin350 = ""
                    ArgomentoWhere350 = " where Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    ' The supplier is a single Hardware column, so the first query still needs no
                    ' join.
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.SIDFornitore = '" & Qs_IDFornitore350.ToString & "'"
                    ArgomentoWhere350 = ArgomentoWhere350 & "  and Hardware.RAM <> 0"
                    ArgomentoWhere350 = ArgomentoWhere350 & ArgomentoInnerJoin
                    FromQuerySelect350 = " from Hardware"
                    InnerJoinQuerySelect350 = " inner join Organizzazioni"
                    InnerJoinQuerySelect350 = InnerJoinQuerySelect350 & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    WhereQuerySelect350 = " and Hardware.SIDOrganizzazione = '" & Qs_IDOrganizzazione350.ToString & "'"
                    WhereQuerySelect350 = WhereQuerySelect350 & " and Hardware.SIDFornitore = '" & Qs_IDFornitore350.ToString & "'"
                    ' With the answer No, the second set also ends with the retired-item text, so
                    ' both queries exclude the same retired hardware.
                    WhereQuerySelect350 = WhereQuerySelect350 & ArgomentoInnerJoin
                    TestoIntestazione = My.Resources.Elenco_sistemi_hardware_per_fornitore & " " & NodoSelezionato.Text
                    ' This is the final RaiseEvent. After it, control leaves the Select Case and
                    ' the If, and the method returns without further prompts.
                    RaiseEvent RichiestaQueryElencoHardwareSistemi350(TipoQSHS, NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                    Qs_IDOrganizzazione350, _
                                    ApplicaFiltroTemporale, _
                                    ArgomentoFrom350, _
                                    ArgomentoInnerJoin350, _
                                    ArgomentoWhere350, _
                                    TestoIntestazione, _
                                    ApplicaFiltroTemporaleQuerySelect350, _
                                    FromQuerySelect350, _
                                    InnerJoinQuerySelect350, _
                                    WhereQuerySelect350)
            End Select
        End If

    End Sub

End Class

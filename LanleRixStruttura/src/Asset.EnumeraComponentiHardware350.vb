' Turns the node selected in the Albero tree into SQL text fragments that list installed hardware
' components, and hands them on by raising RichiestaQueryElencoHardwareComponenti350. The node's
' late-bound Tag supplies the node type, the server, the database and the key ids of the node's
' level. A Select Case on the node type then picks the starting table, the chain of joins and the
' key columns to match. Before anything is built, a branch may ask the user for description text
' through FormCercaElementi, or ask through a yes/no box whether decommissioned equipment is
' included. Each handled branch then fills three listing fragments, three hardware fragments and a
' caption, writes every id into the text as a quoted Guid string, and raises the event once before
' it returns.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region "   **************   GESTIONE DEGLI OGGETTI HARDWARE 350   **************"


    ''' <summary>
    ''' Builds the query fragments for the node selected in Albero and hands them on through
    ''' RichiestaQueryElencoHardwareComponenti350; nothing is executed here. With
    ''' SwCercaStringaAggiuntiva set, FormCercaElementi collects a description filter and may
    ''' cancel the request. Without it there is no description filter, and only the
    ''' organisation, service and classification branches ask about decommissioned items. At
    ''' most one event is raised per call, and none for node types outside the handled cases.
    ''' </summary>
    Private Sub EnumeraComponentiHardware350(ByVal SwCercaStringaAggiuntiva As Boolean)

        ' Both names are read from the selected node's Tag and go out unchanged as the second and
        ' third event arguments. This method never opens a connection with them, so a wrong server
        ' or database name is not noticed here. It only surfaces when a handler of the event uses
        ' the name.
        Dim NomeServer As String
        Dim NomeDataBase As String
        ' Sent as the first event argument. Only the service-group, enterprise-service and
        ' object-group branches assign a named member of the enumeration. Every other handled
        ' branch assigns Nothing just before it raises the event.
        Dim TipoQuery As TipoQueryHardwareSoftwareServizi
        ' The Nothing initialiser never decides the branch, because the value is overwritten from
        ' the Tag before the Select Case reads it.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing

        ' The TreeNode made by New here is replaced by Albero.SelectedNode before any use. Only
        ' the selected node's Tag and Text are read after that.
        Dim Nodo As New TreeNode

        ' Seventh event argument. Only the service-group and enterprise-service branches set it
        ' True. The object-group branch builds the same nested select but still sends False.
        Dim Mediana As Boolean = False
        ' Has no initial value. It is assigned only in the branches that can show the yes/no
        ' question, and each of them assigns it before appending it, so no path reads it unset. It
        ' holds either an empty string or a clause that excludes a single workstation id.
        Dim SpazioAggiuntivo As String
        ' In the location, single-system and classification branches, the three listing fragments
        ' split one statement: QueryInterna holds the from clause, QueryMediana the joins and
        ' QueryEsterna the where clause. In the three service branches the whole statement goes
        ' into QueryInterna, and the other two are set to empty strings.
        Dim QueryInterna As String = ""
        Dim QueryMediana As String = ""
        Dim QueryEsterna As String = ""
        ' This second set of fragments goes out as the last three event arguments. It starts from
        ' Hardware, or from the link table in the service branches, and in every branch its join
        ' text includes Organizzazioni.
        Dim QueryHardwareFrom As String = ""
        Dim QueryHardwareJoin As String = ""
        Dim QueryHardwareWhere As String = ""
        ' In every branch that raises the event, the caption is a branch-specific resource string,
        ' one space, then Nodo.Text. It is built only after the fragments, so a cancelled request
        ' never computes it.
        Dim TitoloCaption As String = ""
        ' Thirteenth event argument. Every branch reassigns it just before raising the event, so
        ' this initial value is never what is sent.
        Dim ForzaReload As Boolean = False

        ' SIDs that the current branch does not fill keep Guid.Empty, and no branch writes an
        ' unfilled one into the query text.
        Dim SIDOrganizzazione As Guid
        ' Read only by the supplier branch. There it is matched against Fornitori in the listing
        ' and against Hardware's own supplier column in the hardware fragment.
        Dim SIDFornitore As Guid

        ' Read by the building, floor, room and workstation branches. Each of them writes it into
        ' both where texts and, except for the workstation branch, into the join on Postazioni.
        Dim SIDBuilding As Guid
        ' Read by every location branch from area down to workstation, because the key of each of
        ' those levels contains the area.
        Dim SIDArea As Guid
        ' Read by the site, building, floor, room and workstation branches.
        Dim SIDSito As Guid
        ' Read by two branches that use it differently. The workstation branch writes it into its
        ' where texts. The single-system branch only compares it with GUID_POSTAZIONE_SCARICO_250
        ' to set Scarico and never puts it into the query text.
        Dim SIDPostazione As Guid
        ' Read by the floor, room and workstation branches.
        Dim SIDPiano As Guid
        ' Read by the room and workstation branches.
        Dim SIDRoom As Guid
        ' The three cost-centre levels nest. Level one reads only this id, level two adds
        ' SIDCentroSubCosto and level three adds SIDCentroSubSubCosto. Each level matches every id
        ' it reads, in the listing and in the hardware fragment alike.
        Dim SIDCentroCosto As Guid
        Dim SIDCentroSubCosto As Guid
        Dim SIDCentroSubSubCosto As Guid
        ' Read only by the single-system branch. That branch also sends it as the sixth event
        ' argument, where all other branches send GUID_NULLO.
        Dim SIDHardware As Guid
        ' Each flag id is read only by the flag branch with the same number, and each flag branch
        ' reads exactly one flag id.
        Dim SIDFlag1Hardware As Guid
        Dim SIDFlag2Hardware As Guid
        Dim SIDFlag3Hardware As Guid
        ' The service ids nest like the cost centres: service group, then enterprise service, then
        ' object group. Each service branch matches every id from the organisation down to its own
        ' level.
        Dim SIDGruppoDiServizi As Guid
        Dim SIDServizioEnterprise As Guid
        Dim SIDGruppoDiOggetti As Guid
        ' Type, maker and model nest as well. Besides the organisation, the type branch reads one
        ' of these ids, the maker branch two and the model branch all three.
        Dim SIDTipoHardware As Guid
        Dim SIDProduttoreHardware As Guid
        Dim SIDModelloHardware As Guid

        ' Starts False. A location branch that shows no dialog raises the event with this
        ' value unchanged.
        Dim Scarico As Boolean = False
        ' No other call receives this variable besides ShowDialogConDati. On the yes/no path, and
        ' in a location or single-system branch called without the search flag, it keeps its empty
        ' start value and no description clause is built.
        Dim StringaRicerca As String = ""
        ' Only the search dialog can turn this False. The yes/no prompt path leaves it True,
        ' so an answer to the prompt never cancels the request.
        Dim SwContinua As Boolean = True

        ' Processes pending window messages before the selection is read, so clicks and
        ' repaints already queued on the tree are handled first. Event handlers can run again
        ' from inside this call, and the selected node can change before it is read.
        System.Windows.Forms.Application.DoEvents()

        ' A node must be selected. Its Tag is read on the next line without a check, so an
        ' empty selection ends in an exception rather than an empty list.
        Nodo = Albero.SelectedNode
        ' Tag is typed Object and read late bound, so every member used below is resolved at
        ' run time. A Tag lacking one of the SID members its branch reads fails only when that
        ' branch runs.
        TipoNodo = Nodo.Tag.TipoNodo

        ' Server and database come from the node itself, so each node is queried against the
        ' source recorded in its own Tag.
        NomeServer = Nodo.Tag.NomeServer
        NomeDataBase = Nodo.Tag.NomeDataBase

        ' Every Case, the last included, ends with Exit Sub, and no code follows End Select, so at
        ' most one branch runs per call. The branches share no helper: the join, filter and
        ' description texts are written out in full in each one. A change to a shared piece, such
        ' as the LIKE clause, has to be made in every branch to keep them alike.
        Select Case TipoNodo

            ' Organisation node. This is the widest listing: it is limited by the organisation
            ' alone and then, on request, by description text and by decommission state.
            Case TipoNodoAlberoStruttura.Organizzazione_NET350
                ' Every handled branch reads SIDOrganizzazione first and sends it as the fifth
                ' event argument, so no listing spans two organisations. Guid.ToString gives the
                ' 36-character hyphenated form, and that is the text each quoted id in the
                ' fragments holds.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione

                ' The caller picks how the user is asked. With the flag set, the search dialog
                ' supplies both the text and the decommission choice. Without it, only the yes/no
                ' question is asked and StringaRicerca stays empty.
                If SwCercaStringaAggiuntiva = True Then

                    Dim FrmCerca As New FormCercaElementi
                    ' This branch hands True to the dialog, while the location branches hand
                    ' False. Whatever Scarico holds after the call decides whether the
                    ' exclusion clause is built below.
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    ' No keeps decommissioned equipment out and Yes lets it in. The box offers
                    ' only these two answers, so this path always goes on to build the query.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ' Answer No. Scarico becomes False, so the exclusion clause is built and
                        ' lands in both QueryEsterna and QueryHardwareWhere. Under SQL's
                        ' three-valued logic, a system whose SIDPostazione is NULL also fails the
                        ' <> test, so it is left out together with decommissioned systems.
                        Scarico = False
                    Else
                        ' Answer Yes. Scarico becomes True, SpazioAggiuntivo is empty, and neither
                        ' where text carries any condition on the workstation.
                        Scarico = True
                    End If
                End If

                ' A cancelled search dialog ends the call here. No fragment is built and no
                ' event is raised.
                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    ' Decommissioned equipment is recognised only by being placed at the
                    ' workstation GUID_POSTAZIONE_SCARICO_250, so leaving it out means
                    ' excluding that workstation id. The fragment begins with " and", so it
                    ' can only follow a where clause that already holds a condition.
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    ' Appending this empty text later leaves both where texts exactly as they
                    ' were.
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                ' Nothing converts to the zero value of the enumeration, so this sends the
                ' default query type rather than an absent one.
                TipoQuery = Nothing
                ' The listing starts from the component table and joins Hardware back, since
                ' no location table stands above the organisation. The other branches start
                ' from the node's own table and join down to the components.
                QueryInterna = " from HardwareComponentiHardware"
                ' The join pairs rows on organisation and system id together. A component
                ' therefore meets only the Hardware row of its own organisation, even when the
                ' same system id appears in another organisation.
                QueryMediana = " inner join Hardware"
                ' The exclusion later added to QueryEsterna names Hardware.SIDPostazione. That
                ' column is in scope only because this join brings Hardware into the statement, so
                ' the exclusion depends on the join staying here.
                QueryMediana = QueryMediana & "   on (HardwareComponentiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and HardwareComponentiHardware.SIDHardware = Hardware.SIDHardware)"
                ' Only the organisation key limits rows here. Every component of every system
                ' in the organisation qualifies before the optional filters are added.
                QueryEsterna = " where HardwareComponentiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' Text made only of blanks adds no clause, the same as an empty search.
                If Trim(StringaRicerca) <> "" Then
                    ' The search text is trimmed, upper-cased and has each single quote
                    ' doubled before it goes into the LIKE pattern. The column is also trimmed
                    ' and upper-cased in the query, so matching ignores case and surrounding
                    ' blanks. Example: disk 'a' typed with blanks around it becomes the
                    ' pattern '%DISK ''A''%' and matches any description containing DISK 'A'.
                    ' Percent signs and underscores typed by the user are left as they are and
                    ' act as LIKE wildcards.
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                ' The exclusion is appended after the description clause. Both begin with "
                ' and", so their order within the where clause does not change the result.
                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                ' The hardware fragments start from Hardware itself and need only Organizzazioni,
                ' because the organisation is the only key this node supplies.
                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' QueryHardwareWhere also begins with " and", so it extends a where clause
                ' supplied elsewhere rather than starting one. In this branch it carries the
                ' same decommission exclusion as QueryEsterna.
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Trace: with No answered, this text reads " and Hardware.SIDOrganizzazione = "
                ' plus the quoted organisation id, followed by " and Hardware.SIDPostazione <> "
                ' plus the quoted decommission workstation id. With Yes answered, it stops after
                ' the organisation test.
                QueryHardwareWhere = QueryHardwareWhere & SpazioAggiuntivo

                ' The caption is the localized resource text, one space, then the node's
                ' visible text.
                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_organizzazione & " " & Nodo.Text

                ForzaReload = False

                ' The arguments must keep the order of the event declaration. Scarico goes out
                ' as the user left it, alongside the query text that already reflects it.
                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                ' No code follows End Select, so this Exit Sub ends the call just as leaving the
                ' Select would. Every other branch repeats it.
                Exit Sub

            ' The location branches, area through workstation, reach components through
            ' Postazioni. The node's table is joined to Postazioni on all of its key columns,
            ' then to Hardware on the workstation, then to the components. Only systems
            ' assigned to a workstation under the node are found, and every join is an inner
            ' join, so a workstation without systems adds no rows.
            Case TipoNodoAlberoStruttura.Area_NET350
                ' Area node. Its key is organisation plus area id, and both are read from the Tag.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDArea = Nodo.Tag.SIDArea

                ' Location branches never show the yes/no question. Without the search flag they
                ' go straight to the fragments with Scarico False and an empty search text.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    ' Location branches hand False to the dialog and show no yes/no prompt;
                    ' without the dialog, Scarico simply stays False. These branches build no
                    ' SpazioAggiuntivo, so Scarico is only passed on with the event and does
                    ' not change the query text built here.
                    Scarico = False
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                End If

                If SwContinua = False Then Exit Sub

                Mediana = False
                TipoQuery = Nothing
                ' Starting from Aree means the area row itself must exist. Workstations that point
                ' to an area id absent from Aree yield no rows, because every join is inner.
                QueryInterna = " from Aree"
                ' Postazioni is matched on organisation and area only. Every workstation in the
                ' area therefore qualifies, whatever its site, building, floor or room.
                QueryMediana = " inner join Postazioni"
                QueryMediana = QueryMediana & "   on (Aree.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Aree.SIDArea = Postazioni.SIDArea)"
                ' Hardware is reached through organisation plus workstation id. A system counts
                ' for the area only through the workstation it is placed at, and no area column of
                ' Hardware is read.
                QueryMediana = QueryMediana & " inner join Hardware"
                QueryMediana = QueryMediana & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                ' Each system contributes one row per component row, and a system with no rows in
                ' HardwareComponentiHardware contributes none.
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' An area is identified by organisation plus area id, so both are matched, and
                ' the Tag must carry both.
                QueryEsterna = " where Aree.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Trace: for organisation <org> and area <area> the clause is " where
                ' Aree.SIDOrganizzazione = '<org>'   and Aree.SIDArea = '<area>'". The three
                ' blanks inside the literal are carried into the text unchanged.
                QueryEsterna = QueryEsterna & "   and Aree.SIDArea = '" & SIDArea.ToString & "'"

                ' Example: the search text "  nvme " is trimmed and upper-cased to NVME. It adds a
                ' clause that matches any description containing NVME once the column is trimmed
                ' and upper-cased. A component whose description is NULL never satisfies LIKE, so
                ' once a search text is given, such components drop out.
                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                ' For a location, the hardware fragments start from Hardware rather than from
                ' Aree, and they reach the location keys only through Postazioni.
                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Postazioni is joined here because the area, site, building, floor and room keys
                ' are read from the workstation row, not from Hardware.
                QueryHardwareJoin = QueryHardwareJoin & " inner join Postazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The hardware fragment filters on the workstation's location columns rather
                ' than on the Aree table.
                QueryHardwareWhere = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"

                ' Example: for a node whose Text is North wing, the caption is the area resource
                ' string, one space, then North wing. An empty node text leaves a trailing space.
                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_area & " " & Nodo.Text

                ForzaReload = False

                ' ConnectionTimeOut_internal is not taken from the Tag, so unlike server and
                ' database it is the same whichever node is selected. If no handler is attached,
                ' RaiseEvent does nothing and the call ends with no visible effect.
                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' A site sits under an area. The join to Postazioni and the where clause both use
            ' the full chain of organisation, area and site, so a site id under another area
            ' does not match.
            Case TipoNodoAlberoStruttura.Sito_NET350
                ' Site node. Three ids are read, and all three are written into the join on
                ' Postazioni, into QueryEsterna and into the hardware fragment.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDArea = Nodo.Tag.SIDArea
                SIDSito = Nodo.Tag.SIDSito

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = False
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                End If

                If SwContinua = False Then Exit Sub

                Mediana = False
                TipoQuery = Nothing
                ' Starting from Siti, the site row must exist under the given organisation and
                ' area before any workstation can be reached.
                QueryInterna = " from Siti"
                QueryMediana = " inner join Postazioni"
                QueryMediana = QueryMediana & "   on (Siti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Siti.SIDArea = Postazioni.SIDArea"
                QueryMediana = QueryMediana & "   and Siti.SIDSito = Postazioni.SIDSito)"
                ' From here on, the joins to Hardware and to the component table are the same text
                ' as in the area branch. Only the location table and its key columns differ.
                QueryMediana = QueryMediana & " inner join Hardware"
                QueryMediana = QueryMediana & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: three quoted equality tests on Siti columns, organisation, then area,
                ' then site, joined by and. The order matches the order in which the ids are read
                ' from the Tag.
                QueryEsterna = " where Siti.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Siti.SIDArea = '" & SIDArea.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Siti.SIDSito = '" & SIDSito.ToString & "'"

                ' A search text of only blanks, such as three spaces, trims to empty and adds
                ' nothing, so the listing covers every component at the site.
                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & " inner join Postazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The hardware fragment repeats the three site keys against Postazioni. It mirrors
                ' QueryEsterna, but on the workstation row instead of Siti.
                QueryHardwareWhere = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_sito & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' Building adds SIDBuilding to the chain: organisation, area, site, building. Each
            ' deeper level repeats all the keys above it, both in the join to Postazioni and
            ' in the where clause, and the Tag has to supply every one of them.
            Case TipoNodoAlberoStruttura.Building_NET350
                ' Building node. Four ids are read, and every one of them reaches the join
                ' condition and both where texts.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDArea = Nodo.Tag.SIDArea
                SIDSito = Nodo.Tag.SIDSito
                SIDBuilding = Nodo.Tag.SIDBuilding

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = False
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                End If

                If SwContinua = False Then Exit Sub

                Mediana = False
                TipoQuery = Nothing
                ' Starting from Buildings, the building row must exist with this full key chain.
                ' If it does not, the inner joins return no rows at all.
                QueryInterna = " from Buildings"
                ' Postazioni is matched on four columns, so a workstation in the building is found
                ' whatever its floor and room columns hold.
                QueryMediana = " inner join Postazioni"
                QueryMediana = QueryMediana & "   on (Buildings.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Buildings.SIDArea = Postazioni.SIDArea"
                QueryMediana = QueryMediana & "   and Buildings.SIDSito = Postazioni.SIDSito"
                QueryMediana = QueryMediana & "   and Buildings.SIDBuilding = Postazioni.SIDBuilding)"
                QueryMediana = QueryMediana & " inner join Hardware"
                QueryMediana = QueryMediana & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: four conditions, one per key, each comparing a Buildings column with the
                ' quoted id read from the Tag.
                QueryEsterna = " where Buildings.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Buildings.SIDArea = '" & SIDArea.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'"

                ' Example: the search "psu" gives the pattern '%PSU%'. A description " Psu 650W "
                ' matches, because the column is trimmed and upper-cased before the comparison.
                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & " inner join Postazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The same four keys, tested on the workstation row instead of on Buildings.
                QueryHardwareWhere = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_building & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' Floor extends the chain with SIDPiano, five key columns in all, matched the same
            ' way in the join, the where clause and the hardware fragment.
            Case TipoNodoAlberoStruttura.Piano_NET350
                ' Floor node. Five ids are read from the Tag, organisation through floor.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDArea = Nodo.Tag.SIDArea
                SIDSito = Nodo.Tag.SIDSito
                SIDBuilding = Nodo.Tag.SIDBuilding
                SIDPiano = Nodo.Tag.SIDPiano

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = False
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                End If

                If SwContinua = False Then Exit Sub

                Mediana = False
                TipoQuery = Nothing
                ' Starting from Piani, the floor row must exist with all five keys.
                QueryInterna = " from Piani"
                QueryMediana = " inner join Postazioni"
                QueryMediana = QueryMediana & "   on (Piani.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Piani.SIDArea = Postazioni.SIDArea"
                QueryMediana = QueryMediana & "   and Piani.SIDSito = Postazioni.SIDSito"
                QueryMediana = QueryMediana & "   and Piani.SIDBuilding = Postazioni.SIDBuilding"
                ' Once the floor is matched, workstations are found whatever room they are in,
                ' because SIDRoom is not part of this join.
                QueryMediana = QueryMediana & "   and Piani.SIDPiano = Postazioni.SIDPiano)"
                QueryMediana = QueryMediana & " inner join Hardware"
                QueryMediana = QueryMediana & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: five equality tests on Piani columns, in the same order as the ids are
                ' read.
                QueryEsterna = " where Piani.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Piani.SIDArea = '" & SIDArea.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Piani.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'"

                ' Example: the search a_b becomes '%A_B%'. The underscore matches any single
                ' character, so a description containing AXB matches as well.
                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & " inner join Postazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The hardware fragment tests the same five keys on Postazioni.
                QueryHardwareWhere = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_piano & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' Room matches six key columns, from organisation down to SIDRoom, in the join,
            ' the where clause and the hardware fragment.
            Case TipoNodoAlberoStruttura.Room_NET350
                ' Room node. Six ids are read, so the Tag must carry the whole chain down to
                ' SIDRoom.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDArea = Nodo.Tag.SIDArea
                SIDSito = Nodo.Tag.SIDSito
                SIDBuilding = Nodo.Tag.SIDBuilding
                SIDPiano = Nodo.Tag.SIDPiano
                SIDRoom = Nodo.Tag.SIDRoom

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = False
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                End If

                If SwContinua = False Then Exit Sub

                Mediana = False
                TipoQuery = Nothing
                ' Starting from Rooms, the room row must exist with all six keys.
                QueryInterna = " from Rooms"
                QueryMediana = " inner join Postazioni"
                QueryMediana = QueryMediana & "   on (Rooms.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Rooms.SIDArea = Postazioni.SIDArea"
                QueryMediana = QueryMediana & "   and Rooms.SIDSito = Postazioni.SIDSito"
                QueryMediana = QueryMediana & "   and Rooms.SIDBuilding = Postazioni.SIDBuilding"
                QueryMediana = QueryMediana & "   and Rooms.SIDPiano = Postazioni.SIDPiano"
                ' With the room matched on every key, the only workstations left are those placed
                ' in that room.
                QueryMediana = QueryMediana & "   and Rooms.SIDRoom = Postazioni.SIDRoom)"
                QueryMediana = QueryMediana & " inner join Hardware"
                QueryMediana = QueryMediana & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: six equality tests, organisation through room, each on a Rooms column.
                QueryEsterna = " where Rooms.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Rooms.SIDArea = '" & SIDArea.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Rooms.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Rooms.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'"

                ' Example: a search text made of a single % becomes the pattern '%%%'. That
                ' pattern matches every description that is not NULL, so it removes only
                ' components with no description.
                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & " inner join Postazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The same six keys, tested on Postazioni in the hardware fragment.
                QueryHardwareWhere = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_room & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' For a workstation the query starts at Postazioni itself, so no location table is
            ' joined. All seven key columns, the workstation id included, are matched in the
            ' where clause.
            Case TipoNodoAlberoStruttura.Postazione_NET350
                ' Workstation node. Seven ids are read. The where texts test every ancestor key as
                ' well as the workstation id.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDArea = Nodo.Tag.SIDArea
                SIDSito = Nodo.Tag.SIDSito
                SIDBuilding = Nodo.Tag.SIDBuilding
                SIDPiano = Nodo.Tag.SIDPiano
                SIDRoom = Nodo.Tag.SIDRoom
                SIDPostazione = Nodo.Tag.SIDPostazione

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = False
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                End If

                If SwContinua = False Then Exit Sub

                Mediana = False
                TipoQuery = Nothing
                ' Starting from Postazioni, no location table is needed, because the workstation
                ' row itself supplies every key.
                QueryInterna = " from Postazioni"
                ' Hardware joins on organisation plus workstation, so every system placed at this
                ' workstation is listed.
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' All seven keys must agree with the workstation row. If any ancestor id in the
                ' Tag differs from the row's own value, the listing comes back empty.
                QueryEsterna = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

                ' Example: the search "usb hub" keeps its inner space and gives '%USB HUB%'. A
                ' description with two spaces between the words does not match, because trimming
                ' touches only the ends.
                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & " inner join Postazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The hardware fragment repeats all seven keys on the joined Postazioni row.
                QueryHardwareWhere = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_postazione & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' A single system: Scarico is taken from the system's own workstation instead of
            ' from the user, and no description-independent exclusion clause is built.
            Case TipoNodoAlberoStruttura.Hardware_NET350
                ' Single-system node. Organisation, workstation and system ids are read. No
                ' location or classification key is needed, because the system id picks the row.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDPostazione = Nodo.Tag.SIDPostazione
                SIDHardware = Nodo.Tag.SIDHardware

                ' Without the search flag no question is shown at all. The decommission state
                ' comes from the system's own workstation rather than from the user.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = False
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                End If

                If SwContinua = False Then Exit Sub

                Mediana = False
                TipoQuery = Nothing

                ' This overrides whatever the dialog left in Scarico. The flag is True exactly
                ' when this system sits at the decommission workstation, so a decommissioned
                ' system still lists its own components. Both ids are compared as strings,
                ' which are equal only when the Guids are equal.
                If SIDPostazione.ToString = GUID_POSTAZIONE_SCARICO_250.ToString Then
                    Scarico = True
                Else
                    Scarico = False
                End If

                ' Starts from Hardware and joins its components. Organisation and system id
                ' together pick out exactly one system, and no decommission clause is added,
                ' so its components are listed whatever its state.
                QueryInterna = " from Hardware"
                QueryMediana = " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: " where Hardware.SIDOrganizzazione = '<org>'   and Hardware.SIDHardware =
                ' '<sys>'" selects one Hardware row, and the join then yields one row for each of
                ' that system's components.
                QueryEsterna = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

                ' With a search text, only those of this system's components whose description
                ' contains the text remain. Example: the search "ram" on a system with no such
                ' description gives an empty list, even though the system exists.
                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                ' Like the listing, the hardware fragment targets one system by organisation and
                ' system id, with no join to Postazioni.
                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_sistema & " " & Nodo.Text

                ' Only the single-system branch sets ForzaReload to True; every other branch
                ' sends False.
                ForzaReload = True

                ' The sixth argument carries SIDHardware only in this branch; every other
                ' branch sends GUID_NULLO because its listing spans many systems.
                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                SIDHardware, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' The service branches read from the table that links service groups, enterprise
            ' services and object groups to hardware. A system linked more than once under the
            ' node yields its components once per link, since nothing in the query groups rows
            ' or removes duplicates.
            Case TipoNodoAlberoStruttura.GruppoDiServizi_NET350
                ' Service-group node. Only organisation and group ids are read, so a link row for
                ' any enterprise service or object group under the group qualifies.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDGruppoDiServizi = Nodo.Tag.SIDGruppoDiServizi

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                ' The exclusion rule is the same as in the other branches, but its text is later
                ' placed inside the innermost select, where Hardware is in scope.
                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                ' TipoQuery is NonImportaSoftwareInvio in all three service branches, and
                ' Mediana is True for service group and enterprise service. Every location and
                ' classification branch sends Mediana False and Nothing as the query type.
                Mediana = True
                ' QueryStandard is the only named query type this method ever sends.
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' Only DriverClass, DescrizioneComponenteHardware, AggiornamentoAutomatico and
                ' SIDHardware are visible outside the nested selects. A column wanted
                ' downstream has to be added to the inner select list and to this outer one.
                QueryInterna = "  from (select DriverClass, DescrizioneComponenteHardware, AggiornamentoAutomatico, SIDHardware"
                ' The innermost select starts from the link table, so only hardware that has at
                ' least one link row under this node is reached.
                QueryInterna = QueryInterna & "    from (select HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryInterna = QueryInterna & "            HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                ' Hardware.SIDHardware carries no alias but keeps its column name SIDHardware in
                ' the derived table. That is how the middle select list can name it.
                QueryInterna = QueryInterna & "            HardwareComponentiHardware.AggiornamentoAutomatico as AggiornamentoAutomatico, Hardware.SIDHardware"
                QueryInterna = QueryInterna & "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryInterna = QueryInterna & "            inner join Hardware"
                QueryInterna = QueryInterna & "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryInterna = QueryInterna & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryInterna = QueryInterna & "            inner join HardwareComponentiHardware"
                QueryInterna = QueryInterna & "              on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryInterna = QueryInterna & "              and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The key filters sit inside the innermost select, where the link table,
                ' Hardware and the component table are all in scope.
                QueryInterna = QueryInterna & "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryInterna = QueryInterna & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    ' Example: with the search "nic" and Scarico False, the innermost where ends
                    ' with the LIKE '%NIC%' test, then the workstation exclusion, then the closing
                    ' bracket.
                    QueryInterna = QueryInterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                ' The closing bracket written here ends the innermost select. The description
                ' filter and the decommission filter must therefore be appended before it.
                ' Text added after this point would fall outside the select where the link
                ' table, Hardware and HardwareComponentiHardware are in scope.
                QueryInterna = QueryInterna & SpazioAggiuntivo & ")"

                ' These two aliases close the two nested derived tables opened at the start of
                ' the fragment. A derived table used in a FROM clause must carry an alias, so
                ' neither alias can be dropped, and the bracket count only balances with both
                ' present.
                QueryInterna = QueryInterna & "          as QueryInterna)"
                ' The outer derived table is aliased QueryMediana and the inner one QueryInterna.
                ' These are SQL aliases inside the query text that happen to share names with the
                ' VB variables.
                QueryInterna = QueryInterna & "    as QueryMediana"

                ' Both are emptied because the whole statement, filters included, already sits
                ' in QueryInterna. Values left over from an earlier assignment would otherwise
                ' travel with the event.
                QueryMediana = ""
                QueryEsterna = ""

                ' The hardware fragment repeats the link-table join and also joins the
                ' component table, so it reaches systems by the same path as the listing.
                QueryHardwareFrom = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                ' The hardware fragment follows the listing's path: link table, Hardware,
                ' component table, then Organizzazioni.
                QueryHardwareJoin = " inner join Hardware"
                QueryHardwareJoin = QueryHardwareJoin & "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                ' Because the component table is joined here, this fragment yields one row per
                ' component rather than one per system. A system without components yields none.
                QueryHardwareJoin = QueryHardwareJoin & " inner join HardwareComponentiHardware"
                QueryHardwareJoin = QueryHardwareJoin & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                QueryHardwareJoin = QueryHardwareJoin & " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Only organisation and group are matched here. The decommission text built above
                ' is not appended to this fragment, so Scarico does not change it.
                QueryHardwareWhere = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_gruppo_di_servizi & " " & Nodo.Text

                ForzaReload = False

                ' The argument pattern is the same as in the location and classification branches,
                ' except that Mediana is True and QueryMediana and QueryEsterna are empty strings.
                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' Enterprise service has the same shape as the service-group branch, with
            ' SIDServizioEnterprise added as a third key in both the listing and the hardware
            ' fragment.
            Case TipoNodoAlberoStruttura.ServizioEnterprise_NET350
                ' Enterprise-service node. Three ids are read but not the object-group id, so link
                ' rows for any object group under the service qualify.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDGruppoDiServizi = Nodo.Tag.SIDGruppoDiServizi
                SIDServizioEnterprise = Nodo.Tag.SIDServizioEnterprise

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = True
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' The nested select has the same shape and column list as in the service-group
                ' branch. Only the conditions in the innermost where differ.
                QueryInterna = "  from (select DriverClass, DescrizioneComponenteHardware, AggiornamentoAutomatico, SIDHardware"
                QueryInterna = QueryInterna & "    from (select HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryInterna = QueryInterna & "            HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryInterna = QueryInterna & "            HardwareComponentiHardware.AggiornamentoAutomatico as AggiornamentoAutomatico, Hardware.SIDHardware"
                QueryInterna = QueryInterna & "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryInterna = QueryInterna & "            inner join Hardware"
                QueryInterna = QueryInterna & "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryInterna = QueryInterna & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryInterna = QueryInterna & "            inner join HardwareComponentiHardware"
                QueryInterna = QueryInterna & "              on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryInterna = QueryInterna & "              and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                QueryInterna = QueryInterna & "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryInterna = QueryInterna & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                ' An enterprise service is matched together with its service group; the same
                ' service id under another group does not match.
                QueryInterna = QueryInterna & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryInterna = QueryInterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryInterna = QueryInterna & SpazioAggiuntivo & ")"

                QueryInterna = QueryInterna & "          as QueryInterna)"
                QueryInterna = QueryInterna & "    as QueryMediana"

                QueryMediana = ""
                QueryEsterna = ""

                QueryHardwareFrom = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryHardwareJoin = " inner join Hardware"
                QueryHardwareJoin = QueryHardwareJoin & "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryHardwareJoin = QueryHardwareJoin & " inner join HardwareComponentiHardware"
                QueryHardwareJoin = QueryHardwareJoin & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                QueryHardwareJoin = QueryHardwareJoin & " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Trace: three equality tests on the link table, organisation, then group, then
                ' service, each against a quoted id from the Tag.
                QueryHardwareWhere = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_servizio_enterprise & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' Object group is the narrowest service node, matched on four keys. The fragments
            ' follow the two branches above, but Mediana is sent as False.
            Case TipoNodoAlberoStruttura.GruppoDiOggetti_NET350
                ' Object-group node. All four service ids are read, so only link rows for this
                ' exact chain of group, service and object group qualify.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDGruppoDiServizi = Nodo.Tag.SIDGruppoDiServizi
                SIDServizioEnterprise = Nodo.Tag.SIDServizioEnterprise
                SIDGruppoDiOggetti = Nodo.Tag.SIDGruppoDiOggetti

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                QueryInterna = "  from (select DriverClass, DescrizioneComponenteHardware, AggiornamentoAutomatico, SIDHardware"
                QueryInterna = QueryInterna & "    from (select HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryInterna = QueryInterna & "            HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryInterna = QueryInterna & "            HardwareComponentiHardware.AggiornamentoAutomatico as AggiornamentoAutomatico, Hardware.SIDHardware"
                QueryInterna = QueryInterna & "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryInterna = QueryInterna & "            inner join Hardware"
                QueryInterna = QueryInterna & "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryInterna = QueryInterna & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryInterna = QueryInterna & "            inner join HardwareComponentiHardware"
                QueryInterna = QueryInterna & "              on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryInterna = QueryInterna & "              and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                QueryInterna = QueryInterna & "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryInterna = QueryInterna & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                QueryInterna = QueryInterna & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                ' The fourth key narrows the link rows to a single object group. Apart from this
                ' condition, the nested select matches the enterprise-service text.
                QueryInterna = QueryInterna & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryInterna = QueryInterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                ' Example: with Yes answered and no search text, the innermost where ends after
                ' the four key tests, and the closing bracket follows at once.
                QueryInterna = QueryInterna & SpazioAggiuntivo & ")"

                QueryInterna = QueryInterna & "          as QueryInterna)"
                QueryInterna = QueryInterna & "    as QueryMediana"

                QueryMediana = ""
                QueryEsterna = ""

                QueryHardwareFrom = " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryHardwareJoin = " inner join Hardware"
                QueryHardwareJoin = QueryHardwareJoin & "   on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryHardwareJoin = QueryHardwareJoin & " inner join HardwareComponentiHardware"
                QueryHardwareJoin = QueryHardwareJoin & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryHardwareJoin = QueryHardwareJoin & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                QueryHardwareJoin = QueryHardwareJoin & " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The hardware fragment tests the same four link-table keys as the listing.
                QueryHardwareWhere = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_gruppo_di_oggetti & " " & Nodo.Text

                ForzaReload = False

                ' Mediana goes out False here. That is the only difference in argument values from
                ' the two service branches above, apart from the texts themselves.
                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' The classification branches (type, maker, model, supplier, cost centres, flags)
            ' start from the classification table. They join Hardware on the organisation plus
            ' the classification keys, then join the components. Because every join is an
            ' inner join, hardware whose column holds no matching value never reaches the
            ' list.
            Case TipoNodoAlberoStruttura.TipoHardware_NET350
                ' Hardware-type node. Organisation and type id are read from the Tag.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDTipoHardware = Nodo.Tag.SIDTipoHardware

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = Nothing
                ' Starting from TipiHardware, the type row must exist in the organisation before
                ' any hardware can be reached.
                QueryInterna = " from TipiHardware"
                ' Hardware is joined on organisation and type id together, so a type id reused in
                ' another organisation does not bring in that organisation's systems.
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (TipiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and TipiHardware.SIDTipoHardware = Hardware.SIDTipoHardware)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: " where TipiHardware.SIDOrganizzazione = '<org>'   and
                ' TipiHardware.SIDTipoHardware = '<type>'", followed by the optional description
                ' test and then the optional exclusion.
                QueryEsterna = " where TipiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and TipiHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                ' Here the decommission exclusion goes into QueryEsterna after the optional
                ' description clause.
                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                ' The hardware fragments filter Hardware's own type column, so they need no join
                ' to TipiHardware.
                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' No decommission text is appended to this fragment. Unlike the organisation
                ' branch, it comes out the same whichever answer the user gives.
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_tipo_hardware & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' A maker is keyed under a hardware type, so organisation, type and maker are
            ' matched together. The same maker id under another type does not match.
            Case TipoNodoAlberoStruttura.ProduttoreHardware_NET350
                ' Maker node. Organisation, type and maker ids are read.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDTipoHardware = Nodo.Tag.SIDTipoHardware
                SIDProduttoreHardware = Nodo.Tag.SIDProduttoreHardware

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = Nothing
                ' Starting from ProduttoriHardware, the maker row must exist under its type.
                QueryInterna = " from ProduttoriHardware"
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (ProduttoriHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and ProduttoriHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                ' Hardware must carry both the type and the maker of this node. A system with this
                ' maker id but another type is not listed.
                QueryMediana = QueryMediana & "   and ProduttoriHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: three equality tests on ProduttoriHardware columns, followed by the
                ' optional description test and exclusion.
                QueryEsterna = " where ProduttoriHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and ProduttoriHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                QueryEsterna = QueryEsterna & "   and ProduttoriHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Three keys, tested directly on Hardware's own columns with no join to
                ' ProduttoriHardware.
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_produttore & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' A model is keyed under type and maker, so four columns are matched in all.
            Case TipoNodoAlberoStruttura.ModelloHardware_NET350
                ' Model node. Four ids are read, organisation through model.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDTipoHardware = Nodo.Tag.SIDTipoHardware
                SIDProduttoreHardware = Nodo.Tag.SIDProduttoreHardware
                SIDModelloHardware = Nodo.Tag.SIDModelloHardware

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = Nothing
                ' Starting from ModelliHardware, the model row must exist under its type and
                ' maker.
                QueryInterna = " from ModelliHardware"
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (ModelliHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and ModelliHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                QueryMediana = QueryMediana & "   and ModelliHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware"
                ' All three classification columns on Hardware must match, not only the model id.
                QueryMediana = QueryMediana & "   and ModelliHardware.SIDModelloHardware = Hardware.SIDModelloHardware)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: four equality tests on ModelliHardware, one per key, in the order the ids
                ' are read.
                QueryEsterna = " where ModelliHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and ModelliHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                QueryEsterna = QueryEsterna & "   and ModelliHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                QueryEsterna = QueryEsterna & "   and ModelliHardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The hardware fragment tests the same four keys on Hardware.
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_modello & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' A supplier is matched on organisation and SIDFornitore alone, with no location
            ' or type involved.
            Case TipoNodoAlberoStruttura.Fornitore_NET350
                ' Supplier node. Only organisation and supplier ids are read.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDFornitore = Nodo.Tag.SIDFornitore

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = Nothing
                ' Starting from Fornitori, the supplier row must exist in the organisation.
                QueryInterna = " from Fornitori"
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (Fornitori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ' Hardware is joined on its supplier column. A system with another supplier value,
                ' or a NULL one, drops out through the inner join.
                QueryMediana = QueryMediana & "   and Fornitori.SIDFornitore = Hardware.SIDFornitore)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Example: with Yes answered and the search "cable", the where clause is the two
                ' key tests followed by the LIKE '%CABLE%' test, and nothing else.
                QueryEsterna = " where Fornitori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and Fornitori.SIDFornitore = '" & SIDFornitore.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The hardware fragment filters Hardware.SIDFornitore directly.
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_fornitore & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' A first-level cost centre is matched on organisation and SIDCentroCosto only.
            ' Hardware qualifies whatever its second- and third-level cost-centre values are.
            Case TipoNodoAlberoStruttura.CentroDiCosto1_NET350
                ' First-level cost-centre node. Organisation and SIDCentroCosto are read.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDCentroCosto = Nodo.Tag.SIDCentroCosto

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = Nothing
                ' Starting from CentriCosto, the first-level cost-centre row must exist in the
                ' organisation.
                QueryInterna = " from CentriCosto"
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (CentriCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and CentriCosto.SIDCentroCosto = Hardware.SIDCentroCosto)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: " where CentriCosto.SIDOrganizzazione = '<org>'   and
                ' CentriCosto.SIDCentroCosto = '<cc>'", then the optional description test and
                ' exclusion.
                QueryEsterna = " where CentriCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and CentriCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Two keys on Hardware, the same two that the listing's join uses.
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_centro_di_costo_di_primo_livello & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' A second-level cost centre is matched on three columns, so third-level values
            ' are not checked.
            Case TipoNodoAlberoStruttura.CentroDiCosto2_NET350
                ' Second-level cost-centre node. Three ids are read from the Tag.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDCentroCosto = Nodo.Tag.SIDCentroCosto
                SIDCentroSubCosto = Nodo.Tag.SIDCentroSubCosto

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = Nothing
                ' Starting from CentriSubCosto, the second-level row must exist under its
                ' first-level centre.
                QueryInterna = " from CentriSubCosto"
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (CentriSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and CentriSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                ' Hardware must hold both the first-level and the second-level id of this node.
                QueryMediana = QueryMediana & "   and CentriSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: three equality tests on CentriSubCosto columns, then the optional tests.
                QueryEsterna = " where CentriSubCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and CentriSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                QueryEsterna = QueryEsterna & "   and CentriSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Three keys on Hardware, matching the listing's join.
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_centro_di_costo_di_secondo_livello & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' A third-level cost centre is matched on all four cost-centre columns, so only
            ' hardware carrying this exact chain qualifies.
            Case TipoNodoAlberoStruttura.CentroDiCosto3_NET350
                ' Third-level cost-centre node. Four ids are read.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDCentroCosto = Nodo.Tag.SIDCentroCosto
                SIDCentroSubCosto = Nodo.Tag.SIDCentroSubCosto
                SIDCentroSubSubCosto = Nodo.Tag.SIDCentroSubSubCosto

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = Nothing
                ' Starting from CentriSubSubCosto, the row must exist with its full chain of
                ' cost-centre ids.
                QueryInterna = " from CentriSubSubCosto"
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (CentriSubSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and CentriSubSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                QueryMediana = QueryMediana & "   and CentriSubSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto"
                QueryMediana = QueryMediana & "   and CentriSubSubCosto.SIDCentroSubSubCosto = Hardware.SIDCentroSubSubCosto)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: four equality tests on CentriSubSubCosto columns.
                QueryEsterna = " where CentriSubSubCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and CentriSubSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                QueryEsterna = QueryEsterna & "   and CentriSubSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                QueryEsterna = QueryEsterna & "   and CentriSubSubCosto.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Four keys on Hardware, one for each id read.
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_centro_di_costo_di_terzo_livello & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' Each flag has its own table and its own Hardware column. A flag node matches
            ' only hardware holding that flag id in the column of the same number.
            Case TipoNodoAlberoStruttura.Flag1Hardware_NET350
                ' Flag-1 node. Organisation and the first flag id are read.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDFlag1Hardware = Nodo.Tag.SIDFlag1Hardware

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = Nothing
                ' Starting from TipiFlag1Hardware, the flag row must exist in the organisation.
                QueryInterna = " from TipiFlag1Hardware"
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (TipiFlag1Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and TipiFlag1Hardware.SIDFlag1Hardware = Hardware.SIDFlag1Hardware)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Trace: two equality tests on TipiFlag1Hardware columns, then the optional
                ' description test and exclusion.
                QueryEsterna = " where TipiFlag1Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and TipiFlag1Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Hardware.SIDFlag1Hardware is tested directly. The second and third flag columns
                ' are not looked at.
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_Flag1 & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' The same rule applies with TipiFlag2Hardware and SIDFlag2Hardware.
            Case TipoNodoAlberoStruttura.Flag2Hardware_NET350
                ' Flag-2 node. Organisation and the second flag id are read.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDFlag2Hardware = Nodo.Tag.SIDFlag2Hardware

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = Nothing
                ' Starting from TipiFlag2Hardware, the flag row must exist in the organisation.
                QueryInterna = " from TipiFlag2Hardware"
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (TipiFlag2Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and TipiFlag2Hardware.SIDFlag2Hardware = Hardware.SIDFlag2Hardware)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                QueryEsterna = " where TipiFlag2Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and TipiFlag2Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Only Hardware.SIDFlag2Hardware is tested among the flag columns.
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_Flag2 & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' The same rule applies with TipiFlag3Hardware and SIDFlag3Hardware.
            Case TipoNodoAlberoStruttura.Flag3Hardware_NET350
                ' Flag-3 node. Organisation and the third flag id are read.
                SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                SIDFlag3Hardware = Nodo.Tag.SIDFlag3Hardware

                If SwCercaStringaAggiuntiva = True Then
                    Dim FrmCerca As New FormCercaElementi
                    Scarico = True
                    SwContinua = FrmCerca.ShowDialogConDati(StringaRicerca, Scarico)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, _
                            MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                        Scarico = False
                    Else
                        Scarico = True
                    End If
                End If

                If SwContinua = False Then Exit Sub

                If Scarico = False Then
                    SpazioAggiuntivo = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    SpazioAggiuntivo = ""
                End If

                Mediana = False
                TipoQuery = Nothing
                ' Starting from TipiFlag3Hardware, the flag row must exist in the organisation.
                QueryInterna = " from TipiFlag3Hardware"
                QueryMediana = " inner join Hardware"
                QueryMediana = QueryMediana & "   on (TipiFlag3Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and TipiFlag3Hardware.SIDFlag3Hardware = Hardware.SIDFlag3Hardware)"
                QueryMediana = QueryMediana & " inner join HardwareComponentiHardware"
                QueryMediana = QueryMediana & "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryMediana = QueryMediana & "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                QueryEsterna = " where TipiFlag3Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryEsterna = QueryEsterna & "   and TipiFlag3Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"

                If Trim(StringaRicerca) <> "" Then
                    QueryEsterna = QueryEsterna & "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaRicerca)), "'", "''") & "%'"
                End If

                QueryEsterna = QueryEsterna & SpazioAggiuntivo

                QueryHardwareFrom = " from Hardware"
                QueryHardwareJoin = " inner join Organizzazioni"
                QueryHardwareJoin = QueryHardwareJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryHardwareWhere = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Only Hardware.SIDFlag3Hardware is tested among the flag columns.
                QueryHardwareWhere = QueryHardwareWhere & " and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"

                TitoloCaption = My.Resources.Elenco_componenti_hardware_installati_per_Flag3 & " " & Nodo.Text

                ForzaReload = False

                RaiseEvent RichiestaQueryElencoHardwareComponenti350(TipoQuery, _
                                                                NomeServer, _
                                                                NomeDataBase, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                GUID_NULLO, _
                                                                Mediana, _
                                                                QueryInterna, _
                                                                QueryMediana, _
                                                                QueryEsterna, _
                                                                TitoloCaption, _
                                                                Scarico, _
                                                                ForzaReload, _
                                                                QueryHardwareFrom, _
                                                                QueryHardwareJoin, _
                                                                QueryHardwareWhere)
                Exit Sub

            ' These node types raise nothing. A node type not named anywhere in this Select
            ' also leaves without raising the event, since there is no Case Else.
            Case TipoNodoAlberoStruttura.SistemaEnteSede_NET350, TipoNodoAlberoStruttura.SistemaDeviceSistemaEnteSede_NET350, _
                TipoNodoAlberoStruttura.SistemaAdapterDescrittoreSistemaEnteSede_NET350, _
                TipoNodoAlberoStruttura.CentroDiCostoVuoto_NET350, TipoNodoAlberoStruttura.CentroDiCostoVuotoFantasma_NET350

                ' Listing these five types in one Case keeps them out of every branch above. The
                ' effect is the same as for an unlisted type: no dialog, no fragments and no
                ' event.
                Exit Sub
        End Select

    End Sub


#End Region

End Class

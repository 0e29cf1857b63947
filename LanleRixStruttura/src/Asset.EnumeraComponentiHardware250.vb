' Turns the node selected in the Albero tree into SQL text for a hardware component listing, and
' passes that text with the node's connection data to whoever handles
' RichiestaQueryElencoHardwareComponenti250. Control runs in one pass: queued messages are pumped,
' every key and connection value is read late-bound from the node's Tag, and a Select Case on the
' node type picks one branch. A handled branch may ask the user for search text and whether
' disposed machines count. It then builds the listing query, the count query and a scope fragment
' over the same filters, and raises the event once. The branches share GUID_POSTAZIONE_SCARICO_250
' and ConnectionTimeOut_internal, which are read here but never changed, and nothing is kept
' between calls.
Imports LanleRix.Forms.FunzioniRentador
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the component listing for the node selected in Albero and hands it on through
    ''' RichiestaQueryElencoHardwareComponenti250. Nothing is returned and no query runs here. Each
    ''' handled node type yields three strings. QueryString gives one line per distinct DriverClass,
    ''' description and TipoAggiornamento, with a count. ContatoreString gives a single count for
    ''' the same selection. WhereExtIntString is a fragment of "and" conditions that narrows to the
    ''' node's scope. When SwCercaStringaAggiuntiva is True, a search dialog supplies a description
    ''' filter, and a False dialog result ends the method before any event is raised.
    ''' </summary>
    Private Sub EnumeraComponentiHardware250(ByVal SwCercaStringaAggiuntiva As Boolean)
        ' The server name is read from the tag and handed unchanged to the event as its second
        ' argument. No branch alters it.
        Dim NomeServer As String
        ' The database name is read from the tag and handed unchanged to the event as its third
        ' argument, next to the server name.
        Dim NomeDataBase As String
        ' Every handled branch sets this before raising the event: GruppiServiziEnterprise for the
        ' three link-table branches and NonDefinita for all the others.
        Dim TipoQuery As New TipoQueryHardwareSoftwareServizi
        ' Declared as System.Version, so the tag's late-bound VersioneDatabase value is converted
        ' on assignment. A value of another type throws InvalidCastException at that point, before
        ' any branch runs.
        Dim VersioneDatabase As Version
        ' These are the seven location keys, from organisation down to workstation. Each location
        ' branch uses a leading run of this list that ends at its own level, and the postazione
        ' branch uses all seven.
        Dim SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione As Guid
        ' These are the keys for the non-location node types: the single machine, the three levels
        ' of the service link table, supplier, type, maker and model, the three cost-centre levels
        ' and the three flags.
        Dim SIDHardware, SIDGruppoDiServizi, SIDServizioEnterprise, SIDGruppoDiOggetti, SIDFornitore, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDFlag1Hardware, SIDFlag2Hardware, SIDFlag3Hardware As Guid
        ' This value is overwritten from the tag before the Select Case reads it, so the initial
        ' value is never used for a decision.
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = Nothing
        ' The TreeNode created here is dropped as soon as the selected node is assigned. From then
        ' on the variable refers to the control's own node, so Text and Tag are read from live
        ' tree state.
        Dim NodoSelezionato As New TreeNode
        ' This is the listing query: one row per distinct DriverClass, description and
        ' TipoAggiornamento, with the row count for that combination in the first column.
        Dim QueryString As String
        ' This is the count query. Each branch builds it over the same from clause, joins and
        ' filters as QueryString, so both describe one selection.
        Dim ContatoreString As String
        ' WhereExtString holds the disposal condition and is written into this method's own SQL.
        ' WhereExtIntString goes out through the event for the consumer to append. WhereExtString
        ' has no initial value and is assigned only in branches that decide on disposal.
        Dim WhereExtString, WhereExtIntString As String
        ' This is the caption passed with the queries. Each branch builds it from a resource
        ' string for its node type.
        Dim TitoloStringa As String
        ' Each branch sets this again just before raising the event, so this initial value never
        ' reaches a handler.
        Dim EsisteRecord As Boolean = False
        ' Stays False in any branch that neither shows the dialog nor asks the question.
        Dim IncludeElementiScaricati As Boolean = False
        ' Starts True so that branches without the dialog go on to build their queries.
        Dim RisultatoOk As Boolean = True
        ' Starts empty, so a branch reached without the dialog builds no description filter.
        Dim StringaDaCercare As String = ""
        ' Lets queued window messages run before the selection is read. Any handler waiting in the
        ' queue runs here first, including one that changes the selection in Albero.
        Application.DoEvents()
        ' Precondition: a node must be selected, or reading Tag on the next line throws
        ' NullReferenceException. TreeNode.Tag is typed Object, so every member read below is
        ' late-bound. It compiles only with Option Strict Off, and it throws
        ' MissingMemberException at run time if the tag object lacks one of these members.
        NodoSelezionato = Albero.SelectedNode
        ' TipoNodo alone selects the Case below. The other tag members only supply keys and
        ' connection data.
        TipoNodoSelezionato = NodoSelezionato.Tag.TipoNodo
        ' Server and database come from the node's tag, not from the control. Each call targets
        ' whatever connection the selected node carries.
        NomeServer = NodoSelezionato.Tag.NomeServer
        ' Like every tag member, this is read late-bound. It goes into the event as the database
        ' to query.
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase
        ' Passed to the handler unchanged. Nothing in this method branches on the version.
        VersioneDatabase = NodoSelezionato.Tag.VersioneDatabase
        ' All keys are read whatever the node type. Each branch uses only the keys on its own
        ' path, plus SIDHardware, which every branch passes to the event.
        SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
        ' The area branch and every location branch below it use this key.
        SIDArea = NodoSelezionato.Tag.SIDArea
        ' Used from the site level down: site, building, floor, room and workstation branches.
        SIDSito = NodoSelezionato.Tag.SIDSito
        ' Used by the building, floor, room and workstation branches.
        SIDBuilding = NodoSelezionato.Tag.SIDBuilding
        ' Used by the floor, room and workstation branches.
        SIDPiano = NodoSelezionato.Tag.SIDPiano
        ' Used by the room and workstation branches.
        SIDRoom = NodoSelezionato.Tag.SIDRoom
        ' The postazione branch filters on this key. The sistema250 branch compares it with
        ' GUID_POSTAZIONE_SCARICO_250 to set the disposal flag for one machine.
        SIDPostazione = NodoSelezionato.Tag.SIDPostazione
        ' Only the sistema250 branch filters on this key. In the other branches it only rides
        ' along in the event arguments.
        SIDHardware = NodoSelezionato.Tag.SIDHardware
        ' All three link-table branches filter on this group key.
        SIDGruppoDiServizi = NodoSelezionato.Tag.SIDGruppoDiServizi
        ' Only the service and object-group branches filter on this key. The group branch leaves
        ' it free.
        SIDServizioEnterprise = NodoSelezionato.Tag.SIDServizioEnterprise
        ' Only the object-group branch filters on this key.
        SIDGruppoDiOggetti = NodoSelezionato.Tag.SIDGruppoDiOggetti
        ' Only the supplier branch filters on this key.
        SIDFornitore = NodoSelezionato.Tag.SIDFornitore
        ' The type, maker and model branches all need this key, because makers and models are
        ' matched under their type.
        SIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardware
        ' The maker and model branches need this key. The model branch compares it together with
        ' the type and the model.
        SIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardware
        ' Only the model branch filters on this key.
        SIDModelloHardware = NodoSelezionato.Tag.SIDModelloHardware
        ' All three cost-centre branches compare this first-level key.
        SIDCentroCosto = NodoSelezionato.Tag.SIDCentroCosto
        ' Only the second- and third-level cost-centre branches compare this key.
        SIDCentroSubCosto = NodoSelezionato.Tag.SIDCentroSubCosto
        ' Only the third-level cost-centre branch compares this key.
        SIDCentroSubSubCosto = NodoSelezionato.Tag.SIDCentroSubSubCosto
        ' Only the flag 1 branch filters on this key.
        SIDFlag1Hardware = NodoSelezionato.Tag.SIDFlag1Hardware
        ' Only the flag 2 branch filters on this key.
        SIDFlag2Hardware = NodoSelezionato.Tag.SIDFlag2Hardware
        ' Only the flag 3 branch filters on this key.
        SIDFlag3Hardware = NodoSelezionato.Tag.SIDFlag3Hardware
        ' A node type that has a Case with no body, or no Case at all, falls through. It shows no
        ' dialog, asks no question and raises no event, so the caller gets no response for it.
        Select Case TipoNodoSelezionato
            ' Organisation level. This is the widest location scope, and the only location branch
            ' that asks about disposed items and writes the disposal condition into its SQL.
            Case TipoNodoAlberoStruttura.organizzazione250
                ' The caller's flag chooses between the search dialog and a plain yes/no question.
                ' The two paths exclude each other, so the user sees at most one prompt per call.
                If SwCercaStringaAggiuntiva = True Then
                    ' A new dialog is created on each call. Its result decides whether the branch
                    ' goes on, and StringaDaCercare and IncludeElementiScaricati are its inputs.
                    Dim FormCerca As New FormCercaElementi
                    ' True is the starting value handed to the dialog for this node type. The
                    ' location branches below hand it False.
                    IncludeElementiScaricati = True
                    ' The Boolean return of ShowDialogConDati becomes RisultatoOk. The code below
                    ' uses StringaDaCercare and IncludeElementiScaricati in whatever state they
                    ' hold after the call.
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    ' Asked only when no search dialog is shown. Any answer other than No includes
                    ' disposed items.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        ' No leaves the flag False. The next test turns that into the disposal
                        ' condition, so disposed machines drop out of both queries.
                        IncludeElementiScaricati = False
                    Else
                        ' Any other answer leaves the flag True. WhereExtString is then empty, and
                        ' disposed machines stay in the listing and the count.
                        IncludeElementiScaricati = True
                    End If
                End If
                ' RisultatoOk starts True, so only a dialog result can stop here. The question-box
                ' path always continues.
                If RisultatoOk = False Then Exit Sub
                ' This runs only after the early exit, so a cancelled dialog never builds any SQL.
                ' Either prompt path reaches this point with the flag already settled.
                If IncludeElementiScaricati = False Then
                    ' Disposed hardware is recognised only because its SIDPostazione equals
                    ' GUID_POSTAZIONE_SCARICO_250. Excluding disposed items therefore means
                    ' dropping that single workstation. Guid.ToString uses the "D" format: 36
                    ' characters with hyphens and no braces, which SQL Server converts when it
                    ' compares against a uniqueidentifier column. The fragment starts with " and",
                    ' so it only fits after an existing where condition.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    ' An empty fragment, so appending it later leaves the where clause as it was.
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti dell'organizzazione
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' count(*) counts HardwareComponentiHardware rows that share the same DriverClass,
                ' description and TipoAggiornamento. Example: three machines that each have one
                ' "USB Root Hub" row of the same class and update type give one line with count 3.
                ' If one of the three has a different TipoAggiornamento, the result is two lines,
                ' counting 2 and 1.
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                ' Each column in the select list also appears in the group by below. SQL Server
                ' rejects a non-aggregated select column that is not grouped, so the two lists
                ' must change together.
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' Organizzazioni is where the join chain starts. The where clause filters this
                ' table, so the organisation row must exist for anything to be listed.
                QueryString &= " from Organizzazioni"
                ' Postazioni is joined on the organisation key alone. Every workstation row of the
                ' organisation is therefore reached, whatever its area, site or lower keys.
                QueryString &= " inner join Postazioni"
                QueryString &= "   on Organizzazioni.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                ' Hardware is matched to a workstation on organisation and SIDPostazione. A
                ' machine is listed only if its workstation exists in Postazioni under the
                ' selected scope.
                QueryString &= " inner join Hardware"
                QueryString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                ' Inner join: a machine with no HardwareComponentiHardware rows adds nothing. A
                ' node whose machines have no component rows gives an empty list and a count of 0.
                QueryString &= " inner join HardwareComponentiHardware"
                ' Component rows are keyed within the organisation, like hardware rows, so the
                ' organisation column is matched together with SIDHardware.
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Only the organisation key is tested. Every workstation under the organisation is
                ' included, whatever its area or site.
                QueryString &= " where Organizzazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ' Both sides are trimmed and upper-cased, so the match ignores case and edge
                    ' spaces and finds the text anywhere in the description. Single quotes are
                    ' doubled so the text stays inside the literal: a search for " o'ring "
                    ' becomes like '%O''RING%'. An empty or all-space search adds no condition,
                    ' and Trim of Nothing also gives "".
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' Appended after the search condition and before group by. Both fragments begin
                ' with " and", so they only fit inside the where clause.
                QueryString &= WhereExtString
                ' The group by lists the same three columns as the select. Each output line is one
                ' distinct combination, and count(*) is the number of joined rows behind it.
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                ' Ordering is by class, then description. TipoAggiornamento is not in the order
                ' by, so two lines that differ only in update type come out in no guaranteed
                ' order.
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' This counts distinct descriptions, not output lines. Example: one description
                ' that appears under two DriverClass values gives two lines in QueryString but
                ' counts 1 here. Over an empty selection count(distinct) returns 0, not NULL.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàHardware"
                ' The from clause and joins repeat QueryString's exactly, so both queries start
                ' from the same joined rows before grouping or counting.
                ContatoreString &= " from Organizzazioni"
                ContatoreString &= " inner join Postazioni"
                ContatoreString &= "   on Organizzazioni.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Same organisation filter as the listing. Only the select list and the missing
                ' group by differ.
                ContatoreString &= " where Organizzazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ' This condition has to stay the same as the one in QueryString. Otherwise the
                    ' count and the listed lines would describe different selections.
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition is applied here too, so the count and the list cover the
                ' same machines on that point.
                ContatoreString &= WhereExtString
                ' WhereExtIntString names Postazioni columns, so whoever appends it must have
                ' Postazioni in its from clause. The search text is never part of this fragment.
                WhereExtIntString = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Only this branch puts the disposal condition into WhereExtIntString. Here the
                ' fragment names both Postazioni and Hardware, so the consumer's from clause must
                ' contain both.
                WhereExtIntString &= WhereExtString
                ' The title is the resource text, one space, then the text shown on the node.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_organizzazione & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' RaiseEvent with no handler attached does nothing. The event is the only output
                ' of this method. EsisteRecord is False in every branch except sistema250.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Below the organisation level, the location branches never ask about disposed items.
            ' Without the dialog IncludeElementiScaricati stays False. No disposal condition is
            ' written into their SQL either way, so the flag only reaches the event.
            Case TipoNodoAlberoStruttura.area250
                ' Area level. The search dialog appears only when the caller asks for it.
                ' Otherwise there is no prompt at all, and the branch continues with an empty
                ' search and the flag still False.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    ' False is the starting value handed to the dialog for location nodes. The
                    ' organisation branch and the non-location branches hand it True.
                    IncludeElementiScaricati = False
                    ' A dialog result of False ends the method on the next test. Any text or flag
                    ' the dialog returned is then not used.
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                End If
                If RisultatoOk = False Then Exit Sub
                ' Hardware installati su componenti dell'area
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' The join to Postazioni repeats every ancestor key. A workstation matches only
                ' when its whole path from the organisation down equals the area's path. The
                ' branches below extend this one key per level.
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' Aree is the driving table, and its own row must exist for the area's
                ' workstations to be reached.
                QueryString &= " from Aree"
                QueryString &= " inner join Postazioni"
                QueryString &= "   on (Aree.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryString &= "   and Aree.SIDArea = Postazioni.SIDArea)"
                ' From here on the joins match the organisation branch: workstation to machine,
                ' then machine to its component rows.
                QueryString &= " inner join Hardware"
                QueryString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause filters the parent table itself. Because the join is inner,
                ' nothing is listed if the area row is missing from Aree.
                QueryString &= " where Aree.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and Aree.SIDArea = '" & SIDArea.ToString & "'"
                ' No WhereExtString is appended in this branch, so only the area path limits which
                ' machines are listed, whatever the disposal flag says.
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The grouping and ordering are the same as in the organisation branch, so the
                ' consumer gets the same columns in the same order for either node type.
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' Same joins and filters as QueryString but with no group by. It yields one row:
                ' the number of distinct descriptions.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ' The count query repeats the area joins and both area keys.
                ContatoreString &= " from Aree"
                ContatoreString &= " inner join Postazioni"
                ContatoreString &= "   on (Aree.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                ContatoreString &= "   and Aree.SIDArea = Postazioni.SIDArea)"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where Aree.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and Aree.SIDArea = '" & SIDArea.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' This fragment uses Postazioni columns only and carries no disposal condition.
                WhereExtIntString = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Added after the organisation test. Each lower location branch adds one more
                ' Postazioni key, in path order.
                WhereExtIntString &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                ' The area resource text, a space, then the node's visible text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_area & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' RaiseEvent calls handlers synchronously, so the method returns only after every
                ' attached handler has finished with these strings.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Site level. The flow is the same as in the area branch, with one more key in the
            ' join, the where clause and the scope fragment.
            Case TipoNodoAlberoStruttura.sito250
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    ' The flag returned by the dialog reaches the event but is never turned into
                    ' SQL in this branch.
                    IncludeElementiScaricati = False
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                End If
                If RisultatoOk = False Then Exit Sub
                ' Hardware installati su componenti del sito
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' Site level: organisation, area and site must all match the workstation's own
                ' columns.
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' Siti is the driving table, and the site row itself must exist for its
                ' workstations to join.
                QueryString &= " from Siti"
                QueryString &= " inner join Postazioni"
                QueryString &= "   on (Siti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryString &= "   and Siti.SIDArea = Postazioni.SIDArea"
                ' The site is matched together with its organisation and area. Only workstations
                ' whose three keys all equal the site row's keys join.
                QueryString &= "   and Siti.SIDSito = Postazioni.SIDSito)"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the site row by its three keys, and the join carries the
                ' same keys on to Postazioni.
                QueryString &= " where Siti.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and Siti.SIDArea = '" & SIDArea.ToString & "'"
                QueryString &= "   and Siti.SIDSito = '" & SIDSito.ToString & "'"
                ' The search condition is added after the key tests and before the group by. With
                ' search text "disk" the clause ends in like '%DISK%'.
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query is built from Siti with the same joins and the same three site
                ' keys.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from Siti"
                ContatoreString &= " inner join Postazioni"
                ContatoreString &= "   on (Siti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                ContatoreString &= "   and Siti.SIDArea = Postazioni.SIDArea"
                ContatoreString &= "   and Siti.SIDSito = Postazioni.SIDSito)"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where Siti.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and Siti.SIDArea = '" & SIDArea.ToString & "'"
                ContatoreString &= "   and Siti.SIDSito = '" & SIDSito.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The scope fragment uses three Postazioni keys, in the same order as the site
                ' path.
                WhereExtIntString = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                ' The site resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_sito & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once, after all four strings for the site are complete.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Building level: four keys from the tag must match, from the organisation down to the
            ' building.
            Case TipoNodoAlberoStruttura.building250
                ' Building level. There is only the optional search dialog, with no disposal
                ' question and no disposal condition in the SQL.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = False
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                End If
                If RisultatoOk = False Then Exit Sub
                ' Hardware installati su componenti del building
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' The select list is the same as in the other flat branches, so the result columns
                ' do not depend on the node type.
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' Buildings is the driving table. Four keys tie a building row to its
                ' workstations.
                QueryString &= " from Buildings"
                QueryString &= " inner join Postazioni"
                QueryString &= "   on (Buildings.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryString &= "   and Buildings.SIDArea = Postazioni.SIDArea"
                QueryString &= "   and Buildings.SIDSito = Postazioni.SIDSito"
                ' The building key is the last of the four compared in the join.
                QueryString &= "   and Buildings.SIDBuilding = Postazioni.SIDBuilding)"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause pins the building row by organisation, area, site and building.
                QueryString &= " where Buildings.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and Buildings.SIDArea = '" & SIDArea.ToString & "'"
                QueryString &= "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                QueryString &= "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                QueryString &= "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'"
                ' The search condition sits after the building keys. An empty or all-space search
                ' adds nothing.
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The group by and order by are identical to the site branch.
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query is built from Buildings with the same joins as the listing.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from Buildings"
                ContatoreString &= " inner join Postazioni"
                ContatoreString &= "   on (Buildings.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                ContatoreString &= "   and Buildings.SIDArea = Postazioni.SIDArea"
                ContatoreString &= "   and Buildings.SIDSito = Postazioni.SIDSito"
                ContatoreString &= "   and Buildings.SIDBuilding = Postazioni.SIDBuilding)"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where Buildings.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and Buildings.SIDArea = '" & SIDArea.ToString & "'"
                ContatoreString &= "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                ' The same building key as in the listing's where clause, so the count covers the
                ' same workstations.
                ContatoreString &= "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The scope fragment uses four Postazioni keys, with no disposal test.
                WhereExtIntString = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                ' The building resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_building & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the building node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Floor level: five keys must match, from the organisation down to the floor.
            Case TipoNodoAlberoStruttura.piano250
                ' Floor level. Only the optional search dialog is shown, as in the other location
                ' branches below the organisation.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = False
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                End If
                If RisultatoOk = False Then Exit Sub
                ' Hardware installati su componenti del piano
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' Piani is the driving table. A floor is matched under its building, site, area
                ' and organisation.
                QueryString &= " from Piani"
                QueryString &= " inner join Postazioni"
                QueryString &= "   on (Piani.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryString &= "   and Piani.SIDArea = Postazioni.SIDArea"
                QueryString &= "   and Piani.SIDSito = Postazioni.SIDSito"
                QueryString &= "   and Piani.SIDBuilding = Postazioni.SIDBuilding"
                ' The floor key is the last of five compared between Piani and Postazioni.
                QueryString &= "   and Piani.SIDPiano = Postazioni.SIDPiano)"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the floor row by its full path from the organisation
                ' down.
                QueryString &= " where Piani.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and Piani.SIDArea = '" & SIDArea.ToString & "'"
                QueryString &= "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                QueryString &= "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                QueryString &= "   and Piani.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryString &= "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'"
                ' The search text is trimmed and upper-cased in VB before it is quoted into the
                ' pattern.
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query is built from Piani with the same five-key join.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from Piani"
                ContatoreString &= " inner join Postazioni"
                ContatoreString &= "   on (Piani.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                ContatoreString &= "   and Piani.SIDArea = Postazioni.SIDArea"
                ContatoreString &= "   and Piani.SIDSito = Postazioni.SIDSito"
                ContatoreString &= "   and Piani.SIDBuilding = Postazioni.SIDBuilding"
                ContatoreString &= "   and Piani.SIDPiano = Postazioni.SIDPiano)"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where Piani.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and Piani.SIDArea = '" & SIDArea.ToString & "'"
                ContatoreString &= "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                ContatoreString &= "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                ContatoreString &= "   and Piani.SIDBuilding = '" & SIDBuilding.ToString & "'"
                ' The floor key closes the count query's key tests, matching the listing.
                ContatoreString &= "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The scope fragment uses five Postazioni keys, organisation to floor.
                WhereExtIntString = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                ' The floor resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_piano & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the floor node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Room level: six keys must match, from the organisation down to the room.
            Case TipoNodoAlberoStruttura.room250
                ' Room level. This is the lowest location branch that still joins a parent table
                ' to Postazioni.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = False
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                End If
                If RisultatoOk = False Then Exit Sub
                ' Hardware installati su componenti della room
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' Rooms is the driving table. A room is matched under its full path of five
                ' ancestor keys.
                QueryString &= " from Rooms"
                QueryString &= " inner join Postazioni"
                QueryString &= "   on (Rooms.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                QueryString &= "   and Rooms.SIDArea = Postazioni.SIDArea"
                QueryString &= "   and Rooms.SIDSito = Postazioni.SIDSito"
                QueryString &= "   and Rooms.SIDBuilding = Postazioni.SIDBuilding"
                QueryString &= "   and Rooms.SIDPiano = Postazioni.SIDPiano"
                ' The room key is the last of six compared in the join.
                QueryString &= "   and Rooms.SIDRoom = Postazioni.SIDRoom)"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the room row by all six keys.
                QueryString &= " where Rooms.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and Rooms.SIDArea = '" & SIDArea.ToString & "'"
                QueryString &= "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                QueryString &= "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                QueryString &= "   and Rooms.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryString &= "   and Rooms.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryString &= "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'"
                ' The search test follows the room keys. With "o'ring" it becomes like
                ' '%O''RING%'.
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query is built from Rooms with the same six-key join.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from Rooms"
                ContatoreString &= " inner join Postazioni"
                ContatoreString &= "   on (Rooms.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                ContatoreString &= "   and Rooms.SIDArea = Postazioni.SIDArea"
                ContatoreString &= "   and Rooms.SIDSito = Postazioni.SIDSito"
                ContatoreString &= "   and Rooms.SIDBuilding = Postazioni.SIDBuilding"
                ContatoreString &= "   and Rooms.SIDPiano = Postazioni.SIDPiano"
                ContatoreString &= "   and Rooms.SIDRoom = Postazioni.SIDRoom)"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where Rooms.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and Rooms.SIDArea = '" & SIDArea.ToString & "'"
                ContatoreString &= "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                ContatoreString &= "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                ContatoreString &= "   and Rooms.SIDBuilding = '" & SIDBuilding.ToString & "'"
                ContatoreString &= "   and Rooms.SIDPiano = '" & SIDPiano.ToString & "'"
                ContatoreString &= "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The scope fragment uses six Postazioni keys, organisation to room.
                WhereExtIntString = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                ' The room resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_room & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the room node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Postazioni holds every ancestor key itself, so no parent table is joined. All seven
            ' keys from the tag must match the row.
            Case TipoNodoAlberoStruttura.postazione250
                ' Workstation level. Only the optional search dialog is shown, and the flag starts
                ' False.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = False
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                End If
                If RisultatoOk = False Then Exit Sub
                ' Hardware installati su componenti della postazione
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' Starting from Postazioni itself saves one join. The workstation row must exist
                ' for its machines to be listed.
                QueryString &= " from Postazioni"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The Hardware join uses only organisation and SIDPostazione. The other keys here
                ' test the workstation row itself, so a tag whose upper keys differ from that row
                ' yields an empty list.
                QueryString &= " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                QueryString &= "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryString &= "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                QueryString &= "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                QueryString &= "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                QueryString &= "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                ' SIDPostazione together with the organisation selects the machines through the
                ' Hardware join.
                QueryString &= "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query is built from Postazioni with the same two joins.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from Postazioni"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                ContatoreString &= "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                ContatoreString &= "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                ContatoreString &= "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                ContatoreString &= "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                ContatoreString &= "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                ContatoreString &= "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The scope fragment uses all seven Postazioni keys.
                WhereExtIntString = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                WhereExtIntString &= " and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                ' The workstation resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_postazione & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the workstation node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' A single hardware item. The query reads that item's own component rows, keyed by
            ' organisation and SIDHardware, with no location join.
            Case TipoNodoAlberoStruttura.sistema250
                ' A single machine. Without the search flag neither a dialog nor a question is
                ' shown, and the branch continues with an empty search.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = False
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                End If
                ' Only a dialog result can end the branch here, before any SQL is built.
                If RisultatoOk = False Then Exit Sub
                ' Componenti hardware del sistema
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' The flag is replaced here, whatever the dialog returned. It becomes True exactly
                ' when the item's tag places it at GUID_POSTAZIONE_SCARICO_250. Both sides are
                ' formatted by the same ToString, so this string test matches Guid equality.
                If SIDPostazione.ToString = GUID_POSTAZIONE_SCARICO_250.ToString Then
                    ' True tells the consumer that the machine sits at the disposal workstation.
                    IncludeElementiScaricati = True
                Else
                    ' For any other workstation key the flag is False.
                    IncludeElementiScaricati = False
                End If
                ' Grouping still applies, so repeated component rows of this one machine merge.
                ' Two rows with the same class, description and update type give one line with
                ' count 2.
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' No Postazioni join here, so the disposed state is known only through the flag
                ' set above, not through the SQL.
                QueryString &= " from Hardware"
                ' The component rows of the single machine, matched on organisation and
                ' SIDHardware.
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                QueryString &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Both keys are required, because hardware is identified within its organisation.
                QueryString &= "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
                ' Even for a single machine the search text narrows the rows before grouping.
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The same grouping as the wider branches, so one machine's listing has the same
                ' column layout.
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query is built from Hardware and its components with the same two
                ' keys.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from Hardware"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The count query uses the same machine key as the listing.
                ContatoreString &= "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' This fragment names Hardware columns, so the consumer's from clause must include
                ' Hardware.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The scope fragment pins the single machine by organisation and SIDHardware.
                WhereExtIntString &= " and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
                ' The single-machine resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_sistema & " " & NodoSelezionato.Text
                ' sistema250 is the only branch that passes True.
                EsisteRecord = True
                ' Raised once, with EsisteRecord True and the flag derived from the workstation
                ' key.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' These node types have no body, so selecting them ends the method without any query
            ' or event.
            Case TipoNodoAlberoStruttura.organizzazioneconsociate250
            Case TipoNodoAlberoStruttura.asset250
            Case TipoNodoAlberoStruttura.tipoasset250
            ' Hardware reaches the group through the link table
            ' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware, filtered here by
            ' group key only. Every link row of a machine, under any service or object group
            ' inside this group, is kept.
            Case TipoNodoAlberoStruttura.gruppodiservizi250
                ' Service-group level. As in the organisation branch, the user gets either the
                ' search dialog with the flag starting True, or the yes/no question.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    ' True is the starting value the dialog receives for link-table nodes.
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    ' The question text and caption come from the same resources used by every
                    ' branch that asks about disposed items.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                ' A cancelled dialog ends the method here, before any nested SQL is built.
                If RisultatoOk = False Then Exit Sub
                ' Hardware is joined inside the innermost select, so the disposal condition can be
                ' placed there and resolve Hardware.SIDPostazione.
                If IncludeElementiScaricati = False Then
                    ' The condition text is the same as in the organisation branch. Below it is
                    ' appended inside the innermost select, before the closing parenthesis.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti del gruppo di servizi
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                ' Three nested levels. The innermost select joins and filters, QueryInterna keeps
                ' SIDHardware beside the component columns, and QueryMediana is grouped. Nothing
                ' removes repeated rows. A machine linked to the group through two link rows
                ' therefore contributes each of its components twice: one component on that
                ' machine gives a count of 2. count(*) has no alias here, so the first column has
                ' no name and must be read by position.
                QueryString = "select count(*), DriverClass, DescrizioneComponenteHardware, TipoAggiornamento"
                ' QueryMediana's select list keeps SIDHardware, but the outer select does not use
                ' it. The outer grouping is by the three component columns only.
                QueryString &= "  from (select DriverClass, DescrizioneComponenteHardware, TipoAggiornamento, SIDHardware"
                ' The innermost select carries SIDHardware alongside the component columns.
                ' QueryInterna and QueryMediana select it again unchanged, so it does not merge
                ' rows.
                QueryString &= "    from (select HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= "            HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= "            HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                ' The link table drives the join. Each row names one machine under a group, a
                ' service and an object group.
                QueryString &= "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                ' Hardware is joined on the organisation and SIDHardware from the link row, so
                ' every matching link row brings the machine in again.
                QueryString &= "            inner join Hardware"
                QueryString &= "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryString &= "            inner join HardwareComponentiHardware"
                QueryString &= "              on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "              and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' Only organisation and group keys are tested here. Service and object-group keys
                ' are left free, which widens the set to the whole group.
                QueryString &= "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                ' The search test lands in the innermost where clause, before the parentheses
                ' close.
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' This ")" closes the innermost select, and the ")" on the next line closes
                ' QueryInterna. The disposal condition must come before this point to stay inside
                ' the innermost where clause.
                QueryString &= WhereExtString & ")"
                ' SQL Server requires an alias on every derived table. QueryInterna and
                ' QueryMediana provide them for the two inner levels.
                QueryString &= "          as QueryInterna)"
                QueryString &= "    as QueryMediana"
                ' The grouping columns are qualified with QueryMediana, the derived table the
                ' outer select reads from.
                QueryString &= "  group by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware, QueryMediana.TipoAggiornamento"
                ' The same order as the flat branches: class, then description.
                QueryString &= "  order by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware"
                ' Counts the groups that the same three-column grouping produces, so the result
                ' equals the number of lines QueryString returns. The flat branches instead count
                ' distinct descriptions. Example: one description under two DriverClass values
                ' counts 2 here and 1 in a flat branch.
                ContatoreString = "select count(*)"
                ' QueryEsterna's select list names only the description, which is enough to give
                ' the outer count one row per group.
                ContatoreString &= "  from (select DescrizioneComponenteHardware"
                ContatoreString &= "    from (select DriverClass, DescrizioneComponenteHardware, TipoAggiornamento, SIDHardware"
                ContatoreString &= "      from (select HardwareComponentiHardware.DriverClass as DriverClass,"
                ContatoreString &= "              HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                ContatoreString &= "              HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                ContatoreString &= "              from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                ContatoreString &= "              inner join Hardware"
                ContatoreString &= "                on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                ContatoreString &= "              inner join HardwareComponentiHardware"
                ContatoreString &= "                on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "                and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The count query's innermost filter repeats the organisation and group keys of
                ' the listing.
                ContatoreString &= "              where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                ' The same search condition as in the listing, placed in the count query's
                ' innermost where clause.
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The parentheses follow the same pattern as in QueryString. This ")" closes the
                ' innermost select, the next one closes QueryInterna, and the outermost one is
                ' closed after the group by as QueryEsterna.
                ContatoreString &= WhereExtString & ")"
                ContatoreString &= "            as QueryInterna)"
                ContatoreString &= "      as QueryMediana"
                ' Grouping inside QueryEsterna yields one row per distinct triple, and the outer
                ' count(*) counts those rows. Selecting only the description is valid because it
                ' is one of the grouped columns.
                ContatoreString &= "    group by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware, QueryMediana.TipoAggiornamento) as QueryEsterna"
                ' This fragment names the link table, so the consumer must have it in its from
                ' clause. Unlike the organisation branch, it carries no disposal condition.
                WhereExtIntString = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The group key limits the consumer's link-table rows to this service group.
                WhereExtIntString &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                ' The service-group resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_gruppo_di_servizi & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once, with QueryServiziEnterprise as the query type.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Same shape as the group branch, narrowed by SIDServizioEnterprise. The tag must
            ' carry both the group key and the service key, since both are matched.
            Case TipoNodoAlberoStruttura.servizioenterprise250
                ' Service level. The prompts and disposal handling are the same as in the group
                ' branch.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    ' The dialog starts with the flag True, as in the group branch.
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' The disposal condition goes into the innermost select, as in the group
                    ' branch.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti del servizio enterprise
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                ' The listing has the same shape as the group branch. Only the innermost where
                ' clause grows by one key.
                QueryString = "select count(*), DriverClass, DescrizioneComponenteHardware, TipoAggiornamento"
                QueryString &= "  from (select DriverClass, DescrizioneComponenteHardware, TipoAggiornamento, SIDHardware"
                QueryString &= "    from (select HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= "            HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= "            HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                QueryString &= "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryString &= "            inner join Hardware"
                QueryString &= "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryString &= "            inner join HardwareComponentiHardware"
                QueryString &= "              on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "              and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The organisation and group keys come first, and the service key follows.
                QueryString &= "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                ' Adds the service key. Link rows under other services of the same group are
                ' dropped.
                QueryString &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                ' The search condition follows all the link-table keys.
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' Closes the innermost select after the disposal condition, as in the group
                ' branch.
                QueryString &= WhereExtString & ")"
                QueryString &= "          as QueryInterna)"
                QueryString &= "    as QueryMediana"
                QueryString &= "  group by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware, QueryMediana.TipoAggiornamento"
                QueryString &= "  order by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware"
                ' The count query repeats the three-level nesting with the service key added.
                ContatoreString = "select count(*)"
                ContatoreString &= "  from (select DescrizioneComponenteHardware"
                ContatoreString &= "    from (select DriverClass, DescrizioneComponenteHardware, TipoAggiornamento, SIDHardware"
                ContatoreString &= "      from (select HardwareComponentiHardware.DriverClass as DriverClass,"
                ContatoreString &= "              HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                ContatoreString &= "              HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                ContatoreString &= "              from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                ContatoreString &= "              inner join Hardware"
                ContatoreString &= "                on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                ContatoreString &= "              inner join HardwareComponentiHardware"
                ContatoreString &= "                on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "                and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= "              where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                ' The service key appears in the count query too, so the count and the listing
                ' cover the same link rows.
                ContatoreString &= "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ContatoreString &= WhereExtString & ")"
                ContatoreString &= "            as QueryInterna)"
                ContatoreString &= "      as QueryMediana"
                ContatoreString &= "    group by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware, QueryMediana.TipoAggiornamento) as QueryEsterna"
                ' The scope fragment for the consumer, with three link-table keys.
                WhereExtIntString = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                WhereExtIntString &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                ' The service resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_servizio_enterprise & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the service node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' These three node types also have no body, so the method ends without a prompt or an
            ' event.
            Case TipoNodoAlberoStruttura.inventario250
            Case TipoNodoAlberoStruttura.assetinventario250
            Case TipoNodoAlberoStruttura.organizzazioneconsociateinventario250
            ' Narrowest level of the link table: the group, service and object-group keys from the
            ' tag must all match.
            Case TipoNodoAlberoStruttura.gruppodioggetti250
                ' Object-group level, the narrowest of the link-table branches. The prompts are
                ' the same as in the group and service branches.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    ' The dialog starts with the flag True, as in the other link-table branches.
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' Disposed machines are excluded inside the innermost select.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti del gruppo di oggetti
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                ' The nested listing shape is the same as in the other link-table branches.
                QueryString = "select count(*), DriverClass, DescrizioneComponenteHardware, TipoAggiornamento"
                QueryString &= "  from (select DriverClass, DescrizioneComponenteHardware, TipoAggiornamento, SIDHardware"
                QueryString &= "    from (select HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= "            HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= "            HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                QueryString &= "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                QueryString &= "            inner join Hardware"
                QueryString &= "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                QueryString &= "            inner join HardwareComponentiHardware"
                QueryString &= "              on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "              and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' All four link-table keys are tested, starting with the organisation.
                QueryString &= "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                QueryString &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                ' Adds the object-group key. Only link rows under exactly this object group
                ' remain.
                QueryString &= "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition comes first, then the parenthesis that closes the
                ' innermost select.
                QueryString &= WhereExtString & ")"
                QueryString &= "          as QueryInterna)"
                QueryString &= "    as QueryMediana"
                QueryString &= "  group by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware, QueryMediana.TipoAggiornamento"
                QueryString &= "  order by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware"
                ' The count query repeats the nesting with all four link-table keys.
                ContatoreString = "select count(*)"
                ContatoreString &= "  from (select DescrizioneComponenteHardware"
                ContatoreString &= "    from (select DriverClass, DescrizioneComponenteHardware, TipoAggiornamento, SIDHardware"
                ContatoreString &= "      from (select HardwareComponentiHardware.DriverClass as DriverClass,"
                ContatoreString &= "              HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                ContatoreString &= "              HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                ContatoreString &= "              from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                ContatoreString &= "              inner join Hardware"
                ContatoreString &= "                on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                ContatoreString &= "              inner join HardwareComponentiHardware"
                ContatoreString &= "                on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "                and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= "              where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                ContatoreString &= "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                ' The object-group key in the count query matches the listing's filter.
                ContatoreString &= "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ContatoreString &= WhereExtString & ")"
                ContatoreString &= "            as QueryInterna)"
                ContatoreString &= "      as QueryMediana"
                ContatoreString &= "    group by QueryMediana.DriverClass, QueryMediana.DescrizioneComponenteHardware, QueryMediana.TipoAggiornamento) as QueryEsterna"
                ' The scope fragment uses the four link-table keys.
                WhereExtIntString = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                WhereExtIntString &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                WhereExtIntString &= " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                ' The object-group resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_gruppo_di_oggetti & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the object-group node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Hardware carries SIDTipoHardware itself, so one join to TipiHardware on organisation
            ' and type selects the machines. Location tables are not involved, and disposed
            ' machines drop out only through WhereExtString.
            Case TipoNodoAlberoStruttura.tipohardware250
                ' Hardware-type level. The user gets either the dialog with the flag starting
                ' True, or the disposal question.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' The disposal condition is appended to both flat queries below.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti del tipo hardware
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' A flat query with a single level of grouping, like the location branches.
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' TipiHardware is the driving table, and the type row must exist.
                QueryString &= " from TipiHardware"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (TipiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ' Matching is on organisation and type only. Any machine of this type counts,
                ' wherever it is installed.
                QueryString &= "   and TipiHardware.SIDTipoHardware = Hardware.SIDTipoHardware)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the type row by organisation and type key.
                QueryString &= " where TipiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and TipiHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' Appended after the search and before the group by. Hardware is in the from
                ' clause, so its SIDPostazione column resolves.
                QueryString &= WhereExtString
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query repeats the type joins and filters.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from TipiHardware"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (TipiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and TipiHardware.SIDTipoHardware = Hardware.SIDTipoHardware)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where TipiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and TipiHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition appears in the count query too, as in the listing.
                ContatoreString &= WhereExtString
                ' This fragment names Hardware columns and carries no disposal condition.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The type key narrows the consumer's Hardware rows.
                WhereExtIntString &= " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                ' The hardware-type resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_tipo_hardware & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the type node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Makers are keyed under a hardware type. Both the join and the where clause require
            ' the type key, so only machines of the node's type with this maker are listed.
            Case TipoNodoAlberoStruttura.produttorehardware250
                ' Maker level. The prompts and disposal handling are the same as in the type
                ' branch.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' Disposed machines are dropped from both queries when the flag is False.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti del produttore
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' ProduttoriHardware is the driving table, keyed by organisation, type and maker.
                QueryString &= " from ProduttoriHardware"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (ProduttoriHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ' The type key is repeated in the join, so a maker row under another type does not
                ' pull in machines of that type.
                QueryString &= "   and ProduttoriHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                ' The maker key is the last of three compared against the machine's own columns.
                QueryString &= "   and ProduttoriHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the maker row under its organisation and type.
                QueryString &= " where ProduttoriHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and ProduttoriHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                QueryString &= "   and ProduttoriHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition follows the search test.
                QueryString &= WhereExtString
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query is built from ProduttoriHardware with the same three-key join.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from ProduttoriHardware"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (ProduttoriHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and ProduttoriHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                ContatoreString &= "   and ProduttoriHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where ProduttoriHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and ProduttoriHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                ContatoreString &= "   and ProduttoriHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The count query gets the same disposal condition as the listing.
                ContatoreString &= WhereExtString
                ' The scope fragment uses three Hardware keys, following the maker path.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                ' The maker resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_produttore & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the maker node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Models use a four-part key. A model is matched under its type and maker, and all
            ' four keys must equal the machine's own columns.
            Case TipoNodoAlberoStruttura.modellohardware250
                ' Model level. The prompts and disposal handling are the same as in the type and
                ' maker branches.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' Disposed machines are excluded when the user answers No or the dialog
                    ' returns False for the flag.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti del modello
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' Here the count column is aliased QuantitàHardwareComponenteHardware, while most
                ' flat branches use QuantitàComponenteHardware. A consumer that reads the column
                ' by name must allow for both.
                QueryString = "select count(*) as QuantitàHardwareComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' ModelliHardware is the driving table, with a four-part key.
                QueryString &= " from ModelliHardware"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (ModelliHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ' Type and maker are compared as well as the model, so the tag must carry all
                ' three keys for this node.
                QueryString &= "   and ModelliHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                QueryString &= "   and ModelliHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware"
                QueryString &= "   and ModelliHardware.SIDModelloHardware = Hardware.SIDModelloHardware)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the model row by all four keys.
                QueryString &= " where ModelliHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and ModelliHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                QueryString &= "   and ModelliHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                QueryString &= "   and ModelliHardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition is appended after the search condition.
                QueryString &= WhereExtString
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query is built from ModelliHardware with the same four-key join.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from ModelliHardware"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (ModelliHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and ModelliHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                ContatoreString &= "   and ModelliHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware"
                ContatoreString &= "   and ModelliHardware.SIDModelloHardware = Hardware.SIDModelloHardware)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where ModelliHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and ModelliHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                ContatoreString &= "   and ModelliHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                ContatoreString &= "   and ModelliHardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The count query gets the same disposal condition as the listing.
                ContatoreString &= WhereExtString
                ' The scope fragment uses four Hardware keys, following the model path.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                ' The model resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_modello & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the model node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' A supplier is a single key under the organisation. Machines are matched by their own
            ' SIDFornitore.
            Case TipoNodoAlberoStruttura.fornitore250
                ' Impostazione stringa di ricerca
                If SwCercaStringaAggiuntiva = True Then
                    ' The supplier branch creates its own dialog with the flag starting True.
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' The disposal condition is added to both supplier queries when the flag is
                    ' False.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti del fornitore
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' A flat query with the same select list as the other flat branches.
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' Fornitori is the driving table, and the supplier row must exist.
                QueryString &= " from Fornitori"
                QueryString &= " inner join Hardware"
                ' Matching is on organisation and supplier only. Location and type play no part.
                QueryString &= "   on (Fornitori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                QueryString &= "   and Fornitori.SIDFornitore = Hardware.SIDFornitore)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the supplier row by organisation and supplier key.
                QueryString &= " where Fornitori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and Fornitori.SIDFornitore = '" & SIDFornitore.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition is appended after the search and before grouping.
                QueryString &= WhereExtString
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query repeats the supplier join and filters.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from Fornitori"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (Fornitori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and Fornitori.SIDFornitore = Hardware.SIDFornitore)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where Fornitori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and Fornitori.SIDFornitore = '" & SIDFornitore.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The count query gets the same disposal condition as the listing.
                ContatoreString &= WhereExtString
                ' The organisation key starts the supplier scope fragment.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' This fragment names Hardware columns and carries no disposal condition.
                WhereExtIntString &= " and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"
                ' The supplier resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_fornitore & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the supplier node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Cost centres form three levels. Each level's join and filter repeat the keys of the
            ' levels above, so a machine matches only when its cost-centre path equals the node's.
            Case TipoNodoAlberoStruttura.centrocostoprimolivello250
                ' First cost-centre level. The prompts and disposal handling are the same as in
                ' the other non-location branches.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' Disposed machines are excluded from both cost-centre queries when the flag
                    ' is False.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti dei centri di costo
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' Here too the count column is aliased QuantitàHardwareComponenteHardware, as in
                ' the model branch.
                QueryString = "select count(*) as QuantitàHardwareComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' CentriCosto is the driving table, keyed by organisation and first-level key.
                QueryString &= " from CentriCosto"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (CentriCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ' First level: only SIDCentroCosto is compared. Machines under any of its
                ' sub-levels are included, because their rows also carry this key.
                QueryString &= "   and CentriCosto.SIDCentroCosto = Hardware.SIDCentroCosto)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the first-level cost-centre row.
                QueryString &= " where CentriCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and CentriCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition follows the search test.
                QueryString &= WhereExtString
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query repeats the first-level join and filters.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from CentriCosto"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (CentriCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and CentriCosto.SIDCentroCosto = Hardware.SIDCentroCosto)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where CentriCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and CentriCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The count query gets the same disposal condition as the listing.
                ContatoreString &= WhereExtString
                ' The organisation key starts the first-level scope fragment.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' This fragment names Hardware columns and carries no disposal condition.
                WhereExtIntString &= " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                ' The first-level resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_centro_di_costo_di_primo_livello & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the first-level node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Second level: SIDCentroCosto and SIDCentroSubCosto must both match.
            Case TipoNodoAlberoStruttura.centrocostosecondolivello250
                ' Second cost-centre level, with the same prompts as the first level.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' The disposal condition is added to both second-level queries when the flag
                    ' is False.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti dei centri di costo
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' This branch uses the QuantitàComponenteHardware alias for the count column.
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' CentriSubCosto is the driving table, keyed by organisation and two cost-centre
                ' keys.
                QueryString &= " from CentriSubCosto"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (CentriSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ' Both cost-centre keys are compared, so a sub-centre is matched only under its
                ' own parent.
                QueryString &= "   and CentriSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                QueryString &= "   and CentriSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the sub-centre row by all three keys.
                QueryString &= " where CentriSubCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and CentriSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                QueryString &= "   and CentriSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition follows the search test.
                QueryString &= WhereExtString
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query repeats the second-level join and filters.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from CentriSubCosto"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (CentriSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and CentriSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                ContatoreString &= "   and CentriSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where CentriSubCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and CentriSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                ContatoreString &= "   and CentriSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The count query gets the same disposal condition as the listing.
                ContatoreString &= WhereExtString
                ' The scope fragment uses three Hardware keys, organisation and both cost-centre
                ' levels.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                ' The second-level resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_centro_di_costo_di_secondo_livello & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the second-level node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Third level: all three cost-centre keys must match the machine's columns.
            Case TipoNodoAlberoStruttura.centrocostoterzolivello250
                ' Third cost-centre level, with the same prompts as the other cost-centre levels.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' The disposal condition is added to both third-level queries when the flag is
                    ' False.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti dei centri di costo
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' A flat listing like the other cost-centre levels.
                QueryString = "select count(*) as QuantitàComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass as DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware as DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento as TipoAggiornamento"
                ' CentriSubSubCosto is the driving table, keyed by organisation and three
                ' cost-centre keys.
                QueryString &= " from CentriSubSubCosto"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (CentriSubSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ' All three keys are repeated in the join, so the full path must match, not just
                ' the last key.
                QueryString &= "   and CentriSubSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                QueryString &= "   and CentriSubSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto"
                QueryString &= "   and CentriSubSubCosto.SIDCentroSubSubCosto = Hardware.SIDCentroSubSubCosto)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the third-level row by all four keys.
                QueryString &= " where CentriSubSubCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and CentriSubSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                QueryString &= "   and CentriSubSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                QueryString &= "   and CentriSubSubCosto.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition follows the search test.
                QueryString &= WhereExtString
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query repeats the third-level join and filters.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from CentriSubSubCosto"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (CentriSubSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and CentriSubSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                ContatoreString &= "   and CentriSubSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto"
                ContatoreString &= "   and CentriSubSubCosto.SIDCentroSubSubCosto = Hardware.SIDCentroSubSubCosto)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where CentriSubSubCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and CentriSubSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                ContatoreString &= "   and CentriSubSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                ContatoreString &= "   and CentriSubSubCosto.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The count query gets the same disposal condition as the listing.
                ContatoreString &= WhereExtString
                ' The scope fragment uses four Hardware keys, organisation and all three
                ' cost-centre levels.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_centro_di_costo_di_secondo_livello & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the third-level node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Flag nodes select machines by one key, SIDFlag1Hardware, under the organisation.
            ' Flags 2 and 3 below follow the same pattern with their own table and column.
            Case TipoNodoAlberoStruttura.flag1250
                ' Flag 1 level. The prompts and disposal handling are the same as in the other
                ' non-location branches.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' Disposed machines are excluded from both flag 1 queries when the flag is
                    ' False.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti del flag 1
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' The count column is aliased QuantitàHardwareComponenteHardware in all three flag
                ' branches.
                QueryString = "select count(*) as QuantitàHardwareComponenteHardware,"
                ' Without "as", SQL Server names these columns after their source columns:
                ' DriverClass, DescrizioneComponenteHardware and TipoAggiornamento. These are the
                ' same names the aliased branches give.
                QueryString &= " HardwareComponentiHardware.DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento"
                ' TipiFlag1Hardware is the driving table, and the flag row must exist.
                QueryString &= " from TipiFlag1Hardware"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (TipiFlag1Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ' Only the flag key and the organisation are compared. Location and type play no
                ' part.
                QueryString &= "   and TipiFlag1Hardware.SIDFlag1Hardware = Hardware.SIDFlag1Hardware)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the flag row by organisation and flag key.
                QueryString &= " where TipiFlag1Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and TipiFlag1Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition follows the search test.
                QueryString &= WhereExtString
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query repeats the flag 1 join and filters.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from TipiFlag1Hardware"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (TipiFlag1Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and TipiFlag1Hardware.SIDFlag1Hardware = Hardware.SIDFlag1Hardware)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where TipiFlag1Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and TipiFlag1Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The count query gets the same disposal condition as the listing.
                ContatoreString &= WhereExtString
                ' The organisation key starts the flag 1 scope fragment.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' This fragment names Hardware columns and carries no disposal condition.
                WhereExtIntString &= " and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
                ' The flag 1 resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_Flag1 & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the flag 1 node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' This node type has no body, so selecting it does nothing.
            Case TipoNodoAlberoStruttura.flag1inventario250
            ' Same as the flag 1 branch, with TipiFlag2Hardware and SIDFlag2Hardware.
            Case TipoNodoAlberoStruttura.flag2250
                ' The flag 2 branch gets the same prompts as flag 1.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' The disposal condition is added to both flag 2 queries when the flag is
                    ' False.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti del flag 2
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' The select list is the same as in the flag 1 branch, with unaliased component
                ' columns.
                QueryString = "select count(*) as QuantitàHardwareComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento"
                ' TipiFlag2Hardware is the driving table.
                QueryString &= " from TipiFlag2Hardware"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (TipiFlag2Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ' Matching is on organisation and the flag 2 key only.
                QueryString &= "   and TipiFlag2Hardware.SIDFlag2Hardware = Hardware.SIDFlag2Hardware)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the flag 2 row by organisation and flag key.
                QueryString &= " where TipiFlag2Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and TipiFlag2Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition follows the search test.
                QueryString &= WhereExtString
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query repeats the flag 2 join and filters.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from TipiFlag2Hardware"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (TipiFlag2Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and TipiFlag2Hardware.SIDFlag2Hardware = Hardware.SIDFlag2Hardware)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where TipiFlag2Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and TipiFlag2Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The count query gets the same disposal condition as the listing.
                ContatoreString &= WhereExtString
                ' The scope fragment uses the organisation and flag 2 keys on Hardware.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
                ' The flag 2 resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_Flag2 & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the flag 2 node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Empty, like the flag 1 inventory case, so there is no prompt and no event.
            Case TipoNodoAlberoStruttura.flag2inventario250
            ' Same as the flag 1 branch, with TipiFlag3Hardware and SIDFlag3Hardware.
            Case TipoNodoAlberoStruttura.flag3250
                ' The flag 3 branch gets the same prompts as flags 1 and 2.
                If SwCercaStringaAggiuntiva = True Then
                    Dim FormCerca As New FormCercaElementi
                    IncludeElementiScaricati = True
                    RisultatoOk = FormCerca.ShowDialogConDati(StringaDaCercare, IncludeElementiScaricati)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                        IncludeElementiScaricati = False
                    Else
                        IncludeElementiScaricati = True
                    End If
                End If
                If RisultatoOk = False Then Exit Sub
                If IncludeElementiScaricati = False Then
                    ' The disposal condition is added to both flag 3 queries when the flag is
                    ' False.
                    WhereExtString = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    WhereExtString = ""
                End If
                ' Hardware installati su componenti del flag 3
                TipoQuery = TipoQueryHardwareSoftwareServizi.QueryStandard
                ' The select list is the same as in the other flag branches.
                QueryString = "select count(*) as QuantitàHardwareComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.DriverClass,"
                QueryString &= " HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= " HardwareComponentiHardware.TipoAggiornamento"
                ' TipiFlag3Hardware is the driving table.
                QueryString &= " from TipiFlag3Hardware"
                QueryString &= " inner join Hardware"
                QueryString &= "   on (TipiFlag3Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ' Matching is on organisation and the flag 3 key only.
                QueryString &= "   and TipiFlag3Hardware.SIDFlag3Hardware = Hardware.SIDFlag3Hardware)"
                QueryString &= " inner join HardwareComponentiHardware"
                QueryString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                QueryString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ' The where clause fixes the flag 3 row by organisation and flag key.
                QueryString &= " where TipiFlag3Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                QueryString &= "   and TipiFlag3Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    QueryString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The disposal condition follows the search test.
                QueryString &= WhereExtString
                QueryString &= " group by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware,"
                QueryString &= "   HardwareComponentiHardware.TipoAggiornamento"
                QueryString &= " order by HardwareComponentiHardware.DriverClass,"
                QueryString &= "   HardwareComponentiHardware.DescrizioneComponenteHardware"
                ' The count query repeats the flag 3 join and filters.
                ContatoreString = "select count(distinct HardwareComponentiHardware.DescrizioneComponenteHardware) as QuantitàComponenteHardware"
                ContatoreString &= " from TipiFlag3Hardware"
                ContatoreString &= " inner join Hardware"
                ContatoreString &= "   on (TipiFlag3Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                ContatoreString &= "   and TipiFlag3Hardware.SIDFlag3Hardware = Hardware.SIDFlag3Hardware)"
                ContatoreString &= " inner join HardwareComponentiHardware"
                ContatoreString &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiHardware.SIDOrganizzazione"
                ContatoreString &= "   and Hardware.SIDHardware = HardwareComponentiHardware.SIDHardware)"
                ContatoreString &= " where TipiFlag3Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ContatoreString &= "   and TipiFlag3Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
                If Trim(StringaDaCercare) <> "" Then
                    ContatoreString &= "   and upper(ltrim(rtrim(HardwareComponentiHardware.DescrizioneComponenteHardware))) like '%" & Replace(UCase(Trim(StringaDaCercare)), "'", "''") & "%'"
                End If
                ' The count query gets the same disposal condition as the listing.
                ContatoreString &= WhereExtString
                ' The scope fragment uses the organisation and flag 3 keys on Hardware.
                WhereExtIntString = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereExtIntString &= " and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
                ' The flag 3 resource text followed by the node's text.
                TitoloStringa = My.Resources.Elenco_componenti_hardware_installati_per_Flag3 & " " & NodoSelezionato.Text
                EsisteRecord = False
                ' Raised once for the flag 3 node.
                RaiseEvent RichiestaQueryElencoHardwareComponenti250(
                    TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDatabase,
                    SIDOrganizzazione, SIDHardware, ContatoreString,
                    QueryString, TitoloStringa, IncludeElementiScaricati, EsisteRecord, WhereExtIntString)
            ' Empty, like the other inventory cases. After it the Select Case and the method end.
            Case TipoNodoAlberoStruttura.flag3inventario250
        End Select
    End Sub

End Class

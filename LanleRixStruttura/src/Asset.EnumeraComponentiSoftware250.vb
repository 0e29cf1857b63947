' Builds the SQL texts that list the software components installed under the node selected in
' Albero, then hands them to the host by raising RichiestaQueryElencoSoftwareApplicazioni250; no
' query runs here. The node's Tag supplies the server, the database and every SID key. A Select
' Case on the node kind picks the parent table that is joined down through Hardware to
' HardwareComponentiSoftware. Depending on SwCercaStringaAggiuntiva, a FormCercaElementi dialog
' may first collect a description filter, or a message box asks whether hardware on workstation
' GUID_POSTAZIONE_SCARICO_250 is kept. Each non-empty case builds a grouped list query, a total
' query and a container where-fragment, and returns without raising the event when the dialog
' returns False.
Imports System.Drawing.Printing
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.Struttura.AlberoAsset
Imports LanleRix.ImageControls
Imports LanleRix.ModuliStampa.MTStampa
Imports LanleRix.ModuliStampa.StampaOrizzontale
Imports LanleRix.ModuliStampa.StampaVerticale
Imports LanleRix.ModuliStampa.StampaLibera

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ' Enumerazione dei Componenti software
    Private Sub EnumeraComponentiSoftware250(ByVal SwCercaStringaAggiuntiva As Boolean)

        ' Selects the SQL shape the event handler receives. 0 means one flat join whose rows are
        ' grouped straight by description and update type. 1 means the nested form used for
        ' service groups, enterprise services and object groups, where each hardware is first made
        ' distinct per component before counting. The integer literals 0 and 1 are assigned
        ' directly to this enum-typed variable.
        Dim TipoQueryElencoSoftware As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi

        ' Server and database names come from the selected node's Tag and are forwarded unchanged
        ' with the event, so the handler is told which database owns this node.
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim VersioneDataBase As Version

        ' One Guid per level of the location, service and hardware-classification hierarchies. All
        ' of them are copied from the Tag up front, whatever the node kind. Each case then uses
        ' only the keys on its own path: a Room node, for example, uses SIDOrganizzazione,
        ' SIDArea, SIDSito, SIDBuilding, SIDPiano and SIDRoom, and ignores the service and
        ' cost-centre keys.
        Dim SIDOrganizzazione As Guid
        Dim SIDArea As Guid
        Dim SIDSito As Guid
        Dim SIDBuilding As Guid
        Dim SIDPiano As Guid
        Dim SIDRoom As Guid
        Dim SIDPostazione As Guid
        Dim SIDHardware As Guid
        Dim SIDGruppoDiServizi As Guid
        Dim SIDServizioEnterprise As Guid
        Dim SIDGruppoDiOggetti As Guid
        Dim SIDFornitore As Guid
        Dim SIDTipoHardware As Guid
        Dim SIDProduttoreHardware As Guid
        Dim sidmodellohardware As Guid
        Dim SIDCentroCosto As Guid
        Dim SIDCentroSubCosto As Guid
        Dim SIDCentroSubSubCosto As Guid
        Dim SIDFlag1Hardware As Guid
        Dim SIDFlag2Hardware As Guid
        Dim SIDFlag3Hardware As Guid

        ' Node kind read from the Tag. It alone drives the Select Case below, so a value matching
        ' no listed case produces no dialog, no query and no event.
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura

        ' nodo corrente dell'albero
        Dim NodoAlberoCorrente As New TreeNode

        ' testo delle query
        Dim TestoQueryCount As String
        ' Second statement handed to the event: a single-row total built from the same joins and
        ' filters as TestoQueryCount, so the total and the list cover the same scope.
        Dim TestoQueryCountDistinct As String
        ' Extra where condition that drops hardware on workstation GUID_POSTAZIONE_SCARICO_250, or
        ' an empty string when that hardware is kept. Only the organisation, service and
        ' categorised cases assign and append it. The location and single-hardware cases never
        ' touch it.
        Dim TestoQueryWherePartSbiancamento As String
        ' Where fragment naming the container's keys for the receiver. Every case starts it with "
        ' and ", so it can only be appended after an existing condition.
        Dim TestoQueryWherePartContenitore As String

        ' Set to True only in the single-hardware case. Every other case passes False in this
        ' position of the event.
        Dim BoolElementiSbiancati As Boolean
        ' True keeps hardware on workstation GUID_POSTAZIONE_SCARICO_250 in the list; False adds
        ' the exclusion clause in the cases that build one. Its final value is also sent with the
        ' event in every case.
        Dim BoolResisenzaDaElencoContenitori As Boolean
        ' Stays True unless a FormCercaElementi dialog returns False, which ends the method before
        ' any SQL is built or any event is raised.
        Dim BoolEffettuaRicerca As Boolean

        ' Holds a caption, not SQL: a localised resource text, a space and the node's Text. For
        ' example, the floor resource text + " " + "Floor 2".
        Dim TestoQueryWherePartNomeContenitore As String

        ' Free text the user may give through FormCercaElementi. It starts empty, so unless the
        ' dialog writes a value back through its argument, Trim(DatoQuery) <> "" is False and no
        ' description filter is added.
        Dim DatoQuery As String

        ' Serve per renderizzare disponibile il componente all'utilizzatore del controllo
        System.Windows.Forms.Application.DoEvents()

        ' Defaults for the paths that show no dialog: the search always goes ahead, and either the
        ' message box or the case itself decides about discharged hardware.
        BoolEffettuaRicerca = True
        BoolResisenzaDaElencoContenitori = False

        ' Must start empty, because each case adds the description filter only for non-blank text.
        ' This keeps the message-box path free of any text filter.
        DatoQuery = ""

        ' nodo corrente dell'albero
        NodoAlberoCorrente = Albero.SelectedNode()

        ' Tipo Nodo Selezionato
        TipoNodoSelezionato = NodoAlberoCorrente.Tag.TipoNodo()

        ' Nome Server
        NomeServer = NodoAlberoCorrente.Tag.NomeServer
        ' Nome Database
        NomeDataBase = NodoAlberoCorrente.Tag.NomeDataBase
        ' Versione database
        VersioneDataBase = NodoAlberoCorrente.Tag.VersioneDataBase
        ' SID Organizzazione
        SIDOrganizzazione = NodoAlberoCorrente.Tag.SIDOrganizzazione
        ' SID Area
        SIDArea = NodoAlberoCorrente.Tag.SIDArea
        ' SID Sito
        SIDSito = NodoAlberoCorrente.Tag.SIDSito
        ' SID Building
        SIDBuilding = NodoAlberoCorrente.Tag.SIDBuilding
        ' SID Piano
        SIDPiano = NodoAlberoCorrente.Tag.SIDPiano
        ' SID Room
        SIDRoom = NodoAlberoCorrente.Tag.SIDRoom
        ' SID Postazione
        SIDPostazione = NodoAlberoCorrente.Tag.SIDPostazione
        ' SID Hardware
        SIDHardware = NodoAlberoCorrente.Tag.SIDHardware
        ' SID Gruppo di Servizi
        SIDGruppoDiServizi = NodoAlberoCorrente.Tag.SIDGruppoDiServizi
        ' SID Servizio Enterprise
        SIDServizioEnterprise = NodoAlberoCorrente.Tag.SIDServizioEnterprise
        ' SID Gruppo di Oggetti
        SIDGruppoDiOggetti = NodoAlberoCorrente.Tag.SIDGruppoDiOggetti
        ' SID Fornitore Hardware
        SIDFornitore = NodoAlberoCorrente.Tag.SIDFornitore
        ' SID Tipo Hardware
        SIDTipoHardware = NodoAlberoCorrente.Tag.SIDTipoHardware
        ' SID Produttore Hardware
        SIDProduttoreHardware = NodoAlberoCorrente.Tag.SIDProduttoreHardware
        ' SID Modello Hardware
        sidmodellohardware = NodoAlberoCorrente.Tag.SIDModelloHardware
        ' SID CentroCosto
        SIDCentroCosto = NodoAlberoCorrente.Tag.SIDCentroCosto
        ' SID CentroSubCosto
        SIDCentroSubCosto = NodoAlberoCorrente.Tag.SIDCentroSubCosto
        ' SID CentroSubSubCosto
        SIDCentroSubSubCosto = NodoAlberoCorrente.Tag.SIDCentroSubSubCosto
        ' SID Flag 1
        SIDFlag1Hardware = NodoAlberoCorrente.Tag.SIDFlag1Hardware
        ' SID Flag 2
        SIDFlag2Hardware = NodoAlberoCorrente.Tag.SIDFlag2Hardware
        ' SID Flag 3
        SIDFlag3Hardware = NodoAlberoCorrente.Tag.SIDFlag3Hardware

        ' Each non-empty branch follows the same order. First it gathers options from the dialog
        ' or the message box, then it leaves if cancelled, then builds both query texts and the
        ' container fragment, sets the caption and flag, and raises the event once. The order
        ' matters: the exclusion clause depends on the answer gathered first, and in the hardware
        ' case the flag is recomputed after the dialog.
        Select Case TipoNodoSelezionato

            '*************************************************************************************************
            ' Nodo Organizzazione
            '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoOrganizzazione

                ' With SwCercaStringaAggiuntiva the dialog replaces the message box. The include
                ' flag is set to True first and passed to ShowDialogConDati together with
                ' DatoQuery. Whatever the flag holds after the call decides whether the exclusion
                ' clause is built below.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    ' The dialog's return value becomes the go/no-go flag checked just below.
                    ' False stops the method there.
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    ' Without the search dialog the user is asked directly. Only an explicit No
                    ' excludes the discharged hardware; Yes keeps it. DatoQuery stays empty on
                    ' this path, so no text filter is applied.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' BoolEffettuaRicerca can only be False here after the dialog, because the
                ' message-box path never changes it. Exiting skips query building and the event
                ' entirely.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                If BoolResisenzaDaElencoContenitori = False Then
                    ' Exclusion appended to both statements and to the container fragment in this
                    ' case. Guid.ToString gives the hyphenated 36-character form, which is quoted
                    ' here as a string literal and compared with Hardware.SIDPostazione.
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' The flat shape (0) is used: rows from the join are grouped directly, with no
                ' distinct step per hardware.
                TipoQueryElencoSoftware = 0

                ' Per-component list: one row per description and update-type pair, with the
                ' number of joined rows behind it. For example, three hardware rows that each
                ' carry "EDITOR" with the same TipoAggiornamento give one row with
                ' QuantitàComponenteSoftware = 3.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from Organizzazioni"
                ' The organisation level needs no location tables. Hardware is matched to the
                ' organisation directly, and components are then matched on the organisation key
                ' and the hardware key together.
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                TestoQueryCount = TestoQueryCount & "   on Organizzazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' The organisation key is the only scope condition. Every hardware of the
                ' organisation therefore counts, including hardware on workstation
                ' GUID_POSTAZIONE_SCARICO_250, unless the exclusion clause is appended below.
                TestoQueryCount = TestoQueryCount & " where Organizzazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' Text filter, applied only for non-blank input. Both sides are compared trimmed
                ' and upper-cased, so the match ignores case. Replace doubles each single quote so
                ' the input stays inside the literal: typing " it's " gives like '%IT''S%', which
                ' matches any description containing IT'S.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause must go after the where conditions and before group by.
                ' Appended after group by, the statement would not be valid SQL.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                ' Grouping by both description and update type turns one description with two
                ' different TipoAggiornamento values into two rows. The order by sorts on the
                ' description only.
                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total for the list: count(distinct description) over the same joins. A
                ' description present with two update types therefore adds two rows to the list
                ' but only 1 to this total.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from Organizzazioni"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on Organizzazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Same scope condition as the list query. A change to the filters of one statement
                ' must be made in the other too, or the total and the list will cover different
                ' rows.
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where Organizzazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' Same text filter as the list, so the total reflects the search as well.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' No group by follows in the total, so the exclusion clause simply ends this
                ' statement.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' The container fragment is written against Postazioni and, through the exclusion
                ' clause, against Hardware. It is therefore only valid inside a statement where
                ' both tables are present.
                TestoQueryWherePartContenitore = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore & TestoQueryWherePartSbiancamento

                ' Caption: the organisation resource text, a space, then the node's Text. Both
                ' operators here join two strings.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_organizzazione & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Hands everything to the subscriber in this fixed order: query shape, server,
                ' database, ConnectionTimeOut_internal, organisation and hardware keys, total
                ' query, list query, caption, include flag, the BoolElementiSbiancati flag and
                ' container fragment. The total query comes before the list query. With no handler
                ' attached, RaiseEvent does nothing.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Area
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoArea, TipoNodoAlberoStruttura.Area

                ' Unlike the organisation case, no message box appears when
                ' SwCercaStringaAggiuntiva is False. The flag is set to False before the dialog,
                ' and its resulting value is only forwarded with the event, because no exclusion
                ' clause is built for areas.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = False
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                End If

                ' False is possible only after the dialog. On the other path the defaults set at
                ' the top keep the search going.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Flat shape: Postazioni links the area to its hardware, and grouping is done
                ' directly on the joined rows.
                TipoQueryElencoSoftware = 0

                ' Path Aree → Postazioni → Hardware → components. All joins are inner, so hardware
                ' whose organisation and SIDPostazione match no workstation row never reaches the
                ' count.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from Aree"
                TestoQueryCount = TestoQueryCount & " inner join Postazioni"
                ' The area is matched to workstations on the organisation key and the area key
                ' together, so two organisations sharing an area key value cannot mix.
                TestoQueryCount = TestoQueryCount & "   on (Aree.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Aree.SIDArea = Postazioni.SIDArea)"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                TestoQueryCount = TestoQueryCount & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Both keys are filtered on Aree, and the join conditions carry them down to
                ' Postazioni. No exclusion clause is appended in this case, so hardware on any
                ' workstation of the area counts.
                TestoQueryCount = TestoQueryCount & " where Aree.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Aree.SIDArea = '" & SIDArea.ToString & "'"

                ' Optional description filter. The upper, ltrim and rtrim calls make "  Editor "
                ' in the table match a search for "editor".
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Group and order exactly as at organisation level, so the receiver sees the same
                ' three columns in the same order whatever the node kind.
                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Area total: distinct descriptions over the same four-table path and the same two
                ' keys.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from Aree"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Postazioni"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Aree.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Aree.SIDArea = Postazioni.SIDArea)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where Aree.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Aree.SIDArea = '" & SIDArea.ToString & "'"

                ' Text filter repeated on the total so that it agrees with the filtered list.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Container fragment on Postazioni columns with the organisation and area keys.
                ' This case adds no exclusion clause.
                TestoQueryWherePartContenitore = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"

                ' Caption built from the area resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_area & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' The include flag sent here is False unless the dialog changed it. It does not
                ' affect the SQL built in this case.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Sito
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoSito, TipoNodoAlberoStruttura.Sito

                ' Same handling as the area case: the dialog appears only on request, with the
                ' include flag set to False beforehand, and no message box appears.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = False
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                End If

                ' Exits only when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Flat shape; the site reaches its hardware through Postazioni.
                TipoQueryElencoSoftware = 0

                ' Path Siti → Postazioni → Hardware → components, counted per description and
                ' update type.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from Siti"
                TestoQueryCount = TestoQueryCount & " inner join Postazioni"
                ' The site is matched to workstations on the organisation, area and site keys all
                ' at once, the full chain down from the organisation.
                TestoQueryCount = TestoQueryCount & "   on (Siti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Siti.SIDArea = Postazioni.SIDArea"
                TestoQueryCount = TestoQueryCount & "   and Siti.SIDSito = Postazioni.SIDSito)"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                TestoQueryCount = TestoQueryCount & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' All three keys are filtered on Siti, so only workstations of this one site
                ' within its area and organisation take part.
                TestoQueryCount = TestoQueryCount & " where Siti.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Siti.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Siti.SIDSito = '" & SIDSito.ToString & "'"

                ' Optional case-insensitive description filter, with quotes in the input doubled.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' One row per description and update type, sorted by description.
                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Site total: count of distinct descriptions over the same joins.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from Siti"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Postazioni"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Siti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Siti.SIDArea = Postazioni.SIDArea"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Siti.SIDSito = Postazioni.SIDSito)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Same three scope keys as the list query.
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where Siti.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Siti.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Siti.SIDSito = '" & SIDSito.ToString & "'"

                ' The search text also narrows the total.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Fragment on Postazioni with organisation, area and site keys. For example, a
                ' site node gives " and Postazioni.SIDOrganizzazione = '…' and Postazioni.SIDArea
                ' = '…' and Postazioni.SIDSito = '…'".
                TestoQueryWherePartContenitore = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"

                ' Caption from the site resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_sito & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Raises the event with shape 0 and no exclusion of discharged hardware.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Building
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoBuilding, TipoNodoAlberoStruttura.Building

                ' Building node: an optional dialog with the include flag set to False, and no
                ' message box.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = False
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                End If

                ' Returns without an event when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Flat shape; Buildings reach hardware through Postazioni.
                TipoQueryElencoSoftware = 0

                ' Path Buildings → Postazioni → Hardware → components.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from Buildings"
                TestoQueryCount = TestoQueryCount & " inner join Postazioni"
                ' Four-key join: organisation, area, site and building must all match the
                ' workstation's values.
                TestoQueryCount = TestoQueryCount & "   on (Buildings.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Buildings.SIDArea = Postazioni.SIDArea"
                TestoQueryCount = TestoQueryCount & "   and Buildings.SIDSito = Postazioni.SIDSito"
                TestoQueryCount = TestoQueryCount & "   and Buildings.SIDBuilding = Postazioni.SIDBuilding)"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                TestoQueryCount = TestoQueryCount & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' The where clause fixes the same chain of keys on Buildings, from organisation
                ' down to building, so only workstations inside this building are counted.
                TestoQueryCount = TestoQueryCount & " where Buildings.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Buildings.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'"

                ' Optional description filter, upper-cased and trimmed on both sides.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Grouped per description and update type and sorted by description, like every
                ' flat list.
                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Building total: distinct descriptions over the same joins.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from Buildings"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Postazioni"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Buildings.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Buildings.SIDArea = Postazioni.SIDArea"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Buildings.SIDSito = Postazioni.SIDSito"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Buildings.SIDBuilding = Postazioni.SIDBuilding)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Same key conditions as in the list query, keeping the total and the list
                ' aligned.
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where Buildings.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Buildings.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Buildings.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'"

                ' Search text applied to the total as well.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Fragment on Postazioni with four keys, ending at SIDBuilding, and no exclusion
                ' clause.
                TestoQueryWherePartContenitore = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"

                ' Caption from the building resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_building & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event raised with BoolElementiSbiancati False.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Piano
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoPiano, TipoNodoAlberoStruttura.Piano

                ' Floor node (Piani): optional dialog only, with the include flag preset to False.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = False
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                End If

                ' Early exit after a dialog that returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Flat shape; floors are joined to Postazioni and then to hardware.
                TipoQueryElencoSoftware = 0

                ' Path Piani → Postazioni → Hardware → components.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from Piani"
                TestoQueryCount = TestoQueryCount & " inner join Postazioni"
                ' Five-key join from organisation to SIDPiano, so a floor key is only meaningful
                ' within its building, site, area and organisation.
                TestoQueryCount = TestoQueryCount & "   on (Piani.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Piani.SIDArea = Postazioni.SIDArea"
                TestoQueryCount = TestoQueryCount & "   and Piani.SIDSito = Postazioni.SIDSito"
                TestoQueryCount = TestoQueryCount & "   and Piani.SIDBuilding = Postazioni.SIDBuilding"
                TestoQueryCount = TestoQueryCount & "   and Piani.SIDPiano = Postazioni.SIDPiano)"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                TestoQueryCount = TestoQueryCount & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' The where clause fixes every key from organisation to floor on Piani.
                TestoQueryCount = TestoQueryCount & " where Piani.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Piani.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Piani.SIDBuilding = '" & SIDBuilding.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'"

                ' Optional description filter for the floor list.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Same grouping and ordering as the other flat lists.
                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Floor total over the same five-key join.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from Piani"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Postazioni"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Piani.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Piani.SIDArea = Postazioni.SIDArea"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Piani.SIDSito = Postazioni.SIDSito"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Piani.SIDBuilding = Postazioni.SIDBuilding"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Piani.SIDPiano = Postazioni.SIDPiano)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Key conditions mirrored from the list query.
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where Piani.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Piani.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Piani.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Piani.SIDBuilding = '" & SIDBuilding.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'"

                ' Search text applied to the floor total.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Fragment on Postazioni with five keys, ending at SIDPiano.
                TestoQueryWherePartContenitore = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"

                ' Caption from the floor resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_piano & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the floor node, shape 0, include flag as left by the dialog or False.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Room
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoRoom, TipoNodoAlberoStruttura.Room

                ' Room node: the same option handling as the other location levels, dialog only on
                ' request.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = False
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                End If

                ' Leaves without an event when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Flat shape; rooms reach hardware through Postazioni.
                TipoQueryElencoSoftware = 0

                ' Path Rooms → Postazioni → Hardware → components.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from Rooms"
                TestoQueryCount = TestoQueryCount & " inner join Postazioni"
                ' Six-key join from organisation to SIDRoom, the deepest container level that
                ' still goes through Postazioni.
                TestoQueryCount = TestoQueryCount & "   on (Rooms.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDArea = Postazioni.SIDArea"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDSito = Postazioni.SIDSito"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDBuilding = Postazioni.SIDBuilding"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDPiano = Postazioni.SIDPiano"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDRoom = Postazioni.SIDRoom)"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                TestoQueryCount = TestoQueryCount & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' The where clause fixes all six keys on Rooms, from organisation down to room.
                TestoQueryCount = TestoQueryCount & " where Rooms.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDBuilding = '" & SIDBuilding.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDPiano = '" & SIDPiano.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'"

                ' Optional description filter for the room list.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Grouped per description and update type and ordered by description.
                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Room total over the same six-key path.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from Rooms"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Postazioni"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Rooms.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDArea = Postazioni.SIDArea"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDSito = Postazioni.SIDSito"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDBuilding = Postazioni.SIDBuilding"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDPiano = Postazioni.SIDPiano"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDRoom = Postazioni.SIDRoom)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Same key conditions as the list query.
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where Rooms.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDBuilding = '" & SIDBuilding.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDPiano = '" & SIDPiano.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'"

                ' Search text applied to the room total.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Fragment on Postazioni with six keys, ending at SIDRoom.
                TestoQueryWherePartContenitore = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"

                ' Caption from the room resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_room & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the room node with shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Postazione
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoPostazione

                ' Workstation node: optional dialog with the include flag preset to False, and no
                ' message box.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = False
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Flat shape starting from Postazioni itself, with no container table above it.
                TipoQueryElencoSoftware = 0

                ' Path Postazioni → Hardware → components. Only hardware assigned to this one
                ' workstation is counted.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from Postazioni"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                TestoQueryCount = TestoQueryCount & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Every location key plus SIDPostazione is tested on Postazioni, so the row must
                ' match the node's whole chain as well as its own key.
                TestoQueryCount = TestoQueryCount & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

                ' Optional description filter for the workstation list.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Grouped per description and update type and ordered by description.
                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Workstation total over the same two joins.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from Postazioni"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Postazioni.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDPostazione = Hardware.SIDPostazione)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Same key conditions as the list, through SIDPostazione.
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

                ' Search text applied to the workstation total.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Fragment on Postazioni with every location key down to SIDPostazione.
                TestoQueryWherePartContenitore = " and Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

                ' Caption from the workstation resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_postazione & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the workstation node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware (sistema)
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardware

                ' Single-hardware node: an optional dialog with the flag preset to False. The flag
                ' is recomputed just below in any case.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = False
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Flat shape; only one hardware record is involved.
                TipoQueryElencoSoftware = 0

                ' Overrides whatever the dialog left in the flag. It becomes True when this
                ' hardware's workstation key, as text, equals the text of
                ' GUID_POSTAZIONE_SCARICO_250, and False otherwise. The user's choice therefore
                ' never decides this case.
                If SIDPostazione.ToString = GUID_POSTAZIONE_SCARICO_250.ToString Then
                    BoolResisenzaDaElencoContenitori = True
                Else
                    BoolResisenzaDaElencoContenitori = False
                End If

                ' Path Hardware → components. There is no container table above the hardware.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from Hardware"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Organisation and hardware keys identify the one hardware record. Each joined row
                ' is one component record of that hardware.
                TestoQueryCount = TestoQueryCount & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

                ' Optional description filter within this hardware's components.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' If the same description and update type are recorded twice on this hardware, the
                ' count for that row becomes 2.
                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total of distinct descriptions on this hardware.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Same two keys as the list query.
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

                ' Search text applied to the hardware total.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' This fragment is written on Hardware columns, not Postazioni, since the
                ' container is the hardware itself.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

                ' Caption from the system resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_sistema & " " + NodoAlberoCorrente.Text
                ' The only case that sets this flag to True.
                BoolElementiSbiancati = True

                ' Event for the hardware node, shape 0, with the include flag derived from the
                ' hardware's workstation.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Gruppo di Servizi
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoGruppoDiServizi

                ' Service-group node: like the organisation case, the dialog starts from True, and
                ' without the dialog the message box asks whether discharged hardware is kept.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Exit only after a dialog that returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause decided by the answer above; it is appended inside the
                ' innermost subquery of both statements.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Nested shape (1): a hardware linked to the group through several rows of the
                ' linking table must count once per component.
                TipoQueryElencoSoftware = 1

                ' Innermost query: one row per component record of each linked hardware. The
                ' middle query applies select distinct on description, update type and
                ' SIDHardware, and the outer query counts the hardware per pair. For example, a
                ' hardware reached through two enterprise services yields two identical inner
                ' rows, distinct keeps one, and the count is 1 instead of 2.
                TestoQueryCount = "select count(*), DescrizioneComponenteSoftware, TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & "  from (select distinct DescrizioneComponenteSoftware, TipoAggiornamento, SIDHardware"
                TestoQueryCount = TestoQueryCount & "    from (select HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "            HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                ' The linking table is the starting point: only hardware present in it for this
                ' group is considered, whatever its location.
                TestoQueryCount = TestoQueryCount & "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                TestoQueryCount = TestoQueryCount & "            inner join Hardware"
                TestoQueryCount = TestoQueryCount & "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                TestoQueryCount = TestoQueryCount & "            inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "              on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "              and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope is the organisation and the service group; any service or object group
                ' below it counts.
                TestoQueryCount = TestoQueryCount & "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"

                ' The text filter sits inside the innermost query, before the exclusion clause and
                ' the closing parenthesis.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The closing parenthesis ends the innermost query, so both optional filters must
                ' be appended before this line.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento & ")"
                TestoQueryCount = TestoQueryCount & "          as QueryInterna)"
                TestoQueryCount = TestoQueryCount & "    as QueryMediana"
                ' Group and order name the middle query's columns through its alias QueryMediana.
                TestoQueryCount = TestoQueryCount & "  group by QueryMediana.DescrizioneComponenteSoftware, QueryMediana.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & "  order by QueryMediana.DescrizioneComponenteSoftware"

                ' Total for the nested shape: it counts the groups of description and update type,
                ' which equals the number of rows in the list. A description with two update types
                ' counts 2 here, unlike the flat totals.
                TestoQueryCountDistinct = "select count(*)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "  from (select DescrizioneComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "    from (select distinct DescrizioneComponenteSoftware, TipoAggiornamento, SIDHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "      from (select HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion clause and closing parenthesis placed exactly as in the list query, so
                ' both statements see the same rows.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento & ")"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "            as QueryInterna)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "      as QueryMediana"
                ' The grouping inside QueryEsterna produces one row per list row, and the outer
                ' count(*) counts those rows.
                TestoQueryCountDistinct = TestoQueryCountDistinct & "    group by QueryMediana.DescrizioneComponenteSoftware, QueryMediana.TipoAggiornamento) as QueryEsterna"

                ' Fragment written on the linking table's columns rather than on Postazioni or
                ' Hardware, with no exclusion clause.
                TestoQueryWherePartContenitore = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"

                ' Caption from the service-group resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_gruppo_di_servizi & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event with shape 1, telling the receiver that the nested statements were built.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Servizio Enterprise
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoServizioEnterprise

                ' Enterprise-service node: the dialog starts from True, or the message box asks
                ' about discharged hardware.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Exit only after a dialog that returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause for the innermost subqueries, or nothing when discharged
                ' hardware is kept.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Nested shape: one hardware may still be linked to this service through several
                ' object groups, and the distinct step keeps it counted once per component.
                TipoQueryElencoSoftware = 1

                ' Same three-level structure as the service-group query, with one more key in the
                ' innermost where clause.
                TestoQueryCount = "select count(*), DescrizioneComponenteSoftware, TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & "  from (select distinct DescrizioneComponenteSoftware, TipoAggiornamento, SIDHardware"
                TestoQueryCount = TestoQueryCount & "    from (select HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "            HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                TestoQueryCount = TestoQueryCount & "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                TestoQueryCount = TestoQueryCount & "            inner join Hardware"
                TestoQueryCount = TestoQueryCount & "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                TestoQueryCount = TestoQueryCount & "            inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "              on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "              and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope adds SIDServizioEnterprise to the organisation and the service group,
                ' narrowing to one service within its group.
                TestoQueryCount = TestoQueryCount & "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                TestoQueryCount = TestoQueryCount & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

                ' The text filter goes inside the innermost query.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Closes the innermost query after both optional filters.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento & ")"
                TestoQueryCount = TestoQueryCount & "          as QueryInterna)"
                TestoQueryCount = TestoQueryCount & "    as QueryMediana"
                TestoQueryCount = TestoQueryCount & "  group by QueryMediana.DescrizioneComponenteSoftware, QueryMediana.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & "  order by QueryMediana.DescrizioneComponenteSoftware"

                ' Total of description and update-type groups, matching the list's row count.
                TestoQueryCountDistinct = "select count(*)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "  from (select DescrizioneComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "    from (select distinct DescrizioneComponenteSoftware, TipoAggiornamento, SIDHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "      from (select HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Filters and closing parenthesis mirrored from the list query.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento & ")"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "            as QueryInterna)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "      as QueryMediana"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "    group by QueryMediana.DescrizioneComponenteSoftware, QueryMediana.TipoAggiornamento) as QueryEsterna"

                ' Fragment on the linking table with organisation, group and service keys.
                TestoQueryWherePartContenitore = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

                ' Caption from the enterprise-service resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_servizio_enterprise & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event with shape 1 for the enterprise-service node.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Gruppo di Oggetti
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoGruppoDiOggetti

                ' Object-group node: the dialog starts from True, or the message box asks about
                ' discharged hardware.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause for the innermost subqueries.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Nested shape again; if a hardware appears in several linking rows, the distinct
                ' step counts it once per component.
                TipoQueryElencoSoftware = 1

                ' Three-level query with four keys on the linking table.
                TestoQueryCount = "select count(*), DescrizioneComponenteSoftware, TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & "  from (select distinct DescrizioneComponenteSoftware, TipoAggiornamento, SIDHardware"
                TestoQueryCount = TestoQueryCount & "    from (select HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "            HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                TestoQueryCount = TestoQueryCount & "            from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                TestoQueryCount = TestoQueryCount & "            inner join Hardware"
                TestoQueryCount = TestoQueryCount & "              on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                TestoQueryCount = TestoQueryCount & "            inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "              on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "              and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope runs from the organisation through the service group and enterprise
                ' service to SIDGruppoDiOggetti, the deepest level handled with the linking table.
                TestoQueryCount = TestoQueryCount & "            where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                TestoQueryCount = TestoQueryCount & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                TestoQueryCount = TestoQueryCount & "              and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"

                ' The text filter goes inside the innermost query.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Closes the innermost query after the optional filters.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento & ")"
                TestoQueryCount = TestoQueryCount & "          as QueryInterna)"
                TestoQueryCount = TestoQueryCount & "    as QueryMediana"
                TestoQueryCount = TestoQueryCount & "  group by QueryMediana.DescrizioneComponenteSoftware, QueryMediana.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & "  order by QueryMediana.DescrizioneComponenteSoftware"

                ' Total of description and update-type groups over the same nested selection.
                TestoQueryCountDistinct = "select count(*)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "  from (select DescrizioneComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "    from (select distinct DescrizioneComponenteSoftware, TipoAggiornamento, SIDHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "      from (select HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento, Hardware.SIDHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                on (SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "              where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "                and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Filters and closing parenthesis mirrored from the list query.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento & ")"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "            as QueryInterna)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "      as QueryMediana"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "    group by QueryMediana.DescrizioneComponenteSoftware, QueryMediana.TipoAggiornamento) as QueryEsterna"

                ' Fragment on the linking table with all four keys, ending at SIDGruppoDiOggetti.
                TestoQueryWherePartContenitore = " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"

                ' Caption from the object-group resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_gruppo_di_oggetti & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event with shape 1 for the object-group node.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Tipo Hardware
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerTipiHardware

                ' Hardware-type category: the dialog starts from True, or the message box asks
                ' about discharged hardware.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause tested on Hardware.SIDPostazione, the only location key the
                ' categorised queries reach.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Flat shape: each hardware has one type, so the join cannot repeat a hardware.
                TipoQueryElencoSoftware = 0

                ' Path TipiHardware → Hardware → components, with no location tables.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from TipiHardware"
                ' The type is matched on the organisation and type keys together.
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                TestoQueryCount = TestoQueryCount & "   on (TipiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and TipiHardware.SIDTipoHardware = Hardware.SIDTipoHardware)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope is the organisation and the hardware type.
                TestoQueryCount = TestoQueryCount & " where TipiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and TipiHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                ' Optional description filter, placed before the exclusion clause.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion appended after the filters and before group by.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total of distinct descriptions for this hardware type.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from TipiHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (TipiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and TipiHardware.SIDTipoHardware = Hardware.SIDTipoHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where TipiHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and TipiHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause closes the total as well, so the total and the list agree.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' Fragment on Hardware columns. Unlike the organisation fragment, it carries no
                ' exclusion clause.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                ' Caption from the hardware-type resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_tipo_hardware & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the hardware-type node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Produttore Hardware
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerProduttoriHardware

                ' Producer category: same option handling as the other categorised nodes.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause built from the answer above.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Flat shape for producers.
                TipoQueryElencoSoftware = 0

                ' Path ProduttoriHardware → Hardware → components.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from ProduttoriHardware"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                ' The producer is matched on organisation, type and producer keys, so one producer
                ' key is scoped to a single hardware type.
                TestoQueryCount = TestoQueryCount & "   on (ProduttoriHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and ProduttoriHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                TestoQueryCount = TestoQueryCount & "   and ProduttoriHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' All three keys are fixed on ProduttoriHardware.
                TestoQueryCount = TestoQueryCount & " where ProduttoriHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and ProduttoriHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and ProduttoriHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

                ' Optional description filter.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion placed before group by.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total of distinct descriptions for this producer within its type.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from ProduttoriHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (ProduttoriHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and ProduttoriHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and ProduttoriHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where ProduttoriHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and ProduttoriHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and ProduttoriHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause ends the total.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' Fragment on Hardware with the organisation, type and producer keys.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

                ' Caption from the producer resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_produttore & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the producer node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Modello Hardware
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerModelliHardware

                ' Model category: same option handling as the other categorised nodes.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause built from the answer above.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Flat shape for models.
                TipoQueryElencoSoftware = 0

                ' Path ModelliHardware → Hardware → components.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from ModelliHardware"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                ' Four-key join: organisation, type, producer and model must all match the
                ' hardware.
                TestoQueryCount = TestoQueryCount & "   on (ModelliHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and ModelliHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                TestoQueryCount = TestoQueryCount & "   and ModelliHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware"
                TestoQueryCount = TestoQueryCount & "   and ModelliHardware.SIDModelloHardware = Hardware.SIDModelloHardware)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' The where clause fixes all four keys; the model key comes from the
                ' sidmodellohardware variable.
                TestoQueryCount = TestoQueryCount & " where ModelliHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and ModelliHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and ModelliHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and ModelliHardware.SIDModelloHardware = '" & sidmodellohardware.ToString & "'"

                ' Optional description filter.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion placed before group by.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total of distinct descriptions for this model.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from ModelliHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (ModelliHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and ModelliHardware.SIDTipoHardware = Hardware.SIDTipoHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and ModelliHardware.SIDProduttoreHardware = Hardware.SIDProduttoreHardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and ModelliHardware.SIDModelloHardware = Hardware.SIDModelloHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where ModelliHardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and ModelliHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and ModelliHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and ModelliHardware.SIDModelloHardware = '" & sidmodellohardware.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause ends the total.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' Fragment on Hardware with four keys, ending at SIDModelloHardware.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDModelloHardware = '" & sidmodellohardware.ToString & "'"

                ' Caption from the model resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_modello & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the model node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Fornitore
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerFornitore

                ' Supplier category: same option handling as the other categorised nodes.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause built from the answer above.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Flat shape for suppliers.
                TipoQueryElencoSoftware = 0

                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                ' A line continuation appends both selected columns in one statement; the text
                ' produced is the same as the two-line form in the other cases.
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware," _
                                & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from Fornitori"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                ' The supplier is matched on the organisation and supplier keys only, independent
                ' of type or producer.
                TestoQueryCount = TestoQueryCount & "   on (Fornitori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Fornitori.SIDFornitore = Hardware.SIDFornitore)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope is the organisation and the supplier.
                TestoQueryCount = TestoQueryCount & " where Fornitori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and Fornitori.SIDFornitore = '" & SIDFornitore.ToString & "'"

                ' Optional description filter.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion placed before group by.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total of distinct descriptions for this supplier.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from Fornitori"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Fornitori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Fornitori.SIDFornitore = Hardware.SIDFornitore)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where Fornitori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Fornitori.SIDFornitore = '" & SIDFornitore.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause ends the total.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' Fragment on Hardware with the organisation and supplier keys.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"

                ' Caption from the supplier resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_fornitore & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the supplier node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Centro di Costo di Primo Livello
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerCentriCostoLivello1

                ' First-level cost centre: same option handling as the other categorised nodes.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause built from the answer above.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Flat shape for first-level cost centres.
                TipoQueryElencoSoftware = 0

                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                ' The two selected columns are appended in one continued statement.
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware," _
                                & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from CentriCosto"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                ' CentriCosto is matched on the organisation and cost-centre keys. Hardware
                ' assigned to any sub-centre of this centre also carries the key, so it is counted
                ' too.
                TestoQueryCount = TestoQueryCount & "   on (CentriCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and CentriCosto.SIDCentroCosto = Hardware.SIDCentroCosto)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope is the organisation and the first-level cost centre.
                TestoQueryCount = TestoQueryCount & " where CentriCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and CentriCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                ' Optional description filter.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion placed before group by.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total of distinct descriptions for this cost centre.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from CentriCosto"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (CentriCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriCosto.SIDCentroCosto = Hardware.SIDCentroCosto)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where CentriCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause ends the total.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' Fragment on Hardware with the organisation and first-level keys.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                ' Caption from the first-level cost-centre resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_centro_di_costo_di_primo_livello & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the first-level cost-centre node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Centro di Costo di Secondo Livello
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerCentriCostoLivello2

                ' Second-level cost centre: same option handling as the other categorised nodes.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause built from the answer above.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Flat shape for second-level cost centres.
                TipoQueryElencoSoftware = 0

                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware," _
                                & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                ' Path CentriSubCosto → Hardware → components.
                TestoQueryCount = TestoQueryCount & " from CentriSubCosto"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                ' Both levels must match: the hardware's SIDCentroCosto and SIDCentroSubCosto are
                ' compared with the sub-centre row.
                TestoQueryCount = TestoQueryCount & "   on (CentriSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and CentriSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                TestoQueryCount = TestoQueryCount & "   and CentriSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope fixes the organisation, the parent centre and the sub-centre.
                TestoQueryCount = TestoQueryCount & " where CentriSubCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and CentriSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and CentriSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                ' Optional description filter.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion placed before group by.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total of distinct descriptions for this sub-centre.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from CentriSubCosto"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (CentriSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where CentriSubCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause ends the total.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' Fragment on Hardware with three keys, ending at SIDCentroSubCosto.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                ' Caption from the second-level cost-centre resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_centro_di_costo_di_secondo_livello & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the second-level cost-centre node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Centro di Costo di Terzo Livello
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerCentriCostoLivello3

                ' Third-level cost centre: same option handling as the other categorised nodes.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause built from the answer above.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Flat shape for third-level cost centres.
                TipoQueryElencoSoftware = 0

                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware," _
                                & " HardwareComponentiSoftware.TipoAggiornamento as TipoAggiornamento"
                ' Path CentriSubSubCosto → Hardware → components.
                TestoQueryCount = TestoQueryCount & " from CentriSubSubCosto"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                ' All three cost-centre levels plus the organisation must match the hardware's
                ' values.
                TestoQueryCount = TestoQueryCount & "   on (CentriSubSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and CentriSubSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                TestoQueryCount = TestoQueryCount & "   and CentriSubSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto"
                TestoQueryCount = TestoQueryCount & "   and CentriSubSubCosto.SIDCentroSubSubCosto = Hardware.SIDCentroSubSubCosto)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope fixes the organisation and all three cost-centre keys.
                TestoQueryCount = TestoQueryCount & " where CentriSubSubCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and CentriSubSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and CentriSubSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and CentriSubSubCosto.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                ' Optional description filter.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion placed before group by.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total of distinct descriptions for this third-level centre.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from CentriSubSubCosto"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (CentriSubSubCosto.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriSubSubCosto.SIDCentroCosto = Hardware.SIDCentroCosto"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriSubSubCosto.SIDCentroSubCosto = Hardware.SIDCentroSubCosto"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriSubSubCosto.SIDCentroSubSubCosto = Hardware.SIDCentroSubSubCosto)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where CentriSubSubCosto.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriSubSubCosto.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriSubSubCosto.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and CentriSubSubCosto.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause ends the total.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' Fragment on Hardware with four keys, ending at SIDCentroSubSubCosto.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                ' Caption from the third-level cost-centre resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_centro_di_costo_di_terzo_livello & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the third-level cost-centre node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)


                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Flag1
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerTipiFlag1Hardware

                ' Flag 1 category: same option handling as the other categorised nodes.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause built from the answer above.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Flat shape for the first flag type.
                TipoQueryElencoSoftware = 0

                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                ' These columns carry no alias, so each result column keeps its source column
                ' name, DescrizioneComponenteSoftware and TipoAggiornamento, the same names the
                ' aliased cases produce.
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware," _
                                & " HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from TipiFlag1Hardware"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                ' TipiFlag1Hardware is matched on the organisation and SIDFlag1Hardware.
                TestoQueryCount = TestoQueryCount & "   on (TipiFlag1Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and TipiFlag1Hardware.SIDFlag1Hardware = Hardware.SIDFlag1Hardware)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope is the organisation and the flag 1 value.
                TestoQueryCount = TestoQueryCount & " where TipiFlag1Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and TipiFlag1Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"

                ' Optional description filter.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion placed before group by.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total of distinct descriptions for this flag 1 value.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from TipiFlag1Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (TipiFlag1Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and TipiFlag1Hardware.SIDFlag1Hardware = Hardware.SIDFlag1Hardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where TipiFlag1Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and TipiFlag1Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"

                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause ends the total.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' Fragment on Hardware with the organisation and SIDFlag1Hardware keys.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"

                ' Caption from the Flag1 resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_Flag1 & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the flag 1 node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Flag2
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerTipiFlag2Hardware

                ' Flag 2 category: same option handling as the other categorised nodes.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause built from the answer above.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Flat shape for the second flag type.
                TipoQueryElencoSoftware = 0

                ' Path TipiFlag2Hardware → Hardware → components, with unaliased description and
                ' update-type columns.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware," _
                                & " HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from TipiFlag2Hardware"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                ' TipiFlag2Hardware is matched on the organisation and SIDFlag2Hardware.
                TestoQueryCount = TestoQueryCount & "   on (TipiFlag2Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and TipiFlag2Hardware.SIDFlag2Hardware = Hardware.SIDFlag2Hardware)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope is the organisation and the flag 2 value.
                TestoQueryCount = TestoQueryCount & " where TipiFlag2Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and TipiFlag2Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"

                ' Optional description filter.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion placed before group by.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' This total column has no alias, unlike the flag 1 total; its value is the same
                ' count of distinct descriptions.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from TipiFlag2Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (TipiFlag2Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and TipiFlag2Hardware.SIDFlag2Hardware = Hardware.SIDFlag2Hardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Same two keys as the list query.
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where TipiFlag2Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and TipiFlag2Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"

                ' Search text applied to the flag 2 total.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause ends the total.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' Fragment on Hardware with the organisation and SIDFlag2Hardware keys.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"

                ' Caption from the Flag2 resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_Flag2 & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the flag 2 node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Flag3
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerTipiFlag3Hardware

                ' Flag 3 category: same option handling as the other categorised nodes.
                If SwCercaStringaAggiuntiva Then
                    Dim FormCerca As New FormCercaElementi
                    BoolResisenzaDaElencoContenitori = True
                    BoolEffettuaRicerca = FormCerca.ShowDialogConDati(DatoQuery, BoolResisenzaDaElencoContenitori)
                Else
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, buttons:=MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                title:=My.Resources.Attenzione) = vbNo Then
                        BoolResisenzaDaElencoContenitori = False
                    Else
                        BoolResisenzaDaElencoContenitori = True
                    End If
                End If

                ' Returns early when the dialog returned False.
                If BoolEffettuaRicerca = False Then
                    Exit Sub
                End If

                ' Exclusion clause built from the answer above.
                If BoolResisenzaDaElencoContenitori = False Then
                    TestoQueryWherePartSbiancamento = " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Else
                    TestoQueryWherePartSbiancamento = ""
                End If

                ' Flat shape for the third flag type.
                TipoQueryElencoSoftware = 0

                ' Path TipiFlag3Hardware → Hardware → components, with unaliased description and
                ' update-type columns.
                TestoQueryCount = "select count(*) as QuantitàComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & " HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " from TipiFlag3Hardware"
                TestoQueryCount = TestoQueryCount & " inner join Hardware"
                ' TipiFlag3Hardware is matched on the organisation and SIDFlag3Hardware.
                TestoQueryCount = TestoQueryCount & "   on (TipiFlag3Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and TipiFlag3Hardware.SIDFlag3Hardware = Hardware.SIDFlag3Hardware)"
                TestoQueryCount = TestoQueryCount & " inner join HardwareComponentiSoftware"
                TestoQueryCount = TestoQueryCount & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCount = TestoQueryCount & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Scope is the organisation and the flag 3 value.
                TestoQueryCount = TestoQueryCount & " where TipiFlag3Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCount = TestoQueryCount & "   and TipiFlag3Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"

                ' Optional description filter.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCount = TestoQueryCount & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                    & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' Exclusion placed before group by.
                TestoQueryCount = TestoQueryCount & TestoQueryWherePartSbiancamento

                TestoQueryCount = TestoQueryCount & " group by HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                TestoQueryCount = TestoQueryCount & "   HardwareComponentiSoftware.TipoAggiornamento"
                TestoQueryCount = TestoQueryCount & " order by HardwareComponentiSoftware.DescrizioneComponenteSoftware"

                ' Total of distinct descriptions, again without an alias on the column.
                TestoQueryCountDistinct = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " from TipiFlag3Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join Hardware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (TipiFlag3Hardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and TipiFlag3Hardware.SIDFlag3Hardware = Hardware.SIDFlag3Hardware)"
                TestoQueryCountDistinct = TestoQueryCountDistinct & " inner join HardwareComponentiSoftware"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                ' Same two keys as the list query.
                TestoQueryCountDistinct = TestoQueryCountDistinct & " where TipiFlag3Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryCountDistinct = TestoQueryCountDistinct & "   and TipiFlag3Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"

                ' Search text applied to the flag 3 total.
                If Trim(DatoQuery) <> "" Then
                    TestoQueryCountDistinct = TestoQueryCountDistinct & "   and upper(ltrim(rtrim(HardwareComponentiSoftware.DescrizioneComponenteSoftware))) like '%" _
                                              & Replace(UCase(Trim(DatoQuery)), "'", "''") & "%'"
                End If

                ' The exclusion clause ends the total.
                TestoQueryCountDistinct = TestoQueryCountDistinct & TestoQueryWherePartSbiancamento

                ' Fragment on Hardware with the organisation and SIDFlag3Hardware keys.
                TestoQueryWherePartContenitore = " and Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                TestoQueryWherePartContenitore = TestoQueryWherePartContenitore _
                                               & " and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"

                ' Caption from the Flag3 resource text and the node's Text.
                TestoQueryWherePartNomeContenitore = My.Resources.Elenco_applicazioni_installate_per_Flag3 & " " + NodoAlberoCorrente.Text
                BoolElementiSbiancati = False

                ' Event for the flag 3 node, shape 0.
                RaiseEvent RichiestaQueryElencoSoftwareApplicazioni250(TipoQueryElencoSoftware, _
                                                                       NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware, _
                                                                       TestoQueryCountDistinct, TestoQueryCount, TestoQueryWherePartNomeContenitore, _
                                                                       BoolResisenzaDaElencoContenitori, BoolElementiSbiancati, TestoQueryWherePartContenitore)

                '*************************************************************************************************
                ' Nodo Hardware Categorizzato per Oggetti Enterprise
                '*************************************************************************************************
            Case TipoNodoAlberoStruttura.NodoHardwareCategorizzatoPerOggettiEnterprise

            ' This branch, the one just above and the next three are empty. Selecting these node
            ' kinds shows no dialog, builds no query and raises no event, and the method returns
            ' once the Select ends.
            Case TipoNodoAlberoStruttura.NodoGruppoDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware

            Case TipoNodoAlberoStruttura.NodoElencoOggettiHardware

            Case TipoNodoAlberoStruttura.NodoOggettoHardware

            Case TipoNodoAlberoStruttura.NodoServizioEnterpriseServiziEnterpriseGruppoDiOggettiGruppiDiOggetti

        End Select

    End Sub

End Class

' Builds the pieces of a SQL query over the Hardware table for the node selected in the Albero
' tree, and hands them to listeners through the RichiestaQueryHardware350 event. The node's Tag
' supplies the database version, server and database names, the node type and the Guid identifiers
' used as filters. The node type picks which joins and where conditions are assembled. Many node
' types first ask the user, in a Yes/No message box, whether to keep rows whose SIDPostazione
' equals GUID_POSTAZIONE_SCARICO_250, and the supplier node may open a selection dialog before
' that. No query is run here: the event carries the from, join and where fragments, a caption and
' the OptionSelect flag, and some node types end without raising it.
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads the selected tree node, picks one branch by its node type and raises
    ''' RichiestaQueryHardware350 at most once per call. Node types with no Case, the three
    ''' support-group types that exit early, and a supplier choice of NESSUNO all leave the event
    ''' unraised. Every Tag member is read late-bound on an Object, so this code compiles only with
    ''' Option Strict off. A Tag that lacks a member one of the branches reads fails at run time
    ''' with a MissingMemberException.
    ''' </summary>
    Private Sub EnumeraOggettiHardwareOvunque350()

        ' Filled from the node's Tag and passed unchanged to the event in every branch, together
        ' with NomeDatabase.
        Dim NomeServer As String = ""
        Dim NomeDatabase As String = ""
        Dim Nodo As System.Windows.Forms.TreeNode
        ' Assigning Nothing to an enum variable gives its zero value. The Tag overwrites it before
        ' the Select Case reads it, so that starting value never picks a branch.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        ' Read from the Tag's VersioneDataBase member. It is never inspected here, only forwarded
        ' as the first event argument.
        Dim Versione As Version
        ' Forwarded with the event. Only the StypePostazioneScaricoAnno, StypeServizio and
        ' StypeServizioEnterprise branches set it to True. Every other branch that raises the
        ' event sets it to False, so each call sends an explicit value.
        Dim OptionSelect As Boolean = False
        ' The from fragment, fixed for every branch. Like the join and where fragments it starts
        ' with a space, so the listener can put the pieces one after another without two SQL
        ' tokens running together.
        Dim Tabelle As String = ""
        ' Every branch that raises the event rebuilds this from scratch with "=" before appending
        ' with "&=". No text is carried over between branches or between calls, since these are
        ' locals.
        Dim Join As String = ""
        ' Holds either nothing or a fragment beginning with " where". It stays empty only in the
        ' root branch when the user answers Yes, and then the listener receives no filter at all.
        Dim Where As String = ""
        ' The caption that travels with the event, taken from My.Resources. Most branches append a
        ' space and the node's visible text to it.
        Dim Comment As String = ""

        ' When no node is selected, SelectedNode is Nothing and the next line throws a
        ' NullReferenceException before any prompt is shown. A caller must make sure a node is
        ' selected before this method runs.
        Nodo = Albero.SelectedNode
        ' The version, type, server and database are read from every node's Tag. Any Tag attached
        ' to a node reachable here must therefore expose all four members, whatever its node type.
        Versione = Nodo.Tag.VersioneDataBase
        TipoNodo = Nodo.Tag.TipoNodo
        NomeServer = Nodo.Tag.NomeServer
        NomeDatabase = Nodo.Tag.NomeDataBase

        ' Every branch shares this single source table. The joins and filters added below all hang
        ' off Hardware.
        Tabelle = " from Hardware"

        ' Each Case declares its own Guid locals such as SIDOrganizzazione. A Dim inside a Case
        ' block is scoped to that block, so the same names can be reused branch by branch. A node
        ' type that matches no Case falls out of the Select with no prompt and no event.
        Select Case TipoNodo

            ' Root-level and server nodes share one branch. This is the only branch with no
            ' organisation condition, so the query spans every organisation in the chosen
            ' database.
            Case TipoNodoAlberoStruttura.MondoRoot,
                 TipoNodoAlberoStruttura.MondoIssuerRoot,
                 TipoNodoAlberoStruttura.MondoConsumerRoot, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy

                ' Every branch that keeps the plain two-table join sets the flag to False, as
                ' here.
                OptionSelect = False

                ' These two inner joins are the base of every branch. Organizzazioni is joined on
                ' the organisation key, and Postazioni on the pair of organisation and station. A
                ' Hardware row with no matching Postazioni row for the same organisation is
                ' dropped from every list this method requests.
                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The message box is modal and blocks until the user answers. Answering No adds
                ' the exclusion of GUID_POSTAZIONE_SCARICO_250. Here the fragment opens with
                ' "where" because nothing came before it, whereas the later branches append the
                ' same condition with "and".
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    ' Guid.ToString with no format uses the "D" form: 32 hexadecimal digits in
                    ' five hyphen-separated groups, 36 characters in all. The single quotes around
                    ' it make it a string literal in the SQL text.
                    Where = " where Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                ' The root caption does not append Nodo.Text, unlike most other branches. The same
                ' caption is therefore used whichever root or server node was selected.
                Comment = My.Resources.Elenco_oggetti_hardware_globale

                ' RaiseEvent does nothing when no handler is attached. The argument order is
                ' identical in every branch, so a handler can rely on it: version, server,
                ' database, timeout, flag, from, join, where, caption. ConnectionTimeOut_internal
                ' is forwarded as it stands.
                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' An organisation node limits the list to the organisation held in the Tag. It offers
            ' the same exclusion question as the root.
            Case TipoNodoAlberoStruttura.StypeRoot

                ' The late-bound value is converted to Guid at run time. Every branch from here on
                ' starts its where clause with this same organisation equality.
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Example: for an organisation Guid g, Where becomes " where
                ' Hardware.SIDOrganizzazione = 'g'". If the prompt below is answered No, " and
                ' Hardware.SIDPostazione <> '…'" is then appended, giving one clause with two
                ' conditions.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' The condition is appended with "and" because a where clause already exists at
                ' this point.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                ' The caption is the resource text, one space, then the label shown on the node.
                ' The same pattern is used in most branches below.
                Comment = My.Resources.Elenco_oggetti_hardware_per_organizzazione & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The area, site, building, floor, room and station branches filter on a Postazioni
            ' column rather than a Hardware column. They work only because of the Postazioni join,
            ' and none of them asks the exclusion question.
            Case TipoNodoAlberoStruttura.StypeArea

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' Read from the Tag in addition to the organisation. A Tag for an area node must
                ' expose SIDArea as well.
                Dim SIDArea As Guid = Nodo.Tag.SIDArea

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The area column comes from the joined Postazioni row. It is matched together
                ' with the organisation, which the join already ties to the Hardware row.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"

                ' The area caption resource combined with the node label.
                Comment = My.Resources.Elenco_oggetti_hardware_per_area & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The site branch has the same shape as the area branch, with Postazioni.SIDSito as
            ' the second condition.
            Case TipoNodoAlberoStruttura.StypeSito

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDSito As Guid = Nodo.Tag.SIDSito

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus site, both compared as quoted Guid literals in "D" form.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"

                Comment = My.Resources.Elenco_oggetti_hardware_per_sito & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The building branch has the same shape, filtering on Postazioni.SIDBuilding.
            Case TipoNodoAlberoStruttura.StypeBuilding

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDBuilding As Guid = Nodo.Tag.SIDBuilding

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus building. No prompt follows, so rows at
                ' GUID_POSTAZIONE_SCARICO_250 are neither added nor removed by this branch.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"

                Comment = My.Resources.Elenco_oggetti_hardware_per_building & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The floor branch has the same shape, with Postazioni.SIDPiano as the second
            ' condition.
            Case TipoNodoAlberoStruttura.StypePiano

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDPiano As Guid = Nodo.Tag.SIDPiano

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus floor.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"

                Comment = My.Resources.Elenco_oggetti_hardware_per_piano & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The room branch has the same shape, filtering on Postazioni.SIDRoom.
            Case TipoNodoAlberoStruttura.StypeRoom
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDRoom As Guid = Nodo.Tag.SIDRoom

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus room.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"

                Comment = My.Resources.Elenco_oggetti_hardware_per_room & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The station branch compares Postazioni.SIDPostazione. The join makes this equal to
            ' Hardware.SIDPostazione, so it selects the hardware sitting at that one station.
            Case TipoNodoAlberoStruttura.StypePostazione

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDPostazione As Guid = Nodo.Tag.SIDPostazione

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus the station Guid from the Tag.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

                Comment = My.Resources.Elenco_oggetti_hardware_per_postazione & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' This node type needs no station Guid in its Tag. It matches the fixed
            ' GUID_POSTAZIONE_CARICO constant instead.
            Case TipoNodoAlberoStruttura.StypePostazioneCarico

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The constant station Guid is quoted exactly like the Tag values in the other
                ' branches.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_CARICO.ToString() & "'"

                ' Shares its caption resource with StypePostazione, so only the appended node
                ' label tells the two lists apart.
                Comment = My.Resources.Elenco_oggetti_hardware_per_postazione & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' Matches the fixed GUID_POSTAZIONE_SCARICO_250. This is the same value the exclusion
            ' prompt removes elsewhere, and this branch shows no prompt.
            Case TipoNodoAlberoStruttura.StypePostazioneScarico

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus the GUID_POSTAZIONE_SCARICO_250 station.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"

                ' Uses the same caption resource as the station branches above.
                Comment = My.Resources.Elenco_oggetti_hardware_per_postazione & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' Combines three things: the GUID_POSTAZIONE_SCARICO_250 station, a transfer history
            ' join, and a year taken from the node label. OptionSelect is True here.
            Case TipoNodoAlberoStruttura.StypePostazioneScaricoAnno

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione

                OptionSelect = True

                ' The extra inner join to StoricoTrasferimenti matches on organisation and
                ' hardware. A Hardware row can therefore appear once for each transfer record that
                ' passes the conditions below.
                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                Join &= " inner join StoricoTrasferimenti"
                Join &= "   on Hardware.SIDOrganizzazione = StoricoTrasferimenti.SIDOrganizzazione"
                Join &= "   and Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware"

                ' Requires the current station and a transfer whose SIDPostazioneA are both
                ' GUID_POSTAZIONE_SCARICO_250. It also requires that the year of the date returned
                ' by dbo.FNHardwareLastMove for the row equals the node label. The label is
                ' spliced in without quotes, so it has to read as a numeric literal for the clause
                ' to parse; a label of digits d produces "… )) = d".
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                Where &= "   and StoricoTrasferimenti.SIDPostazioneA = '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                Where &= "   and year(dbo.FNHardwareLastMove(Hardware.SIDOrganizzazione, Hardware.SIDHardware)) = " & Nodo.Text

                ' The caption resource for this branch plus the node label.
                Comment = My.Resources.Elenco_oggetti_hardware_per_postazione_scarico_anno & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' Selects hardware at every station whose room is the fixed GUID_ROOM_INGRESSO, within
            ' the Tag's organisation. No station or room Guid is read from the Tag.
            Case TipoNodoAlberoStruttura.StypePostazioniInIngresso

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The room condition is applied to Postazioni, so it covers all stations in that
                ' room at once.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Postazioni.SIDRoom = '" & GUID_ROOM_INGRESSO.ToString() & "'"

                ' The caption does not append Nodo.Text, like the root branch.
                Comment = My.Resources.Elenco_oggetti_hardware_per_postazioni_in_ingresso

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The service-group branch joins the hardware link table. OptionSelect is True here.
            Case TipoNodoAlberoStruttura.StypeServizio

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                ' Read from the Tag alongside the organisation. It becomes the only link-table
                ' condition in this branch.
                Dim SIDGruppoDiServizi As Guid = Nodo.Tag.SIDGruppoDiServizi

                OptionSelect = True

                ' The inner join to the link table matches on organisation and hardware. A
                ' Hardware row appears once for each link row that passes the where clause, and
                ' hardware with no link row is dropped.
                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                Join &= " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                Join &= "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                Join &= "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

                ' Organisation plus the service group on the link table.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"

                ' The caption resource for the service group plus the node label.
                Comment = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_servizi & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' Narrows the service-group branch by one more link-table column,
            ' SIDServizioEnterprise. OptionSelect is True here as well.
            Case TipoNodoAlberoStruttura.StypeServizioEnterprise

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDGruppoDiServizi As Guid = Nodo.Tag.SIDGruppoDiServizi
                Dim SIDServizioEnterprise As Guid = Nodo.Tag.SIDServizioEnterprise

                OptionSelect = True

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                Join &= " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                Join &= "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                Join &= "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

                ' Three conditions: organisation, service group and enterprise service, all on the
                ' same joined link row.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                Where &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

                Comment = My.Resources.Elenco_oggetti_hardware_per_servizio_enterprise & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' Same link-table join as the two branches above, plus a SIDGruppoDiOggetti condition.
            ' OptionSelect is False here, unlike in those two.
            Case TipoNodoAlberoStruttura.StypeGruppoDiOggetti

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDGruppoDiServizi As Guid = Nodo.Tag.SIDGruppoDiServizi
                Dim SIDServizioEnterprise As Guid = Nodo.Tag.SIDServizioEnterprise
                Dim SIDGruppoDiOggetti As Guid = Nodo.Tag.SIDGruppoDiOggetti

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                Join &= " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                Join &= "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                Join &= "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

                ' Four conditions. Because each link-table column must match on the same row, the
                ' query narrows step by step down the hierarchy held in the Tag.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                Where &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                Where &= "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"

                Comment = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_oggetti & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The supplier branch is the only one that may show a dialog before the exclusion
            ' prompt. The dialog decides whether SIDFornitore is compared with the purchase
            ' supplier column or the support supplier column.
            Case TipoNodoAlberoStruttura.StypeFornitore

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDFornitore As Guid = Nodo.Tag.SIDFornitore
                ' The configuration value carried by the node's Tag decides whether the choice is
                ' made for the user or by the user.
                Dim AttributoSTYPEFornitore As ConfigurazioneLanleRix = Nodo.Tag.ConfigurazioneLanleRix
                ' Starts as NESSUNO and is overwritten by one of the two paths below before it is
                ' tested.
                Dim TipoFornitore As TipoFornitore = TipoFornitore.NESSUNO
                ' The form is built before the configuration check, even when the ENTERPRISE path
                ' never shows it. It is disposed right after the choice in either case.
                Dim FormScelta As New FormSceltaFraFornitoreAcquistoEFornitoreSupporto()

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The supplier condition is appended after the choice below. Until then only the
                ' organisation condition is present.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' With ENTERPRISE the purchase supplier is chosen without any dialog. Any other
                ' configuration value is passed to ShowDialogConDati, and the user's choice comes
                ' back as a TipoFornitore.
                If AttributoSTYPEFornitore = ConfigurazioneLanleRix.ENTERPRISE Then
                    TipoFornitore = TipoFornitore.FORNITORE_ACQUISTO
                Else
                    TipoFornitore = FormScelta.ShowDialogConDati(AttributoSTYPEFornitore)
                End If
                FormScelta.Dispose()

                ' Each result appends a different column condition. NESSUNO stops here.
                Select Case TipoFornitore

                    ' The purchase supplier column is compared with the Tag's SIDFornitore.
                    Case TipoFornitore.FORNITORE_ACQUISTO
                        Where &= "   and Hardware.SIDFornitoreAcquisto = '" & SIDFornitore.ToString & "'"

                    ' The support supplier column is compared with the same Tag Guid.
                    Case TipoFornitore.FORNITORE_SUPPORTO
                        Where &= "   and Hardware.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"

                    ' NESSUNO ends the method before the exclusion prompt and without raising the
                    ' event. Choosing nothing in the dialog therefore sends no request to
                    ' listeners.
                    Case TipoFornitore.NESSUNO
                        Exit Sub

                End Select

                ' The exclusion prompt comes only after a supplier column was chosen, so the user
                ' answers at most one dialog and one message box.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_fornitore & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The contract branch always compares SIDFornitore with SIDFornitoreSupporto, never
            ' with the purchase supplier, and shows no supplier dialog.
            Case TipoNodoAlberoStruttura.StypeContratto

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDFornitore As Guid = Nodo.Tag.SIDFornitore
                Dim SIDContratto As Guid = Nodo.Tag.SIDContratto

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation, support supplier and contract must all match on the Hardware row
                ' itself.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                Where &= "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"

                ' The usual optional exclusion of GUID_POSTAZIONE_SCARICO_250.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_contratto & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' Adds SIDCopertura to the contract branch's three conditions.
            Case TipoNodoAlberoStruttura.StypeTipoCopertura
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDFornitore As Guid = Nodo.Tag.SIDFornitore
                Dim SIDContratto As Guid = Nodo.Tag.SIDContratto
                Dim SIDCopertura As Guid = Nodo.Tag.SIDCopertura

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Four Hardware conditions, still using the support supplier column.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                Where &= "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"
                Where &= "   and Hardware.SIDCopertura = '" & SIDCopertura.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                ' The caption resource for the cover type plus the node label.
                Comment = My.Resources.Elenco_oggetti_hardware_per_tipo_copertura & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' Adds SIDPriorità to the contract branch's conditions. The column name carries the
            ' accented character as written.
            Case TipoNodoAlberoStruttura.StypeTipoPriorità
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDFornitore As Guid = Nodo.Tag.SIDFornitore
                Dim SIDContratto As Guid = Nodo.Tag.SIDContratto
                Dim SIDPriorità As Guid = Nodo.Tag.SIDPriorità

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation, support supplier, contract and priority, all on Hardware.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                Where &= "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"
                Where &= "   and Hardware.SIDPriorità = '" & SIDPriorità.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_tipo_priorità & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The hardware type branch adds one Hardware column to the organisation filter.
            Case TipoNodoAlberoStruttura.StypeTipoHardware
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDTipoHardware As Guid = Nodo.Tag.SIDTipoHardware

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus SIDTipoHardware.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_tipo_hardware & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' Narrows the hardware type by the producer, both taken from the Tag.
            Case TipoNodoAlberoStruttura.StypeProduttore
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDTipoHardware As Guid = Nodo.Tag.SIDTipoHardware
                Dim SIDProduttoreHardware As Guid = Nodo.Tag.SIDProduttoreHardware

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Three cumulative conditions: type, then producer.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                Where &= "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_produttore & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The full type, producer and model path from the Tag, giving four conditions in all.
            Case TipoNodoAlberoStruttura.StypeModello

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDTipoHardware As Guid = Nodo.Tag.SIDTipoHardware
                Dim SIDProduttoreHardware As Guid = Nodo.Tag.SIDProduttoreHardware
                Dim SIDModelloHardware As Guid = Nodo.Tag.SIDModelloHardware

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Each level repeats the levels above it, so the Tag of a model node has to carry
                ' the type and producer Guids as well.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                Where &= "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                Where &= "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_modello & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' Reads the Tag's accessory members but compares them with the same
            ' Hardware.SIDTipoHardware, SIDProduttoreHardware and SIDModelloHardware columns as
            ' the model branch. The resulting list is shaped exactly like a model list.
            Case TipoNodoAlberoStruttura.StypeModelloAccessorio

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDTipoHardwareAccessorio As Guid = Nodo.Tag.SIDTipoHardwareAccessorio
                Dim SIDProduttoreHardwareAccessorio As Guid = Nodo.Tag.SIDProduttoreHardwareAccessorio
                Dim SIDModelloHardwareAccessorio As Guid = Nodo.Tag.SIDModelloHardwareAccessorio

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The accessory Guids go into the plain hardware columns. There are no separate
                ' accessory columns on Hardware in this query.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDTipoHardware = '" & SIDTipoHardwareAccessorio.ToString & "'"
                Where &= "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardwareAccessorio.ToString & "'"
                Where &= "   and Hardware.SIDModelloHardware = '" & SIDModelloHardwareAccessorio.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                ' Reuses the model caption resource, so only the node label tells this list apart
                ' from a model list.
                Comment = My.Resources.Elenco_oggetti_hardware_per_modello & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The master model branch follows the same pattern, using the Tag's master members
            ' against the same three Hardware columns.
            Case TipoNodoAlberoStruttura.StypeModelloMaster
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDTipoHardwareMaster As Guid = Nodo.Tag.SIDTipoHardwareMaster
                Dim SIDProduttoreHardwareMaster As Guid = Nodo.Tag.SIDProduttoreHardwareMaster
                Dim SIDModelloHardwareMaster As Guid = Nodo.Tag.SIDModelloHardwareMaster

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Master type, producer and model, matched on the plain hardware columns.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDTipoHardware = '" & SIDTipoHardwareMaster.ToString & "'"
                Where &= "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardwareMaster.ToString & "'"
                Where &= "   and Hardware.SIDModelloHardware = '" & SIDModelloHardwareMaster.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                ' Also reuses the model caption resource.
                Comment = My.Resources.Elenco_oggetti_hardware_per_modello & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The first cost centre level adds SIDCentroCosto.
            Case TipoNodoAlberoStruttura.StypeCentroCostoPrimoLivello
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDCentroCosto As Guid = Nodo.Tag.SIDCentroCosto

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus the first-level cost centre.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_primo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The second level keeps the first-level condition and adds SIDCentroSubCosto.
            Case TipoNodoAlberoStruttura.StypeCentroCostoSecondoLivello
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDCentroCosto As Guid = Nodo.Tag.SIDCentroCosto
                Dim SIDCentroSubCosto As Guid = Nodo.Tag.SIDCentroSubCosto

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The conditions are cumulative, so a second-level node's Tag must also carry the
                ' first-level Guid.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                Where &= "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_secondo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The third level adds SIDCentroSubSubCosto on top of both higher levels.
            Case TipoNodoAlberoStruttura.StypeCentroCostoTerzoLivello
                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDCentroCosto As Guid = Nodo.Tag.SIDCentroCosto
                Dim SIDCentroSubCosto As Guid = Nodo.Tag.SIDCentroSubCosto
                Dim SIDCentroSubSubCosto As Guid = Nodo.Tag.SIDCentroSubSubCosto

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Four conditions in all: organisation and the three cost centre levels.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                Where &= "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                Where &= "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_terzo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The first support-group type level adds SIDTipoGruppoSupporto1.
            Case TipoNodoAlberoStruttura.StypeTipoGruppoSupportoPrimoLivello

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDTipoGruppoSupporto1 As Guid = Nodo.Tag.SIDTipoGruppoSupporto1

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus the first-level support type.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The second support type level keeps level one and adds SIDTipoGruppoSupporto2.
            Case TipoNodoAlberoStruttura.StypeTipoGruppoSupportoSecondoLivello

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDTipoGruppoSupporto1 As Guid = Nodo.Tag.SIDTipoGruppoSupporto1
                Dim SIDTipoGruppoSupporto2 As Guid = Nodo.Tag.SIDTipoGruppoSupporto2

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Both levels are required, so the Tag must carry SIDTipoGruppoSupporto1 too.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                Where &= "   and Hardware.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The support group branch adds SIDGruppoSupporto to both type levels.
            Case TipoNodoAlberoStruttura.StypeGruppoSupporto

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDTipoGruppoSupporto1 As Guid = Nodo.Tag.SIDTipoGruppoSupporto1
                Dim SIDTipoGruppoSupporto2 As Guid = Nodo.Tag.SIDTipoGruppoSupporto2
                Dim SIDGruppoSupporto As Guid = Nodo.Tag.SIDGruppoSupporto

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' The level-two condition is written before level one here. Conditions joined by
                ' "and" give the same rows in any order, so the order does not change the result.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                Where &= "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                Where &= "   and Hardware.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                ' The caption resource for the support group plus the node label.
                Comment = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_supporto & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' These three support-group node types end the method immediately. They show no prompt
            ' and raise no event, so selecting one of them leaves listeners untouched.
            Case TipoNodoAlberoStruttura.StypePrioritàGruppoSupporto,
                 TipoNodoAlberoStruttura.StypeContrattoGruppoSupporto,
                 TipoNodoAlberoStruttura.StypeFornitoreGruppoSupporto

                Exit Sub

            ' The first flag branch adds SIDFlag1Hardware to the organisation filter.
            Case TipoNodoAlberoStruttura.StypeFlag1Hardware

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDFlag1Hardware As Guid = Nodo.Tag.SIDFlag1Hardware

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus the first flag Guid.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                ' All three flag branches share this caption resource, so only the appended node
                ' label distinguishes them.
                Comment = My.Resources.Elenco_oggetti_hardware_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The second flag branch compares SIDFlag2Hardware instead.
            Case TipoNodoAlberoStruttura.StypeFlag2Hardware

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDFlag2Hardware As Guid = Nodo.Tag.SIDFlag2Hardware

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus the second flag Guid.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

            ' The third flag branch compares SIDFlag3Hardware, and is the last branch that raises
            ' the event.
            Case TipoNodoAlberoStruttura.StypeFlag3Hardware

                Dim SIDOrganizzazione As Guid = Nodo.Tag.SIDOrganizzazione
                Dim SIDFlag3Hardware As Guid = Nodo.Tag.SIDFlag3Hardware

                OptionSelect = False

                Join = " inner join Organizzazioni"
                Join &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                Join &= " inner join Postazioni"
                Join &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Join &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' Organisation plus the third flag Guid.
                Where = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"

                ' The same optional exclusion of GUID_POSTAZIONE_SCARICO_250 ends this branch, as
                ' in the other flag branches.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    Where &= " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                End If

                Comment = My.Resources.Elenco_oggetti_hardware_per_flag & " " & Nodo.Text

                RaiseEvent RichiestaQueryHardware350(Versione,
                                                     NomeServer, NomeDatabase, ConnectionTimeOut_internal, OptionSelect,
                                                     Tabelle, Join, Where, Comment)

        End Select

    End Sub

End Class

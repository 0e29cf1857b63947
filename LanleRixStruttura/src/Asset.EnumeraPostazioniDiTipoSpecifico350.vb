' Lists the workstations of one user-chosen type that fall under the node currently selected in
' the Albero tree, and hands that request on through the RichiestaQueryPostazioni350 event. The
' selected node's Tag supplies the server, database, organization and version, and the
' node-type-specific keys are read late-bound. A dialog asks for the workstation type first. The
' node type then picks a branch that assembles a FROM, JOIN and WHERE fragment plus a localized
' title, sometimes after a yes/no prompt. The query itself is run only by whoever handles the
' event.
Imports LanleRix.DBM
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.Struttura.FunzioniRentador
Imports System.Runtime.InteropServices
Imports LanleRix.ImageControls
Imports LanleRixCon.MetodiRemoti.LanleRixConRemote

Partial Public Class Asset
    Inherits UserControl

#Region "I metodi principali relativi alle postazioni 350"

    ''' <summary>
    ''' Reads everything from Albero.SelectedNode, so a node must be selected: with no selection the
    ''' first .Tag access inside the With block throws a NullReferenceException. Nothing is
    ''' returned. The only output is one RichiestaQueryPostazioni350 event, raised by the branch
    ''' matching the node type, and even that only after a type is chosen.
    ''' </summary>
    Private Sub EnumeraPostazioniDiTipoSpecifico350()

        ' These defaults are overwritten from the Tag straight away; they exist so the variables
        ' are declared outside the With block that fills them.
        Dim NomeServer As String = ""
        Dim NomeDatabase As String = ""
        Dim SIDOrganizzazione As Guid = GUID_NULLO

        With Albero.SelectedNode
            ' Tag is typed Object, so this and every later .Tag member access is late-bound. A Tag
            ' that lacks the member fails only at run time, not at compile time.
            Dim VersioneDataBase As System.Version = .Tag.VersioneDataBase

            ' This value alone drives the Select Case below; it is read once and not re-read per
            ' branch.
            Dim TipoTagNodo As TipoNodoAlberoStruttura = .Tag.TipoNodo
            NomeServer = .Tag.NomeServer
            NomeDatabase = .Tag.NomeDataBase
            ' CType converts the late-bound value to Guid. A Tag value that cannot be converted
            ' raises InvalidCastException before the dialog is ever shown.
            SIDOrganizzazione = CType(.Tag.SIDOrganizzazione, Guid)

            ' SqlFrom is the same in every branch and is passed unchanged. Each fragment starts
            ' with a space, so the receiver can join FROM, JOIN and WHERE end to end without words
            ' running together.
            Dim SqlFrom As String = " from Postazioni"
            Dim SqlJoin As String = ""
            Dim SqlWhere As String = ""
            ' Filled only once a type has been chosen, then appended to every branch's WHERE. It
            ' starts with " and" because it always follows an existing condition.
            Dim SqlWhereTipoPostazione As String = ""
            Dim Titolo As String = ""
            ' No branch below sets this to True, so every event raised by this method passes
            ' False.
            Dim SoloPostazioniUscite As Boolean = False

            'faccio scegliere il tipo di postazione
            Dim SIDTipoPostazione As Guid = New FormScegliTipoPostazione350().ShowDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione)

            ' When the dialog yields GUID_NULLO, the whole Select Case is skipped and no event is
            ' raised, so backing out of the type choice silently does nothing.
            If SIDTipoPostazione <> GUID_NULLO Then
                ' Guid.ToString uses the default hyphenated 36-character form, so the fragment
                ' reads " and Postazioni.SIDTipoPostazione =
                ' 'xxxxxxxx-xxxx-xxxx-xxxx-xxxxxxxxxxxx'", quoted as a string literal for the
                ' database to compare.
                SqlWhereTipoPostazione = " and Postazioni.SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "'"
                ' There is no Case Else. A node type not listed here falls through with no event
                ' and no message, just like the first group below.
                Select Case TipoTagNodo
                    ' These node types share an empty body. Selecting one of them still shows the
                    ' type dialog, but nothing is built or raised afterwards.
                    Case TipoNodoAlberoStruttura.DatabaseTipoPostazione250, _
                         TipoNodoAlberoStruttura.OrganizzazioneTipoPostazione250, _
                         TipoNodoAlberoStruttura.GruppoSupportoTipoPostazione250, _
                         TipoNodoAlberoStruttura.TipoGruppoSupportoTipoPostazione250, _
                         TipoNodoAlberoStruttura.TipoGruppoSupporto2TipoPostazione250, _
                         TipoNodoAlberoStruttura.AreaTipoPostazione250, _
                         TipoNodoAlberoStruttura.SitoTipoPostazione250, _
                         TipoNodoAlberoStruttura.BuildingTipoPostazione250, _
                         TipoNodoAlberoStruttura.PianoTipoPostazione250, _
                         TipoNodoAlberoStruttura.RoomTipoPostazione250, _
                         TipoNodoAlberoStruttura.PostazioneTipoPostazione250, _
                         TipoNodoAlberoStruttura.GruppoSupportoUscitiTipoPostazione250, _
                         TipoNodoAlberoStruttura.OrganizzazioneUscitiTipoPostazione250, _
                         TipoNodoAlberoStruttura.SitoUscitiTipoPostazione250

                    ' The entrance position is a room filter on GUID_ROOM_INGRESSO inside the
                    ' organization. Unlike the exit and organization branches, it does not exclude
                    ' GUID_POSTAZIONE_CARICO or GUID_POSTAZIONE_SCARICO_250.
                    Case TipoNodoAlberoStruttura.PosizioneIngressoTipoPostazione350
                        SoloPostazioniUscite = False

                        ' Every populated branch uses this same inner join. Because it is an inner
                        ' join, a workstation whose SIDOrganizzazione has no matching
                        ' Organizzazioni row is dropped from the result even when all WHERE
                        ' conditions hold.
                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        ' Every populated branch opens its WHERE with this organization condition,
                        ' so results never cross organizations, whatever the node type.
                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDRoom = '" & GUID_ROOM_INGRESSO.ToString & "'"

                        ' The type filter goes last here. Since all conditions are joined by AND,
                        ' their order does not change which rows match.
                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        ' The title is a localized resource string followed by a space and the
                        ' node's visible text, so the listing is labelled with whatever the tree
                        ' shows for the selected node.
                        Titolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_ingresso & " " & .Text
                        ' Hands server, database, timeout, flag, the three SQL fragments and the
                        ' title to the event's subscribers; this method takes no part in running
                        ' the query or showing its result.
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The exit position filters on GUID_ROOM_USCITA and also excludes the two
                    ' workstations GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO_250, even if
                    ' they sit in that room.
                    Case TipoNodoAlberoStruttura.PosizioneUscitaTipoPostazione350
                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString & "'"
                        ' These two exclusions appear together in every branch except the entrance
                        ' and the pure location branches (area, site, building, floor, room).
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        Titolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' Same conditions as the exit-position branch, narrowed to workstations whose
                    ' last move, as returned by the database function FNWorkstationLastMove, falls
                    ' in the year stored on the node.
                    Case TipoNodoAlberoStruttura.PosizioneUscitaAnnoTipoPostazione350
                        ' Converted late-bound from the Tag to Short; a value outside the Short
                        ' range or not numeric fails here at run time.
                        Dim AnnoScaricamento As Short = .Tag.AnnoScaricamento

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        ' CStr turns the Short into plain digits with no quotes, so the comparison
                        ' is numeric: a Tag value of 5 appends " = 5". If the function returns
                        ' NULL for a workstation, year() is NULL, the comparison is not true and
                        ' that row is left out.
                        SqlWhere = SqlWhere & "   and year(dbo.FNWorkstationLastMove(Postazioni.SIDOrganizzazione, Postazioni.SIDPostazione)) = " & CStr(AnnoScaricamento)

                        ' Same pattern as the other titles; the year appears only through the node
                        ' text, not through AnnoScaricamento itself.
                        Titolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita_per_l_anno & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The organization branch has no structural filter beyond the organization and
                    ' the two excluded workstations. Whether the exit room is included is decided
                    ' by asking the user.
                    Case TipoNodoAlberoStruttura.OrganizzazioneTipoPostazione350
                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' The exclusion pair is written here in the reverse order of the exit
                        ' branches; under AND the order has no effect.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        ' Answering No appends an exclusion of GUID_ROOM_USCITA, while Yes, or
                        ' closing the box with any other result, leaves those workstations in. The
                        ' prompt appears on every call, after the type dialog and before the
                        ' event.
                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        ' The title does not show whether the exit room was excluded, so two
                        ' listings with different answers carry the same title.
                        Titolo = My.Resources.Elenco_postazioni_per_organizzazione & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The location branches (area, site, building, floor, room) filter on a single
                    ' location key plus the organization and type. They add neither the
                    ' workstation exclusions nor the exit-room prompt.
                    Case TipoNodoAlberoStruttura.AreaTipoPostazione350
                        ' The area key comes from the node's Tag, not from the database, so it
                        ' must already have been loaded when the tree node was built.
                        Dim SIDArea As Guid = CType(.Tag.SIDArea, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' Compares Postazioni.SIDArea with the node's area key as a quoted Guid
                        ' string.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        Titolo = My.Resources.Elenco_postazioni_per_area & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' Same shape as the area branch, keyed on the Tag's SIDSito against
                    ' Postazioni.SIDSito.
                    Case TipoNodoAlberoStruttura.SitoTipoPostazione350
                        Dim SIDSito As Guid = CType(.Tag.SIDSito, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' Only the site is constrained, so workstations in any building, floor or
                        ' room of that site match.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        Titolo = My.Resources.Elenco_postazioni_per_sito & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' Same shape, keyed on SIDBuilding; the site is not checked again here.
                    Case TipoNodoAlberoStruttura.BuildingTipoPostazione350
                        Dim SIDBuilding As Guid = CType(.Tag.SIDBuilding, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        Titolo = My.Resources.Elenco_postazioni_per_building & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' Same shape, keyed on SIDPiano. Only the floor key is matched, with no
                    ' condition on the building above it.
                    Case TipoNodoAlberoStruttura.PianoTipoPostazione350
                        Dim SIDPiano As Guid = CType(.Tag.SIDPiano, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        Titolo = My.Resources.Elenco_postazioni_per_piano & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' Filters on whichever room the node carries. If that key equals
                    ' GUID_ROOM_USCITA, this matches the exit room, and still without the two
                    ' workstation exclusions used by the exit-position branch.
                    Case TipoNodoAlberoStruttura.RoomTipoPostazione350
                        Dim SIDRoom As Guid = CType(.Tag.SIDRoom, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' A single equality on SIDRoom, so workstations with no room key recorded
                        ' never match any room node.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        Titolo = My.Resources.Elenco_postazioni_per_room & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The three flag branches follow one pattern: organization, the two
                    ' workstation exclusions, the type filter, equality on one flag column, then
                    ' the optional exit-room exclusion chosen by the prompt.
                    Case TipoNodoAlberoStruttura.Flag1PostazioneTipoPostazione350
                        Dim SIDFlag1Postazione As Guid = CType(.Tag.SIDFlag1Postazione, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        ' The flag condition is appended after the type filter; since every
                        ' condition is ANDed, it narrows the same set.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDFlag1Postazione = '" & SIDFlag1Postazione.ToString & "'"

                        ' Same prompt as the organization branch; it is asked again on each
                        ' request and the answer is not remembered.
                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_flag1 & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' Identical to the Flag1 branch except that the node's SIDFlag2Postazione is
                    ' matched against Postazioni.SIDFlag2Postazione.
                    Case TipoNodoAlberoStruttura.Flag2PostazioneTipoPostazione350
                        Dim SIDFlag2Postazione As Guid = CType(.Tag.SIDFlag2Postazione, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        ' Only the second flag is constrained; any value of the first and third
                        ' flags matches.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDFlag2Postazione = '" & SIDFlag2Postazione.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_flag2 & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' Identical to the Flag1 branch except that SIDFlag3Postazione is matched.
                    Case TipoNodoAlberoStruttura.Flag3PostazioneTipoPostazione350
                        Dim SIDFlag3Postazione As Guid = CType(.Tag.SIDFlag3Postazione, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        SqlWhere = SqlWhere & "   and Postazioni.SIDFlag3Postazione = '" & SIDFlag3Postazione.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        ' The flag-3 title resource is the only part of the output that tells this
                        ' listing apart from the other flag listings.
                        Titolo = My.Resources.Elenco_postazioni_per_flag3 & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The cost-centre branches nest: level one matches SIDCentroCosto alone, level
                    ' two adds SIDCentroSubCosto, level three adds SIDCentroSubSubCosto. Each
                    ' level repeats all keys above it rather than relying on the child key alone.
                    Case TipoNodoAlberoStruttura.CentroCostoTipoPostazione350
                        Dim SIDCentroCosto As Guid = CType(.Tag.SIDCentroCosto, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        ' At the first level, workstations in any sub-centre of this cost centre
                        ' match.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_primo_livello & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The second level reads both its own key and the parent key from the Tag. A
                    ' node whose two keys do not belong together gets an empty result rather than
                    ' an error.
                    Case TipoNodoAlberoStruttura.CentroSubCostoTipoPostazione350
                        Dim SIDCentroCosto As Guid = CType(.Tag.SIDCentroCosto, Guid)
                        Dim SIDCentroSubCosto As Guid = CType(.Tag.SIDCentroSubCosto, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        SqlWhere = SqlWhere & "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                        ' Both conditions must hold; for example, a workstation with the right
                        ' sub-centre key but a different parent cost centre is excluded.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_secondo_livello & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The third level needs three keys from the Tag. Any of them missing or not
                    ' convertible to Guid fails at run time before any SQL is built.
                    Case TipoNodoAlberoStruttura.CentroSubSubCostoTipoPostazione350
                        Dim SIDCentroCosto As Guid = CType(.Tag.SIDCentroCosto, Guid)
                        Dim SIDCentroSubCosto As Guid = CType(.Tag.SIDCentroSubCosto, Guid)
                        Dim SIDCentroSubSubCosto As Guid = CType(.Tag.SIDCentroSubSubCosto, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        SqlWhere = SqlWhere & "   and Postazioni.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                        ' Three equalities in a row narrow the result to the exact cost-centre
                        ' path shown by the node.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_terzo_livello & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The supplier node's Tag member is SIDFornitore, but the column compared is
                    ' Postazioni.SIDFornitoreSupporto; the name differs between the Tag and the
                    ' table.
                    Case TipoNodoAlberoStruttura.FornitoreTipoPostazione350
                        Dim SIDFornitore As Guid = CType(.Tag.SIDFornitore, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        ' The supplier condition comes after the type filter, the same order the
                        ' flag and cost-centre branches use for their own keys.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_fornitore & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' Contract listings keep the supplier condition as well as the contract one,
                    ' so a contract key is matched only under the supplier stored on the same
                    ' node.
                    Case TipoNodoAlberoStruttura.ContrattoTipoPostazione350
                        Dim SIDFornitore As Guid = CType(.Tag.SIDFornitore, Guid)
                        Dim SIDContratto As Guid = CType(.Tag.SIDContratto, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        SqlWhere = SqlWhere & "   and Postazioni.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                        ' Both supplier and contract must match; as in the cost-centre chain, the
                        ' parent key is repeated, not inferred.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_contratto & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' Coverage adds a third key under supplier and contract, following the same
                    ' nested pattern.
                    Case TipoNodoAlberoStruttura.CoperturaTipoPostazione350
                        Dim SIDFornitore As Guid = CType(.Tag.SIDFornitore, Guid)
                        Dim SIDContratto As Guid = CType(.Tag.SIDContratto, Guid)
                        Dim SIDCopertura As Guid = CType(.Tag.SIDCopertura, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        SqlWhere = SqlWhere & "   and Postazioni.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"
                        ' With supplier, contract and coverage all ANDed, the result is the
                        ' workstations carrying exactly that triple.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDCopertura = '" & SIDCopertura.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_tipo_di_copertura & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' Priority is a sibling of coverage under the contract: it reuses supplier and
                    ' contract and adds SIDPriorità instead of SIDCopertura.
                    Case TipoNodoAlberoStruttura.PrioritàTipoPostazione350
                        Dim SIDFornitore As Guid = CType(.Tag.SIDFornitore, Guid)
                        Dim SIDContratto As Guid = CType(.Tag.SIDContratto, Guid)
                        Dim SIDPriorità As Guid = CType(.Tag.SIDPriorità, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        SqlWhere = SqlWhere & "   and Postazioni.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDContratto = '" & SIDContratto.ToString & "'"
                        ' The identifier and the column name both contain an accented letter.
                        ' Changing either side means keeping the VB name and the database column
                        ' spelled the same.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPriorità = '" & SIDPriorità.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_tipo_di_priorità & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The support-group branches nest like the cost centres: first-level type,
                    ' second-level type, then the group itself. Each repeats the keys above it.
                    Case TipoNodoAlberoStruttura.TipoGruppoSupporto1TipoPostazione350
                        Dim SIDTipoGruppoSupporto1 As Guid = CType(.Tag.SIDTipoGruppoSupporto1, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        ' At the first level only SIDTipoGruppoSupporto1 is matched, so every
                        ' second-level type and group under it is included.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The second level reads the first-level key from the Tag as well and requires
                    ' both to match.
                    Case TipoNodoAlberoStruttura.TipoGruppoSupporto2TipoPostazione350
                        Dim SIDTipoGruppoSupporto1 As Guid = CType(.Tag.SIDTipoGruppoSupporto1, Guid)
                        Dim SIDTipoGruppoSupporto2 As Guid = CType(.Tag.SIDTipoGruppoSupporto2, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        SqlWhere = SqlWhere & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & .Text
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                    ' The support group itself needs both type levels plus its own key. All three
                    ' come from the node's Tag and all three must match the same workstation row.
                    Case TipoNodoAlberoStruttura.GruppoSupportoTipoPostazione350
                        Dim SIDTipoGruppoSupporto1 As Guid = CType(.Tag.SIDTipoGruppoSupporto1, Guid)
                        Dim SIDTipoGruppoSupporto2 As Guid = CType(.Tag.SIDTipoGruppoSupporto2, Guid)
                        Dim SIDGruppoSupporto As Guid = CType(.Tag.SIDGruppoSupporto, Guid)

                        SoloPostazioniUscite = False

                        SqlJoin = " inner join Organizzazioni"
                        SqlJoin = SqlJoin & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        SqlWhere = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        SqlWhere = SqlWhere & SqlWhereTipoPostazione

                        SqlWhere = SqlWhere & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                        SqlWhere = SqlWhere & "   and Postazioni.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                        ' This is the innermost condition of the deepest chain. Together with the
                        ' organization, exclusion, type and parent conditions, it leaves six or
                        ' seven ANDed terms, depending on the prompt answer.
                        SqlWhere = SqlWhere & "   and Postazioni.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"

                        ' As in every prompted branch, the answer affects only whether the exit
                        ' room is kept; it is asked after all other conditions are built.
                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then SqlWhere = SqlWhere & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        Titolo = My.Resources.Elenco_postazioni_per_gruppo_di_supporto & " " & .Text
                        ' Last possible event in the method. After the Select Case and End If
                        ' nothing else runs, so the event is the method's only observable effect.
                        RaiseEvent RichiestaQueryPostazioni350(VersioneDataBase, NomeServer, NomeDatabase, ConnectionTimeOut_internal, SoloPostazioniUscite, SqlFrom, SqlJoin, SqlWhere, Titolo)
                End Select
            End If
        End With
    End Sub

#End Region

End Class

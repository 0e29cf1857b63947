' Lists rows of the Postazioni table that have one user-chosen workstation type and fall under the
' node selected in the Albero tree. The method first reads the server, database, organization and
' schema version from the selected node's Tag. It then asks for a type through
' FormScegliTipoPostazione350 and, only when a real type comes back, builds SQL text fragments.
' The Select Case on the node kind decides three things: which Postazioni columns the WHERE text
' constrains, whether the workstations GUID_POSTAZIONE_SCARICO_250 and GUID_POSTAZIONE_CARICO are
' excluded, and whether the user is asked about rows in the GUID_ROOM_USCITA room. The FROM text,
' join, filter and a localized title are passed on by raising RichiestaQueryPostazioni351; no
' query is run here.
Imports System.Data.SqlClient
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports LanleRix
Imports LanleRix.Forms
Imports LanleRix.DBM
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry.FunzioniRegistry
Imports LanleRix.FunzioniRentador
Imports LanleRix.StoredProcedures.StoredProcedures
Imports DC = LanleRix.DBM.DatiStrutture.CampoDati
Imports DS = LanleRix.DBM.DatiStrutture.Stringa

Partial Public Class Asset
    Inherits UserControl

#Region "Metodi"

    ''' <summary>
    ''' Requires Albero to have a selected node whose Tag exposes, through late binding, the members
    ''' read below; with no selection nodo is Nothing and the first Tag access throws. If the dialog
    ''' returns GUID_NULLO the method ends without raising the event. A node kind that matches no
    ''' Case also raises nothing, but the type dialog has already been shown by then.
    ''' </summary>
    Private Sub EnumeraPostazioniDiTipoSpecifico351()
        ' Server and database names are read from the node and passed unchanged to both the dialog
        ' and the event, so every fragment built here targets the database the tree node came
        ' from.
        Dim nomeServer As String = ""
        Dim nomeDB As String = ""
        ' Starts as GUID_NULLO but is overwritten from the Tag before any use; every branch puts
        ' it in the first WHERE condition.
        Dim sidOrg As Guid = GUID_NULLO
        Dim nodo As TreeNode
        ' Assigning Nothing to an enum gives it its zero value; the real kind comes from the Tag
        ' before the Select Case reads it.
        Dim tipoNodo As TipoNodoAlberoStruttura = Nothing
        ' Read from the node and only forwarded in the event arguments; nothing in this method
        ' branches on it.
        Dim versioneDB As Version
        ' Holds the dialog's result; GUID_NULLO here means no type was chosen, and the method does
        ' nothing further in that case.
        Dim sidTipoPostazioneScelto As Guid = GUID_NULLO
        ' Every branch sets this to False before raising the event, so callers of this method
        ' never receive True.
        Dim includiEliminati As Boolean = False
        ' The four fragments below each begin with a space, so they can be joined end to end into
        ' valid SQL without extra separators.
        Dim altriCampi As String = ""
        Dim joinOrganizzazioni As String = ""
        ' Always opens with " where"; every clause added after it must begin with "and" to stay
        ' valid.
        Dim filtro As String = ""
        ' Built once after the dialog and appended inside each branch, so it begins with " and"
        ' and depends on the branch having already started the WHERE clause.
        Dim filtroTipoPostazione As String = ""
        ' The localized label for the list, made of a resource string, one space and the node's
        ' visible text.
        Dim titolo As String = ""

        ' Tag is typed Object, so the member reads on the following lines are resolved at run
        ' time; a Tag object without one of these members throws when the line runs, not at
        ' compile time.
        nodo = Albero.SelectedNode
        ' The node values are read before the dialog because the dialog call needs the server,
        ' database and organization.
        versioneDB = nodo.Tag.VersioneDataBase
        tipoNodo = nodo.Tag.TipoNodo
        nomeServer = nodo.Tag.NomeServer
        nomeDB = nodo.Tag.NomeDataBase
        sidOrg = nodo.Tag.SIDOrganizzazione

        ' Holds only the FROM clause, with a leading space; the event receiver gets it as a
        ' separate argument from the join and the filter.
        altriCampi = " from Postazioni"

        ' The With block keeps the form instance only for this call; every following step runs
        ' inside it, so the fragments are built while the instance is still in scope.
        With New FormScegliTipoPostazione350

            ' The dialog is given the same server, database, timeout and organization as the final
            ' query, so the types it offers come from the same source. It returns the SID of the
            ' chosen type.
            sidTipoPostazioneScelto = .ShowDialogConDati(nomeServer, nomeDB, ConnectionTimeOut_internal, sidOrg)

            ' Any return other than GUID_NULLO is taken as a valid choice; the code does not check
            ' the SID against the database.
            If sidTipoPostazioneScelto <> GUID_NULLO Then

                ' Guid.ToString uses the default format of 32 hex digits in five hyphen-separated
                ' groups, placed between single quotes as a SQL string literal.
                filtroTipoPostazione = " and Postazioni.SIDTipoPostazione = '" & sidTipoPostazioneScelto.ToString & "'"

                ' Each Case repeats the same join and the same organization condition, then adds
                ' its own column conditions. Most Cases also exclude the two special workstations
                ' and ask about the exit room. The Area, Sito, Building, Piano, Room and
                ' entrance-room Cases skip both.
                Select Case tipoNodo
                    ' Organization node: the widest scope. It filters only by organization and
                    ' type, plus the exclusions and the optional exit-room filter.
                    Case TipoNodoAlberoStruttura.TNAS_ORGANIZZAZIONE
                        includiEliminati = False

                        ' The inner join drops any Postazioni row whose SIDOrganizzazione has no
                        ' matching row in Organizzazioni, so orphaned rows never appear, whatever
                        ' the filter says.
                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        ' Restricting to sidOrg first means rows of other organizations are
                        ' excluded even when a later column condition would match them.
                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        ' The two "<>" conditions keep the workstations identified by
                        ' GUID_POSTAZIONE_SCARICO_250 and GUID_POSTAZIONE_CARICO out of the list.
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        ' Appended after the exclusions; because every condition is joined by AND,
                        ' its position in the text does not change the result.
                        filtro = filtro & filtroTipoPostazione

                        ' With the YesNo style only Yes or No can come back. No adds a condition
                        ' that drops rows whose SIDRoom is GUID_ROOM_USCITA; Yes leaves the filter
                        ' unchanged, so those rows stay in.
                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        ' For example, a node whose Text is "Acme" yields the resource text, a
                        ' space, then "Acme".
                        titolo = My.Resources.Elenco_postazioni_per_organizzazione & " " & nodo.Text
                        ' The event carries everything needed to run the query: version,
                        ' connection data, timeout, the deleted-rows flag, the FROM text, join,
                        ' filter and title, in that order. The handler's signature must match this
                        ' order.
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Area node: unlike the organization case, neither special workstation is
                    ' excluded and the user is not asked about the exit room.
                    Case TipoNodoAlberoStruttura.TNAS_AREA
                        ' SIDArea is read only in this branch, so a Tag without that member fails
                        ' only when an area node is used.
                        Dim sidArea As Guid = nodo.Tag.SIDArea

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        ' A row must belong to sidOrg and have this area; both conditions come
                        ' from the same node.
                        filtro = filtro & "   and Postazioni.SIDArea = '" & sidArea.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        titolo = My.Resources.Elenco_postazioni_per_area & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Site node: built the same way as the area case, but the column is SIDSito
                    ' and the value comes from Tag.SIDSito.
                    Case TipoNodoAlberoStruttura.TNAS_SITO
                        Dim sidSito As Guid = nodo.Tag.SIDSito

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        ' With no exit-room condition, rows placed in GUID_ROOM_USCITA appear
                        ' whenever their SIDSito matches.
                        filtro = filtro & "   and Postazioni.SIDSito = '" & sidSito.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        titolo = My.Resources.Elenco_postazioni_per_sito & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Building node: organization, building and type conditions only; the special
                    ' workstations are not excluded.
                    Case TipoNodoAlberoStruttura.TNAS_BUILDING
                        Dim sidBuilding As Guid = nodo.Tag.SIDBuilding

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDBuilding = '" & sidBuilding.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        titolo = My.Resources.Elenco_postazioni_per_building & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Floor node: filters on the SIDPiano column with the value from the Tag.
                    Case TipoNodoAlberoStruttura.TNAS_PIANO
                        Dim sidPiano As Guid = nodo.Tag.SIDPiano

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPiano = '" & sidPiano.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        titolo = My.Resources.Elenco_postazioni_per_piano & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Room node: the condition is SIDRoom equal to the node's room. If that room
                    ' were GUID_ROOM_USCITA, this branch would still list its rows with no prompt.
                    Case TipoNodoAlberoStruttura.TNAS_ROOM
                        Dim sidRoom As Guid = nodo.Tag.SIDRoom

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDRoom = '" & sidRoom.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        titolo = My.Resources.Elenco_postazioni_per_room & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' First flag node: full exclusions and prompt, plus an equality condition on
                    ' SIDFlag1Postazione.
                    Case TipoNodoAlberoStruttura.TNAS_FLAG1_POSTAZIONE                                  '    174
                        Dim sidFlag1Postazione As Guid = nodo.Tag.SIDFlag1Postazione

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        ' The flag condition comes after the type condition; since all conditions
                        ' are joined by AND, order has no effect on which rows match.
                        filtro = filtro & "   and Postazioni.SIDFlag1Postazione = '" & sidFlag1Postazione.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_flag1 & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Second flag node: the same shape as the first, using SIDFlag2Postazione in
                    ' both the Tag and the column.
                    Case TipoNodoAlberoStruttura.TNAS_FLAG2_POSTAZIONE                                  '    176
                        Dim sidFlag2Postazione As Guid = nodo.Tag.SIDFlag2Postazione

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDFlag2Postazione = '" & sidFlag2Postazione.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_flag2 & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Third flag node: the same shape, with SIDFlag3Postazione as the matched
                    ' column.
                    Case TipoNodoAlberoStruttura.TNAS_FLAG3_POSTAZIONE                                  '    178
                        Dim sidFlag3Postazione As Guid = nodo.Tag.SIDFlag3Postazione

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDFlag3Postazione = '" & sidFlag3Postazione.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_flag3 & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' First-level cost centre: one extra condition on SIDCentroCosto, plus the
                    ' exclusions and the exit-room prompt.
                    Case TipoNodoAlberoStruttura.TNAS_CENTROCOSTO                                       '    180
                        Dim sidCentroCosto As Guid = nodo.Tag.SIDCentroCosto

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDCentroCosto = '" & sidCentroCosto.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_primo_livello & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Second-level cost centre: both the parent SIDCentroCosto and the child
                    ' SIDCentroSubCosto are read from the Tag and both must match, so a row whose
                    ' sub-centre matches but whose parent differs is left out.
                    Case TipoNodoAlberoStruttura.TNAS_CENTROSUBCOSTO                                    '    181
                        Dim sidCentroCosto As Guid = nodo.Tag.SIDCentroCosto
                        ' The local variable is named sidSubCentroCosto but reads the Tag member
                        ' SIDCentroSubCosto, which is also the column name used below.
                        Dim sidSubCentroCosto As Guid = nodo.Tag.SIDCentroSubCosto

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDCentroCosto = '" & sidCentroCosto.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDCentroSubCosto = '" & sidSubCentroCosto.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_secondo_livello & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Third-level cost centre: three nested SIDs, all ANDed, so the row must match
                    ' at every level of the chain.
                    Case TipoNodoAlberoStruttura.TNAS_CENTROSUBSUBCOSTO                                 '    182
                        Dim sidCentroCosto As Guid = nodo.Tag.SIDCentroCosto
                        Dim sidSubCentroCosto As Guid = nodo.Tag.SIDCentroSubCosto
                        Dim sidSubSubCentroCosto As Guid = nodo.Tag.SIDCentroSubSubCosto

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDCentroCosto = '" & sidCentroCosto.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDCentroSubCosto = '" & sidSubCentroCosto.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDCentroSubSubCosto = '" & sidSubSubCentroCosto.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_terzo_livello & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Supplier node: the Tag member SIDFornitore is compared with the column
                    ' SIDFornitoreSupporto; the names differ but carry the same value.
                    Case TipoNodoAlberoStruttura.TNAS_FORNITORE_CONTRATTO                               '    184
                        Dim sidFornitoreSupporto As Guid = nodo.Tag.SIDFornitore

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDFornitoreSupporto = '" & sidFornitoreSupporto.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_fornitore & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Supplier-contract node: the supplier and contract conditions must both hold.
                    Case TipoNodoAlberoStruttura.TNAS_FORNITORE_SERVIZIO_SUPPORTO_CONTRATTO             '    193
                        Dim sidFornitoreSupporto As Guid = nodo.Tag.SIDFornitore
                        Dim sidContratto As Guid = nodo.Tag.SIDContratto

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDFornitoreSupporto = '" & sidFornitoreSupporto.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDContratto = '" & sidContratto.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_contratto & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Coverage node: supplier, contract and coverage SIDs are read from the Tag
                    ' and all three must match.
                    Case TipoNodoAlberoStruttura.TNAS_FORNITORE_COPERTURA_CONTRATTO                     '    204
                        Dim sidFornitoreSupporto As Guid = nodo.Tag.SIDFornitore
                        Dim sidContratto As Guid = nodo.Tag.SIDContratto
                        Dim sidCopertura As Guid = nodo.Tag.SIDCopertura

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDFornitoreSupporto = '" & sidFornitoreSupporto.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDContratto = '" & sidContratto.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDCopertura = '" & sidCopertura.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_tipo_di_copertura & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Priority node: the Tag member and the column are both spelled with the
                    ' accented character à; the SQL text must keep it exactly for the column to
                    ' resolve.
                    Case TipoNodoAlberoStruttura.TNAS_FORNITORE_PRIORITA_GS                             '    202
                        Dim sidFornitoreSupporto As Guid = nodo.Tag.SIDFornitore
                        Dim sidContratto As Guid = nodo.Tag.SIDContratto
                        ' Read into an unaccented local name, while the Tag member keeps the
                        ' accented spelling.
                        Dim sidPriorita As Guid = nodo.Tag.SIDPriorità

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDFornitoreSupporto = '" & sidFornitoreSupporto.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDContratto = '" & sidContratto.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPriorità = '" & sidPriorita.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_tipo_di_priorità & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' First-level support-group type: one extra condition on
                    ' SIDTipoGruppoSupporto1.
                    Case TipoNodoAlberoStruttura.TNAS_TIPOGRUPPOSUPPORTO_I                              '    241
                        Dim sidTipoGruppoSupporto1 As Guid = nodo.Tag.SIDTipoGruppoSupporto1

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Second-level support-group type: the first-level and second-level SIDs must
                    ' both match.
                    Case TipoNodoAlberoStruttura.TNAS_TIPOGRUPPOSUPPORTO_II                             '    246
                        Dim sidTipoGruppoSupporto1 As Guid = nodo.Tag.SIDTipoGruppoSupporto1
                        Dim sidTipoGruppoSupporto2 As Guid = nodo.Tag.SIDTipoGruppoSupporto2

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Support-group node: all three support levels from the Tag are ANDed, so the
                    ' group's parent type chain must match too.
                    Case TipoNodoAlberoStruttura.TNAS_GRUPPOSUPPORTO                                    '    251
                        Dim sidTipoGruppoSupporto1 As Guid = nodo.Tag.SIDTipoGruppoSupporto1
                        Dim sidTipoGruppoSupporto2 As Guid = nodo.Tag.SIDTipoGruppoSupporto2
                        Dim sidGruppoSupporto As Guid = nodo.Tag.SIDGruppoSupporto

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        filtro = filtro & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDGruppoSupporto = '" & sidGruppoSupporto.ToString & "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            filtro = filtro & " and Postazioni.SIDRoom <> '" & GUID_ROOM_USCITA.ToString & "'"
                        End If

                        titolo = My.Resources.Elenco_postazioni_per_gruppo_di_supporto & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Exit-year node: the rows are restricted to the exit room rather than
                    ' optionally excluded from it, so no prompt is shown. The year condition
                    ' narrows them further.
                    Case TipoNodoAlberoStruttura.TNAS_POSTAZIONI_ANNO_SCARICAMENTO                     '    299
                        ' Read as Short; the & operator turns it into its decimal digits with no
                        ' quotes, so the SQL compares numbers.
                        Dim annoScaricamento As Short = nodo.Tag.AnnoScaricamento

                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        ' Requires SIDRoom to equal GUID_ROOM_USCITA, the opposite of the optional
                        ' exit-room exclusion used in the other branches.
                        filtro = filtro & "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        ' year() is applied to whatever dbo.FNWorkstationLastMove returns for each
                        ' row's organization and workstation. If it returns NULL, the comparison
                        ' is not true and the row is left out.
                        filtro = filtro & "   and year(dbo.FNWorkstationLastMove(Postazioni.SIDOrganizzazione, Postazioni.SIDPostazione)) = " & annoScaricamento

                        titolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita_per_l_anno & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Entrance-room node: no Tag member beyond the common ones is read; the room
                    ' is the constant GUID_ROOM_INGRESSO, and the special workstations are not
                    ' excluded.
                    Case TipoNodoAlberoStruttura.TNAS_ROOM_INGRESSO                                     '    297
                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        ' Matches only rows whose SIDRoom is the entrance room; the type condition
                        ' follows as in the other branches.
                        filtro = filtro & "   and Postazioni.SIDRoom = '" & GUID_ROOM_INGRESSO.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        titolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_ingresso & " " & nodo.Text
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                    ' Exit-room node: the same conditions as the exit-year case without the year
                    ' filter, so it lists every type-matching row in the exit room.
                    Case TipoNodoAlberoStruttura.TNAS_ROOM_USCITA                                       '    298
                        includiEliminati = False

                        joinOrganizzazioni = " inner join Organizzazioni"
                        joinOrganizzazioni = joinOrganizzazioni & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        filtro = " where Postazioni.SIDOrganizzazione = '" & sidOrg.ToString & "'"
                        ' Since the room is fixed to GUID_ROOM_USCITA here, asking about exit-room
                        ' rows would make no sense, and no prompt is shown.
                        filtro = filtro & "   and Postazioni.SIDRoom = '" & GUID_ROOM_USCITA.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                        filtro = filtro & "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        filtro = filtro & filtroTipoPostazione

                        titolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita & " " & nodo.Text
                        ' This is the last branch; node kinds not listed above fall through End
                        ' Select with no event and no message to the user.
                        RaiseEvent RichiestaQueryPostazioni351(versioneDB, nomeServer, nomeDB, ConnectionTimeOut_internal, includiEliminati, altriCampi, joinOrganizzazioni, filtro, titolo)

                End Select

            End If

        End With

    End Sub

#End Region

End Class

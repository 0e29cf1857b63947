' Keeps the structure tree and the database in step through two tree view events. After an inline
' label edit, it saves the new name with the stored-procedure wrapper that matches the node's
' type. Before a node expands, it fills in that node's children. Both handlers read the node's Tag
' late-bound: they expect a TipoNodo member and, for renames, the SID of the node and of every
' ancestor above it. A rename that fails, or that is not allowed for that node type, is cancelled,
' so the tree keeps the old label.
Imports LanleRix.StoredProcedures

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region "EVENTI TREEVIEW"
    '******************************************************************************************************
    ' Si verifica dopo il salvataggio di un label variato direttamente nel TreeView
    Private Sub Albero_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Albero.AfterLabelEdit
        Dim NodoSelezionato As New System.Windows.Forms.TreeNode()
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = 0

        Dim DataNullo As Date = #1/1/1800#

        ' The TreeView passes a Nothing label when the user ends the edit without producing new
        ' text, so the edit is cancelled and nothing is saved; an empty string is not Nothing and
        ' goes on to the save below.
        If e.Label Is Nothing Then
            e.CancelEdit = True
            Exit Sub
        End If

        Dim SIDOrganizzazione As Guid
        Dim SIDGruppoDiServizi As Guid
        Dim SIDArea As Guid
        Dim SIDSito As Guid
        Dim SIDBuilding As Guid
        Dim SIDPiano As Guid
        Dim SIDRoom As Guid

        Dim NuovoNome As String = e.Label
        Dim GuidNullo As Guid = GUID_NULLO
        Dim GuidSistema As Guid = GUID_SISTEMA
        ' Never assigned, so it keeps its Boolean default of False in every CreaOModifica call
        ' below.
        Dim Apertura As Boolean

        NodoSelezionato = e.Node
        ' Late-bound read, so any object placed in a node's Tag must expose TipoNodo and, for the
        ' cases below, the matching SID members; the value is cast to the enum to pick the case.
        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)

        Select Case TipoNodoSelezionato
            '*******************************
            ' ORGANIZZAZIONE
            Case TipoNodoAlberoStruttura.ORGANIZZAZIONE, TipoNodoAlberoStruttura.NODO_ORGANIZZAZIONI
                ' Both the single organization type and the organizations root type take this path
                ' and are saved with the tag's organization SID.
                SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)

                ' The new name is the only text value passed; every string argument after it is
                ' empty.
                LogiXSP_internal.SPOrganizzazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, Apertura, SIDOrganizzazione, NuovoNome, "", "", "", "", "", "", "", "", "", "", "", "", "", "")
                ' The wrapper reports failure through ErroreProcedura and DescrizioneErrore rather
                ' than by throwing, so each save is followed by this check; cancelling the edit
                ' makes the tree show the old name again, matching the database.
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    e.CancelEdit = True
                    Exit Sub
                End If

                '*******************************
                ' GRUPPO DI SERVIZI ENTERPRISE
            Case TipoNodoAlberoStruttura.GRUPPO_SERVIZI_ENTERPRISE
                SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDGruppoDiServizi = CType(NodoSelezionato.Tag.SIDGruppoDiServizi, Guid)

                ' An enterprise service group is identified by its organization SID plus its own
                ' SID.
                LogiXSP_internal.SPServiziEnterpriseGruppoDiServiziCreaOModifica(NomeServer_internal, NomeDataBase_internal, Apertura, SIDOrganizzazione, SIDGruppoDiServizi, NuovoNome)
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    e.CancelEdit = True
                    Exit Sub
                End If

                '*******************************
                ' SERVIZIO ENTERPRISE
            Case TipoNodoAlberoStruttura.SERVIZIO_ENTERPRISE
                ' Cancelling before the message means the label is restored even though the user
                ' never confirms the dialog.
                e.CancelEdit = True
                MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub

                '*******************************
                ' SERVIZIO ENTERPRISE ISTANZIATO
            Case TipoNodoAlberoStruttura.SERVIZIO_ENTERPRISE_ISTANZIATO
                ' Instantiated services are refused the same way as plain services.
                e.CancelEdit = True
                MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub

                '*******************************
                ' FORNITORE
            Case TipoNodoAlberoStruttura.FORNITORE
                ' Suppliers cannot be renamed inline either.
                e.CancelEdit = True
                MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub

                '*******************************
                ' AREA
            Case TipoNodoAlberoStruttura.AREA
                ' From here down, each level of the physical hierarchy passes the full chain of
                ' ancestor SIDs. An area sends organization and area, two GUIDs; a room sends
                ' organization, area, site, building, floor and room, six GUIDs.
                SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDArea = CType(NodoSelezionato.Tag.SIDArea, Guid)

                LogiXSP_internal.SPAreaCreaOModifica(NomeServer_internal, NomeDataBase_internal, Apertura, SIDOrganizzazione, SIDArea, NuovoNome)
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    e.CancelEdit = True
                    Exit Sub
                End If

                '*******************************
                ' SITO
            Case TipoNodoAlberoStruttura.SITO
                SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDArea = CType(NodoSelezionato.Tag.SIDArea, Guid)
                ' A site adds its own SID after organization and area.
                SIDSito = CType(NodoSelezionato.Tag.SIDSito, Guid)

                LogiXSP_internal.SPSitoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Apertura, SIDOrganizzazione, SIDArea, SIDSito, NuovoNome)
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    e.CancelEdit = True
                    Exit Sub
                End If

                '*******************************
                ' BUILDING
            Case TipoNodoAlberoStruttura.BUILDING
                SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDArea = CType(NodoSelezionato.Tag.SIDArea, Guid)
                SIDSito = CType(NodoSelezionato.Tag.SIDSito, Guid)
                ' A building passes four SIDs, ending with its own.
                SIDBuilding = CType(NodoSelezionato.Tag.SIDBuilding, Guid)

                LogiXSP_internal.SPBuildingCreaOModifica(NomeServer_internal, NomeDataBase_internal, Apertura, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, NuovoNome)
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    e.CancelEdit = True
                    Exit Sub
                End If

                '*******************************
                ' PIANO
            Case TipoNodoAlberoStruttura.PIANO
                SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDArea = CType(NodoSelezionato.Tag.SIDArea, Guid)
                SIDSito = CType(NodoSelezionato.Tag.SIDSito, Guid)
                SIDBuilding = CType(NodoSelezionato.Tag.SIDBuilding, Guid)
                ' A floor passes five SIDs, ending with its own.
                SIDPiano = CType(NodoSelezionato.Tag.SIDPiano, Guid)

                LogiXSP_internal.SPPianoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Apertura, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, NuovoNome)
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    e.CancelEdit = True
                    Exit Sub
                End If

                '*******************************
                ' ROOM
            Case TipoNodoAlberoStruttura.ROOM
                SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                SIDArea = CType(NodoSelezionato.Tag.SIDArea, Guid)
                SIDSito = CType(NodoSelezionato.Tag.SIDSito, Guid)
                SIDBuilding = CType(NodoSelezionato.Tag.SIDBuilding, Guid)
                SIDPiano = CType(NodoSelezionato.Tag.SIDPiano, Guid)
                ' A room passes six SIDs, the deepest chain in this handler.
                SIDRoom = CType(NodoSelezionato.Tag.SIDRoom, Guid)

                ' Same error check as the other levels: on failure, show the message and cancel
                ' the edit.
                LogiXSP_internal.SPRoomCreaOModifica(NomeServer_internal, NomeDataBase_internal, Apertura, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, NuovoNome)
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    e.CancelEdit = True
                    Exit Sub
                End If

                '*******************************
                ' POSTAZIONE
            Case TipoNodoAlberoStruttura.POSTAZIONE
                ' Workstations are refused inline like services and suppliers.
                e.CancelEdit = True
                MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub

                '*******************************
                ' ALTRO
            Case Else
                ' Any other type, such as folders, year nodes and end-of-life items, is refused
                ' silently with no message.
                e.CancelEdit = True
        End Select
    End Sub
    '******************************************************************************************************
    ' Si verifica per ogni selezione di un nodo
    Private Sub Albero_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Albero.AfterSelect
    End Sub
    '******************************************************************************************************
    ' Si verifica subito prima dell'espansione di un nodo
    Private Sub Albero_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Albero.BeforeExpand
        ' A node without a Tag is expanded with whatever children it already has, and nothing is
        ' loaded for it.
        If e.Node.Tag Is Nothing = True Then Exit Sub
        Dim NodoSelezionato As New TipoNodo(CType(e.Node.Tag.TipoNodo, TipoNodoAlberoStruttura))
        ' The switch below uses the value returned by f, not the raw Tag value.
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = NodoSelezionato.f

        Select Case TipoNodoSelezionato
            '*******************************
            ' ORGANIZZAZIONE
            Case TipoNodoAlberoStruttura.ORGANIZZAZIONE, TipoNodoAlberoStruttura.NODO_ORGANIZZAZIONI
                ' Areas under an organization are loaded only in the four workstation and hardware
                ' search or transfer modes. In any other mode the organization expands with the
                ' children it already has.
                If TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_POSTAZIONE Or
                    TipoRicercaCorrente_internal = TipoRicerca.CERCA_POSTAZIONE Or
                    TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_HARDWARE Or
                    TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                    ' Every loader in this handler gets the expanding node and Nothing as its
                    ' second argument.
                    CaricaAree(e.Node, Nothing)
                End If

                '*******************************
                ' CARTELLA SERVIZI ENTERPRISE
            Case TipoNodoAlberoStruttura.CARTELLA_SERVIZI_ENTERPRISE
                ' The enterprise services folder expands into groups, and a group expands into its
                ' services in the next case.
                CaricaGruppiDiServiziEnterprise(e.Node, Nothing)

                '*******************************
                ' GRUPPO DI SERVIZI ENTERPRISE
            Case TipoNodoAlberoStruttura.GRUPPO_SERVIZI_ENTERPRISE
                ' Only groups load services on expand; a plain enterprise service matches no case
                ' here, so expanding it loads nothing.
                CaricaServiziEnterprise(e.Node, Nothing)

                '*******************************
                ' CARTELLA FORNITORI
            Case TipoNodoAlberoStruttura.CARTELLA_FORNITORI
                ' The suppliers folder expands into suppliers, which then expand into contracts.
                CaricaFornitori(e.Node, Nothing)

                '*******************************
                ' SERVIZIO ENTERPRISE ISTANZIATO
            Case TipoNodoAlberoStruttura.SERVIZIO_ENTERPRISE_ISTANZIATO, TipoNodoAlberoStruttura.FORNITORE
                ' An instantiated service and a supplier both expand into contracts through the
                ' same loader.
                CaricaContratti(e.Node, Nothing)

                '*******************************
                ' CARTELLA HARDWARE EOL
            Case TipoNodoAlberoStruttura.CARTELLA_HARDWARE_EOL
                ' The end-of-life hardware folder and an instantiated end-of-life hardware node
                ' both load hardware.
                CaricaHardware(e.Node, Nothing)

                '*******************************
                ' ANNO POSTAZIONE EOL
            Case TipoNodoAlberoStruttura.ANNO_POSTAZIONE_EOL
                ' Years of end-of-life workstations have their own loader.
                CaricaAnniPostazioneScarico(e.Node, Nothing)

                '*******************************
                ' HARDWARE EOL ISTANZIATO
            Case TipoNodoAlberoStruttura.HARDWARE_EOL_ISTANZIATO
                ' Same loader as the end-of-life hardware folder.
                CaricaHardware(e.Node, Nothing)

                '*******************************
                ' ANNO ROOM USCITA
            Case TipoNodoAlberoStruttura.ANNO_ROOM_USCITA
                ' A year under an exit room expands into workstations.
                CaricaPostazioni(e.Node, Nothing)

                '*******************************
                ' ROOM USCITA
            Case TipoNodoAlberoStruttura.ROOM_USCITA
                ' An exit room expands into years, and each year then reaches the ANNO_ROOM_USCITA
                ' case above to load workstations, making two levels of lazy loading.
                CaricaAnniRoomUscita(e.Node, Nothing)

                '*******************************
                ' ANNO TRASFERIMENTO ROOM USCITA
            Case TipoNodoAlberoStruttura.ANNO_TRASF_ROOM_USCITA
                ' Transfer years under an exit room also expand straight into workstations.
                CaricaPostazioni(e.Node, Nothing)

                '*******************************
                ' AREA
            Case TipoNodoAlberoStruttura.AREA
                ' The physical chain loads one level per expansion: area to sites, site to
                ' buildings, building to floors, floor to rooms, room to workstations and
                ' workstation to hardware.
                CaricaSiti(e.Node, Nothing)

                '*******************************
                ' SITO
            Case TipoNodoAlberoStruttura.SITO
                CaricaBuildings(e.Node, Nothing)

                '*******************************
                ' BUILDING
            Case TipoNodoAlberoStruttura.BUILDING
                CaricaPiani(e.Node, Nothing)

                '*******************************
                ' PIANO
            Case TipoNodoAlberoStruttura.PIANO
                CaricaRooms(e.Node, Nothing)

                '*******************************
                ' ROOM
            Case TipoNodoAlberoStruttura.ROOM
                ' Three node types load workstations: rooms and both kinds of exit-room year.
                CaricaPostazioni(e.Node, Nothing)

                '*******************************
                ' POSTAZIONE
            Case TipoNodoAlberoStruttura.POSTAZIONE
                ' A workstation expands into its hardware, the last level loaded by this handler.
                CaricaHardware(e.Node, Nothing)

        End Select
    End Sub

#End Region
End Class

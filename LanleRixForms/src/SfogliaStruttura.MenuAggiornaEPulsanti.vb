' Handles the refresh menu command and the OK, search and cancel buttons of a user control that
' browses a structure tree (Albero). The refresh command reads the type stored in the selected
' node's Tag. It removes that node's children of the matching child type and calls the matching
' Carica method to reload them under the same node. The OK button checks that the selected node's
' type fits the search mode held in TipoRicercaCorrente_internal, then either raises a selection
' event with GUIDs read from the node's Tag or shows an error message. Key presses on the three
' buttons are forwarded to AvviaRicercaDinamica, so typing while a button has focus feeds the
' dynamic search.
Imports System.Windows.Forms
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports System.Runtime.Remoting.Metadata
Imports LanleRix.ImageControls

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Signatures of the selection events: each passes the GUID of the chosen item together with
    ''' those of its ancestors, in the order the tree nests them (area, site, building, floor, room,
    ''' station, hardware; or supplier then contract).
    ''' </summary>
    Public Delegate Sub Evento_ContrattoSelezionatoEventHandler(ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid)
    Public Delegate Sub Evento_FornitoreSelezionatoEventHandler(ByVal SIDFornitore As System.Guid)
    Public Delegate Sub Evento_OggettoHardwareSelezionatoEventHandler(ByVal SIDArea As System.Guid, ByVal SIDSito As System.Guid, ByVal SIDBuilding As System.Guid, ByVal SIDPiano As System.Guid, ByVal SIDRoom As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDHardware As System.Guid)
    Public Delegate Sub Evento_PostazioneSelezionataEventHandler(ByVal SIDArea As System.Guid, ByVal SIDSito As System.Guid, ByVal SIDBuilding As System.Guid, ByVal SIDPiano As System.Guid, ByVal SIDRoom As System.Guid, ByVal SIDPostazione As System.Guid)
    ''' <summary>
    ''' Takes no arguments, because cancelling carries no selection.
    ''' </summary>
    Public Delegate Sub Evento_RicercaAnnullataEventHandler()
    Public Delegate Sub Evento_RoomSelezionataEventHandler(ByVal SIDArea As System.Guid, ByVal SIDSito As System.Guid, ByVal SIDBuilding As System.Guid, ByVal SIDPiano As System.Guid, ByVal SIDRoom As System.Guid)

    'SCELTA GRAFICA -> AGGIORNAMENTO NODO DI STRUTTURA (->ELIMINO EVENTUALI SOTTONODI E APRO IL NODO STESSO)
    Private Sub CTMenuStripAssetAggiorna_Click(sender As System.Object, e As System.EventArgs) Handles CTMenuStripAssetAggiorna.Click

        Dim NodoCorrente As TreeNode = New TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing

        Dim NodoTemp As TreeNode = New TreeNode
        Dim NodoTempDaEliminare As TreeNode = New TreeNode

        'SONO GIA' PASSATO SOPRA CON IL MOUSE -> STO SELEZIONANDO IL NODO DA AGGIORNARE
        NodoCorrente = Albero.SelectedNode
        ' Tag is read late-bound, so every tree node's Tag must expose TipoNodo or this line fails
        ' at run time. The value picks which children are dropped and which loader runs.
        TipoNodo = NodoCorrente.Tag.TipoNodo
        ' NodoTemp walks the children by hand starting from the first, because removing a node
        ' shifts the indices of the nodes after it.
        NodoTemp = NodoCorrente.FirstNode

        Dim ContieneFigli As Boolean = NodoCorrente.FirstNode IsNot Nothing

        ' A node type without a Case here leaves the tree unchanged, and no loader is called for
        ' it.
        Select Case TipoNodo
            Case TipoNodoAlberoStruttura.RADICE_AREE
                If (ContieneFigli) Then
                    ' The For bounds are evaluated once, so the loop makes one pass per child
                    ' present at the start, even as nodes are removed. For example, three children
                    ' give indices 0 to 2 and three passes. The index i itself is not used; only
                    ' NodoTemp decides which node is handled.
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        ' The next sibling is read before Remove, since a detached node no longer
                        ' reaches its old siblings. With children AREA, other, AREA, the first and
                        ' third are removed, the middle one stays, and NodoTemp ends as Nothing.
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        ' Only children of the type being reloaded are removed; children of any
                        ' other type stay under the node.
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.AREA) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                ' Reloads the areas under the same node once the old ones are gone. As in every
                ' branch here, Nothing is passed as the second argument.
                CaricaAree(NodoCorrente, Nothing)

            Case TipoNodoAlberoStruttura.RADICE_GRUPPI_DI_SERVIZI_ENTERPRISE
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        ' Two distinct node types count as enterprise service groups here, and
                        ' both are cleared before CaricaGruppiDiServiziEnterprise reloads them.
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.GRUPPO_DI_SERVIZI_ENTERPRISE Or NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.GRUPPO_SERVIZI_ENTERPRISE) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaGruppiDiServiziEnterprise(NodoCorrente, Nothing)
            Case TipoNodoAlberoStruttura.RADICE_FORNITORI
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.FORNITORE) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaFornitori(NodoCorrente, Nothing)

            Case TipoNodoAlberoStruttura.FORNITORE
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        ' Contracts can appear under either of two node types, so both are removed
                        ' before CaricaContratti refills the supplier.
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.CONTRATTO Or NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.SistemaFornitoriFornitoreContrattiContratto) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaContratti(NodoCorrente, Nothing)

            Case TipoNodoAlberoStruttura.GRUPPO_DI_SERVIZI_ENTERPRISE
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.SERVIZIO_ENTERPRISE) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If
                ' The services under a group are cleared and reloaded here, one level below the
                ' groups handled by the root case.
                CaricaServiziEnterprise(NodoCorrente, Nothing)

            Case TipoNodoAlberoStruttura.AREA
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.SITO) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaSiti(NodoCorrente, Nothing)

            Case TipoNodoAlberoStruttura.SITO
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.BUILDING) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaBuildings(NodoCorrente, Nothing)

            Case TipoNodoAlberoStruttura.BUILDING
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.PIANO) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaPiani(NodoCorrente, Nothing)

            Case TipoNodoAlberoStruttura.PIANO
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.ROOM) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaRooms(NodoCorrente, Nothing)

            Case TipoNodoAlberoStruttura.ROOM
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.POSTAZIONE_O_LOCATION) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaPostazioni(NodoCorrente, Nothing)

            ' A destination station is refreshed like a room: its POSTAZIONE_O_LOCATION children
            ' are cleared and reloaded through CaricaPostazioni.
            Case TipoNodoAlberoStruttura.POSTAZIONE_DI_DESTINAZIONE
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.POSTAZIONE_O_LOCATION) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaPostazioni(NodoCorrente, Nothing)
            ' An exit room holds year nodes rather than stations, so these year nodes are what
            ' gets cleared and reloaded.
            Case TipoNodoAlberoStruttura.ROOM_USCITA
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.ANNO_POSTAZIONE_DEST_INSTALLATA) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaAnniRoomUscita(NodoCorrente, Nothing)
            ' A year under an exit room holds stations, which are reloaded with the same
            ' CaricaPostazioni call used for rooms.
            Case TipoNodoAlberoStruttura.ANNO_POSTAZIONE_DEST_INSTALLATA
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.POSTAZIONE_O_LOCATION) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaPostazioni(NodoCorrente, Nothing)

            ' The cases for stations, stock assets and warehouse years all clear HARDWARE children
            ' and reload them through CaricaHardware.
            Case TipoNodoAlberoStruttura.POSTAZIONE_O_LOCATION
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.HARDWARE) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaHardware(NodoCorrente, Nothing)
            Case TipoNodoAlberoStruttura.ASSET_STOCK
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.HARDWARE) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaHardware(NodoCorrente, Nothing)

            ' Warehouse hardware is grouped by year, so its year nodes are refilled by
            ' CaricaAnniPostazioneScarico rather than by a hardware loader.
            Case TipoNodoAlberoStruttura.HARDWARE_IN_MAGAZZINO
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.ANNO_HARDWARE_IN_MAGAZZINO) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaAnniPostazioneScarico(NodoCorrente, Nothing)

            Case TipoNodoAlberoStruttura.ANNO_HARDWARE_IN_MAGAZZINO
                If (ContieneFigli) Then
                    For i As Integer = NodoCorrente.FirstNode.Index To NodoCorrente.LastNode.Index
                        Dim Temp As TreeNode = NodoTemp.NextNode
                        If (NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.HARDWARE) Then
                            NodoTemp.Remove()
                        End If
                        NodoTemp = Temp
                    Next
                End If

                CaricaHardware(NodoCorrente, Nothing)

        End Select

    End Sub

    ''' <summary>
    ''' A key typed on the button is sent to the dynamic search, and KeyChar is then set to Chr(0).
    ''' The DesignMode check keeps this from running in the designer.
    ''' </summary>
    Private Sub ButtonSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ButtonSearch.KeyPress
        If Not Me.DesignMode Then
            AvviaRicercaDinamica(e.KeyChar)
            e.KeyChar = Chr(0)
        End If
    End Sub

    ''' <summary>
    ''' Same forwarding as on the search button, so typing while OK has focus also feeds the search.
    ''' </summary>
    Private Sub ButtonOK_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ButtonOK.KeyPress
        If Not Me.DesignMode Then
            AvviaRicercaDinamica(e.KeyChar)
            e.KeyChar = Chr(0)
        End If
    End Sub

    ''' <summary>
    ''' Same forwarding again, so typing while cancel has focus also feeds the search.
    ''' </summary>
    Private Sub ButtonAnnulla_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ButtonAnnulla.KeyPress
        If Not Me.DesignMode Then
            AvviaRicercaDinamica(e.KeyChar)
            e.KeyChar = Chr(0)
        End If
    End Sub

    Private Sub ButtonSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSearch.Click
        ' Passes an empty string instead of a typed character, unlike the KeyPress handlers.
        AvviaRicercaDinamica("")
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Only raises the event; the tree and its selection are left as they are.
        RaiseEvent Evento_RicercaAnnullata()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim NodoCorrente As New TreeNode
        Dim NodoCorrenteNullo As Boolean = False

        If (NodoCorrenteNullo = False) Then
            ' With a node selected, its type must match the current search mode. Without a
            ' selected node, only the mode's error message is shown.
            If Albero.SelectedNode IsNot Nothing Then

                NodoCorrente = Albero.SelectedNode

                ' Wraps the Tag's type in a TipoNodo object. Each check below compares its f
                ' member with the type the current mode requires.
                Dim TipoNodo As New TipoNodo(NodoCorrente.Tag.TipoNodo)

                ' Each mode accepts one node type: an enterprise service, a room, a station (for
                ' both station search and hardware transfer) or a hardware item. Any other type
                ' shows that mode's error and raises nothing, and a mode without a Case does
                ' nothing.
                Select Case TipoRicercaCorrente_internal
                    Case TipoRicerca.CERCA_SERVIZIO_ENTERPRISE
                        If TipoNodo.f = TipoNodoAlberoStruttura.SERVIZIO_ENTERPRISE Then
                            ' Passes the group GUID as well as the service GUID, both read from
                            ' the selected node's Tag.
                            RaiseEvent Evento_ServizioEnterpriseSelezionato(NodoCorrente.Tag.SIDGruppoDiServizi, NodoCorrente.Tag.SIDServizioEnterprise)
                        Else
                            MsgBox(My.Resources.È_necessario_selezionare_un_servizio_enterprise, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    Case TipoRicerca.TRASFERISCI_POSTAZIONE
                        If TipoNodo.f = TipoNodoAlberoStruttura.ROOM Then
                            ' All five GUIDs come from the room node's Tag, so a room node must
                            ' carry the ids of its area, site, building and floor as well as its
                            ' own.
                            RaiseEvent Evento_RoomSelezionata(NodoCorrente.Tag.SIDArea, NodoCorrente.Tag.SIDSito, NodoCorrente.Tag.SIDBuilding, NodoCorrente.Tag.SIDPiano, NodoCorrente.Tag.SIDRoom)
                        Else
                            MsgBox(My.Resources.È_necessario_selezionare_una_room, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    Case TipoRicerca.CERCA_POSTAZIONE, TipoRicerca.TRASFERISCI_HARDWARE
                        If TipoNodo.f = TipoNodoAlberoStruttura.POSTAZIONE_O_LOCATION Then
                            ' Station search and hardware transfer share this branch, so both
                            ' receive the same event and the same six GUIDs.
                            RaiseEvent Evento_PostazioneSelezionata(NodoCorrente.Tag.SIDArea, NodoCorrente.Tag.SIDSito, NodoCorrente.Tag.SIDBuilding, NodoCorrente.Tag.SIDPiano, NodoCorrente.Tag.SIDRoom, NodoCorrente.Tag.SIDPostazione)
                        Else
                            MsgBox(My.Resources.È_necessario_selezionare_una_postazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    Case TipoRicerca.CERCA_HARDWARE
                        If TipoNodo.f = TipoNodoAlberoStruttura.HARDWARE Then
                            ' Raises the event with the full chain of seven GUIDs, from the area
                            ' down to the hardware item itself.
                            RaiseEvent Evento_OggettoHardwareSelezionato(NodoCorrente.Tag.SIDArea, NodoCorrente.Tag.SIDSito, NodoCorrente.Tag.SIDBuilding, NodoCorrente.Tag.SIDPiano, NodoCorrente.Tag.SIDRoom, NodoCorrente.Tag.SIDPostazione, NodoCorrente.Tag.SIDHardware)
                        Else
                            MsgBox(My.Resources.È_necessario_selezionare_un_oggetto_hardware, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                End Select

            Else

                ' Mirrors the modes above except CERCA_SERVIZIO_ENTERPRISE, for which no message
                ' is shown when nothing is selected.
                Select Case TipoRicercaCorrente_internal
                    Case TipoRicerca.TRASFERISCI_POSTAZIONE
                        MsgBox(My.Resources.È_necessario_selezionare_una_room, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Case TipoRicerca.CERCA_POSTAZIONE, TipoRicerca.TRASFERISCI_HARDWARE
                        MsgBox(My.Resources.È_necessario_selezionare_una_postazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Case TipoRicerca.CERCA_HARDWARE
                        MsgBox(My.Resources.È_necessario_selezionare_un_oggetto_hardware, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Select

            End If
        End If
    End Sub

End Class

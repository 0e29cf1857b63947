' Turns mouse actions on the Albero tree into structure selections and a context menu, driven by
' the node type stored in each node's Tag and by the current search mode in
' TipoRicercaCorrente_internal. A double-click checks that the selected node has the type the
' current mode expects. If it does, the handler reads the node's GUID identifiers from its Tag and
' raises the matching selection event; otherwise it shows an error message. A right-click selects
' the node under the cursor, enables the Nuovo, Elimina, Proprietà and Aggiorna items by node type
' (and, for Room and Postazione, by mode), then opens ContextMenuStripAsset at the click point.
' Tag members are read late-bound, so each one must exist on the object stored in the node.
Imports LanleRix.StoredProcedures

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region " Eventi Controllo "

#Region "Gestione Oggetti"

    Private Sub Albero_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Albero.DoubleClick
        '/// Recupera Tipo nodo
        Dim T As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode
        Dim Errore As Boolean = False
        ' If no node is selected, SelectedNode is Nothing and reading its Tag throws; the flag
        ' then makes the handler do nothing instead of failing further down.
        Try
            Dim TagNodo As Object = Me.Albero.SelectedNode.Tag
        Catch ex As Exception
            Errore = True
        End Try
        If Errore = False Then
            T = Me.Albero.SelectedNode
            ' The Tag's TipoNodo is converted to the TipoNodoAlberoStruttura enum and wrapped, and
            ' each mode below compares TN.f against the node type it requires.
            Dim TN As New TipoNodo(CType(T.Tag.TipoNodo, StoredProcedures.TipoNodoAlberoStruttura))
            '/// Gestione Tipo Ricerca
            Select Case TipoRicercaCorrente_internal
                ' Raises the group's SIDGruppoDiServizi as the first argument and the service's
                ' SIDServizioEnterprise as the second, even though the locals are named Area and
                ' Sito.
                Case Is = TipoRicerca.CERCA_SERVIZIO_ENTERPRISE
                    If TN.f = StoredProcedures.TipoNodoAlberoStruttura.ServizioEnterprise Then
                        Dim AreaAssociata As System.Guid = T.Tag.SIDGruppoDiServizi
                        Dim SitoAssociato As System.Guid = T.Tag.SIDServizioEnterprise
                        RaiseEvent Evento_ServizioEnterpriseSelezionato(AreaAssociata, SitoAssociato)
                    Else
                        MsgBox(My.Resources.Resources.È_necessario_selezionare_un_servizio_enterprise, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                    Exit Sub

                ' For example, in this mode a double-click on a Contratto node fails the Fornitore
                ' test, so only the message box appears and no event is raised.
                Case Is = TipoRicerca.CERCA_FORNITORE
                    If TN.f = StoredProcedures.TipoNodoAlberoStruttura.Fornitore Then
                        Dim AreaAssociata As System.Guid = T.Tag.SIDFornitore
                        RaiseEvent Evento_FornitoreSelezionato(AreaAssociata)
                    Else
                        MsgBox(My.Resources.Resources.È_necessario_selezionare_un_fornitore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                    Exit Sub

                Case Is = TipoRicerca.CERCA_CONTRATTO
                    ' Both contract node types carry SIDFornitore and SIDContratto in their Tag,
                    ' so either is accepted as a contract.
                    If TN.f = StoredProcedures.TipoNodoAlberoStruttura.Contratto Or TN.f = StoredProcedures.TipoNodoAlberoStruttura.SistemaFornitoriFornitoreContrattiContratto Then
                        Dim AreaAssociata As System.Guid = T.Tag.SIDFornitore
                        Dim SitoAssociato As System.Guid = T.Tag.SIDContratto
                        RaiseEvent Evento_ContrattoSelezionato(AreaAssociata, SitoAssociato)
                    Else
                        MsgBox(My.Resources.Resources.È_necessario_selezionare_un_contratto, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                    Exit Sub

                ' In this mode the target is a Room rather than a Postazione, so the event carries
                ' the five identifiers from Area down to Room.
                Case Is = TipoRicerca.TRASFERISCI_POSTAZIONE
                    If TN.f = StoredProcedures.TipoNodoAlberoStruttura.Room Then
                        Dim AreaAssociata As System.Guid = T.Tag.SIDArea
                        Dim SitoAssociato As System.Guid = T.Tag.SIDSito
                        Dim BuildingAssociato As System.Guid = T.Tag.SIDBuilding
                        Dim PianoAssociato As System.Guid = T.Tag.SIDPiano
                        Dim RoomAssociata As System.Guid = T.Tag.SIDRoom
                        RaiseEvent Evento_RoomSelezionata(AreaAssociata, SitoAssociato, BuildingAssociato, PianoAssociato, RoomAssociata)
                    Else
                        MsgBox(My.Resources.Resources.È_necessario_selezionare_una_room, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                    Exit Sub

                ' Both modes pick a Postazione, and the event carries the six identifiers from
                ' Area down to Postazione.
                Case Is = TipoRicerca.CERCA_POSTAZIONE, TipoRicerca.TRASFERISCI_HARDWARE
                    If TN.f = StoredProcedures.TipoNodoAlberoStruttura.Postazione Then
                        Dim AreaAssociata As System.Guid = T.Tag.SIDArea
                        Dim SitoAssociato As System.Guid = T.Tag.SIDSito
                        Dim BuildingAssociato As System.Guid = T.Tag.SIDBuilding
                        Dim PianoAssociato As System.Guid = T.Tag.SIDPiano
                        Dim RoomAssociata As System.Guid = T.Tag.SIDRoom
                        Dim PostazioneAssociata As System.Guid = T.Tag.SIDPostazione
                        RaiseEvent Evento_PostazioneSelezionata(AreaAssociata, SitoAssociato, BuildingAssociato, PianoAssociato, RoomAssociata, PostazioneAssociata)
                    Else
                        MsgBox(My.Resources.Resources.È_necessario_selezionare_una_postazione, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                    Exit Sub

                ' The event carries the full chain of seven identifiers, from Area down to the
                ' Hardware item.
                Case Is = TipoRicerca.CERCA_HARDWARE
                    If TN.f = StoredProcedures.TipoNodoAlberoStruttura.Hardware Then
                        Dim AreaAssociata As System.Guid = T.Tag.SIDArea
                        Dim SitoAssociato As System.Guid = T.Tag.SIDSito
                        Dim BuildingAssociato As System.Guid = T.Tag.SIDBuilding
                        Dim PianoAssociato As System.Guid = T.Tag.SIDPiano
                        Dim RoomAssociata As System.Guid = T.Tag.SIDRoom
                        Dim PostazioneAssociata As System.Guid = T.Tag.SIDPostazione
                        Dim HardwareAssociato As System.Guid = T.Tag.SIDHardware
                        RaiseEvent Evento_OggettoHardwareSelezionato(AreaAssociata, SitoAssociato, BuildingAssociato, PianoAssociato, RoomAssociata, PostazioneAssociata, HardwareAssociato)
                    Else
                        MsgBox(My.Resources.Resources.È_necessario_selezionare_un_oggetto_hardware, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                    Exit Sub

            End Select
        End If
    End Sub

    Private Sub Albero_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Albero.MouseDown
        Dim PuntoMouse As New System.Drawing.Point
        Dim T As New System.Windows.Forms.TreeNode
        ' Only the right button opens the menu; other buttons fall through with no effect.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            '/// Menu Contestuale
            PuntoMouse.X = e.X
            PuntoMouse.Y = e.Y
            ' e.X and e.Y are in the tree's client coordinates, which GetNodeAt expects. When the
            ' click lands on empty space, the result is Nothing and no menu opens.
            T = Me.Albero.GetNodeAt(PuntoMouse)
            If Not T Is Nothing Then
                Albero.Focus()
                Dim ConfigurazioneLanleRix As Integer = T.Tag.ConfigurazioneLanleRix
                ' A right-click on a TreeView does not change the selection by itself, so the
                ' clicked node is made the SelectedNode explicitly; the menu then refers to the
                ' same node that the double-click handler reads.
                Albero.SelectedNode = T
                Dim TipoNodo As StoredProcedures.TipoNodoAlberoStruttura = T.Tag.TipoNodo

                ' All four items are reset first, so no enabled state carries over from the
                ' previous node. Node types with no case below get a menu that has every item
                ' disabled.
                CTMenuStripAssetNuovo.Enabled = False
                CTMenuStripAssetElimina.Enabled = False
                CTMenuStripAssetProprietà.Enabled = False
                CTMenuStripAssetAggiorna.Enabled = False

                Select Case TipoNodo
                    Case StoredProcedures.TipoNodoAlberoStruttura.GruppoServizi
                        CTMenuStripAssetNuovo.Enabled = True
                        CTMenuStripAssetAggiorna.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.GruppoFornitore
                        CTMenuStripAssetNuovo.Enabled = True
                        CTMenuStripAssetAggiorna.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.GruppoContratto
                        CTMenuStripAssetNuovo.Enabled = True
                        CTMenuStripAssetElimina.Enabled = True
                        CTMenuStripAssetAggiorna.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.ServizioEnterprise
                        CTMenuStripAssetElimina.Enabled = True
                        CTMenuStripAssetProprietà.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.GruppoArea, StoredProcedures.TipoNodoAlberoStruttura.RADICE_AREE
                        CTMenuStripAssetNuovo.Enabled = True
                        CTMenuStripAssetAggiorna.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.Fornitore
                        CTMenuStripAssetNuovo.Enabled = True
                        CTMenuStripAssetElimina.Enabled = True
                        CTMenuStripAssetProprietà.Enabled = True
                        CTMenuStripAssetAggiorna.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.Contratto, StoredProcedures.TipoNodoAlberoStruttura.SistemaFornitoriFornitoreContrattiContratto
                        CTMenuStripAssetElimina.Enabled = True
                        CTMenuStripAssetProprietà.Enabled = True


                    Case StoredProcedures.TipoNodoAlberoStruttura.Area, _
                        StoredProcedures.TipoNodoAlberoStruttura.Sito, _
                        StoredProcedures.TipoNodoAlberoStruttura.Piano, _
                        StoredProcedures.TipoNodoAlberoStruttura.Building

                        CTMenuStripAssetNuovo.Enabled = True
                        CTMenuStripAssetElimina.Enabled = True
                        CTMenuStripAssetAggiorna.Enabled = True

                    ' Nuovo and Aggiorna are enabled only in the postazione-related modes, while
                    ' Elimina is always enabled. For example, a Room in CERCA_HARDWARE mode shows
                    ' only Elimina.
                    Case StoredProcedures.TipoNodoAlberoStruttura.Room
                        Select Case TipoRicercaCorrente_internal
                            Case Is = TipoRicerca.CERCA_POSTAZIONE, TipoRicerca.TRASFERISCI_POSTAZIONE, TipoRicerca.TRASFERISCI_HARDWARE
                                CTMenuStripAssetNuovo.Enabled = True
                                CTMenuStripAssetAggiorna.Enabled = True
                        End Select

                        CTMenuStripAssetElimina.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.GruppoTipoServizio
                        CTMenuStripAssetNuovo.Enabled = True
                        CTMenuStripAssetAggiorna.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoServizio
                        CTMenuStripAssetAggiorna.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.SottoTipoServizio
                        CTMenuStripAssetAggiorna.Enabled = True

                    ' Nuovo and Aggiorna are enabled only in CERCA_HARDWARE mode; Elimina and
                    ' Proprietà are enabled in every mode.
                    Case StoredProcedures.TipoNodoAlberoStruttura.Postazione
                        Select Case TipoRicercaCorrente_internal
                            Case TipoRicerca.CERCA_HARDWARE
                                CTMenuStripAssetNuovo.Enabled = True
                                CTMenuStripAssetAggiorna.Enabled = True
                        End Select
                        CTMenuStripAssetElimina.Enabled = True
                        CTMenuStripAssetProprietà.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.GruppoTipoHardware
                        CTMenuStripAssetNuovo.Enabled = True
                        CTMenuStripAssetAggiorna.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoHardware
                        CTMenuStripAssetAggiorna.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.SottoTipoHardware
                        CTMenuStripAssetAggiorna.Enabled = True

                    Case StoredProcedures.TipoNodoAlberoStruttura.Hardware
                        CTMenuStripAssetElimina.Enabled = True
                        CTMenuStripAssetProprietà.Enabled = True

                End Select
                ' The sender is the Albero control, since this handler handles only its MouseDown,
                ' so the menu appears at the same client point the user clicked.
                Me.ContextMenuStripAsset.Show(DirectCast(sender, System.Windows.Forms.Control), PuntoMouse)
            End If
        End If
    End Sub

#End Region

#End Region

End Class

' Handles the New command of the structure tree's context menu. It reads the selected node's
' late-bound Tag, branches on its TipoNodo and creates a child item of the matching kind. Areas,
' service groups, sites, buildings, floors and rooms are inserted directly through a
' LogiXSP_internal stored procedure under a default name from resources; the branch is then
' reloaded and its last child opened for label editing so the user can rename it. Services,
' suppliers, contracts, workstations, monitors and printers are created in a dialog instead, after
' which the branch is reloaded. For workstations and hardware, the form class is chosen by
' comparing VersioneDataBase_internal with fixed version values.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports DormeNix.RemoteMethods

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region "Gestore eventi - menu a scomparsa"

#Region "Menu a scomparsa PIANO FISICO - comando Nuovo"
    ''' <summary>
    ''' Fires on each click of the New item. Nothing is created when no node is selected, or when
    ''' the node's TipoNodo matches none of the cases below, because the Select Case then simply
    ''' ends.
    ''' </summary>
    Private Sub CTMenuStripAssetNuovo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CTMenuStripAssetNuovo.Click

        'Creazione nuova entitŕ

        Dim Nodo As New TreeNode
        ' TipoNodo is read from the node's tag and drives the whole Select Case. The SID variables
        ' below collect the parent identifiers that each branch passes to a stored procedure or a
        ' dialog.
        Dim TipoNodo As TipoNodoAlberoStruttura
        Dim SIDOrganizzazione As Guid
        Dim SIDArea As Guid
        Dim SIDSito As Guid
        Dim SIDBuilding As Guid
        Dim SIDPiano As Guid
        Dim SIDRoom As Guid
        Dim SIDPostazione As Guid
        Dim SIDContratto As Guid
        Dim SIDArticolo As Guid
        Dim DescrizioneServizio As String
        Dim SIDGruppoDiServizi As Guid
        Dim SIDServizio As Guid
        Dim SIDFornitore As Guid
        Dim Data As DateTime = #1/1/1800#

        ' Lets pending window messages run before the blocking work starts, so the context menu
        ' can close and the tree can repaint before a dialog or database call takes over.
        Application.DoEvents()

        ' GUIDNullo is passed wherever the new item has no identifier of its own yet. The
        ' service-group branch uses GUID_NULLO directly, which is the same value.
        Dim GUIDNullo As Guid = GUID_NULLO
        Dim GUIDSistema As Guid = GUID_SISTEMA
        ' Filled only in the workstation and hardware branches, where it selects the form class.
        Dim VersioneDB As Version

        ' The command acts on the tree's current selection; with no selection the handler ends
        ' without effect.
        Nodo = Albero.SelectedNode
        If Not Nodo Is Nothing Then
            ' Tag is typed Object, so TipoNodo and the SID properties read below are resolved by
            ' late binding at run time. A tag that lacks one of them raises an exception at run
            ' time rather than a compile error.
            TipoNodo = Nodo.Tag.TipoNodo
            Select Case TipoNodo

                ' The year frame nodes of inventory, address book and transfers take no New
                ' command, so the handler leaves at once.
                Case TipoNodoAlberoStruttura.InventarioAnnoCornice, TipoNodoAlberoStruttura.IndirizzarioAnnoCornice, TipoNodoAlberoStruttura.TrasferimentiAnnoCornice
                    Exit Sub

#Region "Crea Nuova Area"
                ' Both the area list node and the areas root create an area. The branch is loaded
                ' once before the insert and again after it. DataPerBulkCopy starts as Nothing and
                ' is reset before the second load, so each call receives a fresh value.
                Case TipoNodoAlberoStruttura.Aree, TipoNodoAlberoStruttura.RADICE_AREE

                    Dim DataPerBulkCopy As TreeNode = Nothing
                    CaricaAree(Nodo, DataPerBulkCopy)

                    ' If the tag's SIDOrganizzazione is Nothing, the binary If yields Nothing,
                    ' which the Guid variable stores as its default value; otherwise the tag value
                    ' is converted to Guid.
                    SIDOrganizzazione = If(Nodo.Tag.SIDOrganizzazione, Nothing)

                    ' Inserts the area with GUIDNullo and the localized default name. The outcome
                    ' is not returned: it is left in ErroreProcedura and DescrizioneErrore on
                    ' LogiXSP_internal, so those must be read before the next call on that object.
                    LogiXSP_internal.SPAreaCreaOModifica(NomeServer_internal, _
                                                         NomeDataBase_internal, _
                                                         False, _
                                                         SIDOrganizzazione, _
                                                         GUIDNullo, _
                                                         My.Resources.Nuova_area)

                    ' On success the reload brings in the new row, Expand makes it visible, and
                    ' LastNode.BeginEdit opens label editing on the last child. This assumes the
                    ' reload places the new area last. BeginEdit also needs label editing enabled
                    ' on the tree.
                    If Not LogiXSP_internal.ErroreProcedura Then
                        DataPerBulkCopy = Nothing
                        CaricaAree(Nodo, DataPerBulkCopy)
                        Nodo.Expand()
                        Nodo.LastNode.BeginEdit()
                    Else
                        ' On failure the tree stays as it was loaded before the insert, and only
                        ' the procedure's error text is shown.
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

#End Region

#Region "Crea Nuovo Gruppo di Servizi"
                ' Follows the same create, reload and rename sequence as the area case, with the
                ' service group created under the tag's organization.
                Case TipoNodoAlberoStruttura.GruppiDiServiziEnterprise

                    Dim DataPerBulkCopy As TreeNode = Nothing
                    CaricaGruppiDiServiziEnterprise(Nodo, DataPerBulkCopy)

                    SIDOrganizzazione = If(Nodo.Tag.SIDOrganizzazione, Nothing)

                    ' GUID_NULLO here equals GUIDNullo, so the call keeps the same argument
                    ' pattern as the other direct inserts.
                    LogiXSP_internal.SPServiziEnterpriseGruppoDiServiziCreaOModifica(NomeServer_internal, _
                                                                                     NomeDataBase_internal, _
                                                                                     False, _
                                                                                     SIDOrganizzazione, _
                                                                                     GUID_NULLO, _
                                                                                     My.Resources.Nuovo_gruppo_di_servizi)

                    If Not LogiXSP_internal.ErroreProcedura Then
                        DataPerBulkCopy = Nothing
                        CaricaGruppiDiServiziEnterprise(Nodo, DataPerBulkCopy)
                        Nodo.Expand()
                        Nodo.LastNode.BeginEdit()
                    Else
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

#End Region

#Region "Crea Nuovo Servizio Enterprise"
                ' Services are created through a property dialog rather than a direct insert. No
                ' label edit follows, because the dialog already collects the data.
                Case TipoNodoAlberoStruttura.ServiziEnterprise
                    'Stringa di select restituita, da usare inalterata in caso venga modificato il servizio
                    Dim StringaSelect As String = ""

                    Dim FormServizio As New FormProprietàServizioEnterprise350
                    ' Unlike the direct-insert branches, these SIDs are read without the If
                    ' fallback, so the late-bound tag values are converted straight to Guid.
                    SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                    SIDGruppoDiServizi = Nodo.Tag.SIDGruppoDiServizi
                    ' A True result means the dialog confirmed the service; only then is the
                    ' services branch reloaded and expanded.
                    If FormServizio.ShowDialogConDati(NomeServer_internal, _
                                                      NomeDataBase_internal, _
                                                      ConnectionTimeOut_internal, _
                                                      SIDOrganizzazione, _
                                                      SIDGruppoDiServizi, _
                                                      GUID_NULLO, _
                                                      StringaSelect) Then
                        Dim DataPerBulkCopy As TreeNode = Nothing
                        CaricaServiziEnterprise(Nodo, DataPerBulkCopy)
                        Nodo.Expand()
                    Else
                        ' Cancelling leaves the tree untouched. Exit Sub has the same effect as
                        ' falling through here, since nothing runs after the Select Case.
                        Exit Sub
                    End If
#End Region

#Region "Crea Nuovo Fornitore"
                ' Supplier creation follows the dialog pattern. SIDFornitore is read from the
                ' Fornitori list node's tag and passed to the dialog unchanged.
                Case TipoNodoAlberoStruttura.Fornitori
                    'Stringa di select restituita, da usare inalterata in caso venga modificato il servizio
                    Dim StringaSelect As String = ""

                    Dim FormFornitore As New FormProprietàFornitore350

                    SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                    SIDFornitore = Nodo.Tag.SIDFornitore
                    If FormFornitore.ShowDialogConDati(NomeServer_internal, _
                                                       NomeDataBase_internal, _
                                                       ConnectionTimeOut_internal, _
                                                       SIDOrganizzazione, _
                                                       SIDFornitore, _
                                                       StringaSelect) Then
                        ' The reload runs only after a confirmed dialog, so a cancelled supplier
                        ' leaves the branch as it was.
                        Dim DataPerBulkCopy As TreeNode = Nothing
                        CaricaFornitori(Nodo, DataPerBulkCopy)
                        Nodo.Expand()
                    Else
                        Exit Sub
                    End If
#End Region

#Region "Crea Nuovo Contratto"
                ' A contract can be created from the contracts list or from a single supplier
                ' node. Both tags supply the organization, supplier and contract SIDs, which are
                ' passed to the dialog as they are.
                Case TipoNodoAlberoStruttura.Contratti, TipoNodoAlberoStruttura.Fornitore
                    'Stringa di select restituita, da usare inalterata in caso venga modificato il servizio
                    Dim StringaSelect As String = ""

                    Dim FormContratto As New FormProprietàContratto350

                    SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                    SIDFornitore = Nodo.Tag.SIDFornitore
                    SIDContratto = Nodo.Tag.SIDContratto
                    If FormContratto.ShowDialogConDati(NomeServer_internal, _
                                                       NomeDataBase_internal, _
                                                       ConnectionTimeOut_internal, _
                                                       SIDOrganizzazione, _
                                                       SIDFornitore, _
                                                       SIDContratto, _
                                                       StringaSelect) Then
                        ' CaricaContratti reloads whichever of the two node types was selected,
                        ' then the node is expanded to show the result.
                        Dim DataPerBulkCopy As TreeNode = Nothing
                        CaricaContratti(Nodo, DataPerBulkCopy)
                        Nodo.Expand()
                    Else
                        Exit Sub
                    End If
#End Region

#Region "Crea Nuovo Sito"
                ' The site insert mirrors the area case but adds SIDArea, which is passed after
                ' the organization.
                Case TipoNodoAlberoStruttura.Siti
                    Dim DataPerBulkCopy As TreeNode = Nothing
                    CaricaSiti(Nodo, DataPerBulkCopy)

                    SIDOrganizzazione = If(Nodo.Tag.SIDOrganizzazione, Nothing)
                    SIDArea = If(Nodo.Tag.SIDArea, Nothing)
                    LogiXSP_internal.SPSitoCreaOModifica(NomeServer_internal, _
                                                         NomeDataBase_internal, _
                                                         False, _
                                                         SIDOrganizzazione, _
                                                         SIDArea, _
                                                         GUIDNullo, _
                                                         My.Resources.Nuovo_sito)

                    ' Same success path as for areas: reload, expand, then rename the last child
                    ' as the freshly inserted site.
                    If Not LogiXSP_internal.ErroreProcedura Then
                        DataPerBulkCopy = Nothing
                        CaricaSiti(Nodo, DataPerBulkCopy)
                        Nodo.Expand()
                        Nodo.LastNode.BeginEdit()
                    Else
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
#End Region

#Region "Crea Nuovo Building"
                ' Each level down the physical hierarchy adds one parent SID: a building takes
                ' organization, area and site, and the floor and room cases below add the building
                ' and then the floor.
                Case TipoNodoAlberoStruttura.Buildings
                    Dim DataPerBulkCopy As TreeNode = Nothing
                    CaricaBuildings(Nodo, DataPerBulkCopy)

                    SIDOrganizzazione = If(Nodo.Tag.SIDOrganizzazione, Nothing)
                    SIDArea = If(Nodo.Tag.SIDArea, Nothing)
                    SIDSito = If(Nodo.Tag.SIDSito, Nothing)
                    ' The parent SIDs come before GUIDNullo and the default name, in the same
                    ' order as the tag properties are read above.
                    LogiXSP_internal.SPBuildingCreaOModifica(NomeServer_internal, _
                                                             NomeDataBase_internal, _
                                                             False, _
                                                             SIDOrganizzazione, _
                                                             SIDArea, _
                                                             SIDSito, _
                                                             GUIDNullo, _
                                                             My.Resources.Nuovo_building)

                    If Not LogiXSP_internal.ErroreProcedura Then
                        DataPerBulkCopy = Nothing
                        CaricaBuildings(Nodo, DataPerBulkCopy)
                        Nodo.Expand()
                        Nodo.LastNode.BeginEdit()
                    Else
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
#End Region

#Region "Crea Nuovo Piano"
                ' Floor insert, with four parent SIDs read from the Piani node's tag.
                Case TipoNodoAlberoStruttura.Piani
                    Dim DataPerBulkCopy As TreeNode = Nothing
                    CaricaPiani(Nodo, DataPerBulkCopy)

                    SIDOrganizzazione = If(Nodo.Tag.SIDOrganizzazione, Nothing)
                    SIDArea = If(Nodo.Tag.SIDArea, Nothing)
                    SIDSito = If(Nodo.Tag.SIDSito, Nothing)
                    SIDBuilding = If(Nodo.Tag.SIDBuilding, Nothing)
                    LogiXSP_internal.SPPianoCreaOModifica(NomeServer_internal, _
                                                          NomeDataBase_internal, _
                                                          False, _
                                                          SIDOrganizzazione, _
                                                          SIDArea, _
                                                          SIDSito, _
                                                          SIDBuilding, _
                                                          GUIDNullo, _
                                                          My.Resources.Nuovo_piano)

                    ' The reload must come before LastNode is read; otherwise LastNode would still
                    ' be the previous last floor, and that floor would be opened for renaming.
                    If Not LogiXSP_internal.ErroreProcedura Then
                        DataPerBulkCopy = Nothing
                        CaricaPiani(Nodo, DataPerBulkCopy)
                        Nodo.Expand()
                        Nodo.LastNode.BeginEdit()
                    Else
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
#End Region

#Region "Crea Nuova Room"
                ' Room insert, with five parent SIDs; this is the deepest direct insert in the
                ' handler.
                Case TipoNodoAlberoStruttura.Rooms
                    Dim DataPerBulkCopy As TreeNode = Nothing
                    CaricaRooms(Nodo, DataPerBulkCopy)

                    SIDOrganizzazione = If(Nodo.Tag.SIDOrganizzazione, Nothing)
                    SIDArea = If(Nodo.Tag.SIDArea, Nothing)
                    SIDSito = If(Nodo.Tag.SIDSito, Nothing)
                    SIDBuilding = If(Nodo.Tag.SIDBuilding, Nothing)
                    SIDPiano = If(Nodo.Tag.SIDPiano, Nothing)
                    LogiXSP_internal.SPRoomCreaOModifica(NomeServer_internal, _
                                                         NomeDataBase_internal, _
                                                         False, _
                                                         SIDOrganizzazione, _
                                                         SIDArea, _
                                                         SIDSito, _
                                                         SIDBuilding, _
                                                         SIDPiano, _
                                                         GUIDNullo, _
                                                         My.Resources.Nuova_room)

                    If Not LogiXSP_internal.ErroreProcedura Then
                        DataPerBulkCopy = Nothing
                        CaricaRooms(Nodo, DataPerBulkCopy)
                        Nodo.Expand()
                        Nodo.LastNode.BeginEdit()
                    Else
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
#End Region

#Region "Crea Nuova Postazione di Lavoro / Virtuale"
                ' A workstation can be created from the workstation list or from a virtual
                ' hardware card node. Both collect six parent SIDs and open a card form chosen by
                ' database version.
                Case TipoNodoAlberoStruttura.Postazioni, TipoNodoAlberoStruttura.SchedaHWVirtuale
                    Dim DataPerBulkCopy As TreeNode = Nothing
                    CaricaPostazioni(Nodo, DataPerBulkCopy)

                    SIDOrganizzazione = If(Nodo.Tag.SIDOrganizzazione, Nothing)
                    SIDArea = If(Nodo.Tag.SIDArea, Nothing)
                    SIDSito = If(Nodo.Tag.SIDSito, Nothing)
                    SIDBuilding = If(Nodo.Tag.SIDBuilding, Nothing)
                    SIDPiano = If(Nodo.Tag.SIDPiano, Nothing)
                    SIDRoom = If(Nodo.Tag.SIDRoom, Nothing)

                    VersioneDB = VersioneDataBase_internal
                    Select Case VersioneDB
                        Case Is < New Version(3, 0, 0)
                            ' The 250, 300 and 301 forms take DataPerBulkCopy as an extra
                            ' argument. It is set to Nothing before the dialog and again before
                            ' the tree reload.
                            Dim NuovaPostazione As New FormSchedaPostazione250
                            DataPerBulkCopy = Nothing
                            If NuovaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, GUIDNullo, DataPerBulkCopy) = True Then
                                DataPerBulkCopy = Nothing
                                CaricaPostazioni(Nodo, DataPerBulkCopy)    'Dati del treeview
                                Nodo.Expand()
                            Else
                                Exit Sub
                            End If
                        Case New Version(3, 0, 0)
                            Dim NuovaPostazione As New FormSchedaPostazione300
                            DataPerBulkCopy = Nothing
                            If NuovaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, GUIDNullo, DataPerBulkCopy) = True Then
                                DataPerBulkCopy = Nothing
                                CaricaPostazioni(Nodo, DataPerBulkCopy)    'Dati del treeview
                                Nodo.Expand()
                            Else
                                Exit Sub
                            End If
                        Case New Version(3, 0, 1)
                            Dim NuovaPostazione As New FormSchedaPostazione301
                            DataPerBulkCopy = Nothing
                            If NuovaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, GUIDNullo, DataPerBulkCopy) = True Then
                                DataPerBulkCopy = Nothing
                                CaricaPostazioni(Nodo, DataPerBulkCopy)    'Dati del treeview
                                Nodo.Expand()
                            Else
                                Exit Sub
                            End If
                        Case New Version(3, 0, 2) To New Version(3, 0, 3)
                            Dim NuovaPostazione As New FormSchedaPostazione302
                            If NuovaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, GUIDNullo) = True Then
                                DataPerBulkCopy = Nothing
                                CaricaPostazioni(Nodo, DataPerBulkCopy)    'Dati del treeview
                                Nodo.Expand()
                            Else
                                Exit Sub
                            End If
                        ' The exact 3.5.0 case and Case Else open the same
                        ' FormSchedaPostazione351, so every version not matched above is handled
                        ' by that form.
                        Case New Version(3, 5, 0)
                            Dim NuovaPostazione As New FormSchedaPostazione351
                            If NuovaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, GUIDNullo) = True Then
                                DataPerBulkCopy = Nothing
                                CaricaPostazioni(Nodo, DataPerBulkCopy)    'Dati del treeview
                                Nodo.Expand()
                            Else
                                Exit Sub
                            End If
                        Case Else
                            Dim NuovaPostazione As New FormSchedaPostazione351                                          'comunque postazione_351
                            If NuovaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, GUIDNullo) = True Then
                                DataPerBulkCopy = Nothing
                                CaricaPostazioni(Nodo, DataPerBulkCopy)    'Dati del treeview
                                Nodo.Expand()
                            Else
                                Exit Sub
                            End If
                    End Select
#End Region

#Region "Crea Nuovo Monitor / Stampante"
                ' Monitors and printers are created in a multi-item form that receives the node
                ' itself and ProgressBarCaricamentoDati. The SID variables filled just below are
                ' not passed to it.
                Case TipoNodoAlberoStruttura.MonitorPostazione, TipoNodoAlberoStruttura.StampantePostazione

                    SIDOrganizzazione = If(Nodo.Tag.SIDOrganizzazione, Nothing)
                    SIDArea = If(Nodo.Tag.SIDArea, Nothing)
                    SIDSito = If(Nodo.Tag.SIDSito, Nothing)
                    SIDBuilding = If(Nodo.Tag.SIDBuilding, Nothing)
                    SIDPiano = If(Nodo.Tag.SIDPiano, Nothing)
                    SIDRoom = If(Nodo.Tag.SIDRoom, Nothing)
                    SIDPostazione = If(Nodo.Tag.SIDPostazione, Nothing)

                    ' The ranges differ from the workstation case. For example, 3.0.1 opens the
                    ' 300 form because 3.0.0 through 3.0.1 share it, while 3.0.4 or 3.5.0 fall to
                    ' Case Else and open the 350 form.
                    VersioneDB = VersioneDataBase_internal
                    Select Case VersioneDB
                        Case Is < New Version(3, 0, 0)
                            Dim NuovoHW As New FormCreaHardwareMultiplo250
                            NuovoHW.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Nodo, ProgressBarCaricamentoDati)
                        Case New Version(3, 0, 0) To New Version(3, 0, 1)
                            Dim NuovoHW As New FormCreaHardwareMultiplo300
                            NuovoHW.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Nodo, ProgressBarCaricamentoDati)
                        Case New Version(3, 0, 2) To New Version(3, 0, 3)
                            Dim NuovoHW As New FormCreaOggettoHardwareMultiplo302
                            NuovoHW.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Nodo, ProgressBarCaricamentoDati)
                        Case Else
                            Dim NuovoHW As New FormCreaHardwareMultiplo350
                            NuovoHW.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Nodo, ProgressBarCaricamentoDati)
                    End Select
                    ' The dialog's return value is ignored, so the hardware branch is reloaded and
                    ' expanded whether or not anything was created.
                    Dim DataPerBulkCopy As TreeNode = Nothing
                    CaricaHardware(Nodo, DataPerBulkCopy)
                    Nodo.Expand()

#End Region

            End Select
        End If


    End Sub

#End Region

#End Region

End Class

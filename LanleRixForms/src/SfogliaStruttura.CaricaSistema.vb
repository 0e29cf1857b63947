' Builds and refreshes the fixed system branch of the structure tree under an organization node.
' On the first call for an organization, when it has no children yet, CaricaSistema creates a
' Sistema folder. Under it, it adds one subtree of folder nodes chosen by the current search mode
' in TipoRicercaCorrente_internal, tags each node with a TipoNodo, and hands each leaf folder to a
' PrimoValore loader. On later calls it finds those folders again through TrovaNodoFiglio,
' matching on tag type, and passes the folder plus the node being expanded to the full loader. The
' second pass only finds a branch that the first pass built under the same search mode.
Imports LanleRix.ImageControls
Imports LanleRix.Sicurezza
Imports LanleRix.IconeHardware
Imports Microsoft.Msagl.GraphViewerGdi
Imports Microsoft.Msagl.Drawing
Imports LanleRix.Registry
Imports System.ServiceProcess

Partial Public Class SfogliaStruttura

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads the connection details and organization SID from the parent's tag, then takes one of
    ''' two paths. If the organization node is still empty, it builds the skeleton; otherwise it
    ''' locates the existing skeleton and reloads the part NodoEspandi belongs to. NodoEspandi is
    ''' used only on the second path.
    ''' </summary>
    Private Sub CaricaSistema(ByRef NodoPadreOrganizzazione As System.Windows.Forms.TreeNode, ByRef NodoEspandi As System.Windows.Forms.TreeNode)

        Dim NodoSistema As System.Windows.Forms.TreeNode
        Dim NodoServiziEnterprise As System.Windows.Forms.TreeNode
        Dim NodoGruppiDiServiziEnterprise As System.Windows.Forms.TreeNode

        Dim NodoFornitori As System.Windows.Forms.TreeNode

        Dim NodoIngresso As System.Windows.Forms.TreeNode

        Dim NodoUscita As System.Windows.Forms.TreeNode

        Dim NodoCaricoScarico As System.Windows.Forms.TreeNode

        Dim NodoCarico As System.Windows.Forms.TreeNode
        Dim NodoScarico As System.Windows.Forms.TreeNode

        Dim PostazioneDiScarico As System.Windows.Forms.TreeNode

        ' Tag is typed Object, so these member reads are late-bound and resolved at run time. The
        ' parent's tag must expose NomeServer, NomeDataBase and SIDOrganizzazione, or the call
        ' fails here.
        Dim NomeServer As String = NodoPadreOrganizzazione.Tag.NomeServer
        Dim NomeDataBase As String = NodoPadreOrganizzazione.Tag.NomeDataBase
        Dim SIDOrganizzazione As Guid = NodoPadreOrganizzazione.Tag.SIDOrganizzazione

        ' An organization node with no children has not been populated yet. Any existing child
        ' means the skeleton was built on an earlier call, so the else branch only refreshes.
        If NodoPadreOrganizzazione.FirstNode Is Nothing Then

            'Aggiunge il nodo padre sistema...
            NodoSistema = NodoPadreOrganizzazione.Nodes.Add(My.Resources.Sistema)
            ' Every node created here gets a TipoNodo tag whose type value is what TrovaNodoFiglio
            ' later matches on. The types assigned here and the ones searched for in the else
            ' branch must therefore stay in step.
            NodoSistema.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Sistema)
            ' Only the Sistema node takes these values from the control's _internal fields; the
            ' child folders below copy the locals read from the parent organization tag.
            NodoSistema.Tag.NomeServer = NomeServer_internal
            NodoSistema.Tag.NomeDataBase = NomeDataBase_internal
            NodoSistema.Tag.SIDOrganizzazione = SIDOrganizzazione_internal
            ' Folder nodes show a closed-folder icon normally and an open-folder icon when
            ' selected. IndexOfKey returns -1 if the key is not in the image list.
            NodoSistema.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoSistema.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            ' Only one branch is built under Sistema, chosen by the current search mode; under
            ' TRASFERISCI_HARDWARE, Sistema is left with no children.
            Select Case TipoRicercaCorrente_internal

                Case TipoRicerca.CERCA_SERVIZIO_ENTERPRISE

                    ''Aggiunge il nodo padre servizi...
                    NodoServiziEnterprise = NodoSistema.Nodes.Add(My.Resources.Servizi_Enterprise)
                    NodoServiziEnterprise.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.ServiziEnterprise)
                    NodoServiziEnterprise.Tag.NomeServer = NomeServer
                    NodoServiziEnterprise.Tag.NomeDataBase = NomeDataBase
                    NodoServiziEnterprise.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoServiziEnterprise.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoServiziEnterprise.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ''Aggiunge il nodo gruppi di servizio

                    NodoGruppiDiServiziEnterprise = NodoServiziEnterprise.Nodes.Add(My.Resources.Gruppi_di_servizi)
                    NodoGruppiDiServiziEnterprise.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.GruppiDiServiziEnterprise)
                    NodoGruppiDiServiziEnterprise.Tag.NomeServer = NomeServer
                    NodoGruppiDiServiziEnterprise.Tag.NomeDataBase = NomeDataBase
                    NodoGruppiDiServiziEnterprise.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoGruppiDiServiziEnterprise.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoGruppiDiServiziEnterprise.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ' The PrimoValore loaders receive only the folder, since on this first build
                    ' there is no node being expanded yet.
                    Me.CaricaGruppiDiServiziEnterprisePrimoValore(NodoGruppiDiServiziEnterprise)

                ' CERCA_FORNITORE and CERCA_CONTRATTO share the same Fornitori folder, so either
                ' mode builds and later refreshes the same branch.
                Case TipoRicerca.CERCA_FORNITORE, TipoRicerca.CERCA_CONTRATTO

                    'Aggiunge il nodo padre fornitori...
                    NodoFornitori = NodoSistema.Nodes.Add(My.Resources.Fornitori)
                    NodoFornitori.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Fornitori)
                    NodoFornitori.Tag.NomeServer = NomeServer
                    NodoFornitori.Tag.NomeDataBase = NomeDataBase
                    NodoFornitori.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoFornitori.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoFornitori.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    CaricaFornitoriPrimoValore(NodoFornitori)

                Case TipoRicerca.CERCA_POSTAZIONE

                    ''Aggiunge il nodo padre postazione...
                    PostazioneDiScarico = NodoSistema.Nodes.Add(My.Resources.Ingresso_Uscita)
                    PostazioneDiScarico.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.PostazioniDiScarico)
                    PostazioneDiScarico.Tag.NomeServer = NomeServer
                    PostazioneDiScarico.Tag.NomeDataBase = NomeDataBase
                    PostazioneDiScarico.Tag.SIDOrganizzazione = SIDOrganizzazione

                    PostazioneDiScarico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    PostazioneDiScarico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ''Aggiunge il nodo ingresso...
                    NodoIngresso = PostazioneDiScarico.Nodes.Add(My.Resources.Ingresso)
                    NodoIngresso.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Ingresso)
                    NodoIngresso.Tag.NomeServer = NomeServer
                    NodoIngresso.Tag.NomeDataBase = NomeDataBase
                    NodoIngresso.Tag.SIDOrganizzazione = SIDOrganizzazione
                    ' Ingresso and Uscita both carry GUID_SISTEMA for area, site, building and
                    ' floor and differ only in SIDRoom. The else branch reads SIDRoom back from
                    ' NodoEspandi to decide which folder to reload.
                    NodoIngresso.Tag.SIDArea = ModuloFunzioni.GUID_SISTEMA
                    NodoIngresso.Tag.SIDSito = ModuloFunzioni.GUID_SISTEMA
                    NodoIngresso.Tag.SIDBuilding = ModuloFunzioni.GUID_SISTEMA
                    NodoIngresso.Tag.SIDPiano = ModuloFunzioni.GUID_SISTEMA
                    NodoIngresso.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_INGRESSO
                    NodoIngresso.Tag.SIDPostazione = ModuloFunzioni.GUID_NULLO
                    NodoIngresso.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_INGRESSO)
                    NodoIngresso.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_INGRESSO)

                    CaricaPostazioniPrimoValore(NodoIngresso)

                    ''Aggiunge il nodo uscita...
                    NodoUscita = PostazioneDiScarico.Nodes.Add(My.Resources.Uscita)
                    NodoUscita.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Uscita)
                    NodoUscita.Tag.NomeServer = NomeServer
                    NodoUscita.Tag.NomeDataBase = NomeDataBase
                    NodoUscita.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoUscita.Tag.SIDArea = ModuloFunzioni.GUID_SISTEMA
                    NodoUscita.Tag.SIDSito = ModuloFunzioni.GUID_SISTEMA
                    NodoUscita.Tag.SIDBuilding = ModuloFunzioni.GUID_SISTEMA
                    NodoUscita.Tag.SIDPiano = ModuloFunzioni.GUID_SISTEMA
                    NodoUscita.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_USCITA
                    NodoUscita.Tag.SIDPostazione = ModuloFunzioni.GUID_NULLO
                    NodoUscita.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_USCITA)
                    NodoUscita.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_USCITA)

                    ' The Uscita folder is filled by CaricaAnniRoomUscitaPrimoValore, not by the
                    ' CaricaPostazioniPrimoValore call used for Ingresso.
                    CaricaAnniRoomUscitaPrimoValore(NodoUscita)

                Case TipoRicerca.CERCA_HARDWARE

                    ''Aggiunge il nodo carico scarico...
                    NodoCaricoScarico = NodoSistema.Nodes.Add(My.Resources.Carico_Scarico)
                    NodoCaricoScarico.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TipologieCaricoScarico)
                    NodoCaricoScarico.Tag.NomeServer = NomeServer
                    NodoCaricoScarico.Tag.NomeDataBase = NomeDataBase
                    NodoCaricoScarico.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoCaricoScarico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoCaricoScarico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ''Aggiunge il carico...
                    NodoCarico = NodoCaricoScarico.Nodes.Add(My.Resources.Carico)
                    NodoCarico.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Carico)
                    NodoCarico.Tag.NomeServer = NomeServer
                    NodoCarico.Tag.NomeDataBase = NomeDataBase
                    NodoCarico.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoCarico.Tag.SIDArea = ModuloFunzioni.GUID_SISTEMA
                    NodoCarico.Tag.SIDSito = ModuloFunzioni.GUID_SISTEMA
                    NodoCarico.Tag.SIDBuilding = ModuloFunzioni.GUID_SISTEMA
                    NodoCarico.Tag.SIDPiano = ModuloFunzioni.GUID_SISTEMA
                    NodoCarico.Tag.SIDRoom = ModuloFunzioni.GUID_SISTEMA
                    ' Carico and Scarico share the GUID_SISTEMA location fields and are told apart
                    ' by SIDPostazione, which the else branch compares against NodoEspandi's tag.
                    NodoCarico.Tag.SIDPostazione = ModuloFunzioni.GUID_POSTAZIONE_CARICO
                    NodoCarico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARICO)
                    NodoCarico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARICO)

                    CaricaHardwarePrimoValore(NodoCarico)

                    ''Aggiunge lo scarico...
                    NodoScarico = NodoCaricoScarico.Nodes.Add(My.Resources.Scarico)
                    NodoScarico.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Scarico)

                    NodoScarico.Tag.NomeServer = NomeServer
                    NodoScarico.Tag.NomeDataBase = NomeDataBase
                    NodoScarico.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoScarico.Tag.SIDArea = ModuloFunzioni.GUID_SISTEMA
                    NodoScarico.Tag.SIDSito = ModuloFunzioni.GUID_SISTEMA
                    NodoScarico.Tag.SIDBuilding = ModuloFunzioni.GUID_SISTEMA
                    NodoScarico.Tag.SIDPiano = ModuloFunzioni.GUID_SISTEMA
                    NodoScarico.Tag.SIDRoom = ModuloFunzioni.GUID_SISTEMA
                    NodoScarico.Tag.SIDPostazione = ModuloFunzioni.GUID_POSTAZIONE_SCARICO_250
                    NodoScarico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCARICO)
                    NodoScarico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCARICO)

                    CaricaAnniPostazioneScaricoPrimoValore(NodoScarico)

                Case TipoRicerca.TRASFERISCI_HARDWARE
                    'assolutamente niente!!
            End Select

        Else

            ' Refresh path: each lookup walks down one level from the organization node, matching
            ' children by tag type.
            Select Case TipoRicercaCorrente_internal

                Case TipoRicerca.CERCA_SERVIZIO_ENTERPRISE

                    'Cerca il nodo sistema...
                    NodoSistema = Me.TrovaNodoFiglio(NodoPadreOrganizzazione, StoredProcedures.TipoNodoAlberoStruttura.Sistema)

                    ' If any level of the expected branch is missing, for example because it was
                    ' built under another search mode, the method returns without loading
                    ' anything.
                    If NodoSistema Is Nothing Then
                        Exit Sub
                    End If

                    ''Cerca il nodo padre servizi...
                    NodoServiziEnterprise = Me.TrovaNodoFiglio(NodoSistema, StoredProcedures.TipoNodoAlberoStruttura.ServiziEnterprise)

                    If NodoServiziEnterprise Is Nothing Then
                        Exit Sub
                    End If

                    NodoGruppiDiServiziEnterprise = Me.TrovaNodoFiglio(NodoServiziEnterprise, StoredProcedures.TipoNodoAlberoStruttura.GruppiDiServiziEnterprise)

                    If NodoGruppiDiServiziEnterprise Is Nothing Then
                        Exit Sub
                    End If

                    ' Unlike the first-build call, the full loader receives both the target folder
                    ' and the node the user is expanding.
                    Me.CaricaGruppiDiServiziEnterprise(NodoGruppiDiServiziEnterprise, NodoEspandi)


                Case TipoRicerca.CERCA_FORNITORE, TipoRicerca.CERCA_CONTRATTO

                    'Cerca il nodo sistema...
                    NodoSistema = Me.TrovaNodoFiglio(NodoPadreOrganizzazione, StoredProcedures.TipoNodoAlberoStruttura.Sistema)

                    If NodoSistema Is Nothing Then
                        Exit Sub
                    End If

                    NodoFornitori = Me.TrovaNodoFiglio(NodoSistema, StoredProcedures.TipoNodoAlberoStruttura.Fornitori)

                    If NodoFornitori Is Nothing Then
                        Exit Sub
                    End If

                    CaricaFornitori(NodoFornitori, NodoEspandi)

                Case TipoRicerca.CERCA_POSTAZIONE

                    'Cerca il nodo sistema...
                    NodoSistema = Me.TrovaNodoFiglio(NodoPadreOrganizzazione, StoredProcedures.TipoNodoAlberoStruttura.Sistema)

                    If NodoSistema IsNot Nothing Then

                        ''Cerca il nodo padre postazione...
                        PostazioneDiScarico = Me.TrovaNodoFiglio(NodoSistema, StoredProcedures.TipoNodoAlberoStruttura.PostazioniDiScarico)

                        If PostazioneDiScarico IsNot Nothing Then

                            ''Cerca il nodo ingresso...
                            NodoIngresso = Me.TrovaNodoFiglio(PostazioneDiScarico, StoredProcedures.TipoNodoAlberoStruttura.Ingresso)

                            ''Cerca il nodo uscita...
                            NodoUscita = Me.TrovaNodoFiglio(PostazioneDiScarico, StoredProcedures.TipoNodoAlberoStruttura.Uscita)

                        End If

                    End If

                    ' Routing uses the SIDRoom on the node being expanded, so NodoEspandi's tag
                    ' must expose SIDRoom. When it equals GUID_ROOM_INGRESSO, the value stamped on
                    ' the Ingresso folder, the postazioni under that folder are reloaded.
                    If NodoEspandi.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_INGRESSO Then

                        CaricaPostazioni(NodoIngresso, NodoEspandi)

                    End If

                    If NodoEspandi.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_USCITA Then

                    End If

                Case TipoRicerca.CERCA_HARDWARE

                    'Cerca il nodo sistema...
                    NodoSistema = Me.TrovaNodoFiglio(NodoPadreOrganizzazione, StoredProcedures.TipoNodoAlberoStruttura.Sistema)

                    If NodoSistema IsNot Nothing Then

                        'Cerca il nodo carico scarico...
                        NodoCaricoScarico = Me.TrovaNodoFiglio(NodoSistema, StoredProcedures.TipoNodoAlberoStruttura.TipologieCaricoScarico)

                        If NodoCaricoScarico IsNot Nothing Then

                            ''Cerca il nodo carico...
                            NodoCarico = Me.TrovaNodoFiglio(NodoCaricoScarico, StoredProcedures.TipoNodoAlberoStruttura.Carico)

                            ''Cerca il nodo scarico...
                            NodoScarico = Me.TrovaNodoFiglio(NodoCaricoScarico, StoredProcedures.TipoNodoAlberoStruttura.Scarico)

                        End If

                    End If

                    ' Hardware routing works the same way but is keyed on SIDPostazione:
                    ' GUID_POSTAZIONE_CARICO, the value stamped on the Carico folder, selects that
                    ' folder for a full reload.
                    If NodoEspandi.Tag.SIDPostazione = ModuloFunzioni.GUID_POSTAZIONE_CARICO Then

                        CaricaHardware(NodoCarico, NodoEspandi)

                    End If

                    If NodoEspandi.Tag.SIDPostazione = ModuloFunzioni.GUID_POSTAZIONE_SCARICO_250 Then


                    End If

                ' This mode has no system branch to refresh, matching the first-build path that
                ' added nothing under Sistema.
                Case TipoRicerca.TRASFERISCI_HARDWARE
                    'assolutamente niente!!

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Returns the child of NodoPadre whose TipoNodo tag has f equal to TipoNodoDaTrovare, or
    ''' Nothing when no child matches. Every child's Tag must be a TipoNodo. NodoPadre must have at
    ''' least one child, because the loop bounds read FirstNode and LastNode.
    ''' </summary>
    Private Function TrovaNodoFiglio(ByRef NodoPadre As System.Windows.Forms.TreeNode, ByVal TipoNodoDaTrovare As LanleRix.StoredProcedures.TipoNodoAlberoStruttura) As System.Windows.Forms.TreeNode

        Dim NodoRitorno As System.Windows.Forms.TreeNode = Nothing
        Dim NodoCorrente As System.Windows.Forms.TreeNode = NodoPadre.FirstNode
        Dim i As Integer
        ' The index range only sets how many passes run; the child actually examined is
        ' NodoCorrente, advanced with NextNode. For example, three children at indices 0 to 2 give
        ' exactly three passes.
        For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
            ' There is no early exit, so with duplicate types the last match wins: if children 1
            ' and 2 both match, child 2 is returned.
            If CType(NodoCorrente.Tag, TipoNodo).f = TipoNodoDaTrovare Then
                NodoRitorno = NodoCorrente
            End If
            NodoCorrente = NodoCorrente.NextNode
        Next i

        Return NodoRitorno

    End Function

End Class

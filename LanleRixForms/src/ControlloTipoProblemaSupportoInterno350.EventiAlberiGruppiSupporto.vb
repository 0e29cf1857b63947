' Handles the events of the three trees of authorized support groups (Assegnazione, Chiusura,
' Approvazione) and of the approval and predefined-group option controls on this problem-type
' control. A right-click on a tree node selects it and enables only the context-menu items that
' fit its node kind, which is read late-bound from the node's Tag. For the Assegnazione tree, the
' Add and Remove click handlers then read the Tag of that same selected node to choose their
' branch. Adding opens a modal selection form seeded with the inherited server, database,
' organization and problem-type identifiers, then calls a Carica routine chosen by problem depth
' on that node. Removing asks for confirmation, calls the LogiXSP_inherited stored-procedure
' wrapper at that depth, and on success prunes the tree locally without reloading. Checkbox and
' radio changes raise the base-class change notification only while the loading flag is off.
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures.ModuloFunzioni

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' Rebuilds the Assegnazione context-menu state on every mouse press, so the menu always
    ''' matches the node most recently right-clicked.
    ''' </summary>
    Private Sub TreeViewGruppiSupportoAutorizzatiAssegnazione_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeViewGruppiSupportoAutorizzatiAssegnazione.MouseDown
        Dim pNode As TreeNode
        Dim p As Point
        Dim TipoNodo As StoredProcedures.TipoNodoAlberoStruttura

        p = New Point(0, 0)
        pNode = New TreeNode

        ' All three items are disabled before any test, so a left click, or a right click on empty
        ' space, leaves the whole menu disabled.
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Enabled = False
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Enabled = False
        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna.Enabled = False
        If e.Button = Windows.Forms.MouseButtons.Right Then
            p.X = e.X
            p.Y = e.Y
            ' GetNodeAt takes client coordinates, and e.X/e.Y are already relative to the tree, so
            ' no conversion is needed; it returns Nothing when no node is under the pointer.
            pNode = Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.GetNodeAt(p)
            If pNode Is Nothing = False Then
                ' A right click does not move the TreeView selection on its own, so the node is
                ' selected here; the Aggiungi and Rimuovi click handlers read SelectedNode and
                ' would otherwise act on whatever node was selected before.
                Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Focus()
                Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.SelectedNode = pNode
                ' Tag is typed Object, so TipoNodo is resolved late-bound at run time; every node
                ' in this tree must carry a Tag exposing TipoNodo or this line throws.
                TipoNodo = CType(pNode.Tag.TipoNodo, StoredProcedures.TipoNodoAlberoStruttura)
                Select Case TipoNodo
                    ' These four node kinds are the level-1 support-group-type nodes, and the same
                    ' four-kind list appears in the Aggiungi and Rimuovi handlers, so a kind added
                    ' here must be added there as well.
                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema1GruppoSupportoTuttiTipiGruppoSupporto1_Autorizzato_Assegnazione, StoredProcedures.TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO1_TipoProblema2TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.SiglaTipiProblema3Gruppi_Supporto_Autorizzati_Assegnamento_Tipi_Gruppo_Supporto_1

                        ' A node with a real SIDTipoGruppoSupporto1 only allows adding beneath it,
                        ' while a node whose SID equals GUID_NULLO only allows removal; for
                        ' example, a Tag holding GUID_NULLO leaves Aggiungi disabled and enables
                        ' Rimuovi.
                        If CType(pNode.Tag.SIDTipoGruppoSupporto1, Guid) <> ModuloFunzioni.GUID_NULLO Then
                            Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Enabled = True
                        Else
                            Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Enabled = True
                        End If

                    ' Same rule one level down, keyed on SIDTipoGruppoSupporto2 instead of
                    ' SIDTipoGruppoSupporto1.
                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto2, StoredProcedures.TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_4, StoredProcedures.TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO2_TipoProblema2TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.AlberoTipiGruppoSupporto_TipoGruppoSupporto2Totale
                        If CType(pNode.Tag.SIDTipoGruppoSupporto2, Guid) <> ModuloFunzioni.GUID_NULLO Then
                            Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Enabled = True
                        Else
                            Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Enabled = True
                        End If
                    ' Individual support-group nodes are leaves of the structure, so only removal
                    ' is offered.
                    Case StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto, StoredProcedures.TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_5, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2GruppoSupporto, StoredProcedures.TipoNodoAlberoStruttura.TreeViewGruppoSupportoAutorizzatoAssegnazione
                        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Enabled = True

                    ' Problem-type and root nodes allow adding and refreshing but never removal.
                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoProblema1, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema3, StoredProcedures.TipoNodoAlberoStruttura.NodoRadice_NodoForm_GruppiSupportoAutorizzatiAssegnazione, StoredProcedures.TipoNodoAlberoStruttura.NodoRadice_TipoGruppoSupporto1Autorizzati, StoredProcedures.TipoNodoAlberoStruttura.NodoGruppiSupportoAutorizzatiAssegnazione
                        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Enabled = True
                        Me.ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna.Enabled = True
                    ' Any other node kind keeps all three items disabled, as set at the top of the
                    ' handler.
                    Case Else


                End Select

            End If
        End If
    End Sub


    Private Sub TreeViewGruppiSupportoAutorizzatiChiusura_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewGruppiSupportoAutorizzatiChiusura.AfterSelect

    End Sub

    ''' <summary>
    ''' Mirrors the Assegnazione handler for the Chiusura tree, using its own menu items and its own
    ''' lists of node kinds.
    ''' </summary>
    Private Sub TreeViewGruppiSupportoAutorizzatiChiusura_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeViewGruppiSupportoAutorizzatiChiusura.MouseDown
        Dim pNode As TreeNode
        Dim p As Point
        Dim TipoNodo As StoredProcedures.TipoNodoAlberoStruttura

        p = New Point(0, 0)
        pNode = New TreeNode

        ' Resetting first means a click that does not hit a node leaves nothing enabled.
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Enabled = False
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Enabled = False
        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna.Enabled = False
        If e.Button = Windows.Forms.MouseButtons.Right Then
            p.X = e.X
            p.Y = e.Y
            pNode = Me.TreeViewGruppiSupportoAutorizzatiChiusura.GetNodeAt(p)
            If pNode Is Nothing = False Then
                Me.TreeViewGruppiSupportoAutorizzatiChiusura.Focus()
                Me.TreeViewGruppiSupportoAutorizzatiChiusura.SelectedNode = pNode
                ' Requires every node of this tree to carry a Tag with a TipoNodo member, resolved
                ' late-bound.
                TipoNodo = CType(pNode.Tag.TipoNodo, StoredProcedures.TipoNodoAlberoStruttura)
                Select Case TipoNodo
                    ' TIPO_ROOT_GRUPPI_SUPPORTO_AUTORIZZATI_CHIUSURA is grouped with the level-1
                    ' type kinds here, so its menu state depends on the SIDTipoGruppoSupporto1 in
                    ' its Tag rather than on being a root.
                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.TIPO_ROOT_GRUPPI_SUPPORTO_AUTORIZZATI_CHIUSURA, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.TipiProblema3GruppiSupportoAutorizzatiChiusuraTipoNodo

                        ' A non-null level-1 type SID enables only Aggiungi, and GUID_NULLO
                        ' enables only Rimuovi.
                        If CType(pNode.Tag.SIDTipoGruppoSupporto1, Guid) <> ModuloFunzioni.GUID_NULLO Then
                            Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Enabled = True
                        Else
                            Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Enabled = True
                        End If

                    ' This level-2 list has three kinds, where the Assegnazione tree has four.
                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto2, StoredProcedures.TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO2_AUTORIZZATO_CHIUSURA, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto2
                        If CType(pNode.Tag.SIDTipoGruppoSupporto2, Guid) <> ModuloFunzioni.GUID_NULLO Then
                            Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Enabled = True
                        Else
                            Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Enabled = True
                        End If
                    ' Group nodes in this tree can only be removed.
                    Case StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto, StoredProcedures.TipoNodoAlberoStruttura.ProblemaTipoGruppoSupportoAutorizzatoGruppoSupportoAutorizzato
                        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Enabled = True

                    ' TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_2 and the Chiusura root kind are
                    ' handled like problem-type nodes: add and refresh, no removal.
                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoProblema1, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema3, StoredProcedures.TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_2, StoredProcedures.TipoNodoAlberoStruttura.TreeViewRadiceTipiProblema3GruppiSupportoAutorizzatiChiusura
                        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Enabled = True
                        Me.ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna.Enabled = True
                    Case Else

                End Select

            End If
        End If
    End Sub

    Private Sub TreeViewGruppiSupportoAutorizzatiApprovazione_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewGruppiSupportoAutorizzatiApprovazione.AfterSelect

    End Sub

    ''' <summary>
    ''' Same pattern for the Approvazione tree, keyed on its own node kinds and menu items.
    ''' </summary>
    Private Sub TreeViewGruppiSupportoAutorizzatiApprovazione_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeViewGruppiSupportoAutorizzatiApprovazione.MouseDown

        Dim pNode As TreeNode
        Dim p As Point
        Dim TipoNodo As StoredProcedures.TipoNodoAlberoStruttura

        p = New Point(0, 0)
        pNode = New TreeNode

        ' Cleared on every press so the menu state never leaks from a previously clicked node.
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Enabled = False
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Enabled = False
        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna.Enabled = False
        If e.Button = Windows.Forms.MouseButtons.Right Then
            p.X = e.X
            p.Y = e.Y
            pNode = Me.TreeViewGruppiSupportoAutorizzatiApprovazione.GetNodeAt(p)
            If pNode Is Nothing = False Then
                Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Focus()
                Me.TreeViewGruppiSupportoAutorizzatiApprovazione.SelectedNode = pNode
                ' The Tag must expose TipoNodo; a missing member raises a late-binding exception
                ' at this point.
                TipoNodo = CType(pNode.Tag.TipoNodo, StoredProcedures.TipoNodoAlberoStruttura)
                Select Case TipoNodo
                    ' GruppoSupportoAutorizzatoApprovazioneGenitoreFiglio is treated as a level-1
                    ' type node, so its menu state depends on SIDTipoGruppoSupporto1.
                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO1, StoredProcedures.TipoNodoAlberoStruttura.GruppoSupportoAutorizzatoApprovazioneGenitoreFiglio

                        ' A non-null SID enables adding only, and GUID_NULLO enables removal only.
                        If CType(pNode.Tag.SIDTipoGruppoSupporto1, Guid) <> ModuloFunzioni.GUID_NULLO Then
                            Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Enabled = True
                        Else
                            Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Enabled = True
                        End If

                    ' Level-2 type kinds, including TIPONODO_TIPOGRUPPOSUPPORTO2, follow the same
                    ' rule on SIDTipoGruppoSupporto2.
                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto2, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto2, StoredProcedures.TipoNodoAlberoStruttura.DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO2, StoredProcedures.TipoNodoAlberoStruttura.TIPONODO_TIPOGRUPPOSUPPORTO2
                        If CType(pNode.Tag.SIDTipoGruppoSupporto2, Guid) <> ModuloFunzioni.GUID_NULLO Then
                            Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Enabled = True
                        Else
                            Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Enabled = True
                        End If
                    ' The three group-level kinds of this tree allow only removal.
                    Case StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto, StoredProcedures.TipoNodoAlberoStruttura.GruppoSupportoTipoProblema, StoredProcedures.TipoNodoAlberoStruttura.GruppoSupportoAutorizzatoApprovazioneTipoProblema
                        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneRimuovi.Enabled = True

                    ' ProblemaTipoGruppoSupportoAutorizzatoApprovazioneDettaglio is handled like a
                    ' problem-type node, enabling add and refresh.
                    Case StoredProcedures.TipoNodoAlberoStruttura.TipoProblema1, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema3, StoredProcedures.TipoNodoAlberoStruttura.ProblemaTipoGruppoSupportoAutorizzatoApprovazioneDettaglio
                        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Enabled = True
                        Me.ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiorna.Enabled = True
                    Case Else

                End Select

            End If
        End If

    End Sub

    ''' <summary>
    ''' Each option control below uses the same guard, so changes made in code while
    ''' SwControlloInCaricamento_internal is True raise no change notification and skip
    ''' ControllaStatoCheckbox.
    ''' </summary>
    Private Sub CheckBoxIlTicketRichiedeApprovazioneEsplicita_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxIlTicketRichiedeApprovazioneEsplicita.CheckedChanged

        ' The notification goes out before ControllaStatoCheckbox runs, so whatever the base class
        ' does on change happens before the dependent controls are updated.
        If Me.SwControlloInCaricamento_internal = False Then
            Me.EseguiEventoClasseBaseValoriModificati()
            Me.ControllaStatoCheckbox()
        End If
    End Sub

    ''' <summary>
    ''' Same guard and sequence for the predefined-group option on Assegnazione.
    ''' </summary>
    Private Sub CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.CheckedChanged
        If Me.SwControlloInCaricamento_internal = False Then
            Me.EseguiEventoClasseBaseValoriModificati()
            Me.ControllaStatoCheckbox()
        End If
    End Sub

    ''' <summary>
    ''' Same guard and sequence for the predefined-group option on Chiusura.
    ''' </summary>
    Private Sub CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.CheckedChanged
        If Me.SwControlloInCaricamento_internal = False Then
            Me.EseguiEventoClasseBaseValoriModificati()
            Me.ControllaStatoCheckbox()
        End If
    End Sub

    ''' <summary>
    ''' Same guard and sequence for the predefined-group option on Approvazione.
    ''' </summary>
    Private Sub CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.CheckedChanged
        If Me.SwControlloInCaricamento_internal = False Then
            Me.EseguiEventoClasseBaseValoriModificati()
            Me.ControllaStatoCheckbox()
        End If
    End Sub

    ''' <summary>
    ''' If the two opening-call radio buttons share a container, switching between them raises
    ''' CheckedChanged on both, so this sequence and the next one both run for a single user action.
    ''' </summary>
    Private Sub RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata_CheckedChanged(sender As Object, e As System.EventArgs) Handles RadioButtonUsaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata.CheckedChanged

        If Me.SwControlloInCaricamento_internal = False Then
            Me.EseguiEventoClasseBaseValoriModificati()
            Me.ControllaStatoCheckbox()
        End If

    End Sub

    ''' <summary>
    ''' Counterpart of the previous radio button, with the same guard and the same two calls.
    ''' </summary>
    Private Sub RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata_CheckedChanged(sender As Object, e As System.EventArgs) Handles RadioButtonUsaGruppoSupportoSelezionatoPerAperturaChiamata.CheckedChanged

        If Me.SwControlloInCaricamento_internal = False Then
            Me.EseguiEventoClasseBaseValoriModificati()
            Me.ControllaStatoCheckbox()
        End If

    End Sub

    ''' <summary>
    ''' Opens the add dialog for the node selected in the Assegnazione tree, passing as much context
    ''' as the node's level provides, then calls the matching Carica routine on that node.
    ''' </summary>
    Private Sub ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi_Click(sender As Object, e As System.EventArgs) Handles ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiungi.Click
        Dim pForm As FormAggiungiGruppoSupportoAutorizzatoAssegnazioneSelezione
        Dim pNodo As TreeNode
        Dim TipoNodo As StoredProcedures.TipoNodoAlberoStruttura
        ' Levels that the selected node does not define keep GUID_NULLO and are passed to the
        ' dialog in that form.
        Dim SIDTipoGruppoSupporto1 As Guid = ModuloFunzioni.GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = ModuloFunzioni.GUID_NULLO
        Dim SIDGruppoSupporto As Guid = ModuloFunzioni.GUID_NULLO

        pForm = New FormAggiungiGruppoSupportoAutorizzatoAssegnazioneSelezione
        pNodo = New TreeNode

        ' Relies on MouseDown having selected the right-clicked node; the Aggiungi item is only
        ' enabled after a right click on a node, so SelectedNode is not Nothing here.
        pNodo = Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.SelectedNode
        TipoNodo = CType(pNodo.Tag.TipoNodo, StoredProcedures.TipoNodoAlberoStruttura)

        Select Case TipoNodo
            ' At a problem-type-1 node or the form root, only SIDTipoProblema1 is passed and the
            ' lower problem levels are GUID_NULLO; the node then goes to the level-1 type loader
            ' for problem type 1.
            Case StoredProcedures.TipoNodoAlberoStruttura.TipoProblema1, StoredProcedures.TipoNodoAlberoStruttura.NodoRadice_NodoForm_GruppiSupportoAutorizzatiAssegnazione
                pForm.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, False, ModuloFunzioni.GUID_NULLO, False)
                Me.CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto1(pNodo)
            ' At a problem-type-2 node, SIDTipoProblema2 is passed as well, and the level-2
            ' problem loader is used.
            Case StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2, StoredProcedures.TipoNodoAlberoStruttura.NodoRadice_TipoGruppoSupporto1Autorizzati
                pForm.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, False, ModuloFunzioni.GUID_NULLO, False)
                Me.CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto1(pNodo)
            ' At a problem-type-3 node, all three problem-type identifiers are passed.
            Case StoredProcedures.TipoNodoAlberoStruttura.TipoProblema3, StoredProcedures.TipoNodoAlberoStruttura.NodoGruppiSupportoAutorizzatiAssegnazione
                pForm.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, ModuloFunzioni.GUID_NULLO, False, ModuloFunzioni.GUID_NULLO, False)
                Me.CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto1(pNodo)
            ' For a level-1 type node, the node's own SIDTipoGruppoSupporto1 is passed with a True
            ' flag and the level-2 value stays GUID_NULLO with False, so the dialog works under
            ' that type.
            Case StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema1GruppoSupportoTuttiTipiGruppoSupporto1_Autorizzato_Assegnazione, StoredProcedures.TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO1_TipoProblema2TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.SiglaTipiProblema3Gruppi_Supporto_Autorizzati_Assegnamento_Tipi_Gruppo_Supporto_1

                SIDTipoGruppoSupporto1 = CType(pNodo.Tag.SIDTipoGruppoSupporto1, Guid)

                ' After the dialog closes, problem depth picks the loader: if
                ' SIDTipoProblema2_inherited is GUID_NULLO, level 1 is used whatever
                ' SIDTipoProblema3 holds; otherwise a null SIDTipoProblema3 gives level 2, and
                ' anything else gives level 3. For example, TP1 set, TP2 set and TP3 GUID_NULLO
                ' gives CaricaTipiProblema2…TipiGruppoSupporto2.
                pForm.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, True, ModuloFunzioni.GUID_NULLO, False)
                '' ok  il SIDGruppoSupporto è nullo
                If Me.SIDTipoProblema2_inherited = ModuloFunzioni.GUID_NULLO Then
                    Me.CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(pNodo)
                ElseIf Me.SIDTipoProblema3_inherited = ModuloFunzioni.GUID_NULLO Then
                    Me.CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(pNodo)
                Else
                    Me.CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(pNodo)
                End If
            ' For a level-2 type node, both type SIDs come from the Tag and both flags are True,
            ' and the node goes to the group-level loader at the same depth.
            Case StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto2, StoredProcedures.TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_4, StoredProcedures.TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO2_TipoProblema2TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.AlberoTipiGruppoSupporto_TipoGruppoSupporto2Totale

                SIDTipoGruppoSupporto1 = CType(pNodo.Tag.SIDTipoGruppoSupporto1, Guid)
                SIDTipoGruppoSupporto2 = CType(pNodo.Tag.SIDTipoGruppoSupporto2, Guid)


                ' The dialog result is not checked, so the chosen Carica routine runs even when
                ' the user cancels.
                pForm.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, True, SIDTipoGruppoSupporto2, True)
                '' ok  il SIDGruppoSupporto è nullo
                If Me.SIDTipoProblema2_inherited = ModuloFunzioni.GUID_NULLO Then
                    Me.CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(pNodo)
                ElseIf Me.SIDTipoProblema3_inherited = ModuloFunzioni.GUID_NULLO Then
                    Me.CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(pNodo)
                Else
                    Me.CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(pNodo)
                End If
            ' Other node kinds open no dialog, though the form created above is still disposed.
            Case Else

        End Select
        ' A form shown with ShowDialog is not disposed when it closes, so it is released
        ' explicitly.
        pForm.Dispose()


    End Sub

    ''' <summary>
    ''' Removes the authorization represented by the selected Assegnazione node after confirmation,
    ''' at the node's level and the control's problem depth.
    ''' </summary>
    Private Sub ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi_Click(sender As Object, e As System.EventArgs) Handles ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneRimuovi.Click
        Dim pNodo As TreeNode
        Dim TipoNodo As StoredProcedures.TipoNodoAlberoStruttura
        Dim SIDTipoGruppoSupporto1 As Guid = ModuloFunzioni.GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = ModuloFunzioni.GUID_NULLO
        Dim SIDGruppoSupporto As Guid = ModuloFunzioni.GUID_NULLO

        pNodo = New TreeNode

        ' Uses the node that MouseDown selected, which is the node under the last right click.
        pNodo = Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.SelectedNode
        TipoNodo = CType(pNodo.Tag.TipoNodo, StoredProcedures.TipoNodoAlberoStruttura)

        Select Case TipoNodo
            ' Level-1 type kinds; only SIDTipoGruppoSupporto1 is taken from the Tag, and the
            ' level-2 and group arguments are sent as GUID_NULLO.
            Case StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema1GruppoSupportoTuttiTipiGruppoSupporto1_Autorizzato_Assegnazione, StoredProcedures.TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO1_TipoProblema2TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.SiglaTipiProblema3Gruppi_Supporto_Autorizzati_Assegnamento_Tipi_Gruppo_Supporto_1

                SIDTipoGruppoSupporto1 = CType(pNodo.Tag.SIDTipoGruppoSupporto1, Guid)

                ' Answering No skips both the database call and any change to the tree.
                If MsgBox(My.Resources.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
                    If Me.SIDTipoProblema2_inherited = ModuloFunzioni.GUID_NULLO Then
                        ' Depth dispatch matches the one in the add handler: a null
                        ' SIDTipoProblema2_inherited selects the problem-type-1 procedure, a null
                        ' SIDTipoProblema3_inherited selects problem type 2, and anything else
                        ' selects problem type 3.
                        Me.LogiXSP_inherited.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoAssegnazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, SIDTipoGruppoSupporto1, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO)
                    ElseIf Me.SIDTipoProblema3_inherited = ModuloFunzioni.GUID_NULLO Then
                        Me.LogiXSP_inherited.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, SIDTipoGruppoSupporto1, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO)
                    Else
                        Me.LogiXSP_inherited.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoAssegnazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO)
                    End If

                    ' The wrapper reports failure through ErroreProcedura and DescrizioneErrore
                    ' rather than by throwing here; on failure the node stays in the tree.
                    If Me.LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(Me.LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                        ' On success the node is removed locally without reloading, so the tree
                        ' shows the new state without another query.
                        pNodo.Remove()
                    End If
                End If

            ' Level-2 type kinds send both type SIDs, with the group argument as GUID_NULLO.
            Case StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto2, StoredProcedures.TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_4, StoredProcedures.TipoNodoAlberoStruttura.AstrazioneDESC_LIVELLO2_TipoProblema2TipoGruppoSupporto1, StoredProcedures.TipoNodoAlberoStruttura.AlberoTipiGruppoSupporto_TipoGruppoSupporto2Totale

                SIDTipoGruppoSupporto1 = CType(pNodo.Tag.SIDTipoGruppoSupporto1, Guid)
                SIDTipoGruppoSupporto2 = CType(pNodo.Tag.SIDTipoGruppoSupporto2, Guid)

                If MsgBox(My.Resources.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
                    If Me.SIDTipoProblema2_inherited = ModuloFunzioni.GUID_NULLO Then
                        ' Argument order is the same as in the level-1 branch; only the level-2
                        ' slot now carries a real value.
                        Me.LogiXSP_inherited.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoAssegnazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, ModuloFunzioni.GUID_NULLO)
                    ElseIf Me.SIDTipoProblema3_inherited = ModuloFunzioni.GUID_NULLO Then
                        Me.LogiXSP_inherited.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, ModuloFunzioni.GUID_NULLO)
                    Else
                        Me.LogiXSP_inherited.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoAssegnazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, ModuloFunzioni.GUID_NULLO)
                    End If

                    If Me.LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(Me.LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                        ' If the removed node is the parent's only child, the parent is removed
                        ' with it so no empty header remains. For example, a parent with 1 child
                        ' loses both nodes, while a parent with 3 children keeps the other 2. This
                        ' assumes the node has a parent.
                        If pNodo.Parent.Nodes.Count = 1 Then
                            pNodo.Parent.Remove()
                        Else
                            pNodo.Remove()
                        End If
                    End If
                End If
            ' Group kinds send all three SIDs read from the Tag, identifying one group under its
            ' two type levels.
            Case StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto, StoredProcedures.TipoNodoAlberoStruttura.TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_5, StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2GruppoSupporto, StoredProcedures.TipoNodoAlberoStruttura.TreeViewGruppoSupportoAutorizzatoAssegnazione
                SIDTipoGruppoSupporto1 = CType(pNodo.Tag.SIDTipoGruppoSupporto1, Guid)
                SIDTipoGruppoSupporto2 = CType(pNodo.Tag.SIDTipoGruppoSupporto2, Guid)
                SIDGruppoSupporto = CType(pNodo.Tag.SIDGruppoSupporto, Guid)

                If MsgBox(My.Resources.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
                    If Me.SIDTipoProblema2_inherited = ModuloFunzioni.GUID_NULLO Then
                        ' Same depth rule as the other branches, now with the group SID in the
                        ' last argument.
                        Me.LogiXSP_inherited.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoAssegnazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                    ElseIf Me.SIDTipoProblema3_inherited = ModuloFunzioni.GUID_NULLO Then
                        Me.LogiXSP_inherited.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                    Else
                        Me.LogiXSP_inherited.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoAssegnazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                    End If

                    If Me.LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(Me.LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                        ' Pruning reaches up two levels. If the parent has 1 child and the
                        ' grandparent has 1 child, the grandparent goes; if the grandparent has 2,
                        ' only the parent goes; if the parent has 2 or more, only the node goes.
                        ' This requires the node to sit at least two levels deep.
                        If pNodo.Parent.Nodes.Count = 1 Then
                            If pNodo.Parent.Parent.Nodes.Count = 1 Then
                                pNodo.Parent.Parent.Remove()
                            Else
                                pNodo.Parent.Remove()
                            End If
                        Else
                            pNodo.Remove()
                        End If
                    End If
                End If
            ' Other node kinds do nothing, so no confirmation is shown and the tree is unchanged.
            Case Else


        End Select
    End Sub

End Class

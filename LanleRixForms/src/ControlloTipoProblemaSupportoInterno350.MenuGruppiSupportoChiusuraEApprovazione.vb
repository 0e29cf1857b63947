' Context-menu handlers for the three support-group trees of the problem-type control: assignment,
' closing and approval. Each handler takes the tree's selected node and reads TipoNodo from its
' Tag, then branches on that node type. Refresh handlers drop the node and call the root loader
' for problem-type level 1, 2 or 3. Add handlers open a selection dialog with the inherited
' connection and problem-type SIDs plus any group-type SIDs held in the node's Tag, then reload
' that node's children. The level is taken from the inherited SIDs: SIDTipoProblema2_inherited
' equal to GUID_NULLO means level 1, otherwise SIDTipoProblema3_inherited equal to GUID_NULLO
' means level 2, otherwise level 3. The remove handler asks for confirmation, calls the
' stored-procedure wrapper for that level, checks ErroreProcedura, and only then prunes the node
' and any ancestors it leaves empty.
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.TipoNodoAlberoStruttura

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

#Region "TIPI DI PROBLEMA - GRUPPI DI SUPPORTO AUTORIZZATI - ASSEGNAZIONE"

    ''' <summary>
    ''' Refreshes the assignment tree. A node must be selected, and its Tag must expose a TipoNodo
    ''' member, because Tag is an Object and its members are read late-bound at run time.
    ''' </summary>
    Private Sub ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenuStripGruppiSupportoAutorizzatiAssegnazioneAggiorna.Click
        Dim NodoAlberoStrutturaSelezionato As TreeNode = New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = Nothing

        NodoAlberoStrutturaSelezionato = TreeViewGruppiSupportoAutorizzatiAssegnazione.SelectedNode
        ' The Tag is read late-bound, so a Tag object without TipoNodo fails here at run time
        ' rather than at compile time.
        TipoNodoSelezionato = NodoAlberoStrutturaSelezionato.Tag.TipoNodo

        ' Each case pairs a problem-type level with a root node type and sends both to the same
        ' root loader. Any other node type, such as a group node, matches no case, and the tree is
        ' left unchanged.
        Select Case TipoNodoSelezionato
            Case TipoProblema1, NodoRadice_NodoForm_GruppiSupportoAutorizzatiAssegnazione
                ' The selected node is removed before the root loader for that level runs, so the
                ' tree holds only what the loader adds.
                NodoAlberoStrutturaSelezionato.Remove()
                CaricaTipiProblema1GruppiSupportoAutorizzatiAssegnazione_NodoRadice()
            Case TipoProblema2, NodoRadice_TipoGruppoSupporto1Autorizzati
                NodoAlberoStrutturaSelezionato.Remove()
                CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazione_NodoRadice()
            Case TipoProblema3, NodoGruppiSupportoAutorizzatiAssegnazione
                NodoAlberoStrutturaSelezionato.Remove()
                CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazione_NodoRadice()
        End Select
    End Sub

#End Region

#Region "TIPI DI PROBLEMA - GRUPPI DI SUPPORTO AUTORIZZATI - CHIUSURA"

    ''' <summary>
    ''' Adds an authorized closing group under the selected node. The node type fixes how much of
    ''' the key is already known: problem-type nodes supply none of the group-type SIDs,
    ''' group-type-1 nodes supply one, and group-type-2 nodes supply both.
    ''' </summary>
    Private Sub ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiungi.Click
        Dim NodoAlberoStrutturaSelezionato As TreeNode = New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = Nothing
        ' A new dialog is built on each click and released by the Dispose call at the end of the
        ' handler, whichever case runs.
        Dim FormCorrente As New FormAggiungiGruppoSupportoAutorizzatoChiusuraSelezione
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim SIDGruppoSupporto As Guid = GUID_NULLO

        NodoAlberoStrutturaSelezionato = TreeViewGruppiSupportoAutorizzatiChiusura.SelectedNode
        TipoNodoSelezionato = NodoAlberoStrutturaSelezionato.Tag.TipoNodo

        Select Case TipoNodoSelezionato
            Case TipoProblema1, TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_2
                ' The argument order is server, database, timeout, organization, then the
                ' problem-type SIDs 1 to 3, then group type 1 with its Boolean, then group type 2
                ' with its Boolean. Levels the node does not supply are passed as GUID_NULLO, with
                ' False in the Boolean.
                FormCorrente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, GUID_NULLO, GUID_NULLO, GUID_NULLO, False, GUID_NULLO, False)
                ' The dialog's result is not examined, so the type-1 children of the node are
                ' reloaded whether the dialog was confirmed or cancelled.
                CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto1(NodoAlberoStrutturaSelezionato)
            Case TipoProblema2
                ' At level 2 the dialog also receives SIDTipoProblema2_inherited; problem type 3
                ' and both group types stay GUID_NULLO.
                FormCorrente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, GUID_NULLO, GUID_NULLO, False, GUID_NULLO, False)
                CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto1(NodoAlberoStrutturaSelezionato)
            Case TipoProblema3, TreeViewRadiceTipiProblema3GruppiSupportoAutorizzatiChiusura
                ' At level 3 all three problem-type SIDs are passed; the group-type slots stay
                ' GUID_NULLO with False.
                FormCorrente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, GUID_NULLO, False, GUID_NULLO, False)
                CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto1(NodoAlberoStrutturaSelezionato)
            ' These node types all stand for a group-type-1 entry, so the new item goes one level
            ' below it, under group type 2.
            Case TipoGruppoSupporto1, TIPO_ROOT_GRUPPI_SUPPORTO_AUTORIZZATI_CHIUSURA, TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto1, TipiProblema3GruppiSupportoAutorizzatiChiusuraTipoNodo
                ' The group-type-1 SID comes from the node's Tag and is passed with True, while
                ' the group-type-2 slot stays GUID_NULLO with False.
                SIDTipoGruppoSupporto1 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto1
                FormCorrente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, True, GUID_NULLO, False)
                ' The loader is chosen from the inherited SIDs, not from the node type. For
                ' example, if problem type 2 is set and problem type 3 is GUID_NULLO, the second
                ' branch runs and the level-2 loader fills the node.
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(NodoAlberoStrutturaSelezionato)
                ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                    CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(NodoAlberoStrutturaSelezionato)
                Else
                    CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(NodoAlberoStrutturaSelezionato)
                End If
            ' A group-type-2 node supplies both group-type SIDs, each passed with True, and its
            ' children are then reloaded as support groups, the lowest level.
            Case TipoGruppoSupporto2, TIPO_GRUPPO_SUPPORTO2_AUTORIZZATO_CHIUSURA, TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto2
                SIDTipoGruppoSupporto1 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto1
                SIDTipoGruppoSupporto2 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto2
                FormCorrente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, True, SIDTipoGruppoSupporto2, True)
                ' The same level test as for group type 1 picks which support-group loader
                ' rebuilds the children of the selected node.
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    CaricaTipiProblema1GruppiSupportoAutorizzatiChiusuraGruppiSupporto(NodoAlberoStrutturaSelezionato)
                ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                    CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraGruppiSupporto(NodoAlberoStrutturaSelezionato)
                Else
                    CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraGruppiSupporto(NodoAlberoStrutturaSelezionato)
                End If

        End Select
        ' Disposed after the Select block, so the dialog is also released when the node type
        ' matched no case and no dialog was shown.
        FormCorrente.Dispose()
    End Sub

    ''' <summary>
    ''' Removes an authorized closing entry at one of three depths: a group type 1, a group type 2
    ''' under it, or a single support group. The procedure receives the SIDs down to that depth, and
    ''' GUID_NULLO for the deeper levels.
    ''' </summary>
    Private Sub ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenuStripGruppiSupportoAutorizzatiChiusuraRimuovi.Click
        Dim NodoAlberoStrutturaSelezionato As TreeNode = New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = Nothing
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim SIDGruppoSupporto As Guid = GUID_NULLO

        NodoAlberoStrutturaSelezionato = TreeViewGruppiSupportoAutorizzatiChiusura.SelectedNode
        TipoNodoSelezionato = NodoAlberoStrutturaSelezionato.Tag.TipoNodo

        ' Problem-type and root node types match no case here, so removal is offered only for
        ' group-type and group nodes.
        Select Case TipoNodoSelezionato
            Case TipoGruppoSupporto1, TIPO_ROOT_GRUPPI_SUPPORTO_AUTORIZZATI_CHIUSURA, TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto1, TipiProblema3GruppiSupportoAutorizzatiChiusuraTipoNodo
                SIDTipoGruppoSupporto1 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto1
                ' Nothing is sent to the database unless the user answers Yes.
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    If SIDTipoProblema2_inherited = GUID_NULLO Then
                        ' At level 1 the call passes only SIDTipoProblema1_inherited and the
                        ' group-type-1 SID; both trailing group slots are GUID_NULLO, so the call
                        ' targets the whole group-type-1 entry.
                        LogiXSP_inherited.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoGruppoSupporto1, GUID_NULLO, GUID_NULLO)
                    Else
                        If SIDTipoProblema3_inherited = GUID_NULLO Then
                            LogiXSP_inherited.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoGruppoSupporto1, GUID_NULLO, GUID_NULLO)
                        Else
                            LogiXSP_inherited.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, GUID_NULLO, GUID_NULLO)
                        End If
                    End If
                    ' The wrapper reports failure through ErroreProcedura and DescrizioneErrore
                    ' instead of throwing. On failure the node stays in the tree, so the tree
                    ' still matches the database.
                    If LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        ' Only the selected node is removed here; its parent is not pruned in this
                        ' case.
                        NodoAlberoStrutturaSelezionato.Remove()
                    End If
                End If
            ' Group-type-2 removal passes both group-type SIDs and GUID_NULLO for the support
            ' group.
            Case TipoGruppoSupporto2, TIPO_GRUPPO_SUPPORTO2_AUTORIZZATO_CHIUSURA, TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto2
                SIDTipoGruppoSupporto1 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto1
                SIDTipoGruppoSupporto2 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto2
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    If SIDTipoProblema2_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, GUID_NULLO)
                    Else
                        If SIDTipoProblema3_inherited = GUID_NULLO Then
                            LogiXSP_inherited.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, GUID_NULLO)
                        Else
                            LogiXSP_inherited.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, GUID_NULLO)
                        End If
                    End If
                    If LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        ' A parent left with no children is pruned with its last child. For
                        ' example, if the parent has 1 child, the whole parent goes; if it has 3,
                        ' only this node goes.
                        If NodoAlberoStrutturaSelezionato.Parent.Nodes.Count = 1 Then
                            NodoAlberoStrutturaSelezionato.Parent.Remove()
                        Else
                            NodoAlberoStrutturaSelezionato.Remove()
                        End If
                    End If
                End If
            ' A single support group is removed, so all three SIDs from the Tag are passed to the
            ' procedure for the current level.
            Case GruppoSupporto, ProblemaTipoGruppoSupportoAutorizzatoGruppoSupportoAutorizzato
                SIDTipoGruppoSupporto1 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto1
                SIDTipoGruppoSupporto2 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto2
                ' SIDGruppoSupporto, like the two type SIDs, is read late-bound from the Tag, so
                ' group nodes must expose all three members.
                SIDGruppoSupporto = NodoAlberoStrutturaSelezionato.Tag.SIDGruppoSupporto
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    If SIDTipoProblema2_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                    Else
                        If SIDTipoProblema3_inherited = GUID_NULLO Then
                            LogiXSP_inherited.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                        Else
                            LogiXSP_inherited.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                        End If
                    End If
                    If LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        ' Pruning climbs up to two levels. If the parent's only child is this node
                        ' and the grandparent's only child is that parent, the grandparent is
                        ' removed. If only the parent is left empty, the parent is removed.
                        ' Otherwise just this node goes.
                        If NodoAlberoStrutturaSelezionato.Parent.Nodes.Count = 1 Then
                            If NodoAlberoStrutturaSelezionato.Parent.Parent.Nodes.Count = 1 Then
                                NodoAlberoStrutturaSelezionato.Parent.Parent.Remove()
                            Else
                                NodoAlberoStrutturaSelezionato.Parent.Remove()
                            End If
                        Else
                            NodoAlberoStrutturaSelezionato.Remove()
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Refreshes the closing tree. Only problem-type nodes and the level-3 root type act;
    ''' group-type and group nodes match no case and leave the tree unchanged.
    ''' </summary>
    Private Sub ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenuStripGruppiSupportoAutorizzatiChiusuraAggiorna.Click
        Dim NodoAlberoStrutturaSelezionato As TreeNode = New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = Nothing

        NodoAlberoStrutturaSelezionato = TreeViewGruppiSupportoAutorizzatiChiusura.SelectedNode
        TipoNodoSelezionato = NodoAlberoStrutturaSelezionato.Tag.TipoNodo

        Select Case TipoNodoSelezionato
            Case TipoProblema1, TIPO_PROBLEMA_1_GRUPPO_SUPPORTO_AUTORIZZATO_2
                ' The selected node is dropped before the level-1 root loader runs, as in the
                ' assignment refresh.
                NodoAlberoStrutturaSelezionato.Remove()
                CaricaTipiProblema1GruppiSupportoAutorizzatiChiusura_NodoRadice()
            Case TipoProblema2
                NodoAlberoStrutturaSelezionato.Remove()
                CaricaTipiProblema2GruppiSupportoAutorizzatiChiusura_NodoRadice()
            Case TipoProblema3, TreeViewRadiceTipiProblema3GruppiSupportoAutorizzatiChiusura
                NodoAlberoStrutturaSelezionato.Remove()
                CaricaTipiProblema3GruppiSupportoAutorizzatiChiusura_NodoRadice()
        End Select
    End Sub

#End Region

#Region "TIPI DI PROBLEMA - GRUPPI DI SUPPORTO AUTORIZZATI - APPROVAZIONE"

    ''' <summary>
    ''' Adds an authorized approval group, following the same dialog-then-reload pattern as the
    ''' closing add. The node types that select each level differ: level 1 matches only
    ''' TipoProblema1, and level 2 also accepts an approval-detail node type.
    ''' </summary>
    Private Sub ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenuStripGruppiSupportoAutorizzatiApprovazioneAggiungi.Click
        Dim NodoAlberoStrutturaSelezionato As TreeNode = New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = Nothing
        ' The approval selection dialog is built per click and disposed at the end of the handler,
        ' whichever case runs.
        Dim FormCorrente As New FormAggiungiGruppoSupportoAutorizzatoApprovazioneSelezione
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim SIDGruppoSupporto As Guid = GUID_NULLO

        NodoAlberoStrutturaSelezionato = TreeViewGruppiSupportoAutorizzatiApprovazione.SelectedNode
        TipoNodoSelezionato = NodoAlberoStrutturaSelezionato.Tag.TipoNodo

        Select Case TipoNodoSelezionato
            Case TipoProblema1
                ' At level 1 only the organization and problem type 1 are passed; every deeper
                ' slot is GUID_NULLO with False.
                FormCorrente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, GUID_NULLO, GUID_NULLO, GUID_NULLO, False, GUID_NULLO, False)
                ' The approval tree's type-1 children are reloaded under the selected node whether
                ' or not the user confirmed the dialog.
                CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto1(NodoAlberoStrutturaSelezionato)
            Case TipoProblema2, ProblemaTipoGruppoSupportoAutorizzatoApprovazioneDettaglio
                FormCorrente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, GUID_NULLO, GUID_NULLO, False, GUID_NULLO, False)
                CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto1(NodoAlberoStrutturaSelezionato)
            Case TipoProblema3
                FormCorrente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, GUID_NULLO, False, GUID_NULLO, False)
                CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto1(NodoAlberoStrutturaSelezionato)
            ' Four node types are treated as group-type-1 entries. Each must carry
            ' SIDTipoGruppoSupporto1 in its Tag, because that value is passed to the dialog with
            ' True.
            Case TipoGruppoSupporto1, TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto1, DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO1, GruppoSupportoAutorizzatoApprovazioneGenitoreFiglio
                SIDTipoGruppoSupporto1 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto1
                FormCorrente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, True, GUID_NULLO, False)
                ' As in the closing tree, the level comes from the inherited SIDs: GUID_NULLO in
                ' problem type 2 picks level 1, otherwise GUID_NULLO in problem type 3 picks level
                ' 2, otherwise level 3.
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(NodoAlberoStrutturaSelezionato)
                ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                    CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(NodoAlberoStrutturaSelezionato)
                Else
                    CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(NodoAlberoStrutturaSelezionato)
                End If
            ' Group-type-2 node types pass both group-type SIDs with True and then reload the
            ' support groups under the selected node.
            Case TipoGruppoSupporto2, TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto2, DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO2, TIPONODO_TIPOGRUPPOSUPPORTO2
                SIDTipoGruppoSupporto1 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto1
                SIDTipoGruppoSupporto2 = NodoAlberoStrutturaSelezionato.Tag.SIDTipoGruppoSupporto2
                FormCorrente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoGruppoSupporto1, True, SIDTipoGruppoSupporto2, True)
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(NodoAlberoStrutturaSelezionato)
                ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                    CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(NodoAlberoStrutturaSelezionato)
                Else
                    CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(NodoAlberoStrutturaSelezionato)
                End If
        End Select
        ' Releases the approval dialog after the Select block, even when the node type matched no
        ' case.
        FormCorrente.Dispose()
    End Sub

#End Region

End Class

' Manages which external suppliers and contracts are authorised for a problem type, and which
' default supplier and contract are used when a call is opened. On load it sets appearance, tree
' images and tab order. A right click enables only the context-menu items that fit the clicked
' node's TipoNodo, and the menu handlers read that node's Tag to open an add dialog, call a
' removal procedure or reload a subtree. The target problem-type level is always chosen by testing
' the inherited SIDTipoProblema2 and SIDTipoProblema3 against GUID_NULLO, and the read-only
' properties expose the options and the embedded selector's choice.
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms.My.Resources

Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

#Region "Dichiarazione Variabili"

    'Switch di controllo
    Dim SwControlloInCaricamento_internal As Boolean

#End Region

#Region "Gestione Eventi"

    ''' <summary>
    ''' GlobalizzaControlli runs first. The remaining steps only touch appearance and keyboard
    ''' order: transparent backgrounds, the tree's image list and tab indexes. No data is read
    ''' during load.
    ''' </summary>
    Private Sub ControlloTipoProblemaFornitoriContratti350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Globalizza il controllo
        GlobalizzaControlli()

        'Imposta lo sfondo trasparente
        CheckBoxUtilizzabileSenzaFornitoreEContratto.BackColor = Color.Transparent
        ' Color.Transparent makes these check boxes and the label paint their parent's background
        ' instead of a solid fill of their own.
        CheckBoxUtilizzabileConFornitoreEContratto.BackColor = Color.Transparent
        CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.BackColor = Color.Transparent
        LabelFornitoriEContrattiAutorizzati.BackColor = Color.Transparent

        'Assegna le immagini ai Treeview
        If Icone_inherited IsNot Nothing Then
            ' The tree's images come from the image list of the base class's shared icon set. When
            ' Icone_inherited is Nothing the assignment is skipped, and nodes draw without images
            ' even if an image index is set on them.
            TreeViewFornitoriContrattiAutorizzati.ImageList = Icone_inherited.ImageListDinamica
        End If

        'Ordine di tabulazione
        Dim SCT As Integer = 0
        ' SCT is a running counter. The three check boxes get 1, 2 and 3, the tree 4, the group
        ' box 5, the radio buttons 6 and 7, and the selector control 8. To insert a control, add
        ' another SCT += 1 line at the wanted point instead of renumbering.
        SCT += 1 : CheckBoxUtilizzabileSenzaFornitoreEContratto.TabIndex = SCT
        SCT += 1 : CheckBoxUtilizzabileConFornitoreEContratto.TabIndex = SCT
        SCT += 1 : CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.TabIndex = SCT

        SCT += 1 : TreeViewFornitoriContrattiAutorizzati.TabIndex = SCT

        ' TabIndex orders controls only among siblings of the same parent container. Any of these
        ' controls that sit inside GroupBoxAssegnazioneIniziale are therefore ordered only
        ' relative to each other within that box.
        SCT += 1 : GroupBoxAssegnazioneIniziale.TabIndex = SCT
        SCT += 1 : RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.TabIndex = SCT
        SCT += 1 : RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.TabIndex = SCT
        SCT += 1 : ControlloSelezioneFornitoreEContrattoPredefiniti.TabIndex = SCT

    End Sub

    ''' <summary>
    ''' This handler has no body. Changing the selection by keyboard or left click triggers nothing;
    ''' menu availability is worked out only in the MouseDown handler below.
    ''' </summary>
    Private Sub TreeViewFornitoriContrattiAutorizzati_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewFornitoriContrattiAutorizzati.AfterSelect
    End Sub

    ''' <summary>
    ''' Decides which of the three context-menu items are usable before the menu opens. Every mouse
    ''' press first disables all three, so a left click, or a right click on empty space, leaves
    ''' nothing enabled. Only a right click that lands on a node can turn items back on, according
    ''' to the TipoNodo in that node's Tag.
    ''' </summary>
    Private Sub TreeViewFornitoriContrattiAutorizzati_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewFornitoriContrattiAutorizzati.MouseDown

        ' PNT receives the click position from MouseEventArgs, which is already in the tree's
        ' client coordinates, the space GetNodeAt expects.
        Dim PNT As New Point
        Dim TN As New TreeNode

        ContextMenuStripFornitoriContrattiAggiungi.Enabled = False
        ContextMenuStripFornitoriContrattiRimuovi.Enabled = False
        ContextMenuStripFornitoriContrattiAggiorna.Enabled = False

        If e.Button = Windows.Forms.MouseButtons.Right Then

            'Recupera la posizione del mouse
            PNT.X = e.X
            PNT.Y = e.Y

            'Selezione il nodo premuto
            TN = TreeViewFornitoriContrattiAutorizzati.GetNodeAt(PNT)

            'Controlla di aver premuto sul treeview
            If TN IsNot Nothing Then

                'Assegna lo stato attivo al TV
                TreeViewFornitoriContrattiAutorizzati.Focus()

                'Seleziona il nodo premuto con il tasto destro
                TreeViewFornitoriContrattiAutorizzati.SelectedNode = TN

                'Verifica il tipo di menù da mostrare
                Select Case CType(TN.Tag.TipoNodo, TipoNodoAlberoStruttura)
                    ' A database-server node gets no action. There is no Case Else, so any
                    ' TipoNodo not listed here also leaves all three items disabled.
                    Case TipoNodoAlberoStruttura.ServerDB
                    ' On supplier-level nodes the tag's SIDFornitore picks the action. Tag is
                    ' typed Object, so TipoNodo and SIDFornitore are resolved by late binding, and
                    ' a tag object without these members throws at run time.
                    Case TipoNodoAlberoStruttura.Fornitore, TipoNodoAlberoStruttura.ElencoTipiProblema2Fornitori, TipoNodoAlberoStruttura.Struttura, TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoAutorizzato
                        'Verifica di aver selezionato un fornitore globale
                        Select Case CType(TN.Tag.SIDFornitore, System.Guid)
                            ' A supplier identifier different from GUID_NULLO enables only
                            ' Aggiungi, which in the add handler opens the contract dialog for
                            ' that supplier. A value equal to GUID_NULLO falls to Case Else and
                            ' enables only Rimuovi.
                            Case Is <> GUID_NULLO
                                'Attivo il pulsante per l'aggiunta
                                ContextMenuStripFornitoriContrattiAggiungi.Enabled = True
                            Case Else
                                'Attiva il menu per la rimozione
                                ContextMenuStripFornitoriContrattiRimuovi.Enabled = True
                        End Select
                    ' Contract nodes can only be removed. The matching remove branch also drops
                    ' the parent node when the contract was its only child.
                    Case TipoNodoAlberoStruttura.Contratto, TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContratti, TipoNodoAlberoStruttura.SupportoEsterno_Contratto350Predefinito, TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoProblema
                        'Attiva il menu per la rimozione
                        ContextMenuStripFornitoriContrattiRimuovi.Enabled = True
                    ' Directory and inventory node types from here to TipoRegola have empty cases,
                    ' so right-clicking them leaves every item disabled.
                    Case TipoNodoAlberoStruttura.DefinizioneDominio
                    Case TipoNodoAlberoStruttura.DefinizioneArea
                    Case TipoNodoAlberoStruttura.DefinizioneSede
                    Case TipoNodoAlberoStruttura.DefinizioneUfficio
                    Case TipoNodoAlberoStruttura.DefinizioneUnitaOrganizzativa
                    Case TipoNodoAlberoStruttura.Gruppo
                    Case TipoNodoAlberoStruttura.Utenza
                    Case TipoNodoAlberoStruttura.TelefonoInterno
                    Case TipoNodoAlberoStruttura.Computer
                    Case TipoNodoAlberoStruttura.Stampante
                    Case TipoNodoAlberoStruttura.Periferica
                    Case TipoNodoAlberoStruttura.TipoDocumento
                    Case TipoNodoAlberoStruttura.TipoRelazione
                    Case TipoNodoAlberoStruttura.TipoRegola
                    ' Problem-type nodes of levels 1 to 3 and their supplier roots are the only
                    ' nodes that enable Aggiorna, and the refresh handler acts on exactly these
                    ' node types. They also enable Aggiungi, which opens the supplier dialog for
                    ' the matching level.
                    Case TipoNodoAlberoStruttura.TipoProblema, TipoNodoAlberoStruttura.TipoProblema2, TipoNodoAlberoStruttura.TipoProblema3, TipoNodoAlberoStruttura.RadiceTipiProblema1Fornitori, TipoNodoAlberoStruttura.RadiceFornitoriAutorizzatiTipiProblema2, TipoNodoAlberoStruttura.TipoNodo_TipiProblema3
                        'Attivo il pulsante per l'aggiunta
                        ContextMenuStripFornitoriContrattiAggiungi.Enabled = True
                        ContextMenuStripFornitoriContrattiAggiorna.Enabled = True
                    ' Priority-list nodes allow adding a priority to the contract named in the
                    ' node's tag. The add handler reads both SIDFornitore and SIDContratto from
                    ' that tag.
                    Case TipoNodoAlberoStruttura.TipoPriorità, TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContrattiTipiPriorità, TipoNodoAlberoStruttura.SupportoEsterno_PrioritàTipiProblema350, TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoProblemaTipoPriorità
                        'Attivo il pulsante per l'aggiunta
                        ContextMenuStripFornitoriContrattiAggiungi.Enabled = True
                    ' Single authorised-priority nodes can only be removed. Removal reads
                    ' SIDPriorità from the tag in addition to supplier and contract.
                    Case TipoNodoAlberoStruttura.ContrattoTipoPriorità, TipoNodoAlberoStruttura.NodoContrattoTipoPrioritàAutorizzata, TipoNodoAlberoStruttura.contrattoTipiprioritàAutorizzati
                        'Attiva il menu per la rimozione
                        ContextMenuStripFornitoriContrattiRimuovi.Enabled = True
                    ' Coverage-list nodes mirror the priority lists: add only, with supplier and
                    ' contract taken from the tag.
                    Case TipoNodoAlberoStruttura.TipoCopertura, TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContrattiTipiCopertura, TipoNodoAlberoStruttura.SupportoEsterno_CoperturaTipiProblema350, TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoCopertura
                        'Attivo il pulsante per l'aggiunta
                        ContextMenuStripFornitoriContrattiAggiungi.Enabled = True
                    ' Single coverage nodes can only be removed, using the tag's SIDCopertura. A
                    ' node type added to the tree needs a case here and a matching case in the
                    ' click handlers; otherwise its menu items stay disabled or do nothing.
                    Case TipoNodoAlberoStruttura.ContrattoTipoCopertura, TipoNodoAlberoStruttura.NodoContrattoTipoCopertura, TipoNodoAlberoStruttura.TipoNodo_TipiCopertura, TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoTipoCopertura
                        'Attivo il pulsante per la rimozione
                        ContextMenuStripFornitoriContrattiRimuovi.Enabled = True
                End Select

            End If

        End If

    End Sub

    ''' <summary>
    ''' All five option handlers follow the same pattern. While SwControlloInCaricamento_internal is
    ''' False, the change counts as a user edit: the base class is told that values changed, then
    ''' ControllaStatoCheckbox runs. While the flag is True, the event is ignored, so Checked
    ''' assignments made with the flag raised neither mark the control as modified nor re-run
    ''' ControllaStatoCheckbox.
    ''' </summary>
    Private Sub CheckBoxUtilizzabileSenzaFornitoreEContratto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxUtilizzabileSenzaFornitoreEContratto.CheckedChanged

        'Verifica se è stato generato manualmente
        If SwControlloInCaricamento_internal = False Then

            'Segnala che qualche proprietà è variata
            EseguiEventoClasseBaseValoriModificati()

            'Controlla lo stato della checkbox
            ControllaStatoCheckbox()

        End If

    End Sub

    ''' <summary>
    ''' A Boolean field starts as False. Until something sets the flag to True, every change takes
    ''' the notification path, including one made from code.
    ''' </summary>
    Private Sub CheckBoxUtilizzabileConFornitoreEContratto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxUtilizzabileConFornitoreEContratto.CheckedChanged

        'Verifica se è stato generato manualmente
        If SwControlloInCaricamento_internal = False Then

            'Segnala che qualche proprietà è variata
            EseguiEventoClasseBaseValoriModificati()

            'Controlla lo stato della checkbox
            ControllaStatoCheckbox()

        End If

    End Sub

    ''' <summary>
    ''' Whatever ControllaStatoCheckbox does to Enabled states matters to the properties below,
    ''' which report False for a disabled control.
    ''' </summary>
    Private Sub CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.CheckedChanged

        'Verifica se è stato generato manualmente
        If SwControlloInCaricamento_internal = False Then

            'Segnala che qualche proprietà è variata
            EseguiEventoClasseBaseValoriModificati()

            'Controlla lo stato della checkbox
            ControllaStatoCheckbox()

        End If

    End Sub

    ''' <summary>
    ''' If both radio buttons share a container, one click raises CheckedChanged on each of them:
    ''' the button losing the check and the button gaining it. The notification and
    ''' ControllaStatoCheckbox then run twice for a single choice.
    ''' </summary>
    Private Sub RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.CheckedChanged

        'Verifica se è stato generato manualmente
        If SwControlloInCaricamento_internal = False Then

            'Segnala che qualche proprietà è variata
            EseguiEventoClasseBaseValoriModificati()

            'Controlla lo stato della checkbox
            ControllaStatoCheckbox()

        End If

    End Sub

    ''' <summary>
    ''' This button's Checked state has no property of its own.
    ''' SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata reports only the other
    ''' button.
    ''' </summary>
    Private Sub RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonUsaFornitoreEContrattoSelezionatiPerAperturaChiamata.CheckedChanged

        'Verifica se è stato generato manualmente
        If SwControlloInCaricamento_internal = False Then

            'Segnala che qualche proprietà è variata
            EseguiEventoClasseBaseValoriModificati()

            'Controlla lo stato della checkbox
            ControllaStatoCheckbox()

        End If

    End Sub

    ''' <summary>
    ''' Adds authorisations under the selected node. It relies on MouseDown having set SelectedNode
    ''' to the right-clicked node and having enabled this item only for node types handled here.
    ''' Each branch opens a modal dialog with the inherited connection data and problem-type
    ''' identifiers, then reloads the affected part of NOD. The dialog's outcome is not read, so the
    ''' reload runs however the dialog was closed.
    ''' </summary>
    Private Sub ContextMenuStripFornitoriContrattiAggiungi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStripFornitoriContrattiAggiungi.Click

        ' The new TreeNode is replaced at once by SelectedNode. If no node is selected, NOD
        ' becomes Nothing and reading its Tag throws.
        Dim NOD As New TreeNode
        ' Assigning Nothing to an enum gives its zero value. TPN is overwritten from the tag
        ' before it is used.
        Dim TPN As TipoNodoAlberoStruttura = Nothing
        ' SIDFornitore_ stays GUID_NULLO except in branches that read it from the tag.
        Dim SIDFornitore_ As Guid = GUID_NULLO

        'Recupera il nodo
        NOD = TreeViewFornitoriContrattiAutorizzati.SelectedNode

        'Recupera varibili necessarie al nodo
        TPN = CType(NOD.Tag.TipoNodo, TipoNodoAlberoStruttura)

        'Verifica il nodo selezionato
        Select Case TPN
            ' Structural node types with empty cases add nothing, exactly like types not listed at
            ' all.
            Case TipoNodoAlberoStruttura.ServerDB

            Case TipoNodoAlberoStruttura.DefinizioneDominio

            Case TipoNodoAlberoStruttura.DefinizioneArea

            Case TipoNodoAlberoStruttura.DefinizioneSede

            Case TipoNodoAlberoStruttura.DefinizioneUfficio

            Case TipoNodoAlberoStruttura.DefinizioneUnitaOrganizzativa

            Case TipoNodoAlberoStruttura.Gruppo

            ' Level 1 passes only the organisation and SIDTipoProblema1. The level-2, level-3 and
            ' supplier slots are GUID_NULLO and the last argument is False; the supplier branch
            ' instead passes True together with a real supplier.
            ' CaricaTipiProblema1FornitoriAutorizzati then reloads the supplier list under NOD.
            Case TipoNodoAlberoStruttura.TipoProblema, TipoNodoAlberoStruttura.RadiceTipiProblema1Fornitori

                'Carica lo userform di gestione
                Dim FRM As New FormAggiungiFornitoreContrattoAutorizzato
                FRM.ShowDialogConDati(NomeServer_inherited, _
                                      NomeDatabase_inherited, _
                                      ConnectionTimeOut_inherited, _
                                      SIDOrganizzazione_inherited, _
                                      SIDTipoProblema1_inherited, _
                                      GUID_NULLO, _
                                      GUID_NULLO, _
                                      GUID_NULLO, _
                                      False)

                'Ricarica l'albero
                CaricaTipiProblema1FornitoriAutorizzati(NOD)

            ' Level 2 also passes SIDTipoProblema2, leaves level 3 and supplier at GUID_NULLO, and
            ' reloads with the level-2 loader. The three problem-type branches differ only in how
            ' many levels they fill and which Carica method runs, so the arguments and the loader
            ' must stay aligned.
            Case TipoNodoAlberoStruttura.TipoProblema2, TipoNodoAlberoStruttura.RadiceFornitoriAutorizzatiTipiProblema2

                'Carica lo userform di gestione
                Dim FRM As New FormAggiungiFornitoreContrattoAutorizzato
                FRM.ShowDialogConDati(NomeServer_inherited, _
                                      NomeDatabase_inherited, _
                                      ConnectionTimeOut_inherited, _
                                      SIDOrganizzazione_inherited, _
                                      SIDTipoProblema1_inherited, _
                                      SIDTipoProblema2_inherited, _
                                      GUID_NULLO, _
                                      GUID_NULLO, _
                                      False)

                'Ricarica l'albero
                CaricaTipiProblema2FornitoriAutorizzati(NOD)

            ' Level 3 fills all three problem-type identifiers; only the supplier slot stays
            ' GUID_NULLO.
            Case TipoNodoAlberoStruttura.TipoProblema3, TipoNodoAlberoStruttura.TipoNodo_TipiProblema3

                'Carica lo userform di gestione
                Dim FRM As New FormAggiungiFornitoreContrattoAutorizzato
                FRM.ShowDialogConDati(NomeServer_inherited, _
                                      NomeDatabase_inherited, _
                                      ConnectionTimeOut_inherited, _
                                      SIDOrganizzazione_inherited, _
                                      SIDTipoProblema1_inherited, _
                                      SIDTipoProblema2_inherited, _
                                      SIDTipoProblema3_inherited, _
                                      GUID_NULLO, _
                                      False)

                'Ricarica l'albero
                CaricaTipiProblema3FornitoriAutorizzati(NOD)

            ' On a supplier-level node the dialog receives that supplier's identifier from the tag
            ' and True as the last argument. The contract list under NOD is then reloaded.
            Case TipoNodoAlberoStruttura.Fornitore, TipoNodoAlberoStruttura.ElencoTipiProblema2Fornitori, TipoNodoAlberoStruttura.Struttura, TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoAutorizzato
                'Carica lo userform di gestione
                Dim FRM As New FormAggiungiFornitoreContrattoAutorizzato
                SIDFornitore_ = CType(NOD.Tag.SIDFornitore, Guid)
                FRM.ShowDialogConDati(NomeServer_inherited, _
                                      NomeDatabase_inherited, _
                                      ConnectionTimeOut_inherited, _
                                      SIDOrganizzazione_inherited, _
                                      SIDTipoProblema1_inherited, _
                                      SIDTipoProblema2_inherited, _
                                      SIDTipoProblema3_inherited, _
                                      SIDFornitore_, _
                                      True)


                ' The level comes from which inherited identifiers are set. SIDTipoProblema2 equal
                ' to GUID_NULLO means level 1; otherwise SIDTipoProblema3 equal to GUID_NULLO
                ' means level 2; otherwise level 3. For example, with types 1 and 2 set and type 3
                ' equal to GUID_NULLO, the second test matches and the level-2 loader runs. A set
                ' level 3 with an unset level 2 would still count as level 1.
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    CaricaTipiProblema1FornitoriContrattiAutorizzati(NOD)
                ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                    CaricaTipiProblema2FornitoriContrattiAutorizzati(NOD)
                Else
                    CaricaTipiProblema3FornitoriContrattiAutorizzati(NOD)
                End If

            ' Priority lists open the priority dialog for the supplier and contract stored in the
            ' tag. Both are read by late binding, so the tag objects of these node types must
            ' carry SIDFornitore and SIDContratto.
            Case TipoNodoAlberoStruttura.TipoPriorità, TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContrattiTipiPriorità, TipoNodoAlberoStruttura.SupportoEsterno_PrioritàTipiProblema350, TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoProblemaTipoPriorità
                'Carica lo userform di gestione
                Dim FRM As New FormAggiungiFornitoreContrattoTipoPrioritàAutorizzato
                SIDFornitore_ = CType(NOD.Tag.SIDFornitore, Guid)
                Dim SIDContratto_ As Guid = CType(NOD.Tag.SIDContratto, Guid)
                FRM.ShowDialogConDati(NomeServer_inherited, _
                                      NomeDatabase_inherited, _
                                      ConnectionTimeOut_inherited, _
                                      SIDOrganizzazione_inherited, _
                                      SIDTipoProblema1_inherited, _
                                      SIDTipoProblema2_inherited, _
                                      SIDTipoProblema3_inherited, _
                                      SIDFornitore_, _
                                      SIDContratto_)


                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    'Carica gli elementi associati ai tipi di problema livello 1
                    CaricaTipiProblema1FornitoriContrattiTipiPrioritàAutorizzati(NOD)
                ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                    'Carica gli elementi associati ai tipi di problema livello 2
                    CaricaTipiProblema2FornitoriContrattiTipiPrioritàAutorizzati(NOD)
                Else
                    'Carica gli elementi associati ai tipi di problema livello 3
                    CaricaTipiProblema3FornitoriContrattiTipiPrioritàAutorizzati(NOD)
                End If

            ' Coverage lists follow the priority branch step for step, with the coverage dialog
            ' and coverage loaders in place of the priority ones.
            Case TipoNodoAlberoStruttura.TipoCopertura, TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContrattiTipiCopertura, TipoNodoAlberoStruttura.SupportoEsterno_CoperturaTipiProblema350, TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoCopertura

                'Carica lo userform di gestione
                Dim FRM As New FormAggiungiFornitoreContrattoTipoCoperturaAutorizzato
                SIDFornitore_ = CType(NOD.Tag.SIDFornitore, Guid)
                Dim SIDContratto_ As Guid = CType(NOD.Tag.SIDContratto, Guid)
                FRM.ShowDialogConDati(NomeServer_inherited, _
                                      NomeDatabase_inherited, _
                                      ConnectionTimeOut_inherited, _
                                      SIDOrganizzazione_inherited, _
                                      SIDTipoProblema1_inherited, _
                                      SIDTipoProblema2_inherited, _
                                      SIDTipoProblema3_inherited, _
                                      SIDFornitore_, _
                                      SIDContratto_)


                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    'Carica gli elementi associati ai tipi di problema livello 1
                    CaricaTipiProblema1FornitoriContrattiTipiCoperturaAutorizzati(NOD)
                ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                    'Carica gli elementi associati ai tipi di problema livello 2
                    CaricaTipiProblema2FornitoriContrattiTipiCoperturaAutorizzati(NOD)
                Else
                    'Carica gli elementi associati ai tipi di problema livello 3
                    CaricaTipiProblema3FornitoriContrattiTipiCoperturaAutorizzati(NOD)
                End If

            ' Single priority, single coverage and internal-catalogue nodes add nothing here, and
            ' MouseDown never enables Aggiungi for any of them.
            Case TipoNodoAlberoStruttura.ContrattoTipoCopertura
            Case TipoNodoAlberoStruttura.ContrattoTipoPriorità
            Case TipoNodoAlberoStruttura.CatalogoInterno

        End Select

    End Sub

    ''' <summary>
    ''' Removes the authorisation behind the selected node. Each active branch reads the identifiers
    ''' it needs from the tag, asks for confirmation, and calls the removal procedure for the level
    ''' picked by the GUID_NULLO test. The tree is updated only when LogiXSP_inherited reports no
    ''' error. A No answer exits before any call; a procedure error shows DescrizioneErrore and
    ''' leaves the node in place.
    ''' </summary>
    Private Sub ContextMenuStripFornitoriContrattiRimuovi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStripFornitoriContrattiRimuovi.Click

        ' NOD is replaced by SelectedNode, so a missing selection makes the Tag access throw, as
        ' in the add handler.
        Dim NOD As New TreeNode
        Dim TPN As TipoNodoAlberoStruttura = Nothing
        Dim SIDFornitore_ As Guid = GUID_NULLO
        Dim SIDContratto_ As Guid = GUID_NULLO
        Dim SIDTipoCopertura_ As Guid = GUID_NULLO
        ' All identifiers start as GUID_NULLO, and each branch fills only the ones its procedure
        ' needs. SIDTipoCopertura_ is filled only for coverage nodes and SIDPriorità_ only for
        ' priority nodes.
        Dim SIDPriorità_ As Guid = GUID_NULLO

        'Recupera il nodo
        NOD = TreeViewFornitoriContrattiAutorizzati.SelectedNode

        'Recupera varibili necessarie al nodo
        TPN = CType(NOD.Tag.TipoNodo, TipoNodoAlberoStruttura)

        'Verifica il nodo selezionato
        Select Case TPN
            ' Server nodes and every node type with an empty case remove nothing.
            Case TipoNodoAlberoStruttura.ServerDB

            ' Supplier-level nodes pass both SIDFornitore and SIDContratto from the tag to the
            ' same contract-removal procedures used for contract nodes, so their tag object must
            ' also expose a SIDContratto member.
            Case TipoNodoAlberoStruttura.Fornitore, TipoNodoAlberoStruttura.ElencoTipiProblema2Fornitori, TipoNodoAlberoStruttura.Struttura, TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoAutorizzato
                SIDFornitore_ = CType(NOD.Tag.SIDFornitore, Guid)
                SIDContratto_ = CType(NOD.Tag.SIDContratto, Guid)

                'Controlla di volerlo davvero eliminare
                If MsgBox(Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione) <> MsgBoxResult.Yes Then Exit Sub

                'Evento rimozione fornitore contratto
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    'Rimuove
                    LogiXSP_inherited.SPTipoProblema1RimuoviFornitoreContrattoAutorizzato(NomeServer_inherited, _
                                                                                          NomeDatabase_inherited, _
                                                                                          False, _
                                                                                          SIDOrganizzazione_inherited, _
                                                                                          SIDTipoProblema1_inherited, _
                                                                                          SIDFornitore_, _
                                                                                          SIDContratto_)
                Else
                    ' Level 3 adds SIDTipoProblema3 before the supplier. Every removal call in
                    ' this handler passes False as its third argument.
                    If SIDTipoProblema3_inherited = GUID_NULLO Then
                        'Rimuove
                        LogiXSP_inherited.SPTipoProblema2RimuoviFornitoreContrattoAutorizzato(NomeServer_inherited, _
                                                                                              NomeDatabase_inherited, _
                                                                                              False, _
                                                                                              SIDOrganizzazione_inherited, _
                                                                                              SIDTipoProblema1_inherited, _
                                                                                              SIDTipoProblema2_inherited, _
                                                                                              SIDFornitore_, _
                                                                                              SIDContratto_)
                    Else
                        'Rimuove
                        LogiXSP_inherited.SPTipoProblema3RimuoviFornitoreContrattoAutorizzato(NomeServer_inherited, _
                                                                                              NomeDatabase_inherited, _
                                                                                              False, _
                                                                                              SIDOrganizzazione_inherited, _
                                                                                              SIDTipoProblema1_inherited, _
                                                                                              SIDTipoProblema2_inherited, _
                                                                                              SIDTipoProblema3_inherited, _
                                                                                              SIDFornitore_, _
                                                                                              SIDContratto_)
                    End If
                End If

                'Controlla se ci sono stati errori
                If LogiXSP_inherited.ErroreProcedura = True Then
                    ' On failure the error text is shown as critical, and the handler returns
                    ' before the success message and before the tree is touched.
                    MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, Attenzione)
                    Exit Sub
                End If

                'Notifica l'utente
                MsgBox(Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, Attenzione)

                'Rimuove dal TV il nodo selezionato
                NOD.Remove()

            Case TipoNodoAlberoStruttura.DefinizioneDominio

            Case TipoNodoAlberoStruttura.DefinizioneArea

            Case TipoNodoAlberoStruttura.DefinizioneSede

            Case TipoNodoAlberoStruttura.DefinizioneUfficio

            Case TipoNodoAlberoStruttura.DefinizioneUnitaOrganizzativa

            Case TipoNodoAlberoStruttura.Gruppo

            Case TipoNodoAlberoStruttura.Utenza

            Case TipoNodoAlberoStruttura.TelefonoInterno

            Case TipoNodoAlberoStruttura.Computer

            Case TipoNodoAlberoStruttura.Stampante

            Case TipoNodoAlberoStruttura.Periferica

            Case TipoNodoAlberoStruttura.TipoDocumento

            Case TipoNodoAlberoStruttura.TipoRelazione

            Case TipoNodoAlberoStruttura.TipoRegola

            ' Problem-type nodes enable Aggiungi and Aggiorna in MouseDown but never Rimuovi, so
            ' these empty cases are not reached through the menu.
            Case TipoNodoAlberoStruttura.TipoProblema

            Case TipoNodoAlberoStruttura.TipoProblema2

            Case TipoNodoAlberoStruttura.TipoProblema3

            ' Contract nodes use the same confirmation, level choice, procedures and error
            ' handling as the supplier-level branch; only the tree update afterwards differs.
            Case TipoNodoAlberoStruttura.Contratto, TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContratti, TipoNodoAlberoStruttura.SupportoEsterno_Contratto350Predefinito, TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoProblema
                SIDFornitore_ = CType(NOD.Tag.SIDFornitore, Guid)
                SIDContratto_ = CType(NOD.Tag.SIDContratto, Guid)

                'Controlla di volerlo davvero eliminare
                If MsgBox(Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione) <> MsgBoxResult.Yes Then Exit Sub

                'Evento rimozione fornitore contratto
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    'Rimuove
                    LogiXSP_inherited.SPTipoProblema1RimuoviFornitoreContrattoAutorizzato(NomeServer_inherited, _
                                                                                          NomeDatabase_inherited, _
                                                                                          False, _
                                                                                          SIDOrganizzazione_inherited, _
                                                                                          SIDTipoProblema1_inherited, _
                                                                                          SIDFornitore_, _
                                                                                          SIDContratto_)
                Else
                    If SIDTipoProblema3_inherited = GUID_NULLO Then
                        'Rimuove
                        LogiXSP_inherited.SPTipoProblema2RimuoviFornitoreContrattoAutorizzato(NomeServer_inherited, _
                                                                                              NomeDatabase_inherited, _
                                                                                              False, _
                                                                                              SIDOrganizzazione_inherited, _
                                                                                              SIDTipoProblema1_inherited, _
                                                                                              SIDTipoProblema2_inherited, _
                                                                                              SIDFornitore_, _
                                                                                              SIDContratto_)
                    Else
                        'Rimuove
                        LogiXSP_inherited.SPTipoProblema3RimuoviFornitoreContrattoAutorizzato(NomeServer_inherited, _
                                                                                              NomeDatabase_inherited, _
                                                                                              False, _
                                                                                              SIDOrganizzazione_inherited, _
                                                                                              SIDTipoProblema1_inherited, _
                                                                                              SIDTipoProblema2_inherited, _
                                                                                              SIDTipoProblema3_inherited, _
                                                                                              SIDFornitore_, _
                                                                                              SIDContratto_)
                    End If
                End If

                'Controlla se ci sono stati errori
                If LogiXSP_inherited.ErroreProcedura = True Then
                    MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, Attenzione)
                    Exit Sub
                End If

                'Notifica l'utente
                MsgBox(Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, Attenzione)

                'Rimuove dal TV il nodo selezionato
                If NOD.Parent.Nodes.Count = 1 Then
                    ' When the removed contract was its parent's only child, the parent is removed
                    ' instead, which takes this node with it. With one child the parent goes; with
                    ' three children only the selected node goes and two remain. NOD must have a
                    ' parent here, because Parent is Nothing for a root node and the count check
                    ' would throw.
                    NOD.Parent.Remove()
                Else
                    NOD.Remove()
                End If

            ' Single coverage nodes also read SIDCopertura and call the coverage-removal procedure
            ' of the matching level with supplier, contract and coverage. Unlike the supplier and
            ' contract branches, success shows no message, and only the node itself is removed,
            ' even when it was the last child.
            Case TipoNodoAlberoStruttura.ContrattoTipoCopertura, TipoNodoAlberoStruttura.NodoContrattoTipoCopertura, TipoNodoAlberoStruttura.TipoNodo_TipiCopertura, TipoNodoAlberoStruttura.TipoProblema3FornitoreContrattoTipoCopertura
                SIDFornitore_ = CType(NOD.Tag.SIDFornitore, Guid)
                SIDContratto_ = CType(NOD.Tag.SIDContratto, Guid)
                SIDTipoCopertura_ = CType(NOD.Tag.SIDCopertura, Guid)

                'Controlla di volerlo davvero eliminare
                If MsgBox(Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione) <> MsgBoxResult.Yes Then Exit Sub

                'Evento rimozione fornitore contratto
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    'Rimuove
                    LogiXSP_inherited.SPTipoProblema1RimuoviFornitoreContrattoTipoCoperturaAutorizzato(NomeServer_inherited, _
                                                                                                       NomeDatabase_inherited, _
                                                                                                       False, _
                                                                                                       SIDOrganizzazione_inherited, _
                                                                                                       SIDTipoProblema1_inherited, _
                                                                                                       SIDFornitore_, _
                                                                                                       SIDContratto_, _
                                                                                                       SIDTipoCopertura_)
                Else
                    If SIDTipoProblema3_inherited = GUID_NULLO Then
                        'Rimuove
                        LogiXSP_inherited.SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato(NomeServer_inherited, _
                                                                                                           NomeDatabase_inherited, _
                                                                                                           False, _
                                                                                                           SIDOrganizzazione_inherited, _
                                                                                                           SIDTipoProblema1_inherited, _
                                                                                                           SIDTipoProblema2_inherited, _
                                                                                                           SIDFornitore_, _
                                                                                                           SIDContratto_, _
                                                                                                           SIDTipoCopertura_)
                    Else
                        'Rimuove
                        LogiXSP_inherited.SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato(NomeServer_inherited, _
                                                                                                           NomeDatabase_inherited, _
                                                                                                           False, _
                                                                                                           SIDOrganizzazione_inherited, _
                                                                                                           SIDTipoProblema1_inherited, _
                                                                                                           SIDTipoProblema2_inherited, _
                                                                                                           SIDTipoProblema3_inherited, _
                                                                                                           SIDFornitore_, _
                                                                                                           SIDContratto_, _
                                                                                                           SIDTipoCopertura_)
                    End If
                End If

                'Controlla se ci sono stati errori
                If LogiXSP_inherited.ErroreProcedura = True Then
                    ' Same error exit as the other branches: the node stays in the tree.
                    MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, Attenzione)
                    Exit Sub
                End If

                'Rimuove dal TV il nodo selezionato
                NOD.Remove()

            ' Priority nodes mirror the coverage branch, using SIDPriorità and the
            ' priority-removal procedures, again with no success message.
            Case TipoNodoAlberoStruttura.ContrattoTipoPriorità, TipoNodoAlberoStruttura.NodoContrattoTipoPrioritàAutorizzata, TipoNodoAlberoStruttura.contrattoTipiprioritàAutorizzati
                SIDFornitore_ = CType(NOD.Tag.SIDFornitore, Guid)
                SIDContratto_ = CType(NOD.Tag.SIDContratto, Guid)
                SIDPriorità_ = CType(NOD.Tag.SIDPriorità, Guid)

                'Controlla di volerlo davvero eliminare
                If MsgBox(Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione) <> MsgBoxResult.Yes Then Exit Sub

                'Evento rimozione fornitore contratto
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    'Rimuove
                    LogiXSP_inherited.SPTipoProblema1RimuoviFornitoreContrattoTipoPrioritàAutorizzato(NomeServer_inherited, _
                                                                                                      NomeDatabase_inherited, _
                                                                                                      False, _
                                                                                                      SIDOrganizzazione_inherited, _
                                                                                                      SIDTipoProblema1_inherited, _
                                                                                                      SIDFornitore_, _
                                                                                                      SIDContratto_, _
                                                                                                      SIDPriorità_)
                Else
                    ' Every removal call takes its arguments in the same order: server, database,
                    ' False, organisation, the problem-type identifiers up to the current level,
                    ' then supplier, contract and the item identifier.
                    If SIDTipoProblema3_inherited = GUID_NULLO Then
                        'Rimuove
                        LogiXSP_inherited.SPTipoProblema2RimuoviFornitoreContrattoTipoPrioritàAutorizzato(NomeServer_inherited, _
                                                                                                          NomeDatabase_inherited, _
                                                                                                          False, _
                                                                                                          SIDOrganizzazione_inherited, _
                                                                                                          SIDTipoProblema1_inherited, _
                                                                                                          SIDTipoProblema2_inherited, _
                                                                                                          SIDFornitore_, _
                                                                                                          SIDContratto_, _
                                                                                                          SIDPriorità_)
                    Else
                        'Rimuove
                        LogiXSP_inherited.SPTipoProblema3RimuoviFornitoreContrattoTipoPrioritàAutorizzato(NomeServer_inherited, _
                                                                                                          NomeDatabase_inherited, _
                                                                                                          False, _
                                                                                                          SIDOrganizzazione_inherited, _
                                                                                                          SIDTipoProblema1_inherited, _
                                                                                                          SIDTipoProblema2_inherited, _
                                                                                                          SIDTipoProblema3_inherited, _
                                                                                                          SIDFornitore_, _
                                                                                                          SIDContratto_, _
                                                                                                          SIDPriorità_)
                    End If
                End If

                'Controlla se ci sono stati errori
                If LogiXSP_inherited.ErroreProcedura = True Then
                    MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, Attenzione)
                    Exit Sub
                End If

                'Rimuove dal TV il nodo selezionato
                NOD.Remove()

            ' Priority lists, coverage lists and the internal catalogue remove nothing. MouseDown
            ' enables only Aggiungi on the two kinds of list.
            Case TipoNodoAlberoStruttura.TipoPriorità

            Case TipoNodoAlberoStruttura.TipoCopertura

            Case TipoNodoAlberoStruttura.CatalogoInterno

        End Select

    End Sub

    ''' <summary>
    ''' Reloads the supplier list under a problem-type node without changing any data. Only the
    ''' three problem-type case groups act, and they match the node types for which MouseDown
    ''' enables Aggiorna.
    ''' </summary>
    Private Sub ContextMenuStripFornitoriContrattiAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStripFornitoriContrattiAggiorna.Click

        Dim NOD As New TreeNode
        Dim TPN As TipoNodoAlberoStruttura = Nothing

        'Recupera il nodo selezionato
        NOD = TreeViewFornitoriContrattiAutorizzati.SelectedNode

        'Recupera le informazioni relative al nodo
        TPN = CType(NOD.Tag.TipoNodo, TipoNodoAlberoStruttura)

        'Verifica il nodo selezionato
        Select Case TPN
            Case TipoNodoAlberoStruttura.ServerDB

            ' Supplier nodes and the other empty cases do nothing here, and MouseDown never
            ' enables Aggiorna for them.
            Case TipoNodoAlberoStruttura.Fornitore

            Case TipoNodoAlberoStruttura.DefinizioneDominio

            Case TipoNodoAlberoStruttura.DefinizioneArea

            Case TipoNodoAlberoStruttura.DefinizioneSede

            Case TipoNodoAlberoStruttura.DefinizioneUfficio

            Case TipoNodoAlberoStruttura.DefinizioneUnitaOrganizzativa

            Case TipoNodoAlberoStruttura.Gruppo

            ' Each level calls the same loader the add handler uses after adding at that level, so
            ' a refresh and a post-add reload fill NOD the same way.
            Case TipoNodoAlberoStruttura.TipoProblema, TipoNodoAlberoStruttura.RadiceTipiProblema1Fornitori
                'Carica gli elementi associati ai tipi di problema livello 1
                CaricaTipiProblema1FornitoriAutorizzati(NOD)

            Case TipoNodoAlberoStruttura.TipoProblema2, TipoNodoAlberoStruttura.RadiceFornitoriAutorizzatiTipiProblema2
                'Carica gli elementi associati ai tipi di problema livello 2
                CaricaTipiProblema2FornitoriAutorizzati(NOD)

            Case TipoNodoAlberoStruttura.TipoProblema3, TipoNodoAlberoStruttura.TipoNodo_TipiProblema3
                'Carica gli elementi associati ai tipi di problema livello 3
                CaricaTipiProblema3FornitoriAutorizzati(NOD)

            Case TipoNodoAlberoStruttura.TipoPriorità

            Case TipoNodoAlberoStruttura.TipoCopertura

            Case TipoNodoAlberoStruttura.CatalogoInterno

        End Select

    End Sub

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Reports the option only while the check box is enabled. For example, Checked True with
    ''' Enabled False gives False, and Checked True with Enabled True gives True.
    ''' </summary>
    Public ReadOnly Property SwUtilizzabileSenzaFornitoreEContratto() As Boolean
        Get
            Dim OUT As Boolean = False
            If CheckBoxUtilizzabileSenzaFornitoreEContratto.Enabled = True Then
                OUT = CheckBoxUtilizzabileSenzaFornitoreEContratto.Checked
            Else
                OUT = False
            End If
            Return OUT
        End Get
    End Property

    ''' <summary>
    ''' Same Enabled-gated rule as the property above: a disabled box always reads False.
    ''' </summary>
    Public ReadOnly Property SwUtilizzabileConFornitoreEContratto() As Boolean
        Get
            Dim OUT As Boolean = False
            If CheckBoxUtilizzabileConFornitoreEContratto.Enabled = True Then
                OUT = CheckBoxUtilizzabileConFornitoreEContratto.Checked
            Else
                OUT = False
            End If
            Return OUT
        End Get
    End Property

    ''' <summary>
    ''' Same Enabled-gated rule: the value is the box's Checked state only while it is enabled.
    ''' </summary>
    Public ReadOnly Property SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto() As Boolean
        Get
            Dim OUT As Boolean = False
            If CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Enabled = True Then
                OUT = CheckBoxAutorizzaFornitoreEContrattoPredefinitiSuOggetto.Checked
            Else
                OUT = False
            End If
            Return OUT
        End Get
    End Property

    ''' <summary>
    ''' True only when the radio button is both enabled and checked. And evaluates both operands,
    ''' which here are two plain property reads. There is no property for the other button, so False
    ''' covers both the other choice and a disabled button.
    ''' </summary>
    Public ReadOnly Property SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata() As Boolean
        Get
            Dim OUT As Boolean = False
            If RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Enabled = True And _
               RadioButtonUsaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata.Checked = True Then OUT = True
            Return OUT
        End Get
    End Property

    ''' <summary>
    ''' This property and the contract, priority and coverage properties below pass straight through
    ''' to the embedded selector control. They skip the Enabled check the option properties apply,
    ''' so they return the selector's choice whatever state the options are in.
    ''' </summary>
    Public ReadOnly Property SIDFornitoreSupportoPredefinitoAperturaChiamata() As Guid
        Get
            Return ControlloSelezioneFornitoreEContrattoPredefiniti.SIDFornitoreSupportoSelezionato
        End Get
    End Property

    Public ReadOnly Property SIDContrattoPredefinitoAperturaChiamata() As Guid
        Get
            Return ControlloSelezioneFornitoreEContrattoPredefiniti.SIDContrattoSelezionato
        End Get
    End Property

    Public ReadOnly Property SIDPrioritàPredefinitoAperturaChiamata() As Guid
        Get
            Return ControlloSelezioneFornitoreEContrattoPredefiniti.SIDPrioritàSelezionato
        End Get
    End Property

    Public ReadOnly Property SIDCoperturaPredefinitoAperturaChiamata() As Guid
        Get
            Return ControlloSelezioneFornitoreEContrattoPredefiniti.SIDCoperturaSelezionato
        End Get
    End Property

#End Region

End Class

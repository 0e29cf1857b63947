' Shows and edits, as a tree up to three levels deep, which problem types are authorized for one
' call type of one organization. The data comes from the TipiChiamataTipiProblemaAutorizzati
' table, with descriptions from its TipiProblema1, TipiProblema2 and TipiProblema3 lookups.
' CaricaDati hands the connection and key values to InizializzaControllo, and RenderizzaControllo
' then builds the root. Three loaders fill the tree, and each one calls the next level's loader
' for every named node it adds. A right click selects a node and enables menu entries by the
' node's level, and the Add, Remove and Refresh handlers then work on that selected node through
' the TipoNodo stored in its Tag.
Imports LanleRix.StoredProcedures

''' <summary>
''' Every query and stored procedure call below reads NomeServer, NomeDatabase, SIDOrganizzazione
''' and SIDTipoChiamata. These are the same names CaricaDati hands to InizializzaControllo, so
''' CaricaDati has to run before any loader or menu handler is used.
''' </summary>
Public Class ControlloTipoChiamataTipiProblema350
    Inherits _ControlloTipoChiamataGenerico350


#Region " *** Dichiarazione variabili *** "

    '*** codice spostato nella classe genitrice della hierarchy
    Private SwControlloInCaricamento As Boolean = False
#End Region


#Region " *** Routine pubbliche *** "
    ''' <summary>
    ''' Entry point for the host. It records the context, marks the data as loaded and then shapes
    ''' the tree according to the action. For CREA_LIVELLO_1 it draws a fixed two-node tree without
    ''' touching the database. For MODIFICA_LIVELLO_1 it asks for a render, and the render loads the
    ''' authorized problem types from the database.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoAzione As TipoAzioneControllo, _
                          ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Int16, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDTipoChiamata As Guid)
        ' Runs first so that the server, database and key values read by the loaders and menu
        ' handlers are set before anything is drawn.
        InizializzaControllo(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata)


        '************************************************************************************************************************
        'qui scrivere eventuali proprietà esclusivamente utilizzate dal controllo attuale e NON dichiarate nella classe genitrice
        'vengono caricate da 1 a n proprietà
        '************************************************************************************************************************

        SwDatiCaricati = True

        ' Only the two actions below are handled. Any other action leaves the tree untouched, and
        ' the render decision at the end then depends only on what SwControlloDaRenderizzare
        ' already holds.
        Select Case TipoAzioneControllo
            ' Builds the same shape the loaders produce when the only authorization row for the
            ' call type has SIDTipoProblema1 equal to GUID_NULLO: a root plus one "all problem
            ' types" child. No query is run here.
            Case TipoAzioneControllo.CREA_LIVELLO_1
                Dim NodoRadice As TreeNode
                Dim NodoFiglio As TreeNode

                ' The root is tagged TIPO_LIVELLO_2, which is the level that MouseDown and the
                ' menu handlers treat as the root. It uses the static call-type image because,
                ' unlike the database-built root, no call type icon is looked up here.
                NodoRadice = TreeViewTipiProblemaAutorizzati.Nodes.Add(My.Resources.Radice)
                NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_LIVELLO_2)
                NodoRadice.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_CHIAMATA)
                NodoRadice.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_CHIAMATA)

                NodoFiglio = NodoRadice.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_PROBLEMA)
                ' TIPO_GRUPPO_03 marks a first-level problem node. No SIDTipoProblema1 is assigned
                ' here, so whether MouseDown offers Add on this node depends on the key TipoNodo
                ' holds by default.
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_GRUPPO_03)
                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA1)
                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA1)
                ' Expanded so that the single child is visible at once.
                NodoRadice.Expand()

                ' A disabled TreeView receives no mouse events, so the MouseDown handler never
                ' runs and none of the Add, Remove or Refresh entries can be reached in creation
                ' mode.
                TreeViewTipiProblemaAutorizzati.Enabled = False

            Case TipoAzioneControllo.MODIFICA_LIVELLO_1
                ' Re-enables the tree in case an earlier CREA_LIVELLO_1 call on this same instance
                ' disabled it.
                TreeViewTipiProblemaAutorizzati.Enabled = True
                ' Forces the render below. Because the action is MODIFICA_LIVELLO_1,
                ' RenderizzaControllo then loads the tree from the database.
                SwControlloDaRenderizzare = True

        End Select

        ' The render happens only when the flag is set, either by the edit branch above or by
        ' whatever already set it before this call.
        If SwControlloDaRenderizzare Then RenderizzaControllo()

    End Sub

    ''' <summary>
    ''' Replaces the label text and the three context menu captions with texts from the resources,
    ''' so the wording follows the resource set in use. It is called once, from the Load handler.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        LabelTipiProblemaAutorizzati.Text = My.Resources.Elenco_dei_tipi_di_problema_autorizzati
        ContextMenuStripTipiProblemaAggiungi.Text = My.Resources.Aggiungi
        ContextMenuStripTipiProblemaRimuovi.Text = My.Resources.Rimuovi
        ContextMenuStripTipiProblemaAggiorna.Text = My.Resources.Aggiorna

    End Sub
    ''' <summary>
    ''' Guarded twice. Without loaded data it only shows the "not initialized" label. Once
    ''' SwControlloRenderizzato is True, later calls skip the load, so the database load for
    ''' MODIFICA_LIVELLO_1 runs at most once while that flag stays True.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        ' The base render runs before this class's own checks.
        MyBase.RenderizzaControllo()

        SwControlloInCaricamento = True

        '******************************************************************************
        'evitiamo di renderizzare il controllo se non e' coerente
        '
        '2 in particolare sono i check
        '   - se non sono stati caricati i dati
        '   - se e' gia' stato renderizzato
        '******************************************************************************
        If Not SwDatiCaricati Then
            ' Shown when CaricaDati has not been called yet, because the tree would have no
            ' context to load from.
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False

            '......................Azioni da fare solo se non renderizzato
            If Not SwControlloRenderizzato Then
                ' Set before the load starts, so a call made during the load finds the control
                ' already rendered and does nothing.
                SwControlloRenderizzato = True

                ' When SwDebug is on, a message box names the control each time a real render
                ' happens.
                If SwDebug Then
                    MsgBox("Render! " & Me.Name)
                End If

                '******************************************************************************
                'questa variabile permette di personalizzare la renderizzazione del controllo
                '******************************************************************************
                Select Case TipoAzioneControllo

                    Case TipoAzioneControllo.MODIFICA_LIVELLO_1
                        ' Only the edit action loads from the database. In creation mode the
                        ' two-node tree built in CaricaDati is kept as it is.
                        CaricaTipiChiamataTipiProblemaAutorizzati_NodoRadice()

                End Select

            End If  'If Not SwControlloRenderizzato Then

        End If  'If Not SwDatiCaricati Then

        SwControlloInCaricamento = False

    End Sub

    ''' <summary>
    ''' Runs when the control loads: it sets the texts, the tab order and the tree's image list. It
    ''' does not load any data; that is left to CaricaDati.
    ''' </summary>
    Private Sub ControlloTipoChiamataTipiProblema350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim NumeroColonna As Integer

        GlobalizzaControlli()
        LabelTipiProblemaAutorizzati.BackColor = Color.Transparent

        ' NumeroColonna starts at 0, so the tree gets TabIndex 1.
        NumeroColonna += 1
        TreeViewTipiProblemaAutorizzati.TabIndex = NumeroColonna

        ' Every node stores ImageIndex values looked up in Icone.ImageListDinamica, so those
        ' images appear only once this same list is attached. The check skips the assignment when
        ' Icone is not set.
        If Not Icone Is Nothing Then TreeViewTipiProblemaAutorizzati.ImageList = Icone.ImageListDinamica

    End Sub

    ''' <summary>
    ''' Selecting a node does nothing by itself. Which menu entries are enabled is decided in
    ''' MouseDown.
    ''' </summary>
    Private Sub TreeViewTipiProblemaAutorizzati_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewTipiProblemaAutorizzati.AfterSelect

    End Sub

    ''' <summary>
    ''' Each mouse press first disables all three menu entries, so a left click, or a right click on
    ''' empty space, leaves them all disabled. Only a right click on a node turns entries back on,
    ''' according to the node's level. For example, a right click on a named first-level node that
    ''' has two children enables Add but not Remove.
    ''' </summary>
    Private Sub TreeViewTipiProblemaAutorizzati_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewTipiProblemaAutorizzati.MouseDown
        Dim MousePosizione As System.Drawing.Point
        Dim NodoAlberoStruttura As TreeNode
        Dim ValoreSelezionato As Guid

        MousePosizione = New Point()
        NodoAlberoStruttura = New TreeNode
        ContextMenuStripTipiProblemaAggiungi.Enabled = False
        ContextMenuStripTipiProblemaRimuovi.Enabled = False
        ContextMenuStripTipiProblemaAggiorna.Enabled = False

        '******************************************************************************
        'se premuto il destro del mouse dobbiamo:
        ' - selezionare il nodo
        ' - visualizzare sempre l'opzione per rimuovere
        ' - visualizzare l'opzione per aggiungere solo se si e' in fondo all'albero
        '******************************************************************************
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            MousePosizione.X = e.X
            MousePosizione.Y = e.Y
            ' GetNodeAt returns Nothing when the pointer is not over a node, which the check below
            ' relies on.
            NodoAlberoStruttura = TreeViewTipiProblemaAutorizzati.GetNodeAt(MousePosizione)

            If Not NodoAlberoStruttura Is Nothing Then
                TreeViewTipiProblemaAutorizzati.Focus()
                ' Selecting the node under the pointer is what ties the menu to it, because every
                ' menu handler reads SelectedNode rather than the click position.
                TreeViewTipiProblemaAutorizzati.SelectedNode = NodoAlberoStruttura

                ' Tag is typed as Object, so TipoNodo and the SIDTipoProblema members are resolved
                ' at run time. Every node must therefore carry a TipoNodo for these reads to work.
                Select Case CType(NodoAlberoStruttura.Tag.TipoNodo, TipoNodoAlberoStruttura)
                    ' The root can be added to and refreshed but never removed, so Rimuovi stays
                    ' disabled here.
                    Case TipoNodoAlberoStruttura.TIPO_LIVELLO_2
                        ContextMenuStripTipiProblemaAggiungi.Enabled = True
                        ContextMenuStripTipiProblemaAggiorna.Enabled = True
                        Exit Sub

                    Case TipoNodoAlberoStruttura.TIPO_GRUPPO_03
                        '******************************************************************************
                        'e' possibile aggiungere solo se il tag e' impostato
                        'e' possibile rimuovere solo l'ultimo nodo
                        '******************************************************************************
                        ValoreSelezionato = NodoAlberoStruttura.Tag.SIDTipoProblema1
                        ' Add is offered only when the node's SIDTipoProblema1 differs from
                        ' GUID_NULLO. This means second-level types can be added only under a
                        ' named first-level type.
                        If ValoreSelezionato <> GUID_NULLO Then ContextMenuStripTipiProblemaAggiungi.Enabled = True
                        ' Remove is offered only on a leaf. A first-level node that still has
                        ' second-level children cannot be removed until they are gone, so the
                        ' Remove handler never deletes a whole branch of authorizations in one go.
                        If NodoAlberoStruttura.Nodes.Count = 0 Then ContextMenuStripTipiProblemaRimuovi.Enabled = True

                    Case TipoNodoAlberoStruttura.TIPO_GRUPPO_04
                        '******************************************************************************
                        'e' possibile aggiungere solo se il tag e' impostato
                        'e' possibile rimuovere solo l'ultimo nodo
                        '******************************************************************************
                        ValoreSelezionato = NodoAlberoStruttura.Tag.SIDTipoProblema2
                        ' Add is enabled only under a named second-level type, that is, when its
                        ' SIDTipoProblema2 differs from GUID_NULLO. The "all objects below" node
                        ' built by the second-level loader stores GUID_NULLO in that key, so it
                        ' never offers Add.
                        If ValoreSelezionato <> GUID_NULLO Then ContextMenuStripTipiProblemaAggiungi.Enabled = True
                        If NodoAlberoStruttura.Nodes.Count = 0 Then ContextMenuStripTipiProblemaRimuovi.Enabled = True

                    Case TipoNodoAlberoStruttura.TIPO_GRUPPO_05
                        ' Third-level nodes are the deepest level, so they offer Remove only and
                        ' never Add, whether named or catch-all.
                        ContextMenuStripTipiProblemaRimuovi.Enabled = True

                End Select

            End If  'If Not NodoAlberoStruttura Is Nothing Then

        End If  'If e.Button = System.Windows.Forms.MouseButtons.Right Then

    End Sub

    ''' <summary>
    ''' Works on the SelectedNode that MouseDown set. It opens the add dialog with the keys of the
    ''' node's path, then reloads that node's children from the database and expands it. The reload
    ''' runs after the dialog closes whether or not anything was added, so that part of the tree is
    ''' rebuilt from the table.
    ''' </summary>
    Private Sub ContextMenuStripTipiProblemaAggiungi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiProblemaAggiungi.Click
        Dim NodoAlberoStruttura As TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura
        Dim FormAggiungiTipoProblemaAutorizzatoATipoChiamata As FormAggiungiTipoProblemaAutorizzatoATipoChiamata
        Dim SIDTipoProblema1 As Guid
        Dim SIDTipoProblema2 As Guid
        Dim SIDTipoProblema3 As Guid

        NodoAlberoStruttura = New TreeNode
        TipoNodo = New TipoNodoAlberoStruttura
        FormAggiungiTipoProblemaAutorizzatoATipoChiamata = New FormAggiungiTipoProblemaAutorizzatoATipoChiamata
        SIDTipoProblema1 = GUID_NULLO
        SIDTipoProblema2 = GUID_NULLO
        SIDTipoProblema3 = GUID_NULLO

        NodoAlberoStruttura = TreeViewTipiProblemaAutorizzati.SelectedNode
        ' TipoNodo here is the enum value read from the node's Tag. It chooses how many keys are
        ' fixed in the dialog.
        TipoNodo = NodoAlberoStruttura.Tag.TipoNodo

        Select Case TipoNodo

            ' On the root no level is fixed: both keys are GUID_NULLO and both flags are False.
            ' Reloading with the first-level loader rebuilds every first-level node together with
            ' its subtree.
            Case TipoNodoAlberoStruttura.TIPO_LIVELLO_2
                FormAggiungiTipoProblemaAutorizzatoATipoChiamata.ShowDialogConDati(NomeServer, _
                                                                                   NomeDatabase, _
                                                                                   ConnectionTimeOut, _
                                                                                   SIDOrganizzazione, _
                                                                                   SIDTipoChiamata, _
                                                                                   GUID_NULLO, _
                                                                                   False, _
                                                                                   GUID_NULLO, _
                                                                                   False)
                CaricaTipiChiamataTipiProblemaAutorizzatiTipiProblema1(NodoAlberoStruttura)
                NodoAlberoStruttura.Expand()


            Case TipoNodoAlberoStruttura.TIPO_GRUPPO_03
                '******************************************************************************************
                'in caso di visualizzazione di tutti i SIDTipoSoluzione1
                'bisogna richiamare un'altra form in cui e' possibile scegliere il SIDTipoSoluzione1
                '******************************************************************************************
                SIDTipoProblema1 = NodoAlberoStruttura.Tag.SIDTipoProblema1
                ' The first level is fixed to this node's SIDTipoProblema1 with its flag True, and
                ' the second level is left open. Afterwards only this node's second-level children
                ' are rebuilt.
                FormAggiungiTipoProblemaAutorizzatoATipoChiamata.ShowDialogConDati(NomeServer, _
                                                                                   NomeDatabase, _
                                                                                   ConnectionTimeOut, _
                                                                                   SIDOrganizzazione, _
                                                                                   SIDTipoChiamata, _
                                                                                   SIDTipoProblema1, _
                                                                                   True, _
                                                                                   GUID_NULLO, _
                                                                                   False)
                CaricaTipiChiamataTipiProblemaAutorizzatiTipiProblema2(NodoAlberoStruttura)
                NodoAlberoStruttura.Expand()


            Case TipoNodoAlberoStruttura.TIPO_GRUPPO_04
                '******************************************************************************************
                'in caso di visualizzazione di tutti i SIDTipoSoluzione1
                'bisogna richiamare un'altra form in cui e' possibile scegliere il SIDTipoSoluzione1
                '******************************************************************************************
                SIDTipoProblema1 = NodoAlberoStruttura.Tag.SIDTipoProblema1
                SIDTipoProblema2 = NodoAlberoStruttura.Tag.SIDTipoProblema2
                ' Both the first and the second level are fixed to this node's keys. Afterwards
                ' only this node's third-level children are rebuilt.
                FormAggiungiTipoProblemaAutorizzatoATipoChiamata.ShowDialogConDati(NomeServer, _
                                                                                   NomeDatabase, _
                                                                                   ConnectionTimeOut, _
                                                                                   SIDOrganizzazione, _
                                                                                   SIDTipoChiamata, _
                                                                                   SIDTipoProblema1, _
                                                                                   True, _
                                                                                   SIDTipoProblema2, _
                                                                                   True)
                CaricaTipiChiamataTipiProblemaAutorizzatiTipiProblema3(NodoAlberoStruttura)
                NodoAlberoStruttura.Expand()

        End Select

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then calls SPTipoChiamataRimuoviTipoProblemaAutorizzato. It passes
    ''' the node's keys down to its own level and GUID_NULLO for the deeper levels. The tree changes
    ''' only when ErroreProcedura is False; if the procedure fails, DescrizioneErrore is shown and
    ''' the node stays.
    ''' </summary>
    Private Sub ContextMenuStripTipiProblemaRimuovi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiProblemaRimuovi.Click
        Dim NodoAlberoStruttura As TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura
        Dim SIDTipoProblema1 As Guid
        Dim SIDTipoProblema2 As Guid
        Dim SIDTipoProblema3 As Guid

        NodoAlberoStruttura = New TreeNode
        TipoNodo = New TipoNodoAlberoStruttura
        SIDTipoProblema1 = GUID_NULLO
        SIDTipoProblema2 = GUID_NULLO
        SIDTipoProblema3 = GUID_NULLO

        NodoAlberoStruttura = TreeViewTipiProblemaAutorizzati.SelectedNode
        TipoNodo = NodoAlberoStruttura.Tag.TipoNodo

        Select Case TipoNodo

            ' MouseDown never enables Remove on the root, so this branch only guards the case and
            ' does nothing.
            Case TipoNodoAlberoStruttura.TIPO_LIVELLO_2
                '******************************************************************************************
                'non faccio nulla xche' e' il nodo radice
                '******************************************************************************************

            Case TipoNodoAlberoStruttura.TIPO_GRUPPO_03
                SIDTipoProblema1 = NodoAlberoStruttura.Tag.SIDTipoProblema1
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ' Only SIDTipoProblema1 is passed, and levels 2 and 3 go as GUID_NULLO.
                    ' MouseDown allows this only on a leaf, so the node alone is removed from the
                    ' tree afterwards.
                    LogiXSP.SPTipoChiamataRimuoviTipoProblemaAutorizzato(NomeServer, _
                                                                         NomeDatabase, _
                                                                         False, _
                                                                         SIDOrganizzazione, _
                                                                         SIDTipoChiamata, _
                                                                         SIDTipoProblema1, _
                                                                         GUID_NULLO, _
                                                                         GUID_NULLO)
                    If LogiXSP.ErroreProcedura Then
                        MsgBox(LogiXSP.DescrizioneErrore, _
                               MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, _
                               My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, _
                               MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, _
                               My.Resources.Attenzione)

                        NodoAlberoStruttura.Remove()
                    End If

                End If  'If MsgBox(...) = MsgBoxResult.Yes Then

            Case TipoNodoAlberoStruttura.TIPO_GRUPPO_04
                SIDTipoProblema1 = NodoAlberoStruttura.Tag.SIDTipoProblema1
                SIDTipoProblema2 = NodoAlberoStruttura.Tag.SIDTipoProblema2

                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    ' The keys of levels 1 and 2 are passed, and level 3 goes as GUID_NULLO.
                    LogiXSP.SPTipoChiamataRimuoviTipoProblemaAutorizzato(NomeServer, _
                                                                         NomeDatabase, _
                                                                         False, _
                                                                         SIDOrganizzazione, _
                                                                         SIDTipoChiamata, _
                                                                         SIDTipoProblema1, _
                                                                         SIDTipoProblema2, _
                                                                         GUID_NULLO)

                    If LogiXSP.ErroreProcedura Then
                        MsgBox(LogiXSP.DescrizioneErrore, _
                               MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, _
                               My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, _
                               MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, _
                               My.Resources.Attenzione)

                        ' If this is the parent's only child, the first-level parent is removed as
                        ' well, together with this node. For example, a first-level "Rete" with
                        ' the single child "Wi-Fi" disappears when "Wi-Fi" is removed. If "Rete"
                        ' also has the "all objects below" node, only "Wi-Fi" goes.
                        If NodoAlberoStruttura.Parent.Nodes.Count = 1 Then
                            '******************************************************************************************
                            'se il nodo che sto eliminando e' l'unico figlio, devo rimuovere il nodo padre
                            '******************************************************************************************
                            NodoAlberoStruttura.Parent.Remove()
                        Else
                            '******************************************************************************************
                            'se il nodo che sto eliminando NON e' l'unico figlio
                            '******************************************************************************************
                            NodoAlberoStruttura.Remove()
                        End If
                    End If

                End If  'If MsgBox(...) = MsgBoxResult.Yes Then

            Case TipoNodoAlberoStruttura.TIPO_GRUPPO_05
                SIDTipoProblema1 = NodoAlberoStruttura.Tag.SIDTipoProblema1
                SIDTipoProblema2 = NodoAlberoStruttura.Tag.SIDTipoProblema2
                SIDTipoProblema3 = NodoAlberoStruttura.Tag.SIDTipoProblema3

                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    ' All three keys of the node's path are passed to the procedure.
                    LogiXSP.SPTipoChiamataRimuoviTipoProblemaAutorizzato(NomeServer, _
                                                                         NomeDatabase, _
                                                                         False, _
                                                                         SIDOrganizzazione, _
                                                                         SIDTipoChiamata, _
                                                                         SIDTipoProblema1, _
                                                                         SIDTipoProblema2, _
                                                                         SIDTipoProblema3)
                    If LogiXSP.ErroreProcedura Then
                        MsgBox(LogiXSP.DescrizioneErrore, _
                               MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, _
                               My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, _
                               MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, _
                               My.Resources.Attenzione)

                        ' The tree collapses by up to two levels. If the removed third-level node
                        ' was its parent's only child, the parent goes. If that parent was also
                        ' the only child of its first-level node, the first-level node goes
                        ' instead, taking the whole branch. Example: for A, then B, then C only,
                        ' removing C removes A. If A also holds B2, only B is removed.
                        If NodoAlberoStruttura.Parent.Nodes.Count = 1 Then
                            '******************************************************************************************
                            'se il nodo che sto eliminando e' l'unico figlio, devo rimuovere il nodo padre
                            '******************************************************************************************
                            If NodoAlberoStruttura.Parent.Parent.Nodes.Count = 1 Then
                                '******************************************************************************************
                                'idem come sopra: se il nodo padre e' l'unico nodo 1° livello
                                '******************************************************************************************
                                NodoAlberoStruttura.Parent.Parent.Remove()
                            Else
                                '******************************************************************************************
                                'se il nodo che sto eliminando e' l'unico figlio, e non e' l'unico 1° livello
                                '******************************************************************************************
                                NodoAlberoStruttura.Parent.Remove()
                            End If
                        Else
                            '******************************************************************************************
                            'se il nodo che sto eliminando NON e' l'unico figlio
                            '******************************************************************************************
                            NodoAlberoStruttura.Remove()
                        End If
                    End If

                End If  'If MsgBox(...) = MsgBoxResult.Yes Then

        End Select

    End Sub

    ''' <summary>
    ''' Only the root is handled, which matches MouseDown enabling Refresh only there. The root
    ''' loader appends a new root rather than replacing one, so the old root is removed first to
    ''' keep a single top-level node, and then the whole tree is rebuilt from the database.
    ''' </summary>
    Private Sub ContextMenuStripTipiProblemaAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiProblemaAggiorna.Click
        Dim NodoAlberoStruttura As TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura

        NodoAlberoStruttura = New TreeNode
        TipoNodo = New TipoNodoAlberoStruttura

        NodoAlberoStruttura = TreeViewTipiProblemaAutorizzati.SelectedNode
        TipoNodo = NodoAlberoStruttura.Tag.TipoNodo

        Select Case TipoNodo

            Case TipoNodoAlberoStruttura.TIPO_LIVELLO_2
                NodoAlberoStruttura.Remove()
                CaricaTipiChiamataTipiProblemaAutorizzati_NodoRadice()

        End Select

    End Sub

    ''' <summary>
    ''' Appends a new root to the tree without clearing the existing top-level nodes. It takes the
    ''' icon for the current call type, fills the first level and expands the root.
    ''' RenderizzaControllo calls it for the edit action, and the Refresh handler calls it after
    ''' removing the old root.
    ''' </summary>
    Public Sub CaricaTipiChiamataTipiProblemaAutorizzati_NodoRadice()
        Dim NodoRadice As TreeNode

        NodoRadice = TreeViewTipiProblemaAutorizzati.Nodes.Add(My.Resources.Radice)
        NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_LIVELLO_2)
        ' The icon index comes from a lookup keyed by server, database, organization and call
        ' type. The lookup is made twice, once for each image property.
        NodoRadice.ImageIndex = Icone.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata)
        NodoRadice.SelectedImageIndex = Icone.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata)

        CaricaTipiChiamataTipiProblemaAutorizzatiTipiProblema1(NodoRadice)
        NodoRadice.Expand()

    End Sub

    ''' <summary>
    ''' Clears and rebuilds the first-level children of NodoPadre. If the table holds a row for this
    ''' call type whose SIDTipoProblema1 is GUID_NULLO, an "all problem types" node goes on top.
    ''' Then one node is added per distinct named key, sorted by description. Example: rows with
    ''' GUID_NULLO, A, A and B, where A is "Rete" and B is "Hardware", give "all", "Hardware",
    ''' "Rete".
    ''' </summary>
    Public Sub CaricaTipiChiamataTipiProblemaAutorizzatiTipiProblema1(ByRef NodoPadre As TreeNode)
        Dim SqlConnection As System.Data.SqlClient.SqlConnection
        Dim SqlCommand As System.Data.SqlClient.SqlCommand
        Dim SqlDataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim NumeroColonna As Int32 = Nothing
        Dim SwErroreSulTest As Boolean
        Dim NomeCampo As String = ""
        Dim SIDTipoProblema1 As Guid = GUID_NULLO
        Dim DescrizioneTipoProblema1 As String
        Dim NodoFiglio As TreeNode

        ' Each loader opens its own connection. The second-level loader runs while this method's
        ' reader is still open, so the nested loads use separate connections instead of sharing
        ' this one.
        SqlConnection = New System.Data.SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        '******************************************************************************************
        'carico i valori dal database
        '******************************************************************************************
        Try
            ' If the open fails, the message is shown and nothing else runs. NodoPadre keeps its
            ' current children because the Clear below is skipped.
            SqlConnection.Open()
        Catch Eccezione As Exception
            SwErroreSulTest = True
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try

        If Not SwErroreSulTest Then
            ' The clear happens only after the connection opened, so a failed connection never
            ' empties a node that was already loaded.
            NodoPadre.Nodes.Clear()

            '......Query
            NomeCampo = "select SIDTipoProblema1"
            NomeCampo = NomeCampo + " from TipiChiamataTipiProblemaAutorizzati"
            NomeCampo = NomeCampo & " where SIDOrganizzazione = @SIDOrganizzazione"
            NomeCampo = NomeCampo & "   and SIDTipoChiamata = @SIDTipoChiamata"
            NomeCampo = NomeCampo & "   and SIDTipoProblema1 = @GuidNullo"

            ' Only the existence of a matching row matters here: the selected column is never
            ' read, and HasRows alone decides whether the catch-all node is added.
            SqlCommand = New System.Data.SqlClient.SqlCommand(NomeCampo, SqlConnection)
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SqlCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
            SqlCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)

            Try
                SqlDataReader = SqlCommand.ExecuteReader
            Catch Eccezione As Exception
                SwErroreSulTest = True
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End Try

            If Not SwErroreSulTest Then
                Dim DbDataReader As System.Data.SqlClient.SqlDataReader = SqlDataReader

                ' The catch-all node is added before the named ones, so it stays above the
                ' alphabetical list.
                If DbDataReader.HasRows Then
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_PROBLEMA)
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_GRUPPO_03)
                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA1)
                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA1)
                    NodoFiglio.Tag.SIDTipoSoluzione1 = GUID_NULLO
                End If
                ' The reader is closed before the next command runs on the same connection,
                ' because a SqlConnection without multiple active result sets allows only one open
                ' reader at a time.
                DbDataReader.Close()
                DbDataReader = Nothing

                '......Query
                NomeCampo = "select distinct TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1, TipiProblema1.DescrizioneTipoProblema1"
                NomeCampo = NomeCampo & " from TipiChiamataTipiProblemaAutorizzati"

                ' The inner join supplies the description and drops any authorized key that has no
                ' TipiProblema1 row for the same organization. Distinct merges rows that differ
                ' only at deeper levels into a single node.
                NomeCampo = NomeCampo & " inner join TipiProblema1"
                NomeCampo = NomeCampo & "   on TipiChiamataTipiProblemaAutorizzati.SIDOrganizzazione = TipiProblema1.SIDOrganizzazione"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1 = TipiProblema1.SIDTipoProblema1"

                NomeCampo = NomeCampo & " where TipiChiamataTipiProblemaAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoChiamata = @SIDTipoChiamata"
                ' GUID_NULLO rows are already covered by the catch-all node, and GUID_SISTEMA rows
                ' are kept out of the tree.
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1 <> @GuidNullo"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1 <> @GuidSistema"

                ' Sorting by description is what sets the order of the named nodes under the
                ' catch-all node.
                NomeCampo = NomeCampo & " order by TipiProblema1.DescrizioneTipoProblema1"

                SqlCommand = New System.Data.SqlClient.SqlCommand(NomeCampo, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                SqlCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                SqlCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                SqlCommand.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)

                Try
                    SqlDataReader = SqlCommand.ExecuteReader
                Catch Eccezione As Exception
                    ' If this second query fails, the catch-all node may already have been added,
                    ' so the first level is left partial. The connection is still closed below.
                    SwErroreSulTest = True
                    MsgBox(Eccezione.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End Try

                If Not SwErroreSulTest Then
                    DbDataReader = SqlDataReader
                    If DbDataReader.HasRows Then
                        While DbDataReader.Read
                            ' The column indexes follow the select list, with 0 for the key and 1
                            ' for the description. NumeroColonna is reset for each row, so
                            ' changing the select list order means changing these reads too.
                            NumeroColonna = 0
                            SIDTipoProblema1 = DbDataReader.GetGuid(NumeroColonna)

                            NumeroColonna += 1
                            ' Trimming removes padding around the stored description before it
                            ' becomes the node text.
                            DescrizioneTipoProblema1 = DbDataReader.GetString(NumeroColonna).Trim

                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoProblema1)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_GRUPPO_03)
                            NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA1)
                            NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA1)

                            ' The key stored in the Tag is what the second-level loader, MouseDown
                            ' and the Add and Remove handlers read back for this node.
                            NodoFiglio.Tag.SIDTipoProblema1 = SIDTipoProblema1

                            ' Each named first-level node is filled at once, and every loader call
                            ' opens a connection. Worked count: 3 named first-level types, each
                            ' with 2 named second-level types, open 1 + 3 + 6 = 10 connections for
                            ' one full load from the root. Catch-all nodes do not recurse.
                            CaricaTipiChiamataTipiProblemaAutorizzatiTipiProblema2(NodoFiglio)
                        End While
                    End If
                    DbDataReader.Close()
                    DbDataReader = Nothing
                End If
            End If

            ' Reached only when the open succeeded, so the close always follows an open.
            SqlConnection.Close()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the first-level loader, limited to the parent's SIDTipoProblema1 read from
    ''' its Tag. The catch-all "all objects below" node is tagged TIPO_GRUPPO_04 with
    ''' SIDTipoProblema2 set to GUID_NULLO. It is called for each named first-level node and after
    ''' Add on a first-level node.
    ''' </summary>
    Public Sub CaricaTipiChiamataTipiProblemaAutorizzatiTipiProblema2(ByRef NodoPadre As TreeNode)
        Dim SqlConnection As System.Data.SqlClient.SqlConnection
        Dim SqlCommand As System.Data.SqlClient.SqlCommand
        Dim SqlDataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim NumeroColonna As Int32 = Nothing
        Dim SwErroreSulTest As Boolean
        Dim NomeCampo As String = ""
        ' Read from the parent's Tag before anything else, so the parent must carry a TipoNodo
        ' with this key.
        Dim SIDTipoProblema1 As Guid = NodoPadre.Tag.SIDTipoProblema1
        Dim SIDTipoProblema2 As Guid = GUID_NULLO
        Dim DescrizioneTipoProblema2 As String
        Dim NodoFiglio As TreeNode

        SqlConnection = New System.Data.SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        '******************************************************************************************
        'carico i valori dal database
        '******************************************************************************************
        Try
            SqlConnection.Open()
        Catch Eccezione As Exception
            SwErroreSulTest = True
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try

        If Not SwErroreSulTest Then
            ' The clear runs only after the connection opened, so a failure keeps the parent's
            ' existing second-level children.
            NodoPadre.Nodes.Clear()

            '......Query
            NomeCampo = "select SIDTipoProblema2"
            NomeCampo = NomeCampo + " from TipiChiamataTipiProblemaAutorizzati"
            NomeCampo = NomeCampo & " where SIDOrganizzazione = @SIDOrganizzazione"
            NomeCampo = NomeCampo & "   and SIDTipoChiamata = @SIDTipoChiamata"
            NomeCampo = NomeCampo & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            NomeCampo = NomeCampo & "   and SIDTipoProblema2 = @GuidNullo"

            ' Looks for a row under this first-level type whose second level is GUID_NULLO. Its
            ' existence alone adds the catch-all node.
            SqlCommand = New System.Data.SqlClient.SqlCommand(NomeCampo, SqlConnection)
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SqlCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
            SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            SqlCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)

            Try
                SqlDataReader = SqlCommand.ExecuteReader
            Catch Eccezione As Exception
                SwErroreSulTest = True
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End Try

            If Not SwErroreSulTest Then
                Dim DbDataReader As System.Data.SqlClient.SqlDataReader = SqlDataReader
                If DbDataReader.HasRows Then
                    ' The catch-all node goes first, above the named second-level types.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_GRUPPO_04)
                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA2)
                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA2)
                    ' The path keys are copied into the Tag so that Remove can pass them to the
                    ' stored procedure without walking up the tree.
                    NodoFiglio.Tag.SIDTipoProblema1 = SIDTipoProblema1
                    NodoFiglio.Tag.SIDTipoProblema2 = GUID_NULLO
                End If
                ' Closed before the next command, for the same one-reader-per-connection reason as
                ' in the first-level loader.
                DbDataReader.Close()
                DbDataReader = Nothing

                '......Query
                NomeCampo = "select distinct TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema2, TipiProblema2.DescrizioneTipoProblema2"
                NomeCampo = NomeCampo & " from TipiChiamataTipiProblemaAutorizzati"

                ' A row is listed only if both lookups exist. TipiProblema2 is matched on
                ' organization, first and second level, so the description shown is the one
                ' defined under this first-level type.
                NomeCampo = NomeCampo & " inner join TipiProblema1"
                NomeCampo = NomeCampo & "   on TipiChiamataTipiProblemaAutorizzati.SIDOrganizzazione = TipiProblema1.SIDOrganizzazione"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1 = TipiProblema1.SIDTipoProblema1"

                NomeCampo = NomeCampo & " inner join TipiProblema2"
                NomeCampo = NomeCampo & "   on TipiChiamataTipiProblemaAutorizzati.SIDOrganizzazione = TipiProblema2.SIDOrganizzazione"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1 = TipiProblema2.SIDTipoProblema1"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema2 = TipiProblema2.SIDTipoProblema2"

                NomeCampo = NomeCampo & " where TipiChiamataTipiProblemaAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoChiamata = @SIDTipoChiamata"
                ' The where clause limits the rows to the parent first-level type and excludes the
                ' GUID_NULLO and GUID_SISTEMA second-level keys.
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema2 <> @GuidNullo"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema2 <> @GuidSistema"

                NomeCampo = NomeCampo & " order by TipiProblema2.DescrizioneTipoProblema2"

                SqlCommand = New System.Data.SqlClient.SqlCommand(NomeCampo, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                SqlCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                SqlCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                SqlCommand.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)

                Try
                    SqlDataReader = SqlCommand.ExecuteReader
                Catch Eccezione As Exception
                    SwErroreSulTest = True
                    MsgBox(Eccezione.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End Try

                If Not SwErroreSulTest Then
                    DbDataReader = SqlDataReader
                    If DbDataReader.HasRows Then
                        While DbDataReader.Read
                            ' Column 0 holds the second-level key and column 1 its description, in
                            ' the order of the select list.
                            NumeroColonna = 0
                            SIDTipoProblema2 = DbDataReader.GetGuid(NumeroColonna)

                            NumeroColonna += 1
                            DescrizioneTipoProblema2 = Trim(DbDataReader.GetString(NumeroColonna))

                            ' Nodes are added in description order, after the catch-all node.
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoProblema2)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_GRUPPO_04)
                            NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA2)
                            NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA2)
                            NodoFiglio.Tag.SIDTipoProblema1 = SIDTipoProblema1
                            NodoFiglio.Tag.SIDTipoProblema2 = SIDTipoProblema2

                            ' Each named second-level node gets its third-level children at once,
                            ' on a connection of its own.
                            CaricaTipiChiamataTipiProblemaAutorizzatiTipiProblema3(NodoFiglio)
                        End While
                    End If
                    DbDataReader.Close()
                    DbDataReader = Nothing
                End If
            End If

            ' Closed only after a successful open.
            SqlConnection.Close()
        End If

    End Sub

    ''' <summary>
    ''' The deepest loader. It is limited to the parent's first and second level keys from its Tag,
    ''' and it adds TIPO_GRUPPO_05 leaves without any further recursion. Its catch-all node stores
    ''' SIDTipoProblema3 as GUID_NULLO.
    ''' </summary>
    Public Sub CaricaTipiChiamataTipiProblemaAutorizzatiTipiProblema3(ByRef NodoPadre As TreeNode)
        Dim SqlConnection As System.Data.SqlClient.SqlConnection
        Dim SqlCommand As System.Data.SqlClient.SqlCommand
        Dim SqlDataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim NumeroColonna As Int32 = Nothing
        Dim SwErroreSulTest As Boolean
        Dim NomeCampo As String = ""
        ' Both keys are read from the parent's Tag, so the parent must be a second-level node that
        ' carries them.
        Dim SIDTipoProblema1 As Guid = NodoPadre.Tag.SIDTipoProblema1
        Dim SIDTipoProblema2 As Guid = NodoPadre.Tag.SIDTipoProblema2
        Dim SIDTipoProblema3 As Guid = GUID_NULLO
        Dim DescrizioneTipoProblema3 As String
        Dim NodoFiglio As TreeNode

        SqlConnection = New System.Data.SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        '******************************************************************************************
        'carico i valori dal database
        '******************************************************************************************
        Try
            SqlConnection.Open()
        Catch Eccezione As Exception
            SwErroreSulTest = True
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try

        If Not SwErroreSulTest Then
            ' The clear runs only after a successful open, so a failed connection keeps the
            ' current leaves.
            NodoPadre.Nodes.Clear()

            '......Query
            NomeCampo = "select SIDTipoProblema3"
            NomeCampo = NomeCampo + " from TipiChiamataTipiProblemaAutorizzati"
            NomeCampo = NomeCampo & " where SIDOrganizzazione = @SIDOrganizzazione"
            NomeCampo = NomeCampo & "   and SIDTipoChiamata = @SIDTipoChiamata"
            NomeCampo = NomeCampo & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            NomeCampo = NomeCampo & "   and SIDTipoProblema2 = @SIDTipoProblema2"
            NomeCampo = NomeCampo & "   and SIDTipoProblema3 = @GuidNullo"

            ' Checks for a row under this path whose third level is GUID_NULLO. If one exists, the
            ' catch-all leaf is added first.
            SqlCommand = New System.Data.SqlClient.SqlCommand(NomeCampo, SqlConnection)
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SqlCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
            SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
            SqlCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)

            Try
                SqlDataReader = SqlCommand.ExecuteReader
            Catch Eccezione As Exception
                SwErroreSulTest = True
                MsgBox(Eccezione.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End Try

            If Not SwErroreSulTest Then
                Dim DbDataReader As System.Data.SqlClient.SqlDataReader = SqlDataReader
                If DbDataReader.HasRows Then
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_GRUPPO_05)
                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)
                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)
                    ' The full path goes into the catch-all leaf's Tag, so Remove passes both keys
                    ' plus GUID_NULLO for level 3.
                    NodoFiglio.Tag.SIDTipoProblema1 = SIDTipoProblema1
                    NodoFiglio.Tag.SIDTipoProblema2 = SIDTipoProblema2
                    NodoFiglio.Tag.SIDTipoProblema3 = GUID_NULLO
                End If
                ' Closed before the next command on the same connection, for the same
                ' one-reader-per-connection reason as above.
                DbDataReader.Close()
                DbDataReader = Nothing

                '......Query
                NomeCampo = "select distinct TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema3, TipiProblema3.DescrizioneTipoProblema3"
                NomeCampo = NomeCampo & " from TipiChiamataTipiProblemaAutorizzati"

                NomeCampo = NomeCampo & " inner join TipiProblema1"
                NomeCampo = NomeCampo & "   on TipiChiamataTipiProblemaAutorizzati.SIDOrganizzazione = TipiProblema1.SIDOrganizzazione"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1 = TipiProblema1.SIDTipoProblema1"

                NomeCampo = NomeCampo & " inner join TipiProblema2"
                NomeCampo = NomeCampo & "   on TipiChiamataTipiProblemaAutorizzati.SIDOrganizzazione = TipiProblema2.SIDOrganizzazione"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1 = TipiProblema2.SIDTipoProblema1"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema2 = TipiProblema2.SIDTipoProblema2"

                ' The join to TipiProblema3 is on all four columns, so only descriptions defined
                ' under this exact first and second level pair are shown.
                NomeCampo = NomeCampo & " inner join TipiProblema3"
                NomeCampo = NomeCampo & "   on TipiChiamataTipiProblemaAutorizzati.SIDOrganizzazione = TipiProblema3.SIDOrganizzazione"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1 = TipiProblema3.SIDTipoProblema1"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema2 = TipiProblema3.SIDTipoProblema2"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema3 = TipiProblema3.SIDTipoProblema3"

                NomeCampo = NomeCampo & " where TipiChiamataTipiProblemaAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoChiamata = @SIDTipoChiamata"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
                ' GUID_NULLO rows are covered by the catch-all leaf, and GUID_SISTEMA rows stay
                ' out of the tree.
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema3 <> @GuidNullo"
                NomeCampo = NomeCampo & "   and TipiChiamataTipiProblemaAutorizzati.SIDTipoProblema3 <> @GuidSistema"

                NomeCampo = NomeCampo & " order by TipiProblema3.DescrizioneTipoProblema3"

                SqlCommand = New System.Data.SqlClient.SqlCommand(NomeCampo, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                SqlCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                SqlCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                SqlCommand.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)

                Try
                    SqlDataReader = SqlCommand.ExecuteReader
                Catch Eccezione As Exception
                    SwErroreSulTest = True
                    MsgBox(Eccezione.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End Try

                If Not SwErroreSulTest Then
                    DbDataReader = SqlDataReader
                    If DbDataReader.HasRows Then
                        While DbDataReader.Read
                            NumeroColonna = 0
                            ' Column 0 holds the third-level key and column 1 its description.
                            SIDTipoProblema3 = DbDataReader.GetGuid(NumeroColonna)

                            NumeroColonna += 1
                            DescrizioneTipoProblema3 = DbDataReader.GetString(NumeroColonna).Trim

                            ' These are leaves: nothing is loaded below them, and MouseDown offers
                            ' only Remove on them.
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoProblema3)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_GRUPPO_05)
                            NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)
                            NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)
                            NodoFiglio.Tag.SIDTipoProblema1 = SIDTipoProblema1
                            NodoFiglio.Tag.SIDTipoProblema2 = SIDTipoProblema2
                            ' All three keys are stored so that Remove can identify the exact
                            ' authorization row.
                            NodoFiglio.Tag.SIDTipoProblema3 = SIDTipoProblema3
                        End While
                    End If
                    DbDataReader.Close()
                    DbDataReader = Nothing
                End If
            End If

            ' Closed only after a successful open, after both readers are done.
            SqlConnection.Close()
        End If

    End Sub
#End Region


#Region " *** Routine private *** "

#End Region

End Class

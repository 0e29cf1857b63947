' Lists in a TreeView the solution types authorized to close one problem type at level 1, 2 or 3.
' CaricaDati stores connection data and problem-type SIDs through the base class.
' RenderizzaControllo then builds the tree once, for edit actions only, through the root loader of
' the matching level. Each loader queries its TipiProblemaN table and calls the next-level loader
' for the solution nodes it adds, down to the third level, each call opening its own
' SqlConnection. Right-clicking enables context-menu items from the node's Tag; their handlers
' open an add dialog or call LogiXSP_inherited, then reload or prune nodes.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.Forms.ModuloFunzioni

''' <summary>
''' Tree state lives in TreeViewTipiSoluzioneAutorizzatiChiusura. The root carries the problem level
''' in its Tag, and every solution node's Tag holds its TipoNodo plus the SIDTipoSoluzione values of
''' its path down to its own level. Later loads, the add dialog and removals read those SIDs back.
''' Tag members are reached late-bound, which needs Option Strict Off, so a renamed TipoNodo member
''' fails only at run time. Connection data, SIDOrganizzazione, the three problem SIDs,
''' Icone_inherited and LogiXSP_inherited come from the base class and are only read here.
''' </summary>
Public Class ControlloTipoProblemaTipiSoluzioneAutorizzatiChiusura350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' Set to True at the start of RenderizzaControllo and back to False at its Esci label. It is
    ''' therefore True exactly while a render pass, including any tree loading that pass triggers,
    ''' is in progress.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False

#Region "Metodi pubblici"

    ''' <summary>
    ''' Entry point for the host. It receives the action type, connection data, the organization and
    ''' three problem SIDs, and after InizializzaControllo it marks data as loaded, so
    ''' RenderizzaControllo stops showing the not-initialized label. The handlers below read a
    ''' GUID_NULLO in SIDTipoProblema2 or SIDTipoProblema3 as a shallower problem level. For create
    ''' actions a placeholder root goes into the tree at once. For edit actions the tree is left
    ''' empty and enabled, because RenderizzaControllo builds the root with its children later.
    ''' </summary>
    Public Overloads Sub CaricaDati(ByVal TipoAzione As TipoAzioneControllo, _
                                    ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)

        'Setta variabili private controllo
        InizializzaControllo(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        'Setta lo SwDatiCaricat a True, per permettere al metodo RenderizzaControllo di effettuare il caricamento valori nella Treeview
        SwDatiCaricati_inherited = True

        'Reperisce (se previsto) i dati nodo radice TreeView

        Select Case TipoAzioneControllo_inherited
            ' Create at level 1: only a root tagged TipoProblema1, using the level-1 problem icon
            ' for both the normal and the selected state, is added. No query runs and no children
            ' are loaded.
            Case TipoAzioneControllo.CREA_LIVELLO_1
                Dim NodoRadice1 As TreeNode = Nothing

                NodoRadice1 = TreeViewTipiSoluzioneAutorizzatiChiusura.Nodes.Add(My.Resources.Radice)
                NodoRadice1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1)
                NodoRadice1.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)
                NodoRadice1.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)

                ' A disabled TreeView gets no mouse input. While it stays disabled, MouseDown
                ' enables no context-menu item and the add, remove and refresh handlers cannot be
                ' reached.
                TreeViewTipiSoluzioneAutorizzatiChiusura.Enabled = False
            ' Create at level 2 mirrors level 1, but it tags the root TipoProblema2 and uses the
            ' level-2 problem icon.
            Case TipoAzioneControllo.CREA_LIVELLO_2
                Dim NodoRadice2 As TreeNode = Nothing

                NodoRadice2 = TreeViewTipiSoluzioneAutorizzatiChiusura.Nodes.Add(My.Resources.Radice)
                NodoRadice2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2)
                NodoRadice2.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)
                NodoRadice2.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)

                TreeViewTipiSoluzioneAutorizzatiChiusura.Enabled = False
            ' Create at level 3 mirrors the other create cases, with the TipoProblema3 tag and the
            ' level-3 problem icon.
            Case TipoAzioneControllo.CREA_LIVELLO_3
                Dim NodoRadice3 As TreeNode = Nothing

                NodoRadice3 = TreeViewTipiSoluzioneAutorizzatiChiusura.Nodes.Add(My.Resources.Radice)
                NodoRadice3.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3)
                NodoRadice3.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)
                NodoRadice3.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)

                TreeViewTipiSoluzioneAutorizzatiChiusura.Enabled = False

            ' The three edit actions only enable the tree here; RenderizzaControllo loads the root
            ' and its children, choosing the loader by this same action type. A repeated
            ' CaricaDati call for an edit action adds no second root, because
            ' SwControlloRenderizzato_inherited lets rendering run only once.
            Case TipoAzioneControllo.MODIFICA_LIVELLO_1, TipoAzioneControllo.MODIFICA_LIVELLO_2, TipoAzioneControllo.MODIFICA_LIVELLO_3
                TreeViewTipiSoluzioneAutorizzatiChiusura.Enabled = True
        End Select


        ' When this base flag is False, the tree stays empty, or holds only the create
        ' placeholder, until RenderizzaControllo is called separately.
        If SwControlloDaRenderizzare_inherited Then
            'Render controllo di interfaccia
            RenderizzaControllo()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Sets the caption label and the three context-menu item texts from My.Resources, so they
    ''' follow the current UI culture. Called from the Load handler.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        'Recupera testo globalizzato maschera

        LabelTipiSoluzioneAutorizzati.Text = My.Resources.Elenco_dei_tipi_di_soluzione_autorizzati_alla_chiusura

        ' The three items are Aggiungi, Rimuovi and Aggiorna. MouseDown decides which of them are
        ' enabled, and each has its own Click handler further down.
        ContextMenuStripTipiSoluzioneAggiungi.Text = My.Resources.Aggiungi
        ContextMenuStripTipiSoluzioneRimuovi.Text = My.Resources.Rimuovi
        ContextMenuStripTipiSoluzioneAggiorna.Text = My.Resources.Aggiorna
    End Sub

    ''' <summary>
    ''' Builds the tree for edit actions after the base class has done its own rendering, guarded by
    ''' SwControlloRenderizzato_inherited so that the load runs once. If CaricaDati has not run yet,
    ''' it only shows LabelControlloNonInizializzato and exits. Otherwise it hides the label and, on
    ''' the first pass, calls the root loader for the problem level. Create actions match no case in
    ''' the Select, so the placeholder root added by CaricaDati stays as it is.
    ''' </summary>
    Public Overloads Overrides Sub RenderizzaControllo()
        ' The base rendering runs first and before the loading flag is raised, so it runs even
        ' when this control then reports itself as not initialized.
        MyBase.RenderizzaControllo()

        SwControlloInCaricamento_internal = True

        ' In this class SwDatiCaricati_inherited is set only by CaricaDati. A render requested
        ' before that call therefore just shows the warning label, and the next CaricaDati call
        ' renders again if the base flag asks for it.
        If Not SwDatiCaricati_inherited Then
            'Controllo visualizzazione testo non inizializzato
            LabelControlloNonInizializzato.Visible = True

            ' Jumping to Esci skips the render guard entirely, so
            ' SwControlloRenderizzato_inherited stays False and a later call can still build the
            ' tree.
            GoTo Esci
        Else
            LabelControlloNonInizializzato.Visible = False
        End If

        ' The flag is set before any loading starts. If a loader then fails, for example because
        ' the connection cannot be opened, this method will not try again, and the tree can only
        ' be rebuilt through the Aggiorna item on the root, which the root loader has already
        ' added.
        If Not SwControlloRenderizzato_inherited Then
            'Il controllo può essere renderizzato solo UNA volta
            SwControlloRenderizzato_inherited = True

            ' Debug aid: when SwDebug is set, a message box names the control each time it is
            ' actually rendered.
            If SwDebug Then MsgBox("Render! " & Me.Name)

            ' The action type chooses the level. MODIFICA_LIVELLO_1 reads
            ' TipiProblema1TipiSoluzioneAutorizzatiChiusura; levels 2 and 3 read their own tables
            ' and also filter on the deeper problem SIDs.
            Select Case TipoAzioneControllo_inherited
                Case TipoAzioneControllo.MODIFICA_LIVELLO_1
                    CaricaTipiProblema1TipiSoluzioneAutorizzati_NodoRadice()

                Case TipoAzioneControllo.MODIFICA_LIVELLO_2
                    CaricaTipiProblema2TipiSoluzioneAutorizzati_NodoRadice()

                Case TipoAzioneControllo.MODIFICA_LIVELLO_3
                    CaricaTipiProblema3TipiSoluzioneAutorizzati_NodoRadice()

            End Select
        End If

' Both the early exit and normal completion reach this label, so the loading flag is cleared
' whenever the method finishes without an exception.
Esci:
        SwControlloInCaricamento_internal = False

    End Sub

    ''' <summary>
    ''' Runs when the control loads. It applies the localized texts, makes the caption label
    ''' transparent over the background, sets the tree's tab order and attaches the shared image
    ''' list.
    ''' </summary>
    Private Sub ControlloTipoProblemaSupportoInterno350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        LabelTipiSoluzioneAutorizzati.BackColor = Color.Transparent

        'Questo proprietà permette il corretto sfumamento dell'immagine di background
        Dim Tab_internal As Int32 = Nothing
        ' An Int32 initialized to Nothing is 0, so this gives 1 and the TreeView gets TabIndex 1.
        Tab_internal = Tab_internal + 1
        TreeViewTipiSoluzioneAutorizzatiChiusura.TabIndex = Tab_internal

        ' The image list is attached only when the base class has supplied Icone_inherited. The
        ' node builders below compute ImageIndex from Icone_inherited.ImageListDinamica directly,
        ' so loading a tree requires it to be set.
        If Icone_inherited IsNot Nothing Then
            TreeViewTipiSoluzioneAutorizzatiChiusura.ImageList = Icone_inherited.ImageListDinamica
        End If
    End Sub

#Region "Eventi TreeView TipiSoluzioneAutorizzati"

    ''' <summary>
    ''' Empty handler. Selecting a node has no effect here; MouseDown drives the context-menu state
    ''' instead.
    ''' </summary>
    Private Sub TreeViewTipiSoluzioneAutorizzati_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewTipiSoluzioneAutorizzatiChiusura.AfterSelect

    End Sub

    ''' <summary>
    ''' Recomputes which context-menu items may be used, based on the node under the mouse at a
    ''' right click. The Click handlers read TreeView.SelectedNode, so this handler also selects the
    ''' clicked node, and the menu then acts on that node rather than on one selected earlier.
    ''' </summary>
    Private Sub TreeViewTipiSoluzioneAutorizzati_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewTipiSoluzioneAutorizzatiChiusura.MouseDown
        Dim PNodo As New Point

        Dim NodoSelezionato As New TreeNode

        ' Every mouse press starts with all three items disabled. A left click, or a right click
        ' on empty space, therefore leaves the whole menu disabled.
        ContextMenuStripTipiSoluzioneAggiungi.Enabled = False
        ContextMenuStripTipiSoluzioneRimuovi.Enabled = False
        ContextMenuStripTipiSoluzioneAggiorna.Enabled = False

        ' Only the right button is inspected. MouseEventArgs supplies client coordinates, which is
        ' what GetNodeAt expects.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PNodo.X = e.X
            PNodo.Y = e.Y

            'CAPIRE CHE OGGETTO è STATO SELEZIONATO

            NodoSelezionato = TreeViewTipiSoluzioneAutorizzatiChiusura.GetNodeAt(PNodo)

            ' GetNodeAt returns Nothing when the point is not over a node. Focus and selection are
            ' set before the menu opens, so SelectedNode is the clicked node when a Click handler
            ' runs.
            If Not NodoSelezionato Is Nothing Then
                TreeViewTipiSoluzioneAutorizzatiChiusura.Focus()
                TreeViewTipiSoluzioneAutorizzatiChiusura.SelectedNode = NodoSelezionato

                ' The Tag is a TipoNodo object built by the loaders or by CaricaDati. Its TipoNodo
                ' member is read late-bound and converted to the TipoNodoAlberoStruttura enum.
                Select Case CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
                    ' Problem roots allow adding a first-level solution and refreshing the tree,
                    ' but not removal; the remove handler also does nothing for these node types.
                    Case TipoNodoAlberoStruttura.TipoProblema1, TipoNodoAlberoStruttura.TipoProblema2, TipoNodoAlberoStruttura.TipoProblema3
                        ContextMenuStripTipiSoluzioneAggiungi.Enabled = True
                        ContextMenuStripTipiSoluzioneAggiorna.Enabled = True

                    ' The loaders decide which nodes carry GUID_NULLO. A stored row whose
                    ' SIDTipoSoluzione1 equals GUID_NULLO produces the single 'all' node, and only
                    ' that node gets GUID_NULLO in its Tag. The comparison below therefore
                    ' separates it from real solution types.
                    Case TipoNodoAlberoStruttura.TipoSoluzione1
                        If CType(NodoSelezionato.Tag.SIDTipoSoluzione1, Guid) <> GUID_NULLO Then
                            'Si è cliccto su un nodo che rappresenta un tipo di problema/tipo soluzione è stato selezionato un tipo di soluzione
                            ContextMenuStripTipiSoluzioneAggiungi.Enabled = True
                        Else
                            'Si è cliccto su un nodo che corrisponde ad un tipo problema/tipo soluzione è stato selezionato "Tutti i tipi di soluzione autorizzati per il tipo di problema selezionato"
                            ContextMenuStripTipiSoluzioneRimuovi.Enabled = True
                        End If

                    ' The same split applies at the second level. The level-2 loaders give the
                    ' 'all' node under a level-1 solution SIDTipoSoluzione2 = GUID_NULLO, while
                    ' specific level-2 nodes allow adding a third level under them.
                    Case TipoNodoAlberoStruttura.TipoSoluzione2
                        If CType(NodoSelezionato.Tag.SIDTipoSoluzione2, Guid) <> GUID_NULLO Then
                            'Si è cliccto su un nodo che rappresenta un tipo di problema/tipo soluzione è stato selezionato un tipo di soluzione
                            ContextMenuStripTipiSoluzioneAggiungi.Enabled = True
                        Else
                            'Si è cliccto su un nodo che corrisponde ad un tipo problema/tipo soluzione è stato selezionato "Tutti i tipi di soluzione autorizzati per il tipo di problema selezionato"
                            ContextMenuStripTipiSoluzioneRimuovi.Enabled = True
                        End If

                    ' Third-level nodes are leaves. Only removal is offered, whether the node is a
                    ' specific entry or the 'all' leaf.
                    Case TipoNodoAlberoStruttura.TipoSoluzione3
                        ContextMenuStripTipiSoluzioneRimuovi.Enabled = True
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FormAggiungiTipoSoluzioneAutorizzatoChiusura for the selected node. It passes the
    ''' problem SIDs of the control's level and the solution SIDs read from the node's Tag.
    ''' Afterwards it reloads that node's children from the database, so the tree matches the table
    ''' as it stands once the dialog closes. The reload runs whatever the dialog outcome, because
    ''' the return value of ShowDialogConDati is not examined.
    ''' </summary>
    Private Sub ContextMenuStripTipiSoluzioneAggiungi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiSoluzioneAggiungi.Click
        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = Nothing

        Dim FormAggiungiTipoSoluzioneAutorizzato As FormAggiungiTipoSoluzioneAutorizzatoChiusura = Nothing

        Dim SIDTipoSoluzione1_internal As Guid = Nothing
        Dim SIDTipoSoluzione2_internal As Guid = Nothing
        Dim SIDTipoSoluzione3_internal As Guid = Nothing

        ' A new dialog instance is created on every click, including for node types that never
        ' show it.
        FormAggiungiTipoSoluzioneAutorizzato = New FormAggiungiTipoSoluzioneAutorizzatoChiusura

        ' The three local SIDs start at GUID_NULLO. Only the cases for solution nodes overwrite
        ' them from the Tag.
        SIDTipoSoluzione1_internal = GUID_NULLO
        SIDTipoSoluzione2_internal = GUID_NULLO
        SIDTipoSoluzione3_internal = GUID_NULLO

        ' MouseDown set this node on the right click that opened the menu.
        NodoSelezionato = TreeViewTipiSoluzioneAutorizzatiChiusura.SelectedNode

        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        Select Case TipoNodoSelezionato
            Case TipoNodoAlberoStruttura.TipoProblema1
                ' Level-1 root: only SIDTipoProblema1 identifies the problem. The deeper problem
                ' SIDs and both solution SIDs go as GUID_NULLO, and both flags are False.
                FormAggiungiTipoSoluzioneAutorizzato.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, GUID_NULLO, GUID_NULLO, GUID_NULLO, False, GUID_NULLO, False)

                ' The level-1 loader clears the root's children before adding them again, so the
                ' reload does not duplicate nodes.
                CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione1(NodoSelezionato)

            Case TipoNodoAlberoStruttura.TipoProblema2
                ' Level-2 root: SIDTipoProblema1 and SIDTipoProblema2 identify the problem, and
                ' the level-3 problem SID is passed as GUID_NULLO.
                FormAggiungiTipoSoluzioneAutorizzato.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, GUID_NULLO, GUID_NULLO, False, GUID_NULLO, False)

                CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione1(NodoSelezionato)

            Case TipoNodoAlberoStruttura.TipoProblema3
                ' Level-3 root: all three problem SIDs are passed, matching the filter used by the
                ' TipiProblema3 loaders.
                FormAggiungiTipoSoluzioneAutorizzato.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, GUID_NULLO, False, GUID_NULLO, False)

                CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione1(NodoSelezionato)

            Case TipoNodoAlberoStruttura.TipoSoluzione1
                ' The level-1 solution SID comes from the clicked node's Tag. MouseDown enables
                ' this item on such a node only when that SID is not GUID_NULLO.
                SIDTipoSoluzione1_internal = NodoSelezionato.Tag.SIDTipoSoluzione1

                ' Unlike the root cases, all three problem SIDs are passed as stored. The level-1
                ' solution SID is followed by True, and the level-2 pair stays GUID_NULLO and
                ' False.
                FormAggiungiTipoSoluzioneAutorizzato.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoSoluzione1_internal, True, GUID_NULLO, False)

                ' The problem level is inferred from which inherited problem SIDs are GUID_NULLO.
                ' Example: with SIDTipoProblema1 set and SIDTipoProblema2 = GUID_NULLO, the
                ' level-1 loader is chosen. With 1 and 2 set and SIDTipoProblema3 = GUID_NULLO,
                ' level 2 is chosen. With all three set, level 3 is chosen. The chosen loader
                ' rebuilds the second-level children of the clicked node.
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione2(NodoSelezionato)
                ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                    CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione2(NodoSelezionato)
                Else
                    CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione2(NodoSelezionato)
                End If

            Case TipoNodoAlberoStruttura.TipoSoluzione2
                ' The level-2 node's Tag holds the full path the loaders gave it, so both solution
                ' SIDs come from it.
                SIDTipoSoluzione1_internal = NodoSelezionato.Tag.SIDTipoSoluzione1
                SIDTipoSoluzione2_internal = NodoSelezionato.Tag.SIDTipoSoluzione2

                ' Both solution SIDs of the path are passed, each followed by True, while the
                ' problem SIDs are passed as stored.
                FormAggiungiTipoSoluzioneAutorizzato.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoSoluzione1_internal, True, SIDTipoSoluzione2_internal, True)

                ' The same level test as above; this time the third-level loader rebuilds the
                ' clicked node's leaves.
                If SIDTipoProblema2_inherited = GUID_NULLO Then
                    CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione3(NodoSelezionato)
                ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                    CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione3(NodoSelezionato)
                Else
                    CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione3(NodoSelezionato)
                End If

            ' Nothing happens for third-level nodes. MouseDown never enables Aggiungi on them
            ' anyway.
            Case TipoNodoAlberoStruttura.TipoSoluzione3

        End Select
    End Sub

    ''' <summary>
    ''' Deletes the authorization represented by the selected solution node, after a Yes/No
    ''' confirmation, through the SP...RimuoviTipoSoluzioneAutorizzatoChiusura method of the
    ''' control's problem level. On success it removes the node, and any ancestors left empty, from
    ''' the tree without querying again. If the procedure reports an error, the tree is left
    ''' untouched and LogiXSP_inherited.DescrizioneErrore is shown.
    ''' </summary>
    Private Sub ContextMenuStripTipiSoluzioneRimuovi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiSoluzioneRimuovi.Click
        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = Nothing

        Dim SIDTipoSoluzione1_internal As Guid = Nothing
        Dim SIDTipoSoluzione2_internal As Guid = Nothing
        Dim SIDTipoSoluzione3_internal As Guid = Nothing

        ' Unused levels of the path stay GUID_NULLO and are passed that way. The procedure
        ' therefore always receives three solution SIDs, ending in GUID_NULLO values for a
        ' shallower node.
        SIDTipoSoluzione1_internal = GUID_NULLO
        SIDTipoSoluzione2_internal = GUID_NULLO
        SIDTipoSoluzione3_internal = GUID_NULLO

        NodoSelezionato = TreeViewTipiSoluzioneAutorizzatiChiusura.SelectedNode

        ' The Tag type decides how much of the path is read from the node.
        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        Select Case TipoNodoSelezionato
            ' Problem roots are never removed here.
            Case TipoNodoAlberoStruttura.TipoProblema1, TipoNodoAlberoStruttura.TipoProblema2, TipoNodoAlberoStruttura.TipoProblema3

            Case TipoNodoAlberoStruttura.TipoSoluzione1
                ' For the first-level 'all' node this SID is GUID_NULLO, so the call names the
                ' stored GUID_NULLO row that produced that node.
                SIDTipoSoluzione1_internal = NodoSelezionato.Tag.SIDTipoSoluzione1
                ' Answering No skips the procedure call and leaves the tree unchanged.
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    'Questo passaggio si verifica solo se si lavora a livello TipoProblema1
                    If SIDTipoProblema2_inherited = GUID_NULLO Then
                        ' Level-1 path: the procedure gets SIDTipoProblema1 and the solution path.
                        ' The third argument is False in every removal call in this handler.
                        LogiXSP_inherited.SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoSoluzione1_internal, GUID_NULLO, GUID_NULLO)
                    ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                        'Questo passaggio si verifica solo se si lavora a livello TipoProblema2
                        LogiXSP_inherited.SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoSoluzione1_internal, GUID_NULLO, GUID_NULLO)
                    Else
                        'Questo passaggio si verifica solo se si lavora a livello TipoProblema3
                        LogiXSP_inherited.SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoSoluzione1_internal, GUID_NULLO, GUID_NULLO)
                    End If

                    ' The outcome is read from LogiXSP_inherited after the call rather than from a
                    ' return value.
                    If LogiXSP_inherited.ErroreProcedura Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    Else
                        ' On success only this node goes. First-level nodes sit directly under the
                        ' root, and the root is never pruned.
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                        'Elimina il nodo dalla treeview
                        NodoSelezionato.Remove()

                    End If

                End If

            Case TipoNodoAlberoStruttura.TipoSoluzione2
                ' A second-level node's Tag holds both its own SID and its parent's
                ' SIDTipoSoluzione1.
                SIDTipoSoluzione1_internal = NodoSelezionato.Tag.SIDTipoSoluzione1
                SIDTipoSoluzione2_internal = NodoSelezionato.Tag.SIDTipoSoluzione2
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    'Questo passaggio si verifica solo se si lavora a livello TipoProblema1
                    If SIDTipoProblema2_inherited = GUID_NULLO Then
                        ' The level-2 SID fills the second solution slot and GUID_NULLO the third,
                        ' for each of the three problem levels.
                        LogiXSP_inherited.SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoSoluzione1_internal, SIDTipoSoluzione2_internal, GUID_NULLO)
                    ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                        'Questo passaggio si verifica solo se si lavora a livello TipoProblema2
                        LogiXSP_inherited.SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoSoluzione1_internal, SIDTipoSoluzione2_internal, GUID_NULLO)
                    Else
                        'Questo passaggio si verifica solo se si lavora a livello TipoProblema3
                        LogiXSP_inherited.SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoSoluzione1_internal, SIDTipoSoluzione2_internal, GUID_NULLO)
                    End If

                    If LogiXSP_inherited.ErroreProcedura Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                        ' Parent.Nodes.Count still includes the node being removed, so a count of
                        ' 1 means it is the last child. Example: a level-1 solution with a single
                        ' level-2 child disappears together with it. With three children, only the
                        ' clicked one goes and two remain.
                        If NodoSelezionato.Parent.Nodes.Count = 1 Then
                            NodoSelezionato.Parent.Remove()
                        Else
                            NodoSelezionato.Remove()
                        End If
                    End If
                End If


            Case TipoNodoAlberoStruttura.TipoSoluzione3
                ' A third-level node's Tag holds the whole path, so all three solution SIDs are
                ' taken from it.
                SIDTipoSoluzione1_internal = NodoSelezionato.Tag.SIDTipoSoluzione1
                SIDTipoSoluzione2_internal = NodoSelezionato.Tag.SIDTipoSoluzione2
                SIDTipoSoluzione3_internal = NodoSelezionato.Tag.SIDTipoSoluzione3

                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    'Questo passaggio si verifica solo se si lavora a livello TipoProblema1
                    If SIDTipoProblema2_inherited = GUID_NULLO Then
                        ' The full path is passed; for the third-level 'all' leaf,
                        ' SIDTipoSoluzione3 is GUID_NULLO.
                        LogiXSP_inherited.SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoSoluzione1_internal, SIDTipoSoluzione2_internal, SIDTipoSoluzione3_internal)
                    ElseIf SIDTipoProblema3_inherited = GUID_NULLO Then
                        'Questo passaggio si verifica solo se si lavora a livello TipoProblema2
                        LogiXSP_inherited.SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoSoluzione1_internal, SIDTipoSoluzione2_internal, SIDTipoSoluzione3_internal)
                    Else
                        'Questo passaggio si verifica solo se si lavora a livello TipoProblema3
                        LogiXSP_inherited.SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoChiusura(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SIDTipoSoluzione1_internal, SIDTipoSoluzione2_internal, SIDTipoSoluzione3_internal)
                    End If

                    If LogiXSP_inherited.ErroreProcedura Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                        ' Pruning climbs at most two levels. Example: if the clicked leaf is the
                        ' only child of its level-2 parent, and that parent is the only child of
                        ' its level-1 grandparent, the grandparent goes with everything under it.
                        ' If the grandparent has other children, only the parent goes. If the
                        ' parent has other leaves, only the clicked leaf goes.
                        If NodoSelezionato.Parent.Nodes.Count = 1 Then
                            If NodoSelezionato.Parent.Parent.Nodes.Count = 1 Then
                                NodoSelezionato.Parent.Parent.Remove()
                            Else
                                NodoSelezionato.Parent.Remove()
                            End If
                        Else
                            NodoSelezionato.Remove()
                        End If
                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Refreshes from the database. For a problem root it removes that root and calls the root
    ''' loader of the same level, which adds a new root, reloads every level and expands it. Other
    ''' node types fall through the Select, and MouseDown enables this item only on roots.
    ''' </summary>
    Private Sub ContextMenuStripTipiSoluzioneAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiSoluzioneAggiorna.Click
        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = Nothing

        NodoSelezionato = TreeViewTipiSoluzioneAutorizzatiChiusura.SelectedNode
        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)

        Select Case TipoNodoSelezionato
            Case TipoNodoAlberoStruttura.TipoProblema1
                ' The old root is removed first, so the loader's new root does not sit beside a
                ' stale copy. The new root is appended to the top-level collection, and only it is
                ' expanded, so deeper levels appear collapsed.
                NodoSelezionato.Remove()
                CaricaTipiProblema1TipiSoluzioneAutorizzati_NodoRadice()

            Case TipoNodoAlberoStruttura.TipoProblema2
                NodoSelezionato.Remove()
                CaricaTipiProblema2TipiSoluzioneAutorizzati_NodoRadice()

            Case TipoNodoAlberoStruttura.TipoProblema3
                NodoSelezionato.Remove()
                CaricaTipiProblema3TipiSoluzioneAutorizzati_NodoRadice()

        End Select
    End Sub
#End Region

#Region "Metodi privati TipoProblema1"
    ''' <summary>
    ''' Builds the level-1 root. It adds the root to the TreeView, tags it TipoProblema1, loads the
    ''' first solution level, which recurses down to the third, and expands only the root.
    ''' RenderizzaControllo and the refresh handler both call it.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiSoluzioneAutorizzati_NodoRadice()
        Dim NodoRadice1 As TreeNode

        NodoRadice1 = TreeViewTipiSoluzioneAutorizzatiChiusura.Nodes.Add(My.Resources.Radice)
        NodoRadice1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1)
        NodoRadice1.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)
        NodoRadice1.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)

        ' The root is added before loading. If the connection fails, the root still appears with
        ' no children and can be refreshed later.
        CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione1(NodoRadice1)

        NodoRadice1.Expand()
    End Sub

    ''' <summary>
    ''' Fills NodoPadre with the first-level solution types authorized for SIDTipoProblema1, in
    ''' three passes on one connection. First comes an 'all' node if a GUID_NULLO row exists, then
    ''' the GUID_SISTEMA entry marked as default, then every other entry sorted by description. Each
    ''' non-'all' node is passed to the level-2 loader before the next row is read. NodoPadre is
    ''' taken ByRef but never reassigned.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione1(ByRef NodoPadre As TreeNode)
        Dim T_internal As Int32 = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        Dim DescrizioneTipoSoluzione As String

        Dim NodoAggiunto As TreeNode

        ' Holds the SID of the row being read. It is copied into each node's Tag, which deeper
        ' loaders and the menu handlers read back.
        Dim SIDTipoSoluzione1_internal As Guid = GUID_NULLO

        ' Each loader builds its own connection from the inherited server and database. Nested
        ' calls to deeper loaders can therefore run their queries while this reader is still open,
        ' which one SqlConnection cannot do without multiple active result sets.
        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' A failed Open returns before NodoPadre.Nodes.Clear, so existing children stay visible
        ' after the error message.
        If Errore Then Exit Sub

        ' Clearing first lets the method be called again on a node that is already filled, as the
        ' add handler does after the dialog.
        NodoPadre.Nodes.Clear()

        'Verifica la presenza di dati genitori
        StringaSQL = "select SIDTipoSoluzione1"
        ' The first pass only tests existence. Any row for this organization and problem whose
        ' SIDTipoSoluzione1 is GUID_NULLO yields exactly one 'all' node, placed first, however
        ' many such rows exist.
        StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        ' After a failed ExecuteReader the method jumps to Esci, which only closes the connection.
        ' Nodes added by earlier passes stay in the tree.
        If Errore Then GoTo Esci

        With Dr
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura "Tutti i tipi di soluzione autorizzati"

                NodoAggiunto = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_SOLUZIONE)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                ' MouseDown and the remove handler recognise this node by the GUID_NULLO in its
                ' Tag.
                NodoAggiunto.Tag.SIDTipoSoluzione1 = GUID_NULLO
            End If
            ' The reader is closed before the next ExecuteReader on the same connection, because
            ' SqlClient allows only one open reader per connection by default.
            .Close()
        End With

        'Verifica la presenza di dati genitori - INIZIO TRATTAMENTO SISTEMA
        StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1"
        ' The second pass isolates the GUID_SISTEMA row. The inner join with TipiSoluzione1 on
        ' organization and SID supplies the description. It also drops any stored SID that has no
        ' TipiSoluzione1 row in the same organization.
        StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 <> '" & GUID_NULLO.ToString & "'"
        ' Rows differ by their deeper SIDs, so DISTINCT is what turns, for example, three rows
        ' sharing this SIDTipoSoluzione1 but with different SIDTipoSoluzione2 values into one
        ' node.
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & GUID_SISTEMA.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' A single Read is enough here because every matching row has SIDTipoSoluzione1 =
            ' GUID_SISTEMA. Only the first row is used.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                .Read()

                ' Columns are read by position: T_internal 0 is the SID and 1 the description, in
                ' the order of the select list. Changing the select list means changing these
                ' indexes.
                T_internal = 0
                SIDTipoSoluzione1_internal = .GetGuid(T_internal)
                T_internal += 1
                ' Example: a stored description ' Reset ' becomes 'Reset (' followed by the
                ' Predefinito resource text and ')', which marks the default entry in the tree.
                DescrizioneTipoSoluzione = Trim(.GetString(T_internal)) & " (" & My.Resources.Predefinito & ")"

                NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal

                ' The default node's subtree is loaded at once, so its level-2 and level-3
                ' children exist before the user expands it.
                CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione2(NodoAggiunto)

            End If
            .Close()
        End With
        'Verifica la presenza di dati genitori - FINE TRATTAMENTO SISTEMA

        'Verifca la presenza di dati figli
        StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1"
        ' The third pass takes every other first-level entry. It excludes both the GUID_NULLO
        ' marker and GUID_SISTEMA, so no solution type appears twice under the root.
        StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 <> '" & GUID_SISTEMA.ToString & "'"
        ' Sorting by description sets the visible order of these entries. They follow the 'all'
        ' and default nodes, which were added earlier.
        StringaSQL = StringaSQL & " order by TipiSoluzione1.DescrizioneTipoSoluzione1"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    ' T_internal is reset for each row, so both columns are read from the same
                    ' positions on every iteration.
                    T_internal = 0
                    SIDTipoSoluzione1_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione = Trim(.GetString(T_internal))

                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal

                    ' Each row's subtree is loaded on the nested call's own connection before this
                    ' loop reads the next row.
                    CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione2(NodoAggiunto)
                End While
            End If
            .Close()
        End With

Esci:
        ' Every path after a successful Open ends here, so the connection opened by this call is
        ' closed once.
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Fills a level-1 solution node with its second-level entries for the same problem, using the
    ''' parent's SIDTipoSoluzione1 as an extra filter. It runs the same three passes as the first
    ''' level: an 'all' node for a GUID_NULLO row, then the GUID_SISTEMA entries marked as default,
    ''' then the rest by description. Each non-'all' node goes to the level-3 loader.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione2(ByRef NodoPadre As TreeNode)
        Dim T_internal As Int32 = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        Dim DescrizioneTipoSoluzione2 As String

        Dim NodoAggiunto As TreeNode

        ' The parent's Tag must already hold SIDTipoSoluzione1. The first-level loader and the add
        ' handler call this only with nodes tagged that way.
        Dim SIDTipoSoluzione1_internal As Guid = NodoPadre.Tag.SIDTipoSoluzione1
        Dim SIDTipoSoluzione2_internal As Guid = GUID_NULLO

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore Then Exit Sub

        ' Children are cleared only after a successful Open, as at the first level.
        NodoPadre.Nodes.Clear()

        'Verifca la presenza di dati genitori
        StringaSQL = "select SIDTipoSoluzione2"
        ' Existence test for the level-2 'all' row: same problem and parent solution, with
        ' SIDTipoSoluzione2 equal to GUID_NULLO.
        StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = '" & GUID_NULLO.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' This 'all' node gets the TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO caption and
            ' keeps the parent SID in its Tag, so a removal can name the full path.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura "Tutti i tipi di soluzione autorizzati per il tipo di soluzione selezionato"

                NodoAggiunto = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                NodoAggiunto.Tag.SIDTipoSoluzione2 = GUID_NULLO
            End If
            .Close()
        End With

        'Verifca la presenza di dati genitori
        StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2"
        ' The join with TipiSoluzione1 adds no column. It only keeps rows whose first-level SID
        ' exists in TipiSoluzione1 for the organization, while TipiSoluzione2, matched on
        ' organization and both SIDs, supplies the description.
        StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 <> '" & GUID_NULLO.ToString & "'"
        ' The default pass for the second level selects SIDTipoSoluzione2 equal to GUID_SISTEMA.
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = '" & GUID_SISTEMA.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' Unlike the first level, every returned row is read here. Each matching description
            ' row produces its own default node.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    T_internal = 0
                    SIDTipoSoluzione2_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione2 = Trim(.GetString(T_internal)) & " (" & My.Resources.Predefinito & ")"

                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione2)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal

                    ' Each default level-2 node is filled with its level-3 entries before the loop
                    ' moves on.
                    CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione3(NodoAggiunto)

                End While
            End If
            .Close()
        End With

        'Verifca la presenza di dati figli
        StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2"
        ' The remaining level-2 entries exclude both marker values, as at the first level, and are
        ' sorted by description.
        StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 <> '" & GUID_NULLO.ToString & "'"
        ' Excluding GUID_SISTEMA here is what keeps the default entry from appearing a second time
        ' without its suffix.
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 <> '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiSoluzione2.DescrizioneTipoSoluzione2"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    T_internal = 0
                    SIDTipoSoluzione2_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione2 = Trim(.GetString(T_internal))

                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione2)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal

                    ' Regular level-2 nodes also receive their third level immediately, so the
                    ' whole tree is loaded eagerly when the root is built.
                    CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione3(NodoAggiunto)
                End While
            End If
            .Close()
        End With

Esci:
        ' This closes only this call's own connection; the caller's connection and open reader are
        ' unaffected.
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Fills a level-2 node with third-level entries, filtered by the problem and both parent SIDs.
    ''' These nodes are leaves, so nothing recurses further. The default entry is read once and the
    ''' regular entries in a sorted loop.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione3(ByRef NodoPadre As TreeNode)
        Dim T_internal As Int32 = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        Dim DescrizioneTipoSoluzione3 As String

        Dim NodoAggiunto As TreeNode

        ' Both parent SIDs come from the level-2 node's Tag. For nodes built by these loaders,
        ' they describe the full path down to that node.
        Dim SIDTipoSoluzione1_internal As Guid = NodoPadre.Tag.SIDTipoSoluzione1
        Dim SIDTipoSoluzione2_internal As Guid = NodoPadre.Tag.SIDTipoSoluzione2
        Dim SIDTipoSoluzione3_internal As Guid = GUID_NULLO

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore Then Exit Sub

        NodoPadre.Nodes.Clear()

        'Verifca la presenza di dati genitori
        StringaSQL = "select SIDTipoSoluzione3"
        StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
        ' Existence test for the third-level 'all' row under the exact level-1 and level-2 path.
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione3 = '" & GUID_NULLO.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' The 'all' leaf stores all three path SIDs, with GUID_NULLO as its own. The remove
            ' handler passes that path on unchanged.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura "Tutti i tipi di soluzione autorizzati per il tipo di soluzione selezionato"

                NodoAggiunto = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal
                NodoAggiunto.Tag.SIDTipoSoluzione3 = GUID_NULLO
            End If
            .Close()
        End With

        'Verifca la presenza di dati genitori
        StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3"
        ' Three joins keep only rows whose whole path exists in TipiSoluzione1, TipiSoluzione2 and
        ' TipiSoluzione3 of the organization. The description comes from TipiSoluzione3.
        StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " inner join TipiSoluzione3"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
        StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 = '" & GUID_SISTEMA.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' Only the first default row is read, as in the first-level loader.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                .Read()

                T_internal = 0
                SIDTipoSoluzione3_internal = .GetGuid(T_internal)
                T_internal += 1
                DescrizioneTipoSoluzione3 = Trim(.GetString(T_internal)) & " (" & My.Resources.Predefinito & ")"

                NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione3)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal
                ' No recursion follows for leaves. The Tag now holds the complete path that a
                ' later removal reads.
                NodoAggiunto.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3_internal

            End If
            .Close()
        End With

        'Verifca la presenza di dati figli
        StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3"
        ' The regular third-level entries exclude both markers and are sorted by description.
        StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " inner join TipiSoluzione3"
        StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
        StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 <> '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiSoluzione3.DescrizioneTipoSoluzione3"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    T_internal = 0
                    SIDTipoSoluzione3_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione3 = Trim(.GetString(T_internal))

                    ' Each row becomes one leaf under NodoPadre, in the order given by the query.
                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione3)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3_internal

                End While
            End If
            .Close()
        End With

Esci:
        ' No nested calls were made at this level, so closing this connection ends all database
        ' work for the leaves.
        Connessione.Close()
    End Sub
#End Region

#Region "Metodi privati TipoProblema2"
    ''' <summary>
    ''' Same as the level-1 root builder, but it tags the root TipoProblema2 and its loaders read
    ''' the TipiProblema2 table. Used for MODIFICA_LIVELLO_2 and for refreshing a level-2 root.
    ''' </summary>
    Public Sub CaricaTipiProblema2TipiSoluzioneAutorizzati_NodoRadice()
        Dim NodoRadice2 As TreeNode

        NodoRadice2 = TreeViewTipiSoluzioneAutorizzatiChiusura.Nodes.Add(My.Resources.Radice)
        NodoRadice2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2)
        NodoRadice2.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)
        NodoRadice2.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)

        CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione1(NodoRadice2)

        NodoRadice2.Expand()
    End Sub

    ''' <summary>
    ''' Level-2 counterpart of the first-level loader. It filters
    ''' TipiProblema2TipiSoluzioneAutorizzatiChiusura on both SIDTipoProblema1 and SIDTipoProblema2,
    ''' and it reads a third column, the result of
    ''' dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura. That result decides whether each default
    ''' or regular node is drawn normally, or grey and struck through with the VIETATO icon. The
    ''' 'all' node is not styled this way.
    ''' </summary>
    Public Sub CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione1(ByRef NodoPadre As TreeNode)
        Dim T_internal As Int32 = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        Dim DescrizioneTipoSoluzione As String

        Dim NodoAggiunto As TreeNode

        Dim SIDTipoSoluzione1_internal As Guid = GUID_NULLO
        ' Receives the function's result for each row; False selects the grey, struck-through
        ' style.
        Dim SwAutorizzatoEredita_internal As Boolean = False

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore Then Exit Sub

        NodoPadre.Nodes.Clear()

        'Verifica la presenza di dati genitori
        StringaSQL = "select SIDTipoSoluzione1"
        ' Existence test for the 'all' row of this level-2 problem, which must match both problem
        ' SIDs.
        StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' At this level the 'all' caption is
            ' TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE instead of the level-1 text.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura "Tutti gli elementi autorizzati all'oggetto genitore"

                NodoAggiunto = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = GUID_NULLO
            End If
            .Close()
        End With

        'Verifca la presenza di dati genitori - INIZIO TRATTAMENTO SISTEMA
        StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1,"
        ' The function is evaluated per row with these arguments: the organization, the two
        ' problem SIDs, GUID_NULLO in the third problem position, the row's SIDTipoSoluzione1, and
        ' GUID_NULLO for the two deeper solution positions. Its result becomes column 2.
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"
        StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & GUID_SISTEMA.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' Every matching default row is read in a loop here, whereas the level-1 problem
            ' version uses a single Read.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    T_internal = 0
                    SIDTipoSoluzione1_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione = Trim(.GetString(T_internal)) & " (" & My.Resources.Predefinito & ")"
                    T_internal += 1
                    ' GetBoolean needs a non-null bit value in column 2, so the function's result
                    ' type fixes this read.
                    SwAutorizzatoEredita_internal = .GetBoolean(T_internal)


                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal

                    ' When the function returns False, the node stays in the tree and keeps its
                    ' subtree, but it is drawn grey, struck through and with the VIETATO icon. It
                    ' can still be right-clicked like any other node.
                    If Not SwAutorizzatoEredita_internal Then
                        NodoAggiunto.ForeColor = Color.Gray
                        ' The node font copies the TreeView font and adds Strikeout to its style.
                        ' Example: a Bold tree font gives Bold plus Strikeout, and a Regular one
                        ' gives just Strikeout.
                        NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                    Else
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                    End If

                    ' The level-2 children of a default node are loaded right away and are styled
                    ' by the same function with both solution SIDs.
                    CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione2(NodoAggiunto)
                End While

            End If
            .Close()
        End With

        'Verifca la presenza di dati figli
        StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1,"
        ' The regular pass uses the same function column, excludes both marker values and sorts by
        ' description.
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"
        StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 <> '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiSoluzione1.DescrizioneTipoSoluzione1"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    T_internal = 0
                    SIDTipoSoluzione1_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione = Trim(.GetString(T_internal))
                    T_internal += 1
                    ' The column layout is the same as in the default pass: 0 is the SID, 1 the
                    ' description and 2 the function result.
                    SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal

                    If Not SwAutorizzatoEredita_internal Then
                        NodoAggiunto.ForeColor = Color.Gray
                        NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                    Else
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                    End If

                    CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione2(NodoAggiunto)

                End While
            End If
            .Close()
        End With

Esci:
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Fills a level-1 solution node of a level-2 problem with its second-level entries. It filters
    ''' on both problem SIDs and the parent's SIDTipoSoluzione1. The function now receives both the
    ''' row's first and second solution SIDs, so styling can differ for each level-2 entry.
    ''' </summary>
    Public Sub CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione2(ByRef NodoPadre As TreeNode)
        Dim T_internal As Int32 = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        Dim DescrizioneTipoSoluzione2 As String

        Dim NodoAggiunto As TreeNode

        ' The parent SID is read from the Tag, while the function call takes SIDTipoSoluzione1
        ' from the row; the where clause fixes both to the same value.
        Dim SIDTipoSoluzione1_internal As Guid = NodoPadre.Tag.SIDTipoSoluzione1
        Dim SIDTipoSoluzione2_internal As Guid = GUID_NULLO
        Dim SwAutorizzatoEredita_internal As Boolean = False

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore Then Exit Sub

        NodoPadre.Nodes.Clear()

        'Verifca la presenza di dati genitori
        StringaSQL = "select SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        ' Existence test for this parent's level-2 'all' row under the level-2 problem.
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = '" & GUID_NULLO.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' The level-2 'all' node uses the same caption as at problem level 1 and is never
            ' styled by the function.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura "Tutti i tipi di soluzione autorizzati per il tipo di soluzione selezionato"

                NodoAggiunto = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                NodoAggiunto.Tag.SIDTipoSoluzione2 = GUID_NULLO
            End If
            .Close()
        End With

        'Verifca la presenza di dati genitori
        StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2,"
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        ' The function's fifth and sixth arguments come from the row's own SIDs; only the third
        ' solution position stays GUID_NULLO.
        StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"
        StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = '" & GUID_SISTEMA.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' All default rows are read, each with its own style and subtree.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    T_internal = 0
                    SIDTipoSoluzione2_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione2 = Trim(.GetString(T_internal)) & " (" & My.Resources.Predefinito & ")"
                    T_internal += 1
                    SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione2)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal

                    ' Nodes drawn as forbidden still get their level-3 children loaded below.
                    If Not SwAutorizzatoEredita_internal Then
                        NodoAggiunto.ForeColor = Color.Gray
                        NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                    Else
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                    End If

                    CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione3(NodoAggiunto)

                End While

            End If
            .Close()
        End With

        'Verifca la presenza di dati figli
        StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2,"
        ' The regular level-2 entries use the same function column, exclude the markers and are
        ' ordered by description.
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"
        StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 <> '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiSoluzione2.DescrizioneTipoSoluzione2"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    T_internal = 0
                    SIDTipoSoluzione2_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione2 = Trim(.GetString(T_internal))
                    T_internal += 1
                    SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione2)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal

                    If Not SwAutorizzatoEredita_internal Then
                        NodoAggiunto.ForeColor = Color.Gray
                        NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                    Else
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                    End If

                    ' Each regular level-2 node is filled with its leaves before the next row is
                    ' read.
                    CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione3(NodoAggiunto)

                End While
            End If
            .Close()
        End With

Esci:
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Loads the third-level leaves of a level-2 problem under a level-2 node. The function
    ''' receives the row's full three-SID path, so each leaf is styled on its own.
    ''' </summary>
    Public Sub CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione3(ByRef NodoPadre As TreeNode)
        Dim T_internal As Int32 = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        Dim DescrizioneTipoSoluzione3 As String

        Dim NodoAggiunto As TreeNode

        Dim SIDTipoSoluzione1_internal As Guid = NodoPadre.Tag.SIDTipoSoluzione1
        Dim SIDTipoSoluzione2_internal As Guid = NodoPadre.Tag.SIDTipoSoluzione2
        Dim SIDTipoSoluzione3_internal As Guid = GUID_NULLO
        Dim SwAutorizzatoEredita_internal As Boolean = False

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore Then Exit Sub

        NodoPadre.Nodes.Clear()

        'Verifca la presenza di dati genitori
        StringaSQL = "select SIDTipoSoluzione3"
        StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
        ' Existence test for the 'all' leaf of this exact path under the level-2 problem.
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione3 = '" & GUID_NULLO.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' The 'all' leaf carries the full path with GUID_NULLO as its own SID and is not
            ' styled.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura "Tutti i tipi di soluzione autorizzati per il tipo di soluzione selezionato"

                NodoAggiunto = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal
                NodoAggiunto.Tag.SIDTipoSoluzione3 = GUID_NULLO
            End If
            .Close()
        End With

        'Verifca la presenza di dati genitori
        StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3,"
        StringaSQL = StringaSQL & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2,"
        ' At this level, all three solution positions of the function come from the row.
        StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3)"
        StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " inner join TipiSoluzione3"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
        StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 = '" & GUID_SISTEMA.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' The default leaf is read with a single Read, as in the problem-level-1 version.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                .Read()
                T_internal = 0
                SIDTipoSoluzione3_internal = .GetGuid(T_internal)
                T_internal += 1
                DescrizioneTipoSoluzione3 = Trim(.GetString(T_internal)) & " (" & My.Resources.Predefinito & ")"
                T_internal += 1
                SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione3)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal
                NodoAggiunto.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3_internal

                ' No recursion follows; the function-driven styling is the only difference from a
                ' problem-level-1 leaf.
                If Not SwAutorizzatoEredita_internal Then
                    NodoAggiunto.ForeColor = Color.Gray
                    NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                Else
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                End If
            End If
            .Close()
        End With

        'Verifca la presenza di dati figli
        StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3,"
        ' The regular leaves exclude both markers, are sorted by description and carry the same
        ' function column.
        StringaSQL = StringaSQL & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2,"
        StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3)"
        StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " inner join TipiSoluzione3"
        StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
        StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 <> '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiSoluzione3.DescrizioneTipoSoluzione3"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    ' Column order follows the select list: the SID, the description, then the
                    ' function result.
                    T_internal = 0
                    SIDTipoSoluzione3_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione3 = Trim(.GetString(T_internal))
                    T_internal += 1
                    SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione3)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3_internal

                    If Not SwAutorizzatoEredita_internal Then
                        NodoAggiunto.ForeColor = Color.Gray
                        NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                    Else
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                    End If

                End While
            End If
            .Close()
        End With

Esci:
        Connessione.Close()
    End Sub

#End Region

#Region "Metodi privati TipoProblema3"
    ''' <summary>
    ''' Same as the other root builders, but it tags the root TipoProblema3 and loads from the
    ''' TipiProblema3 table. Used for MODIFICA_LIVELLO_3 and for refreshing a level-3 root.
    ''' </summary>
    Public Sub CaricaTipiProblema3TipiSoluzioneAutorizzati_NodoRadice()
        Dim NodoRadice3 As TreeNode

        NodoRadice3 = TreeViewTipiSoluzioneAutorizzatiChiusura.Nodes.Add(My.Resources.Radice)
        NodoRadice3.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3)
        NodoRadice3.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)
        NodoRadice3.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)

        CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione1(NodoRadice3)

        NodoRadice3.Expand()
    End Sub

    ''' <summary>
    ''' First solution level for a level-3 problem. Every query also filters on SIDTipoProblema3,
    ''' and the function receives the real SIDTipoProblema3 instead of GUID_NULLO. The default entry
    ''' is read once and the regular entries in a loop. Each non-'all' node goes to the second-level
    ''' loader of the level-3 problem.
    ''' </summary>
    Public Sub CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione1(ByRef NodoPadre As TreeNode)
        Dim T_internal As Int32 = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        Dim DescrizioneTipoSoluzione1 As String

        Dim NodoAggiunto As TreeNode

        Dim SIDTipoSoluzione1_internal As Guid = GUID_NULLO
        Dim SwAutorizzatoEredita_internal As Boolean = False

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore Then Exit Sub

        NodoPadre.Nodes.Clear()

        'Verifica la presenza di dati genitori
        StringaSQL = "select SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        ' The existence test for the 'all' row now requires all three problem SIDs to match.
        StringaSQL = StringaSQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' The caption and Tag of the 'all' node match the level-2 problem version.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura "Tutti gli elementi autorizzati all'oggetto genitore"

                NodoAggiunto = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = GUID_NULLO
            End If
            .Close()
        End With

        'Verifca la presenza di dati genitori - INIZIO TRATTAMENTO SISTEMA
        StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1,"
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2_inherited.ToString & "',"
        ' The fourth function argument is the real level-3 problem SID here, where the level-2
        ' problem loaders pass GUID_NULLO.
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema3_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"
        StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema3 = '" & SIDTipoProblema3_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & GUID_SISTEMA.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' Only the first default row is read, unlike the level-2 problem version, which loops.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                .Read()
                T_internal = 0
                SIDTipoSoluzione1_internal = .GetGuid(T_internal)
                T_internal += 1
                DescrizioneTipoSoluzione1 = Trim(.GetString(T_internal)) & " (" & My.Resources.Predefinito & ")"
                T_internal += 1
                SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione1)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal

                If Not SwAutorizzatoEredita_internal Then
                    NodoAggiunto.ForeColor = Color.Gray
                    NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                Else
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                End If

                ' The default node's second level is loaded before the regular pass begins.
                CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione2(NodoAggiunto)
            End If
            .Close()
        End With

        'Verifca la presenza di dati figli
        StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1,"
        ' The regular first-level entries of the level-3 problem are sorted by description and
        ' exclude both markers.
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema3_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"
        StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema3 = '" & SIDTipoProblema3_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 <> '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiSoluzione1.DescrizioneTipoSoluzione1"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    T_internal = 0
                    SIDTipoSoluzione1_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione1 = Trim(.GetString(T_internal))
                    T_internal += 1
                    SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione1)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal

                    If Not SwAutorizzatoEredita_internal Then
                        NodoAggiunto.ForeColor = Color.Gray
                        NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                    Else
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                    End If

                    ' Each regular node recurses to the second level on that call's own
                    ' connection.
                    CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione2(NodoAggiunto)
                End While
            End If
            .Close()
        End With

Esci:
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Fills a first-level node of a level-3 problem with second-level entries, filtering on all
    ''' three problem SIDs and the parent's SIDTipoSoluzione1. It uses the same three passes, with
    ''' the function now given the row's first two solution SIDs, and each non-'all' node recurses
    ''' to the leaves.
    ''' </summary>
    Public Sub CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione2(ByRef NodoPadre As TreeNode)
        Dim T_internal As Int32 = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        Dim DescrizioneTipoSoluzione2 As String

        Dim NodoAggiunto As TreeNode

        ' The parent SID comes from the Tag that the first-level loader set.
        Dim SIDTipoSoluzione1_internal As Guid = NodoPadre.Tag.SIDTipoSoluzione1
        Dim SIDTipoSoluzione2_internal As Guid = GUID_NULLO
        Dim SwAutorizzatoEredita_internal As Boolean = False

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore Then Exit Sub

        NodoPadre.Nodes.Clear()

        'Verifca la presenza di dati genitori
        StringaSQL = "select SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        ' Existence test for the level-2 'all' row under this parent and all three problem SIDs.
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = '" & GUID_NULLO.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' The 'all' node keeps the parent SID and GUID_NULLO and gets no function styling.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura "Tutti i tipi di soluzione autorizzati per il tipo di soluzione selezionato"

                NodoAggiunto = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                NodoAggiunto.Tag.SIDTipoSoluzione2 = GUID_NULLO
            End If
            .Close()
        End With

        'Verifca la presenza di dati genitori
        StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2,"
        ' The function receives all three problem SIDs and the row's first two solution SIDs; the
        ' third solution position is GUID_NULLO.
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema3_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"
        StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema3 = '" & SIDTipoProblema3_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = '" & GUID_SISTEMA.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' Only the first default row is read at this level.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                .Read()
                T_internal = 0
                SIDTipoSoluzione2_internal = .GetGuid(T_internal)
                T_internal += 1
                DescrizioneTipoSoluzione2 = Trim(.GetString(T_internal)) & " (" & My.Resources.Predefinito & ")"
                T_internal += 1
                SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione2)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal

                If Not SwAutorizzatoEredita_internal Then
                    NodoAggiunto.ForeColor = Color.Gray
                    NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                Else
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                End If

                ' The default node's leaves are loaded before the regular pass.
                CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione3(NodoAggiunto)
            End If
            .Close()
        End With

        'Verifca la presenza di dati figli
        StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2,"
        ' The regular level-2 entries exclude both markers and are sorted by description.
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema3_inherited.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"
        StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema3 = '" & SIDTipoProblema3_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 <> '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiSoluzione2.DescrizioneTipoSoluzione2"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    T_internal = 0
                    SIDTipoSoluzione2_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione2 = Trim(.GetString(T_internal))
                    T_internal += 1
                    SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione2)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal

                    If Not SwAutorizzatoEredita_internal Then
                        NodoAggiunto.ForeColor = Color.Gray
                        NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                    Else
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                    End If

                    ' Each regular node is filled with its leaves before the next row is read.
                    CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione3(NodoAggiunto)
                End While
            End If
            .Close()
        End With

Esci:
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Loads the leaves of a level-3 problem under a level-2 node. The filter uses all three
    ''' problem SIDs and both parent SIDs, and the function receives the row's full solution path.
    ''' There is no further recursion.
    ''' </summary>
    Public Sub CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione3(ByRef NodoPadre As TreeNode)
        Dim T_internal As Int32 = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        Dim DescrizioneTipoSoluzione3 As String

        Dim NodoAggiunto As TreeNode

        ' Both parent SIDs come from the level-2 node's Tag.
        Dim SIDTipoSoluzione1_internal As Guid = NodoPadre.Tag.SIDTipoSoluzione1
        Dim SIDTipoSoluzione2_internal As Guid = NodoPadre.Tag.SIDTipoSoluzione2
        Dim SIDTipoSoluzione3_internal As Guid = GUID_NULLO
        Dim SwAutorizzatoEredita_internal As Boolean = False

        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore Then Exit Sub

        NodoPadre.Nodes.Clear()

        'Verifca la presenza di dati genitori
        StringaSQL = "select SIDTipoSoluzione3"
        StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
        ' Existence test for the 'all' leaf under this exact path of the level-3 problem.
        StringaSQL = StringaSQL & "   and SIDTipoSoluzione3 = '" & GUID_NULLO.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' The 'all' leaf stores the full path with GUID_NULLO as its own SID.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura "Tutti i tipi di soluzione autorizzati per il tipo di soluzione selezionato"

                NodoAggiunto = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal
                NodoAggiunto.Tag.SIDTipoSoluzione3 = GUID_NULLO
            End If
            .Close()
        End With

        'Verifca la presenza di dati genitori
        StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3,"
        ' All seven function arguments here are real values: the organization, three problem SIDs
        ' and the row's three solution SIDs.
        StringaSQL = StringaSQL & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & SIDTipoProblema3_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2,"
        StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3)"
        StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " inner join TipiSoluzione3"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
        StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema3 = '" & SIDTipoProblema3_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 = '" & GUID_SISTEMA.ToString & "'"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            ' The default leaf is taken from the first row only.
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                .Read()
                T_internal = 0
                SIDTipoSoluzione3_internal = .GetGuid(T_internal)
                T_internal += 1
                DescrizioneTipoSoluzione3 = Trim(.GetString(T_internal)) & " (" & My.Resources.Predefinito & ")"
                T_internal += 1
                SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione3)
                NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal
                NodoAggiunto.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3_internal
                ' The styling rule matches the other levels: a False function result gives the
                ' grey, struck-through node with the VIETATO icon.
                If Not SwAutorizzatoEredita_internal Then
                    NodoAggiunto.ForeColor = Color.Gray
                    NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                Else
                    NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                    NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                End If
            End If
            .Close()
        End With

        'Verifca la presenza di dati figli
        StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3,"
        ' The regular leaves exclude both markers and are sorted by description.
        StringaSQL = StringaSQL & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & SIDTipoProblema1_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & SIDTipoProblema2_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        '" & SIDTipoProblema3_inherited.ToString & "',"
        StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1,"
        StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2,"
        StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3)"
        StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
        StringaSQL = StringaSQL & " inner join TipiSoluzione1"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & " inner join TipiSoluzione2"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & " inner join TipiSoluzione3"
        StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
        StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoProblema3 = '" & SIDTipoProblema3_inherited.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 <> '" & GUID_NULLO.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiChiusura.SIDTipoSoluzione3 <> '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiSoluzione3.DescrizioneTipoSoluzione3"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Try
            Dr = Comando.ExecuteReader
        Catch ExcSQL As Exception
            Errore = True
            MsgBox(ExcSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore Then GoTo Esci

        With Dr
            If .HasRows() Then
                'Aggiunge in testa al TreeView il nodo con la dicitura del tipo di soluzione
                While .Read()
                    T_internal = 0
                    SIDTipoSoluzione3_internal = .GetGuid(T_internal)
                    T_internal += 1
                    DescrizioneTipoSoluzione3 = Trim(.GetString(T_internal))
                    T_internal += 1
                    ' Column 2 holds the function result for this leaf's full path.
                    SwAutorizzatoEredita_internal = .GetBoolean(T_internal)

                    NodoAggiunto = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione3)
                    NodoAggiunto.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                    NodoAggiunto.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2_internal
                    NodoAggiunto.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3_internal

                    ' A leaf drawn as forbidden can still be selected and removed through the
                    ' context menu.
                    If Not SwAutorizzatoEredita_internal Then
                        NodoAggiunto.ForeColor = Color.Gray
                        NodoAggiunto.NodeFont = New Font(TreeViewTipiSoluzioneAutorizzatiChiusura.Font, TreeViewTipiSoluzioneAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                    Else
                        NodoAggiunto.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                        NodoAggiunto.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                    End If
                End While
            End If
            .Close()
        End With

Esci:
        ' Closes this call's connection; no nested calls were made at the leaf level.
        Connessione.Close()
    End Sub

#End Region

End Class

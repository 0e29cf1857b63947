' Shows and edits, as a tree, which solution types of three nested levels are authorized for
' disapproval under one problem type of level 1, 2 or 3. CaricaDati stores settings and keys
' through the base initializer; RenderizzaControllo then builds the tree once, in edit modes only,
' through loaders that recurse from first- to third-level solution types, each on its own SQL
' connection. Node Tags carry the node kind and the solution keys that the right-click logic and
' the menu handlers read back. Adding goes through a modal dialog and removing through
' stored-procedure wrappers. Both infer the problem level from which inherited problem keys equal
' GUID_NULLO.
Imports LanleRix.StoredProcedures
Imports DormeNix.RemoteMethods
Imports System.Data.SqlClient
''' <summary>
''' Everything below reads its inputs from members of the base: the connection settings
''' NomeServer_inherited and NomeDatabase_inherited, the keys SIDOrganizzazione_inherited and
''' SIDTipoProblema1..3_inherited, the icon provider Icone_inherited and the stored-procedure
''' wrapper LogiXSP_inherited. These must have been filled by InizializzaControllo, reached through
''' CaricaDati, before any loader or menu handler runs. Otherwise the connection string, the SQL
''' parameters and the dialog arguments are built from whatever defaults those members hold.
''' </summary>
Public Class ControlloTipoProblemaTipiSoluzioneAutorizzatiDisapprovazione350
#Region "Variabili"

    ''' <summary>
    ''' Set to True on entry to RenderizzaControllo and back to False at its end, so it reads True
    ''' only while a render pass is running; the loaders and handlers in this class neither read nor
    ''' change it.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False

#End Region

#Region "Metodi"

    ''' <summary>
    ''' Entry point for the host. It hands the action mode, the connection settings and the
    ''' organization and problem keys to the base initializer, then prepares the tree for that mode.
    ''' The three problem keys later decide which level the add and remove handlers target:
    ''' SIDTipoProblema2 equal to GUID_NULLO means level 1; otherwise SIDTipoProblema3 equal to
    ''' GUID_NULLO means level 2; otherwise level 3. Example: keys (P1, P2, GUID_NULLO) select level
    ''' 2.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        MyBase.InizializzaControllo(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        ' Set before any rendering because RenderizzaControllo shows
        ' LabelControlloNonInizializzato instead of the tree while this flag is False; if it were
        ' set after the render call below, the first render would show only the label.
        Me.SwDatiCaricati_inherited = True

        ' In the three CREA modes only a bare root node is added and the tree is disabled.
        ' RenderizzaControllo has no CREA branch, so nothing is loaded from the database in these
        ' modes. Nodes is not cleared first, so calling CaricaDati twice in a CREA mode leaves two
        ' roots in the tree.
        Select Case Me.TipoAzioneControllo_inherited
            Case TipoAzioneControllo.CREA_LIVELLO_1
                Dim NodoPadreTipiProblema1 As TreeNode
                ' The root's caption comes from the resources. The Tag set next is what the
                ' right-click logic and the menu handlers inspect: they read Tag.TipoNodo
                ' late-bound, so every node added to this tree needs a TipoNodo in its Tag.
                NodoPadreTipiProblema1 = Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Nodes.Add(My.Resources.Radice)
                NodoPadreTipiProblema1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1)
                ' ImageIndex and SelectedImageIndex get the same index, so the icon does not
                ' change when the node is selected; IndexOfKey returns -1 when the key is not in
                ' ImageListDinamica.
                NodoPadreTipiProblema1.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)
                NodoPadreTipiProblema1.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)

                ' With the tree disabled it receives no mouse input, so the right-click handler
                ' never enables a menu item while the control is in a creation mode.
                Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Enabled = False
            Case TipoAzioneControllo.CREA_LIVELLO_2
                Dim NodoPadreTipiProblema2 As TreeNode
                NodoPadreTipiProblema2 = Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Nodes.Add(My.Resources.Radice)
                NodoPadreTipiProblema2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_2)
                NodoPadreTipiProblema2.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)
                NodoPadreTipiProblema2.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)

                Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Enabled = False
            Case TipoAzioneControllo.CREA_LIVELLO_3
                Dim NodoPadreTipiProblema3 As TreeNode
                NodoPadreTipiProblema3 = Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Nodes.Add(My.Resources.Radice)
                NodoPadreTipiProblema3.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_3)
                NodoPadreTipiProblema3.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)
                NodoPadreTipiProblema3.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)

                Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Enabled = False
            ' Edit modes only enable the tree here. The nodes themselves are built later by
            ' RenderizzaControllo, which picks the root loader for levels 1, 2 or 3 from the same
            ' mode value.
            Case TipoAzioneControllo.MODIFICA_LIVELLO_1, TipoAzioneControllo.MODIFICA_LIVELLO_2, TipoAzioneControllo.MODIFICA_LIVELLO_3
                Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Enabled = True
        End Select

        ' Renders right away only when the base flag asks for it; otherwise the host must call
        ' RenderizzaControllo itself, and until then the tree stays as CaricaDati left it.
        If SwControlloDaRenderizzare_inherited = True Then
            Call RenderizzaControllo()
        End If
    End Sub
    ''' <summary>
    ''' Copies the localized captions from the resources into the label and into the three
    ''' context-menu items. It is called only from the Load handler, so the captions are set once,
    ''' whether or not CaricaDati has run.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        ' Carica le risorse internazionalizzate
        ' Label
        Me.LabelTipiSoluzioneAutorizzati.Text = My.Resources.Elenco_dei_tipi_di_soluzione_autorizzati_alla_disapprovazione

        ' Context Menu Strip
        Me.ContextMenuStripTipiSoluzioneAggiungi.Text = My.Resources.Resources.Aggiungi
        Me.ContextMenuStripTipiSoluzioneRimuovi.Text = My.Resources.Resources.Rimuovi
        Me.ContextMenuStripTipiSoluzioneAggiorna.Text = My.Resources.Resources.Aggiorna
    End Sub
    ''' <summary>
    ''' Builds the tree at most once per instance. SwControlloRenderizzato_inherited is set to True
    ''' before the loaders run, so a second call does nothing, even when the first load stopped on a
    ''' database error, unless the base resets that flag. In CREA modes no case matches and the root
    ''' added by CaricaDati stays as the only node.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        ' The base implementation runs first, before this override sets its own flag or touches
        ' the label and the tree.
        MyBase.RenderizzaControllo()

        Me.SwControlloInCaricamento_internal = True

        ' Until CaricaDati has run, only the "not initialized" label is shown, and the render flag
        ' is left False so that a later call, made after CaricaDati, can still build the tree.
        If Me.SwDatiCaricati_inherited = False Then
            Me.LabelControlloNonInizializzato.Visible = True
        Else
            Me.LabelControlloNonInizializzato.Visible = False

            ' Guard against rebuilding: the root loaders append a new top-level node each time, so
            ' rendering twice would show two copies of the whole tree.
            If Me.SwControlloRenderizzato_inherited = False Then
                Me.SwControlloRenderizzato_inherited = True

                ' With SwDebug on, each real render pops a blocking message box naming the
                ' control, which shows when and how often rendering actually happens.
                If Me.SwDebug = True Then
                    MsgBox("Render! " & Me.Name)
                End If

                ' Ok effettua il rendering vero e proprio
                Select Case Me.TipoAzioneControllo_inherited
                    ' In MODIFICA modes CaricaDati added no nodes, so the root appended by the
                    ' matching loader becomes the only top-level node. Each loader recurses down
                    ' to the third solution level, so the whole tree is read from the database in
                    ' this one call.
                    Case TipoAzioneControllo.MODIFICA_LIVELLO_1
                        Call Me.CaricaTipiProblema1TipiSoluzioneAutorizzati_NodoRadice()
                    Case TipoAzioneControllo.MODIFICA_LIVELLO_2
                        Call Me.CaricaTipiProblema2TipiSoluzioneAutorizzati_NodoRadice()
                    Case TipoAzioneControllo.MODIFICA_LIVELLO_3
                        Call Me.CaricaTipiProblema3TipiSoluzioneAutorizzati_NodoRadice()
                End Select
            End If
        End If
        ' Lowered again after all the database work above has finished.
        Me.SwControlloInCaricamento_internal = False
    End Sub
    ''' <summary>
    ''' Runs on the control's Load event, independently of CaricaDati. It sets the captions, makes
    ''' the label transparent, sets the tab order and attaches the shared image list, so that the
    ''' ImageIndex values the loaders assign resolve to real icons.
    ''' </summary>
    Private Sub ControlloTipoProblemaSupportoInterno350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Globalizzazione
        Call GlobalizzaControlli()

        ' Trasparenza delle label
        Me.LabelTipiSoluzioneAutorizzati.BackColor = Color.Transparent

        ' Si crea il giusto tab order
        Dim MyTabIndex As Integer
        ' The counter starts at 0 and is incremented before each assignment, so the tree gets
        ' TabIndex 1; further controls would follow the same increment-then-assign pattern to keep
        ' their order.
        MyTabIndex = 0

        MyTabIndex += 1
        Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.TabIndex = MyTabIndex

        ' The image list is attached only when the icon provider exists. The loaders and
        ' CaricaDati call Icone_inherited.ImageListDinamica without this check, so they expect it
        ' to be set by the time they run.
        If Icone_inherited IsNot Nothing Then
            Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.ImageList = Icone_inherited.ImageListDinamica
        End If
    End Sub
    Private Sub TreeViewTipiSoluzioneAutorizzati_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewTipiSoluzioneAutorizzatiDisapprovazione.AfterSelect

    End Sub
    ''' <summary>
    ''' Right-click support: selects the node under the cursor and enables only the context-menu
    ''' items that apply to that node's type. All three items are disabled first, so a left click, a
    ''' right click on empty space or a node of an unknown type leaves every item disabled when the
    ''' menu opens.
    ''' </summary>
    Private Sub TreeViewTipiSoluzioneAutorizzati_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewTipiSoluzioneAutorizzatiDisapprovazione.MouseDown
        Dim Click As Point
        Click = Nothing

        Dim MyNodo As New TreeNode

        Me.ContextMenuStripTipiSoluzioneAggiungi.Enabled = False
        Me.ContextMenuStripTipiSoluzioneRimuovi.Enabled = False
        Me.ContextMenuStripTipiSoluzioneAggiorna.Enabled = False

        If e.Button = MouseButtons.Right Then
            Click.X = e.X
            Click.Y = e.Y

            ' GetNodeAt takes client coordinates, which e.X and e.Y already are for a MouseDown
            ' raised by the tree itself; it returns Nothing when no node lies under that point.
            MyNodo = Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.GetNodeAt(Click)

            If Not (MyNodo Is Nothing) Then
                ' A right click does not select a TreeView node by itself, so focus and selection
                ' are set here. The menu handlers read SelectedNode, and without this they would
                ' act on whichever node was selected before.
                Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Focus()
                Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.SelectedNode = MyNodo

                ' Imposta quali controllo mostrare
                Select Case CType(MyNodo.Tag.TipoNodo, TipoNodoAlberoStruttura)
                    ' Problem roots of any level allow adding a first-level solution type and
                    ' reloading the whole tree, but never removal.
                    Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_1, TipoNodoAlberoStruttura.TIPO_PROBLEMA_2, TipoNodoAlberoStruttura.TIPO_PROBLEMA_3
                        Me.ContextMenuStripTipiSoluzioneAggiungi.Enabled = True
                        Me.ContextMenuStripTipiSoluzioneAggiorna.Enabled = True
                        Exit Sub
                    ' A first-level node with a real SIDTipoSoluzione1 only receives children
                    ' (Aggiungi); the "all" node, whose key is GUID_NULLO, can only be removed.
                    ' Example: a node tagged with SIDTipoSoluzione1 = X enables Aggiungi alone,
                    ' while the node tagged GUID_NULLO enables Rimuovi alone.
                    Case TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI
                        If CType(MyNodo.Tag.SIDTipoSoluzione1, System.Guid) <> GUID_NULLO Then
                            Me.ContextMenuStripTipiSoluzioneAggiungi.Enabled = True
                        Else
                            Me.ContextMenuStripTipiSoluzioneRimuovi.Enabled = True
                        End If
                    ' Same rule one level down, keyed on SIDTipoSoluzione2: a real second-level
                    ' entry enables Aggiungi, while the "all objects below this level" node,
                    ' stored with GUID_NULLO, enables only Rimuovi.
                    Case TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI
                        If CType(MyNodo.Tag.SIDTipoSoluzione2, System.Guid) <> GUID_NULLO Then
                            Me.ContextMenuStripTipiSoluzioneAggiungi.Enabled = True
                        Else
                            Me.ContextMenuStripTipiSoluzioneRimuovi.Enabled = True
                        End If
                    ' Third-level nodes are leaves, since no loader recurses below them, so only
                    ' removal is offered for them.
                    Case TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI
                        Me.ContextMenuStripTipiSoluzioneRimuovi.Enabled = True
                    Case Else
                        Exit Sub
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the add dialog with the keys that locate the selected node and, once the modal dialog
    ''' closes, reloads that node's children from the database. The reload runs whatever the dialog
    ''' result was, so the children always match the table afterwards. The reload clears and refills
    ''' only the selected node, leaving the rest of the tree as it was.
    ''' </summary>
    Private Sub ContextMenuStripTipiSoluzioneAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiSoluzioneAggiungi.Click
        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura
        TipoNodoSelezionato = Nothing

        Dim MioForm As New FormAggiungiTipoSoluzioneAutorizzatoDisapprovazione
        Dim MySIDTipoSoluzione1 As Guid = GUID_NULLO
        Dim MySIDTipoSoluzione2 As Guid = GUID_NULLO
        Dim MySIDTipoSoluzione3 As Guid = GUID_NULLO

        NodoSelezionato = Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.SelectedNode
        ' Tag is typed Object, so .TipoNodo and the SID members below are resolved late-bound at
        ' run time. The node type decides how many solution keys go to the dialog and which loader
        ' refreshes the children afterwards.
        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)

        Select Case TipoNodoSelezionato
            ' Root of a level-1 problem: only SIDTipoProblema1 is passed, the lower problem keys
            ' and both solution keys go as GUID_NULLO with their flags False, and the root's
            ' first-level children are rebuilt.
            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_1
                MioForm.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, GUID_NULLO, GUID_NULLO, GUID_NULLO, False, GUID_NULLO, False)
                Call CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione1(NodoSelezionato)
            ' Root of a level-2 problem: SIDTipoProblema1 and SIDTipoProblema2 are passed, and the
            ' level-2 loader rebuilds the first-level children.
            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_2
                MioForm.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, GUID_NULLO, GUID_NULLO, False, GUID_NULLO, False)
                Call CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione1(NodoSelezionato)
            ' Root of a level-3 problem: all three problem keys are passed, and the level-3 loader
            ' rebuilds the first-level children.
            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_3
                MioForm.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, GUID_NULLO, False, GUID_NULLO, False)
                Call CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione1(NodoSelezionato)
            ' Adding under a first-level entry: its key goes to the dialog, followed by True, and
            ' the second-level children of this node are reloaded. The problem level comes from
            ' the inherited keys, not from the node: SIDTipoProblema2 equal to GUID_NULLO picks
            ' the level-1 loader; otherwise SIDTipoProblema3 equal to GUID_NULLO picks level 2;
            ' otherwise level 3.
            Case TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI
                MySIDTipoSoluzione1 = CType(NodoSelezionato.Tag.SIDTipoSoluzione1, Guid)

                ' All three problem keys are passed as they are; for a level-1 problem the lower
                ' two already hold GUID_NULLO.
                MioForm.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, MySIDTipoSoluzione1, True, GUID_NULLO, False)
                If Me.SIDTipoProblema2_inherited = GUID_NULLO Then
                    Call CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione2(NodoSelezionato)
                ElseIf Me.SIDTipoProblema3_inherited = GUID_NULLO Then
                    Call CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione2(NodoSelezionato)
                Else
                    Call CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione2(NodoSelezionato)
                End If
            ' Adding under a second-level entry passes both solution keys, each followed by True,
            ' and reloads the third-level children through the loader for the inferred problem
            ' level. Example: inherited keys (P1, P2, GUID_NULLO) select
            ' CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione3.
            Case TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI
                MySIDTipoSoluzione1 = CType(NodoSelezionato.Tag.SIDTipoSoluzione1, Guid)
                MySIDTipoSoluzione2 = CType(NodoSelezionato.Tag.SIDTipoSoluzione2, Guid)

                MioForm.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, MySIDTipoSoluzione1, True, MySIDTipoSoluzione2, True)
                If Me.SIDTipoProblema2_inherited = GUID_NULLO Then
                    Call CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione3(NodoSelezionato)
                ElseIf Me.SIDTipoProblema3_inherited = GUID_NULLO Then
                    Call CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione3(NodoSelezionato)
                Else
                    Call CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione3(NodoSelezionato)
                End If
            ' Any other node type, such as a third-level leaf, leaves without opening the dialog.
            Case Else
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Removes one authorization after a Yes/No confirmation, through the stored-procedure wrapper
    ''' for the inferred problem level, and prunes the tree only when the wrapper reports no error.
    ''' Keys below the selected node's level are sent as GUID_NULLO: removing first-level entry X of
    ''' a level-1 problem sends (X, GUID_NULLO, GUID_NULLO) after the organization and problem keys.
    ''' </summary>
    Private Sub ContextMenuStripTipiSoluzioneRimuovi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiSoluzioneRimuovi.Click
        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura
        TipoNodoSelezionato = Nothing
        Dim MySIDTipoSoluzione1 As Guid = GUID_NULLO
        Dim MySIDTipoSoluzione2 As Guid = GUID_NULLO
        Dim MySIDTipoSoluzione3 As Guid = GUID_NULLO

        NodoSelezionato = Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.SelectedNode
        ' Only solution-type nodes are handled below; a problem root matches no case, so choosing
        ' Rimuovi on it does nothing.
        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)

        Select Case TipoNodoSelezionato
            Case TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI
                MySIDTipoSoluzione1 = CType(NodoSelezionato.Tag.SIDTipoSoluzione1, Guid)

                ' The confirmation comes before any database call, so answering No leaves both the
                ' table and the tree untouched.
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    ' Same level rule as in the add handler. Each wrapper takes server, database,
                    ' a False flag, the organization, the problem keys of its own level and then
                    ' exactly three solution keys, so the argument count grows by one per problem
                    ' level.
                    If Me.SIDTipoProblema2_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoDisapprovazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, MySIDTipoSoluzione1, GUID_NULLO, GUID_NULLO)
                    ElseIf Me.SIDTipoProblema3_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoDisapprovazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, MySIDTipoSoluzione1, GUID_NULLO, GUID_NULLO)
                    Else
                        LogiXSP_inherited.SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoDisapprovazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, MySIDTipoSoluzione1, GUID_NULLO, GUID_NULLO)
                    End If

                    ' Success is judged from ErroreProcedura after the call, with
                    ' DescrizioneErrore as the message shown; on error the node stays in the tree,
                    ' so the display keeps matching whatever the database still holds.
                    If LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        ' A first-level node is removed on its own; its parent is the problem
                        ' root, which this handler never removes.
                        NodoSelezionato.Remove()
                    End If
                End If
            ' Second-level removal sends the first- and second-level keys and GUID_NULLO for the
            ' third; the "all objects below" node sends GUID_NULLO as its own second-level key.
            Case TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI
                MySIDTipoSoluzione1 = CType(NodoSelezionato.Tag.SIDTipoSoluzione1, Guid)
                MySIDTipoSoluzione2 = CType(NodoSelezionato.Tag.SIDTipoSoluzione2, Guid)

                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    If Me.SIDTipoProblema2_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoDisapprovazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, MySIDTipoSoluzione1, MySIDTipoSoluzione2, GUID_NULLO)
                    ElseIf Me.SIDTipoProblema3_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoDisapprovazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, MySIDTipoSoluzione1, MySIDTipoSoluzione2, GUID_NULLO)
                    Else
                        LogiXSP_inherited.SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoDisapprovazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, MySIDTipoSoluzione1, MySIDTipoSoluzione2, GUID_NULLO)
                    End If

                    If LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        ' If this was its parent's only child, the first-level parent node goes
                        ' with it, so no empty first-level entry is left on screen. Example: a
                        ' parent with children [A] loses itself when A is removed; with [A, B]
                        ' only A disappears. Only tree nodes are dropped here; the parent's own
                        ' row is not sent to any wrapper.
                        If NodoSelezionato.Parent.Nodes.Count = 1 Then
                            NodoSelezionato.Parent.Remove()
                        Else
                            NodoSelezionato.Remove()
                        End If
                    End If
                End If
            ' Third-level removal sends the full chain of three solution keys read from the leaf's
            ' Tag.
            Case TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI
                MySIDTipoSoluzione1 = CType(NodoSelezionato.Tag.SIDTipoSoluzione1, Guid)
                MySIDTipoSoluzione2 = CType(NodoSelezionato.Tag.SIDTipoSoluzione2, Guid)
                MySIDTipoSoluzione3 = CType(NodoSelezionato.Tag.SIDTipoSoluzione3, Guid)

                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    If Me.SIDTipoProblema2_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoDisapprovazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, MySIDTipoSoluzione1, MySIDTipoSoluzione2, MySIDTipoSoluzione3)
                    ElseIf Me.SIDTipoProblema3_inherited = GUID_NULLO Then
                        LogiXSP_inherited.SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoDisapprovazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, MySIDTipoSoluzione1, MySIDTipoSoluzione2, MySIDTipoSoluzione3)
                    Else
                        LogiXSP_inherited.SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoDisapprovazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, False, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited, MySIDTipoSoluzione1, MySIDTipoSoluzione2, MySIDTipoSoluzione3)
                    End If

                    If LogiXSP_inherited.ErroreProcedura = True Then
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        ' Pruning climbs at most two levels. If the leaf is its parent's only
                        ' child and that parent is the grandparent's only child, the first-level
                        ' grandparent is removed; if the parent has siblings, only the parent
                        ' goes; if the leaf has siblings, only the leaf goes. Example: grandparent
                        ' [P], P [L]: removing L drops the grandparent.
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
    ''' Reloads the whole tree from a problem root: the root node is dropped and the root loader for
    ''' the same level appends a fresh one, rebuilding every level beneath it. Only problem roots
    ''' enable this item, so other node types fall through the Select.
    ''' </summary>
    Private Sub ContextMenuStripTipiSoluzioneAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiSoluzioneAggiorna.Click
        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura
        TipoNodoSelezionato = Nothing

        NodoSelezionato = Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.SelectedNode
        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)

        Select Case TipoNodoSelezionato
            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_1
                ' The node is removed first because the root loaders append a new top-level node
                ' rather than refilling an existing one; keeping it would leave two roots on
                ' screen.
                NodoSelezionato.Remove()
                CaricaTipiProblema1TipiSoluzioneAutorizzati_NodoRadice()
            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_2
                NodoSelezionato.Remove()
                CaricaTipiProblema2TipiSoluzioneAutorizzati_NodoRadice()
            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_3
                NodoSelezionato.Remove()
                CaricaTipiProblema3TipiSoluzioneAutorizzati_NodoRadice()
        End Select
    End Sub
    ''' <summary>
    ''' Attaches the same eight parameters to every loader query, so each SQL text can reference any
    ''' subset of them. The problem keys come from the inherited fields, while the two solution keys
    ''' come from the caller and are GUID_NULLO whenever the query's level does not filter on them.
    ''' </summary>
    Private Sub AggiungiParametriSQL(ByVal MyCommand As System.Data.SqlClient.SqlCommand, ByVal MySIDTipoSoluzione1 As Guid, ByVal MySIDTipoSoluzione2 As Guid)
        ' parametri usati dalle query di caricamento
        MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_inherited)
        MyCommand.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1_inherited)
        MyCommand.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2_inherited)
        MyCommand.Parameters.AddWithValue("@SIDTipoProblema3", Me.SIDTipoProblema3_inherited)
        MyCommand.Parameters.AddWithValue("@SIDTipoSoluzione1", MySIDTipoSoluzione1)
        MyCommand.Parameters.AddWithValue("@SIDTipoSoluzione2", MySIDTipoSoluzione2)
        ' @GUIDNullo selects the rows behind the "all" nodes and @GUIDSistema the rows shown with
        ' the Predefinito suffix; every loader runs separate passes on these two values.
        MyCommand.Parameters.AddWithValue("@GUIDNullo", GUID_NULLO)
        MyCommand.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)
    End Sub
#Region "Tipi Problema 1"

    ''' <summary>
    ''' Builds the tree for a level-1 problem: appends a root tagged TIPO_PROBLEMA_1, fills it
    ''' through the first-level loader, which recurses to the second and third levels, and then
    ''' expands only the root, so the deeper levels start collapsed.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiSoluzioneAutorizzati_NodoRadice()

        Dim NodoPadre As TreeNode
        '--------------------------------------------------------------------------------
        ' nodo radice che rappresenta il Tipo Problema 1
        NodoPadre = Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Nodes.Add(My.Resources.Radice)
        NodoPadre.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1)
        NodoPadre.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)
        NodoPadre.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1)

        ' Children are loaded before Expand, so the root opens already filled; if the connection
        ' fails the root stays empty but is still added and expanded.
        Call Me.CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione1(NodoPadre)
        '--------------------------------------------------------------------------------

        ' expande
        NodoPadre.Expand()
    End Sub
    ''' <summary>
    ''' Fills NodoPadre with the first-level solution types authorized for a level-1 problem, in
    ''' three passes over TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione. First comes an "all
    ''' types" node if any row has SIDTipoSoluzione1 = GUID_NULLO, then the predefined entry keyed
    ''' GUID_SISTEMA, then every other entry sorted by description. Each real entry is handed
    ''' straight to the second-level loader. The method opens a connection of its own, so it can run
    ''' while a caller's reader is still open.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione1(ByRef NodoPadre As TreeNode)
        Dim MyIndice As Integer = 0
        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand
        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim StringaSQL As String
        Dim NodoCorrente As TreeNode
        Dim Descrizione As String

        ' Tipo Soluzione 1
        Dim MySIDTipoSoluzione1 As Guid = GUID_NULLO

        StringaSQL = ""
        Errore = False

        ' connessione
        MyConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        ' If the connection cannot be opened the message is shown and the method ends before
        ' clearing NodoPadre, so any children already there stay visible.
        Try
            MyConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' Children are cleared only after the connection opened. This also lets the add handler
        ' call this method to refill an existing node instead of building a new one.
        If Errore = False Then
            ' pulisce nodo padre
            NodoPadre.Nodes.Clear()

            ' si caricano tipi soluzione 1 che non hanno permessi
            StringaSQL = "select SIDTipoSoluzione1"
            StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            ' Presence check only: the selected column is never read, and HasRows alone decides
            ' whether the "all types" node is added.
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = @GUIDNullo"

            ' carica differenza
            MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
            ' Both solution keys are GUID_NULLO because the first-level passes filter only on the
            ' organization and problem keys.
            Call AggiungiParametriSQL(MyCommand, GUID_NULLO, GUID_NULLO)
            Try
                MyDataReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                With MyDataReader
                    ' controlla se ha record
                    If .HasRows = True Then
                        ' The "all" node stores GUID_NULLO as SIDTipoSoluzione1, which is what
                        ' makes the right-click logic offer only Rimuovi on it; it is not handed
                        ' to the second-level loader, so it never has children.
                        NodoCorrente = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_SOLUZIONE)
                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI)
                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)

                        NodoCorrente.Tag.SIDTipoSoluzione1 = GUID_NULLO
                    End If

                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection, since a SqlConnection without multiple active result sets allows
                    ' only one open reader at a time.
                    .Close()
                End With

                ' carica los
                StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1"
                ' The predefined pass, whose rows are the ones keyed GUID_SISTEMA, joins
                ' TipiSoluzione1 on organization and key to fetch the description; distinct gives
                ' one row per key and description even when several deeper-level rows repeat the
                ' same first-level key.
                StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
                StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 <> @GUIDNullo"
                ' This equality is what separates the predefined pass from the sorted pass below,
                ' which uses <> on the same constant.
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @GUIDSistema"

                ' carica differenza
                MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                ' Same parameters as the presence check, since this pass also filters only on
                ' organization and problem key.
                Call AggiungiParametriSQL(MyCommand, GUID_NULLO, GUID_NULLO)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    With MyDataReader
                        ' controlla se ha record
                        If .HasRows = True Then
                            ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                            .Read()

                            ' indice
                            MyIndice = 0

                            ' tipo soluzione 1
                            MySIDTipoSoluzione1 = .GetGuid(MyIndice)

                            ' incrementa indice
                            MyIndice += 1

                            ' descrizione
                            Descrizione = Trim(.GetString(MyIndice)) & " (" & My.Resources.Resources.Predefinito & ")"

                            ' Only the first row of the predefined pass is read, so at most one
                            ' predefined node is added. Its caption is the trimmed description
                            ' followed by the localized Predefinito word in parentheses: a
                            ' description "Base  " becomes "Base (" + Predefinito + ")".
                            NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                            NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI)
                            NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                            NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)

                            ' The key must be in the Tag before the recursive call, because the
                            ' second-level loader reads SIDTipoSoluzione1 from this node.
                            NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1

                            ' Recursion builds the predefined entry's whole subtree before the
                            ' sorted entries are queried.
                            Call CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione2(NodoCorrente)
                        End If

                        ' Closed here so the next command on this connection can open its own
                        ' reader.
                        .Close()
                    End With

                    ' carica los
                    StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1"
                    StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                    StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 <> @GUIDNullo"
                    ' Excluding both GUID_NULLO and GUID_SISTEMA keeps the "all" node and the
                    ' predefined node from appearing a second time among the ordinary entries.
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 <> @GUIDSistema"
                    ' Sorting by description makes the ordinary entries appear alphabetically
                    ' after the "all" and predefined nodes, which were added first.
                    StringaSQL = StringaSQL & " order by TipiSoluzione1.DescrizioneTipoSoluzione1"

                    ' carica differenza
                    MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                    Call AggiungiParametriSQL(MyCommand, GUID_NULLO, GUID_NULLO)
                    Try
                        MyDataReader = MyCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then
                        With MyDataReader
                            ' controlla se ha record
                            If .HasRows = True Then
                                ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                                Do While .Read()
                                    ' indice
                                    MyIndice = 0

                                    ' tipo soluzione 1
                                    MySIDTipoSoluzione1 = .GetGuid(MyIndice)

                                    ' incrementa indice
                                    MyIndice += 1

                                    ' descrizione
                                    Descrizione = Trim(.GetString(MyIndice))

                                    ' One node per row. Each node is passed to the second-level
                                    ' loader at once, so its subtree is complete before the next
                                    ' row is read; meanwhile the reader on this connection stays
                                    ' open, which works because every loader opens a separate
                                    ' connection.
                                    NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI)
                                    NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                                    NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)

                                    NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1

                                    Call CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione2(NodoCorrente)
                                Loop
                            End If

                            .Close()
                        End With
                    End If
                End If
            End If

            ' This Close sits outside the nested error checks, so the connection is released
            ' whenever it was opened, even when a later pass failed and showed its message.
            MyConnection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Second level for a level-1 problem: takes SIDTipoSoluzione1 from the parent's Tag and runs
    ''' the same three passes on SIDTipoSoluzione2 within that first-level entry. Unlike the
    ''' first-level loader, its predefined pass adds a node for every returned row, not only the
    ''' first.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione2(ByRef NodoPadre As TreeNode)
        Dim MyIndice As Integer = 0
        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand
        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim StringaSQL As String
        Dim NodoCorrente As TreeNode
        Dim Descrizione As String

        ' Tipo Soluzione 1
        Dim MySIDTipoSoluzione1 As Guid = CType(NodoPadre.Tag.SIDTipoSoluzione1, Guid)
        ' Tipo Soluzione 2
        Dim MySIDTipoSoluzione2 As Guid = GUID_NULLO

        StringaSQL = ""
        Errore = False

        ' connessione
        MyConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            MyConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then
            ' pulisce nodo padre
            NodoPadre.Nodes.Clear()

            ' si caricano tipi soluzione 2 che non hanno permessi
            StringaSQL = "select SIDTipoSoluzione2"
            StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            ' The parent's first-level key narrows each pass to rows beneath that one entry, so
            ' two first-level siblings never share second-level children.
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = @GUIDNullo"

            ' carica differenza
            MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
            ' SIDTipoSoluzione1 is passed here, filling @SIDTipoSoluzione1; SIDTipoSoluzione2
            ' stays GUID_NULLO because it is the column being listed.
            Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, GUID_NULLO)
            Try
                MyDataReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                With MyDataReader
                    ' controlla se ha record
                    If .HasRows = True Then
                        ' The "all objects below this level" node stores the parent's
                        ' SIDTipoSoluzione1 and GUID_NULLO as SIDTipoSoluzione2, exactly the two
                        ' keys the remove handler later sends for it; it is not recursed into.
                        NodoCorrente = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI)
                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)

                        NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                        NodoCorrente.Tag.SIDTipoSoluzione2 = GUID_NULLO
                    End If

                    .Close()
                End With

                ' carica los
                StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2"
                ' TipiSoluzione2 is joined on organization and both solution keys, so a
                ' second-level description is found only under its own first-level parent; the
                ' inner join with TipiSoluzione1 adds no column but drops rows whose first-level
                ' type is missing there.
                StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
                StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 <> @GUIDNullo"
                ' Predefined second-level rows only; the sorted pass below takes the rest.
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = @GUIDSistema"

                ' carica differenza
                MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, GUID_NULLO)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    With MyDataReader
                        ' controlla se ha record
                        If .HasRows = True Then
                            ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                            Do While .Read()
                                ' indice
                                MyIndice = 0

                                ' tipo soluzione 2
                                MySIDTipoSoluzione2 = .GetGuid(MyIndice)

                                ' incrementa indice
                                MyIndice += 1

                                ' descrizione
                                Descrizione = Trim(.GetString(MyIndice)) & " (" & My.Resources.Resources.Predefinito & ")"

                                ' This predefined pass reads every returned row in a loop, and
                                ' each node is handed to the third-level loader, just like the
                                ' ordinary entries.
                                NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI)
                                NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)

                                ' Both keys go into the Tag because the third-level loader and the
                                ' remove handler read SIDTipoSoluzione1 and SIDTipoSoluzione2 from
                                ' it.
                                NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                                NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2

                                Call CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione3(NodoCorrente)
                            Loop
                        End If

                        .Close()
                    End With

                    ' carica los
                    StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2"
                    StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                    StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                    StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 <> @GUIDNullo"
                    ' Both constants are excluded so neither the "all" node nor the predefined
                    ' nodes are repeated among the sorted entries.
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 <> @GUIDSistema"
                    StringaSQL = StringaSQL & " order by TipiSoluzione2.DescrizioneTipoSoluzione2"

                    ' carica differenza
                    MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                    Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, GUID_NULLO)
                    Try
                        MyDataReader = MyCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then
                        With MyDataReader
                            ' controlla se ha record
                            If .HasRows = True Then
                                ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                                Do While .Read()
                                    ' indice
                                    MyIndice = 0

                                    ' tipo soluzione 2
                                    MySIDTipoSoluzione2 = .GetGuid(MyIndice)

                                    ' incrementa indice
                                    MyIndice += 1

                                    ' descrizione
                                    Descrizione = Trim(.GetString(MyIndice))

                                    ' Ordinary second-level entries, in description order, each
                                    ' followed at once by its third-level leaves.
                                    NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI)
                                    NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                    NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)

                                    NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                                    NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2

                                    Call CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione3(NodoCorrente)
                                Loop
                            End If

                            .Close()
                        End With
                    End If
                End If
            End If

            ' Released whenever the open succeeded, whatever happened in the three passes.
            MyConnection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Third and last level for a level-1 problem: takes both parent keys from the Tag, then adds
    ''' an "all" leaf, at most one predefined leaf and the sorted remaining leaves. It calls no
    ''' further loader, so the nodes it creates never have children.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiSoluzioneAutorizzatiTipiSoluzione3(ByRef NodoPadre As TreeNode)
        Dim MyIndice As Integer = 0
        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand
        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim StringaSQL As String
        Dim NodoCorrente As TreeNode
        Dim Descrizione As String

        ' Tipo Soluzione 1
        Dim MySIDTipoSoluzione1 As Guid = CType(NodoPadre.Tag.SIDTipoSoluzione1, Guid)
        ' Tipo Soluzione 2
        Dim MySIDTipoSoluzione2 As Guid = CType(NodoPadre.Tag.SIDTipoSoluzione2, Guid)
        ' Tipo Soluzione 3
        Dim MySIDTipoSoluzione3 As Guid = GUID_NULLO

        StringaSQL = ""
        Errore = False

        ' connessione
        MyConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            MyConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then
            ' pulisce nodo padre
            NodoPadre.Nodes.Clear()

            ' si caricano tipi soluzione 3 che non hanno permessi
            StringaSQL = "select SIDTipoSoluzione3"
            StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
            ' Presence of a row whose third-level key is GUID_NULLO, within exactly this first-
            ' and second-level pair, decides the "all" leaf.
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione3 = @GUIDNullo"

            ' carica differenza
            MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
            ' Both parent keys are passed now, filling @SIDTipoSoluzione1 and @SIDTipoSoluzione2
            ' for every pass of this level.
            Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, MySIDTipoSoluzione2)
            Try
                MyDataReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                With MyDataReader
                    ' controlla se ha record
                    If .HasRows = True Then
                        ' The leaf "all" node stores all three keys, with GUID_NULLO as the third,
                        ' which gives the remove handler the complete path to send.
                        NodoCorrente = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI)
                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)

                        NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                        NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2
                        NodoCorrente.Tag.SIDTipoSoluzione3 = GUID_NULLO
                    End If

                    .Close()
                End With

                ' carica los
                StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3"
                ' Three joins, each on organization and the chain of keys down to its own level,
                ' resolve the third-level description; a row whose chain is missing from any of
                ' the three tables is left out.
                StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
                StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                StringaSQL = StringaSQL & " inner join TipiSoluzione3"
                StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
                StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 <> @GUIDNullo"
                ' Predefined leaves only; the single Read below keeps just the first of them.
                StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 = @GUIDSistema"

                ' carica differenza
                MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, MySIDTipoSoluzione2)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    With MyDataReader
                        ' controlla se ha record
                        If .HasRows = True Then
                            ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                            .Read()

                            ' indice
                            MyIndice = 0

                            ' tipo soluzione 3
                            MySIDTipoSoluzione3 = .GetGuid(MyIndice)

                            ' incrementa indice
                            MyIndice += 1

                            ' descrizione
                            Descrizione = Trim(.GetString(MyIndice)) & " (" & My.Resources.Resources.Predefinito & ")"

                            ' Only the first predefined row is used here, as in the first-level
                            ' loader and unlike the second-level one.
                            NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                            NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI)
                            NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                            NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)

                            NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                            NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2
                            ' The full key chain in the Tag lets the remove handler send all three
                            ' solution keys for this leaf.
                            NodoCorrente.Tag.SIDTipoSoluzione3 = MySIDTipoSoluzione3
                        End If

                        .Close()
                    End With

                    ' carica los
                    StringaSQL = "select distinct TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3"
                    StringaSQL = StringaSQL & " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                    StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                    StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione3"
                    StringaSQL = StringaSQL & "   on TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
                    StringaSQL = StringaSQL & " where TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 <> @GUIDNullo"
                    ' The ordinary leaves exclude both constants, so only real third-level types
                    ' remain, ordered by description.
                    StringaSQL = StringaSQL & "   and TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 <> @GUIDSistema"
                    StringaSQL = StringaSQL & " order by TipiSoluzione3.DescrizioneTipoSoluzione3"

                    ' carica differenza
                    MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                    Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, MySIDTipoSoluzione2)
                    Try
                        MyDataReader = MyCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then
                        With MyDataReader
                            ' controlla se ha record
                            If .HasRows = True Then
                                ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                                Do While .Read()
                                    ' indice
                                    MyIndice = 0

                                    ' tipo soluzione 3
                                    MySIDTipoSoluzione3 = .GetGuid(MyIndice)

                                    ' incrementa indice
                                    MyIndice += 1

                                    ' descrizione
                                    Descrizione = Trim(.GetString(MyIndice))

                                    ' Leaves: nothing is recursed from here, because no loader
                                    ' exists below the third solution level.
                                    NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI)
                                    NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                                    NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)

                                    NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                                    NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2
                                    NodoCorrente.Tag.SIDTipoSoluzione3 = MySIDTipoSoluzione3
                                Loop
                            End If

                            .Close()
                        End With
                    End If
                End If
            End If

            ' Released whenever the open succeeded, matching the other loaders.
            MyConnection.Close()
        End If
    End Sub
#End Region

#Region "Tipi Problema 2"

    ''' <summary>
    ''' Builds the tree for a level-2 problem: same steps as the level-1 root, with a
    ''' TIPO_PROBLEMA_2 tag and icon, and the level-2 loaders filling it.
    ''' </summary>
    Public Sub CaricaTipiProblema2TipiSoluzioneAutorizzati_NodoRadice()

        Dim NodoPadre As TreeNode
        '--------------------------------------------------------------------------------
        ' nodo radice che rappresenta il Tipo Problema 2
        NodoPadre = Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Nodes.Add(My.Resources.Radice)
        NodoPadre.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_2)
        NodoPadre.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)
        NodoPadre.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)

        ' Children are loaded before Expand, so the root opens already filled and the deeper
        ' levels stay collapsed.
        Call Me.CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione1(NodoPadre)
        '--------------------------------------------------------------------------------

        ' expande
        NodoPadre.Expand()
    End Sub
    ''' <summary>
    ''' First level for a level-2 problem, reading
    ''' TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione filtered on SIDTipoProblema1 and
    ''' SIDTipoProblema2. Besides key and description, each entry pass returns a third column from
    ''' dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione, read with GetBoolean. When it is
    ''' False the node is drawn gray and struck through, with the _VIETATO icon. Marked nodes are
    ''' still recursed into and can still be chosen in the menus.
    ''' </summary>
    Public Sub CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione1(ByRef NodoPadre As TreeNode)
        Dim MyIndice As Integer = 0
        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand
        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim StringaSQL As String
        Dim NodoCorrente As TreeNode
        Dim Descrizione As String

        ' Tipo Soluzione 1
        Dim MySIDTipoSoluzione1 As Guid = GUID_NULLO
        ' Holds the function result for the row being read; every row overwrites it before the
        ' node is styled, so no value carries over from one node to the next.
        Dim DisponibileDisapprovazione As Boolean = False

        StringaSQL = ""
        Errore = False

        ' connessione
        MyConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            MyConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' Children are cleared only after the connection opened, so a failed open leaves the
        ' node's existing children on screen.
        If Errore = False Then
            ' pulisce nodo padre
            NodoPadre.Nodes.Clear()

            ' si caricano tipi soluzione 1 che non hanno permessi
            StringaSQL = "select SIDTipoSoluzione1"
            StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL = StringaSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
            ' Presence check for the "all" node, now also filtered on the second problem key.
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = @GUIDNullo"

            ' carica differenza
            MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
            Call AggiungiParametriSQL(MyCommand, GUID_NULLO, GUID_NULLO)
            Try
                MyDataReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                With MyDataReader
                    ' controlla se ha record
                    If .HasRows = True Then
                        ' At this problem level the "all" node is captioned
                        ' TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE instead of
                        ' TUTTI_I_TIPI_SOLUZIONE, and it never receives the function's gray and
                        ' strikeout marking.
                        NodoCorrente = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI)
                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)

                        NodoCorrente.Tag.SIDTipoSoluzione1 = GUID_NULLO
                    End If

                    ' Closed before the next command because the connection can hold only one open
                    ' reader.
                    .Close()
                End With

                ' carica los
                StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1,"

                ' Function arguments: organization, the two problem keys, GUID_NULLO in the third
                ' problem slot because this table holds level-2 problems, the row's own
                ' first-level key, then GUID_NULLO for the two solution levels not reached yet.
                ' Its result is column 2 of each row and has to be a bit for GetBoolean to read
                ' it.
                StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                StringaSQL = StringaSQL & "         @SIDTipoProblema1,"
                StringaSQL = StringaSQL & "         @SIDTipoProblema2,"
                StringaSQL = StringaSQL & "         @GUIDNullo,"
                StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                StringaSQL = StringaSQL & "         @GUIDNullo,"
                StringaSQL = StringaSQL & "         @GUIDNullo)"
                StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
                StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 <> @GUIDNullo"
                ' Predefined first-level rows; unlike the level-1 loader, every returned row
                ' becomes a node here.
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @GUIDSistema"

                ' carica differenza
                MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                Call AggiungiParametriSQL(MyCommand, GUID_NULLO, GUID_NULLO)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    With MyDataReader
                        ' controlla se ha record
                        If .HasRows = True Then
                            ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                            Do While .Read()
                                ' indice
                                MyIndice = 0

                                ' tipo soluzione 1
                                MySIDTipoSoluzione1 = .GetGuid(MyIndice)

                                ' incrementa indice
                                MyIndice += 1

                                ' descrizione
                                Descrizione = Trim(.GetString(MyIndice)) & " (" & My.Resources.Resources.Predefinito & ")"
                                ' incrementa indice
                                MyIndice += 1

                                '------------------------------------------------
                                ' tipo soluzione 1 supporto disapprovazione
                                DisponibileDisapprovazione = .GetBoolean(MyIndice)

                                ' Column order is fixed by the select list: 0 is the key
                                ' (GetGuid), 1 the description (GetString), 2 the function result
                                ' (GetBoolean). Adding or moving a selected column means changing
                                ' these indices.
                                NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI)

                                ' The key is stored before the styling branch, so the recursion
                                ' below can read it whichever branch runs.
                                NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1

                                If DisponibileDisapprovazione = False Then
                                    NodoCorrente.ForeColor = Color.Gray
                                    ' The strikeout font is built from the tree's font with
                                    ' Strikeout added to its existing style, so family and size
                                    ' match the other nodes.
                                    NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                    NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                                    NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                                Else
                                    NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                                    NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                                End If

                                ' Every predefined node, marked or not, gets its second-level
                                ' subtree.
                                Call CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione2(NodoCorrente)
                            Loop
                        End If

                        .Close()
                    End With

                    ' carica los
                    StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1,"

                    StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                    StringaSQL = StringaSQL & "         @SIDTipoProblema1,"
                    StringaSQL = StringaSQL & "         @SIDTipoProblema2,"
                    StringaSQL = StringaSQL & "         @GUIDNullo,"
                    StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                    StringaSQL = StringaSQL & "         @GUIDNullo,"
                    StringaSQL = StringaSQL & "         @GUIDNullo)"
                    StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                    StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 <> @GUIDNullo"
                    ' Ordinary first-level entries exclude both constants and are sorted by
                    ' description further down.
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 <> @GUIDSistema"
                    StringaSQL = StringaSQL & " order by TipiSoluzione1.DescrizioneTipoSoluzione1"

                    ' carica differenza
                    MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                    ' Same parameter values as the earlier passes; the solution keys are
                    ' GUID_NULLO because none is filtered at this level.
                    Call AggiungiParametriSQL(MyCommand, GUID_NULLO, GUID_NULLO)
                    Try
                        MyDataReader = MyCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then
                        With MyDataReader
                            ' controlla se ha record
                            If .HasRows = True Then
                                ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                                Do While .Read()
                                    ' indice
                                    MyIndice = 0

                                    ' tipo soluzione 1
                                    MySIDTipoSoluzione1 = .GetGuid(MyIndice)

                                    ' incrementa indice
                                    MyIndice += 1

                                    ' descrizione
                                    Descrizione = Trim(.GetString(MyIndice))
                                    ' incrementa indice
                                    MyIndice += 1

                                    '------------------------------------------------
                                    ' tipo soluzione 1 supporto disapprovazione
                                    DisponibileDisapprovazione = .GetBoolean(MyIndice)

                                    ' Same column layout and styling as the predefined pass,
                                    ' without the Predefinito suffix.
                                    NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI)

                                    NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1

                                    If DisponibileDisapprovazione = False Then
                                        NodoCorrente.ForeColor = Color.Gray
                                        NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                                    Else
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                                    End If

                                    ' Each ordinary entry is recursed into right away, with the
                                    ' reader on this connection still open.
                                    Call CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione2(NodoCorrente)
                                Loop
                            End If

                            .Close()
                        End With
                    End If
                End If
            End If

            ' Released whenever the open succeeded.
            MyConnection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Second level for a level-2 problem: takes SIDTipoSoluzione1 from the parent's Tag and lists
    ''' the second-level entries beneath it, marking each with the disapproval function. Its
    ''' predefined pass loops over every returned row, as in the level-1 counterpart.
    ''' </summary>
    Public Sub CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione2(ByRef NodoPadre As TreeNode)
        Dim MyIndice As Integer = 0
        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand
        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim StringaSQL As String
        Dim NodoCorrente As TreeNode
        Dim Descrizione As String

        ' Tipo Soluzione 1
        Dim MySIDTipoSoluzione1 As Guid = CType(NodoPadre.Tag.SIDTipoSoluzione1, Guid)
        ' Tipo Soluzione 2
        Dim MySIDTipoSoluzione2 As Guid = GUID_NULLO
        ' Receives the function result for each row; overwritten before every node is styled.
        Dim DisponibileDisapprovazione As Boolean = False

        StringaSQL = ""
        Errore = False

        ' connessione
        MyConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            MyConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then
            ' pulisce nodo padre
            NodoPadre.Nodes.Clear()

            ' si caricano tipi soluzione 2 che non hanno permessi
            StringaSQL = "select SIDTipoSoluzione2"
            StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL = StringaSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            ' Presence of a row with GUID_NULLO as second-level key, under the parent's
            ' first-level entry, adds the "all objects below this level" node.
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = @GUIDNullo"

            ' carica differenza
            MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
            ' The parent's first-level key fills @SIDTipoSoluzione1; the second solution key stays
            ' GUID_NULLO because it is the column being listed.
            Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, GUID_NULLO)
            Try
                MyDataReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                With MyDataReader
                    ' controlla se ha record
                    If .HasRows = True Then
                        ' The "all" node stores the parent's key and GUID_NULLO; it gets the
                        ' normal icon and is not recursed into.
                        NodoCorrente = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI)
                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)

                        NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                        NodoCorrente.Tag.SIDTipoSoluzione2 = GUID_NULLO
                    End If

                    .Close()
                End With

                ' carica los
                StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2,"

                ' Arguments now include the row's second-level key after its first-level key; the
                ' third problem slot and the third solution slot still receive GUID_NULLO.
                StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                StringaSQL = StringaSQL & "         @SIDTipoProblema1,"
                StringaSQL = StringaSQL & "         @SIDTipoProblema2,"
                StringaSQL = StringaSQL & "         @GUIDNullo,"
                StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2,"
                StringaSQL = StringaSQL & "         @GUIDNullo)"
                StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
                StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 <> @GUIDNullo"
                ' Predefined second-level rows under the same parent.
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = @GUIDSistema"

                ' carica differenza
                MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, GUID_NULLO)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    With MyDataReader
                        ' controlla se ha record
                        If .HasRows = True Then
                            ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                            Do While .Read()
                                ' indice
                                MyIndice = 0

                                ' tipo soluzione 2
                                MySIDTipoSoluzione2 = .GetGuid(MyIndice)

                                ' incrementa indice
                                MyIndice += 1

                                ' descrizione
                                Descrizione = Trim(.GetString(MyIndice)) & " (" & My.Resources.Resources.Predefinito & ")"
                                ' incrementa indice
                                MyIndice += 1

                                '------------------------------------------------
                                ' tipo soluzione 2 supporto disapprovazione
                                DisponibileDisapprovazione = .GetBoolean(MyIndice)

                                ' Column indices are the same as at the first level: key,
                                ' description, function result.
                                NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI)

                                NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                                ' Both keys are stored before styling and recursion, since the
                                ' third-level loader reads them from this Tag.
                                NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2

                                If DisponibileDisapprovazione = False Then
                                    NodoCorrente.ForeColor = Color.Gray
                                    ' Gray color, strikeout and the _VIETATO icon mark entries for
                                    ' which the function returned False.
                                    NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                    NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                                    NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                                Else
                                    NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                    NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                End If

                                ' Each predefined second-level node receives its third-level
                                ' leaves.
                                Call CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione3(NodoCorrente)
                            Loop
                        End If

                        .Close()
                    End With

                    ' carica los
                    StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2,"

                    StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                    StringaSQL = StringaSQL & "         @SIDTipoProblema1,"
                    StringaSQL = StringaSQL & "         @SIDTipoProblema2,"
                    StringaSQL = StringaSQL & "         @GUIDNullo,"
                    StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                    StringaSQL = StringaSQL & "         TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2,"
                    StringaSQL = StringaSQL & "         @GUIDNullo)"
                    StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                    StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                    StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 <> @GUIDNullo"
                    ' Excluding both constants leaves only ordinary entries for the sorted pass.
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 <> @GUIDSistema"
                    StringaSQL = StringaSQL & " order by TipiSoluzione2.DescrizioneTipoSoluzione2"

                    ' carica differenza
                    MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                    Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, GUID_NULLO)
                    Try
                        MyDataReader = MyCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then
                        With MyDataReader
                            ' controlla se ha record
                            If .HasRows = True Then
                                ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                                Do While .Read()
                                    ' indice
                                    MyIndice = 0

                                    ' tipo soluzione 2
                                    MySIDTipoSoluzione2 = .GetGuid(MyIndice)

                                    ' incrementa indice
                                    MyIndice += 1

                                    ' descrizione
                                    Descrizione = Trim(.GetString(MyIndice))
                                    ' incrementa indice
                                    MyIndice += 1

                                    '------------------------------------------------
                                    ' tipo soluzione 2 supporto disapprovazione
                                    DisponibileDisapprovazione = .GetBoolean(MyIndice)

                                    ' Ordinary second-level entries in description order, each
                                    ' styled by the function result.
                                    NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI)

                                    NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                                    NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2

                                    If DisponibileDisapprovazione = False Then
                                        NodoCorrente.ForeColor = Color.Gray
                                        NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                                    Else
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                    End If

                                    ' Recursion into the third level, with the reader on this
                                    ' connection still open.
                                    Call CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione3(NodoCorrente)
                                Loop
                            End If

                            .Close()
                        End With
                    End If
                End If
            End If

            ' Released whenever the open succeeded.
            MyConnection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Third and last level for a level-2 problem: takes both parent keys, adds the "all" leaf, at
    ''' most one predefined leaf and the sorted ordinary leaves, each styled by the disapproval
    ''' function. It recurses no further.
    ''' </summary>
    Public Sub CaricaTipiProblema2TipiSoluzioneAutorizzatiTipiSoluzione3(ByRef NodoPadre As TreeNode)
        Dim MyIndice As Integer = 0
        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand
        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim StringaSQL As String
        Dim NodoCorrente As TreeNode
        Dim Descrizione As String

        ' Tipo Soluzione 1
        Dim MySIDTipoSoluzione1 As Guid = CType(NodoPadre.Tag.SIDTipoSoluzione1, Guid)
        ' Tipo Soluzione 2
        Dim MySIDTipoSoluzione2 As Guid = CType(NodoPadre.Tag.SIDTipoSoluzione2, Guid)
        ' Tipo Soluzione 3
        Dim MySIDTipoSoluzione3 As Guid = GUID_NULLO
        ' Receives the function result for each leaf; overwritten per row.
        Dim DisponibileDisapprovazione As Boolean = False

        StringaSQL = ""
        Errore = False

        ' connessione
        MyConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            MyConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then
            ' pulisce nodo padre
            NodoPadre.Nodes.Clear()

            ' si caricano tipi soluzione 3 che non hanno permessi
            StringaSQL = "select SIDTipoSoluzione3"
            StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL = StringaSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
            ' Presence check for the "all" leaf under exactly this first- and second-level pair.
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione3 = @GUIDNullo"

            ' carica differenza
            MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
            ' Both parent keys fill @SIDTipoSoluzione1 and @SIDTipoSoluzione2 for every pass of
            ' this level.
            Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, MySIDTipoSoluzione2)
            Try
                MyDataReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                With MyDataReader
                    ' controlla se ha record
                    If .HasRows = True Then
                        ' The "all" leaf carries the full path, with GUID_NULLO as third key, for
                        ' the remove handler.
                        NodoCorrente = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI)
                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)

                        NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                        NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2
                        NodoCorrente.Tag.SIDTipoSoluzione3 = GUID_NULLO
                    End If

                    .Close()
                End With

                ' carica los
                StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3,"

                ' At the third level the function receives the row's full chain of three solution
                ' keys, with GUID_NULLO left only in the third problem slot.
                StringaSQL = StringaSQL & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                StringaSQL = StringaSQL & "        @SIDTipoProblema1,"
                StringaSQL = StringaSQL & "        @SIDTipoProblema2,"
                StringaSQL = StringaSQL & "        @GUIDNullo,"
                StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2,"
                StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3)"

                StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
                StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                StringaSQL = StringaSQL & " inner join TipiSoluzione3"
                StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
                StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 <> @GUIDNullo"
                ' Predefined third-level rows; only the first is read below.
                StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 = @GUIDSistema"

                ' carica differenza
                MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, MySIDTipoSoluzione2)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    With MyDataReader
                        ' controlla se ha record
                        If .HasRows = True Then
                            ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                            .Read()

                            ' indice
                            MyIndice = 0

                            ' tipo soluzione 3
                            MySIDTipoSoluzione3 = .GetGuid(MyIndice)

                            ' incrementa indice
                            MyIndice += 1

                            ' descrizione
                            Descrizione = Trim(.GetString(MyIndice)) & " (" & My.Resources.Resources.Predefinito & ")"
                            ' incrementa indice
                            MyIndice += 1

                            '------------------------------------------------
                            ' tipo soluzione 3 supporto disapprovazione
                            DisponibileDisapprovazione = .GetBoolean(MyIndice)

                            ' Only the first predefined row becomes a leaf here, unlike the
                            ' looping predefined pass of the second level.
                            NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                            NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI)

                            NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                            NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2
                            ' The full chain is stored so the remove handler can send all three
                            ' solution keys.
                            NodoCorrente.Tag.SIDTipoSoluzione3 = MySIDTipoSoluzione3

                            ' Leaves for which the function returned False are shown gray and
                            ' struck through, with the _VIETATO icon.
                            If DisponibileDisapprovazione = False Then
                                NodoCorrente.ForeColor = Color.Gray
                                NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                                NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                            Else
                                NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                                NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                            End If
                        End If

                        .Close()
                    End With

                    ' carica los
                    StringaSQL = "select distinct TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3,"

                    StringaSQL = StringaSQL & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                    StringaSQL = StringaSQL & "        @SIDTipoProblema1,"
                    StringaSQL = StringaSQL & "        @SIDTipoProblema2,"
                    StringaSQL = StringaSQL & "        @GUIDNullo,"
                    StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                    StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2,"
                    StringaSQL = StringaSQL & "        TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3)"

                    StringaSQL = StringaSQL & " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                    StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                    StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione3"
                    StringaSQL = StringaSQL & "   on TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
                    StringaSQL = StringaSQL & " where TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 <> @GUIDNullo"
                    ' Ordinary leaves exclude both constants and are sorted by description.
                    StringaSQL = StringaSQL & "   and TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 <> @GUIDSistema"
                    StringaSQL = StringaSQL & " order by TipiSoluzione3.DescrizioneTipoSoluzione3"

                    ' carica differenza
                    MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                    Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, MySIDTipoSoluzione2)
                    Try
                        MyDataReader = MyCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then
                        With MyDataReader
                            ' controlla se ha record
                            If .HasRows = True Then
                                ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                                Do While .Read()
                                    ' indice
                                    MyIndice = 0

                                    ' tipo soluzione 3
                                    MySIDTipoSoluzione3 = .GetGuid(MyIndice)

                                    ' incrementa indice
                                    MyIndice += 1

                                    ' descrizione
                                    Descrizione = Trim(.GetString(MyIndice))
                                    ' incrementa indice
                                    MyIndice += 1

                                    '------------------------------------------------
                                    ' tipo soluzione 3 supporto disapprovazione
                                    DisponibileDisapprovazione = .GetBoolean(MyIndice)

                                    ' Same column layout and styling as the predefined leaf,
                                    ' without the suffix and without recursion.
                                    NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI)

                                    NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                                    NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2
                                    NodoCorrente.Tag.SIDTipoSoluzione3 = MySIDTipoSoluzione3

                                    If DisponibileDisapprovazione = False Then
                                        NodoCorrente.ForeColor = Color.Gray
                                        NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                                    Else
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                                    End If
                                Loop
                            End If

                            .Close()
                        End With
                    End If
                End If
            End If

            ' Released whenever the open succeeded.
            MyConnection.Close()
        End If
    End Sub
#End Region

#Region "Tipi Problema 3"

    ''' <summary>
    ''' Builds the tree for a level-3 problem: same steps as the other roots, with a TIPO_PROBLEMA_3
    ''' tag and icon and the level-3 loaders filling it.
    ''' </summary>
    Public Sub CaricaTipiProblema3TipiSoluzioneAutorizzati_NodoRadice()

        Dim NodoPadre As TreeNode
        '--------------------------------------------------------------------------------
        ' nodo radice che rappresenta il Tipo Problema 3
        NodoPadre = Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Nodes.Add(My.Resources.Radice)
        NodoPadre.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_3)
        NodoPadre.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)
        NodoPadre.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)

        ' Loaded before the Expand below, so the root opens filled and its children stay
        ' collapsed.
        Call Me.CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione1(NodoPadre)
        '--------------------------------------------------------------------------------

        ' expande
        NodoPadre.Expand()
    End Sub
    ''' <summary>
    ''' First level for a level-3 problem: same structure as the level-2 loader, filtered
    ''' additionally on SIDTipoProblema3 over TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.
    ''' Here the predefined pass reads only its first row, and the disapproval function receives all
    ''' three problem keys.
    ''' </summary>
    Public Sub CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione1(ByRef NodoPadre As TreeNode)
        Dim MyIndice As Integer = 0
        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand
        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim StringaSQL As String
        Dim NodoCorrente As TreeNode
        Dim Descrizione As String

        ' Tipo Soluzione 1
        Dim MySIDTipoSoluzione1 As Guid = GUID_NULLO
        ' Receives the function result for the row being read.
        Dim DisponibileDisapprovazione As Boolean = False

        StringaSQL = ""
        Errore = False

        ' connessione
        MyConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            MyConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then
            ' pulisce nodo padre
            NodoPadre.Nodes.Clear()

            ' si caricano tipi soluzione 1 che non hanno permessi
            StringaSQL = "select SIDTipoSoluzione1"
            StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL = StringaSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
            StringaSQL = StringaSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
            ' Presence check for the "all" node, filtered on all three problem keys.
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = @GUIDNullo"

            ' carica differenza
            MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
            Call AggiungiParametriSQL(MyCommand, GUID_NULLO, GUID_NULLO)
            Try
                MyDataReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                With MyDataReader
                    ' controlla se ha record
                    If .HasRows = True Then
                        ' Same caption as the level-2 counterpart; the "all" node is neither
                        ' marked nor recursed into.
                        NodoCorrente = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI)
                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)

                        NodoCorrente.Tag.SIDTipoSoluzione1 = GUID_NULLO
                    End If

                    .Close()
                End With

                ' carica los
                StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1,"
                ' All slots up to the first solution key hold real values: organization, the three
                ' problem keys and the row's first-level key, followed by GUID_NULLO for the two
                ' deeper solution slots.
                StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                StringaSQL = StringaSQL & "         @SIDTipoProblema1,"
                StringaSQL = StringaSQL & "         @SIDTipoProblema2,"
                StringaSQL = StringaSQL & "         @SIDTipoProblema3,"
                StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                StringaSQL = StringaSQL & "         @GUIDNullo,"
                StringaSQL = StringaSQL & "         @GUIDNullo)"
                StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
                StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema3 = @SIDTipoProblema3"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 <> @GUIDNullo"
                ' Predefined first-level rows; only the first is read below.
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @GUIDSistema"

                ' carica differenza
                MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                Call AggiungiParametriSQL(MyCommand, GUID_NULLO, GUID_NULLO)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    With MyDataReader
                        ' controlla se ha record
                        If .HasRows = True Then
                            ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                            .Read()

                            ' indice
                            MyIndice = 0

                            ' tipo soluzione 1
                            MySIDTipoSoluzione1 = .GetGuid(MyIndice)

                            ' incrementa indice
                            MyIndice += 1

                            ' descrizione
                            Descrizione = Trim(.GetString(MyIndice)) & " (" & My.Resources.Resources.Predefinito & ")"
                            ' incrementa indice
                            MyIndice += 1

                            '------------------------------------------------
                            ' tipo soluzione 1 supporto disapprovazione
                            DisponibileDisapprovazione = .GetBoolean(MyIndice)

                            ' Only the first predefined row becomes a node; column 0 is the key, 1
                            ' the description, 2 the function result.
                            NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                            NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI)

                            NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1

                            If DisponibileDisapprovazione = False Then
                                NodoCorrente.ForeColor = Color.Gray
                                NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                                NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                            Else
                                NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                                NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                            End If

                            ' The predefined node is recursed into like the ordinary ones.
                            Call CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione2(NodoCorrente)
                        End If

                        .Close()
                    End With

                    ' carica los
                    StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1, TipiSoluzione1.DescrizioneTipoSoluzione1,"

                    StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                    StringaSQL = StringaSQL & "         @SIDTipoProblema1,"
                    StringaSQL = StringaSQL & "         @SIDTipoProblema2,"
                    StringaSQL = StringaSQL & "         @SIDTipoProblema3,"
                    StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                    StringaSQL = StringaSQL & "         @GUIDNullo,"
                    StringaSQL = StringaSQL & "         @GUIDNullo)"
                    StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                    StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema3 = @SIDTipoProblema3"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 <> @GUIDNullo"
                    ' Ordinary entries exclude both constants and are sorted by description.
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 <> @GUIDSistema"
                    StringaSQL = StringaSQL & " order by TipiSoluzione1.DescrizioneTipoSoluzione1"

                    ' carica differenza
                    MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                    Call AggiungiParametriSQL(MyCommand, GUID_NULLO, GUID_NULLO)
                    Try
                        MyDataReader = MyCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then
                        With MyDataReader
                            ' controlla se ha record
                            If .HasRows = True Then
                                ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                                Do While .Read()
                                    ' indice
                                    MyIndice = 0

                                    ' tipo soluzione 1
                                    MySIDTipoSoluzione1 = .GetGuid(MyIndice)

                                    ' incrementa indice
                                    MyIndice += 1

                                    ' descrizione
                                    Descrizione = Trim(.GetString(MyIndice))
                                    ' incrementa indice
                                    MyIndice += 1

                                    '------------------------------------------------
                                    ' tipo soluzione 1 supporto disapprovazione
                                    DisponibileDisapprovazione = .GetBoolean(MyIndice)

                                    ' One node per ordinary row, styled by the function result and
                                    ' recursed into at once.
                                    NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_1_AUTORIZZATI)

                                    NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1

                                    If DisponibileDisapprovazione = False Then
                                        NodoCorrente.ForeColor = Color.Gray
                                        NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                                    Else
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1)
                                    End If

                                    Call CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione2(NodoCorrente)
                                Loop
                            End If

                            .Close()
                        End With
                    End If
                End If
            End If

            ' Released whenever the open succeeded.
            MyConnection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Second level for a level-3 problem: takes SIDTipoSoluzione1 from the parent's Tag, adds the
    ''' "all" node, at most one predefined node and the sorted ordinary entries, each recursed into
    ''' the third-level loader.
    ''' </summary>
    Public Sub CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione2(ByRef NodoPadre As TreeNode)
        Dim MyIndice As Integer = 0
        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand
        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim StringaSQL As String
        Dim NodoCorrente As TreeNode
        Dim Descrizione As String

        ' Tipo Soluzione 1
        Dim MySIDTipoSoluzione1 As Guid = CType(NodoPadre.Tag.SIDTipoSoluzione1, Guid)
        ' Tipo Soluzione 2
        Dim MySIDTipoSoluzione2 As Guid = GUID_NULLO
        ' Receives the function result for each row before styling.
        Dim DisponibileDisapprovazione As Boolean = False

        StringaSQL = ""
        Errore = False

        ' connessione
        MyConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            MyConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then
            ' pulisce nodo padre
            NodoPadre.Nodes.Clear()

            ' si caricano tipi soluzione 2 che non hanno permessi
            StringaSQL = "select SIDTipoSoluzione2"
            StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL = StringaSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
            StringaSQL = StringaSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            ' Presence check for the "all objects below this level" node within the parent's
            ' first-level entry.
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = @GUIDNullo"

            ' carica differenza
            MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
            ' The parent's first-level key fills @SIDTipoSoluzione1 for all three passes.
            Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, GUID_NULLO)
            Try
                MyDataReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                With MyDataReader
                    ' controlla se ha record
                    If .HasRows = True Then
                        ' Stores the parent's key and GUID_NULLO; not recursed into.
                        NodoCorrente = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI)
                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)

                        NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                        NodoCorrente.Tag.SIDTipoSoluzione2 = GUID_NULLO
                    End If

                    .Close()
                End With

                ' carica los
                StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2,"
                ' The function receives the three problem keys, the row's first- and second-level
                ' keys, and GUID_NULLO in the third solution slot.
                StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                StringaSQL = StringaSQL & "         @SIDTipoProblema1,"
                StringaSQL = StringaSQL & "         @SIDTipoProblema2,"
                StringaSQL = StringaSQL & "         @SIDTipoProblema3,"
                StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2,"
                StringaSQL = StringaSQL & "         @GUIDNullo)"
                StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
                StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema3 = @SIDTipoProblema3"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 <> @GUIDNullo"
                ' Predefined second-level rows; only the first is read below.
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = @GUIDSistema"

                ' carica differenza
                MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, GUID_NULLO)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    With MyDataReader
                        ' controlla se ha record
                        If .HasRows = True Then
                            ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                            .Read()

                            ' indice
                            MyIndice = 0

                            ' tipo soluzione 2
                            MySIDTipoSoluzione2 = .GetGuid(MyIndice)

                            ' incrementa indice
                            MyIndice += 1

                            ' descrizione
                            Descrizione = Trim(.GetString(MyIndice)) & " (" & My.Resources.Resources.Predefinito & ")"
                            ' incrementa indice
                            MyIndice += 1

                            '------------------------------------------------
                            ' tipo soluzione 2 supporto disapprovazione
                            DisponibileDisapprovazione = .GetBoolean(MyIndice)

                            ' Single predefined node, unlike the looping predefined pass of the
                            ' level-1 and level-2 second-level loaders.
                            NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                            NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI)

                            NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                            NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2

                            If DisponibileDisapprovazione = False Then
                                NodoCorrente.ForeColor = Color.Gray
                                NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                                NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                            Else
                                NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                            End If

                            ' The predefined node receives its third-level leaves.
                            Call CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione3(NodoCorrente)
                        End If

                        .Close()
                    End With

                    ' carica los
                    StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2, TipiSoluzione2.DescrizioneTipoSoluzione2,"

                    StringaSQL = StringaSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                    StringaSQL = StringaSQL & "         @SIDTipoProblema1,"
                    StringaSQL = StringaSQL & "         @SIDTipoProblema2,"
                    StringaSQL = StringaSQL & "         @SIDTipoProblema3,"
                    StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                    StringaSQL = StringaSQL & "         TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2,"
                    StringaSQL = StringaSQL & "         @GUIDNullo)"
                    StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                    StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                    StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema3 = @SIDTipoProblema3"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 <> @GUIDNullo"
                    ' Ordinary entries exclude both constants and are sorted by description.
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 <> @GUIDSistema"
                    StringaSQL = StringaSQL & " order by TipiSoluzione2.DescrizioneTipoSoluzione2"

                    ' carica differenza
                    MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                    Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, GUID_NULLO)
                    Try
                        MyDataReader = MyCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then
                        With MyDataReader
                            ' controlla se ha record
                            If .HasRows = True Then
                                ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                                Do While .Read()
                                    ' indice
                                    MyIndice = 0

                                    ' tipo soluzione 2
                                    MySIDTipoSoluzione2 = .GetGuid(MyIndice)

                                    ' incrementa indice
                                    MyIndice += 1

                                    ' descrizione
                                    Descrizione = Trim(.GetString(MyIndice))
                                    ' incrementa indice
                                    MyIndice += 1

                                    '------------------------------------------------
                                    ' tipo soluzione 2 supporto disapprovazione
                                    DisponibileDisapprovazione = .GetBoolean(MyIndice)

                                    ' One node per ordinary row, each styled and then filled with
                                    ' its leaves.
                                    NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_2_AUTORIZZATI)

                                    NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                                    NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2

                                    If DisponibileDisapprovazione = False Then
                                        NodoCorrente.ForeColor = Color.Gray
                                        NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                                    Else
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                    End If

                                    Call CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione3(NodoCorrente)
                                Loop
                            End If

                            .Close()
                        End With
                    End If
                End If
            End If

            ' Released whenever the open succeeded.
            MyConnection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Third and last level for a level-3 problem: takes both parent keys, adds the "all" leaf, at
    ''' most one predefined leaf and the sorted ordinary leaves, each styled by the disapproval
    ''' function; it recurses no further.
    ''' </summary>
    Public Sub CaricaTipiProblema3TipiSoluzioneAutorizzatiTipiSoluzione3(ByRef NodoPadre As TreeNode)
        Dim MyIndice As Integer = 0
        Dim MyConnection As System.Data.SqlClient.SqlConnection
        Dim MyCommand As System.Data.SqlClient.SqlCommand
        Dim MyDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim StringaSQL As String
        Dim NodoCorrente As TreeNode
        Dim Descrizione As String

        ' Tipo Soluzione 1
        Dim MySIDTipoSoluzione1 As Guid = CType(NodoPadre.Tag.SIDTipoSoluzione1, Guid)
        ' Tipo Soluzione 2
        Dim MySIDTipoSoluzione2 As Guid = CType(NodoPadre.Tag.SIDTipoSoluzione2, Guid)
        ' Tipo Soluzione 3
        Dim MySIDTipoSoluzione3 As Guid = GUID_NULLO
        ' Receives the function result for each leaf.
        Dim DisponibileDisapprovazione As Boolean = False

        StringaSQL = ""
        Errore = False

        ' connessione
        MyConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            MyConnection.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Errore = False Then
            ' pulisce nodo padre
            NodoPadre.Nodes.Clear()

            ' si caricano tipi soluzione 3 che non hanno permessi
            StringaSQL = "select SIDTipoSoluzione3"
            StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL = StringaSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
            StringaSQL = StringaSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
            ' Presence check for the "all" leaf under exactly this first- and second-level pair of
            ' a level-3 problem.
            StringaSQL = StringaSQL & "   and SIDTipoSoluzione3 = @GUIDNullo"

            ' carica differenza
            MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
            ' Both parent keys fill the solution parameters for all three passes.
            Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, MySIDTipoSoluzione2)
            Try
                MyDataReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Errore = False Then
                With MyDataReader
                    ' controlla se ha record
                    If .HasRows = True Then
                        ' The "all" leaf stores the full path with GUID_NULLO third, ready for the
                        ' remove handler.
                        NodoCorrente = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI)
                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)

                        NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                        NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2
                        NodoCorrente.Tag.SIDTipoSoluzione3 = GUID_NULLO
                    End If

                    .Close()
                End With

                ' carica los
                StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3,"
                ' Every slot holds a real value: organization, three problem keys and the row's
                ' three solution keys, so no GUID_NULLO reaches the function at this level.
                StringaSQL = StringaSQL & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                StringaSQL = StringaSQL & "        @SIDTipoProblema1,"
                StringaSQL = StringaSQL & "        @SIDTipoProblema2,"
                StringaSQL = StringaSQL & "        @SIDTipoProblema3,"
                StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2,"
                StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3)"
                StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
                StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                StringaSQL = StringaSQL & " inner join TipiSoluzione3"
                StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
                StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema3 = @SIDTipoProblema3"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 <> @GUIDNullo"
                ' Predefined leaves; only the first returned row is used.
                StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 = @GUIDSistema"

                ' carica differenza
                MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, MySIDTipoSoluzione2)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Errore = False Then
                    With MyDataReader
                        ' controlla se ha record
                        If .HasRows = True Then
                            ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                            .Read()

                            ' indice
                            MyIndice = 0

                            ' tipo soluzione 3
                            MySIDTipoSoluzione3 = .GetGuid(MyIndice)

                            ' incrementa indice
                            MyIndice += 1

                            ' descrizione
                            Descrizione = Trim(.GetString(MyIndice)) & " (" & My.Resources.Resources.Predefinito & ")"
                            ' incrementa indice
                            MyIndice += 1

                            '------------------------------------------------
                            ' tipo soluzione 3 supporto disapprovazione
                            DisponibileDisapprovazione = .GetBoolean(MyIndice)

                            ' Single predefined leaf with the full key chain in its Tag.
                            NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                            NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI)

                            NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                            NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2
                            NodoCorrente.Tag.SIDTipoSoluzione3 = MySIDTipoSoluzione3

                            If DisponibileDisapprovazione = False Then
                                NodoCorrente.ForeColor = Color.Gray
                                NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                                NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                            Else
                                NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                                NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                            End If
                        End If

                        .Close()
                    End With

                    ' carica los
                    StringaSQL = "select distinct TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3, TipiSoluzione3.DescrizioneTipoSoluzione3,"

                    StringaSQL = StringaSQL & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                    StringaSQL = StringaSQL & "        @SIDTipoProblema1,"
                    StringaSQL = StringaSQL & "        @SIDTipoProblema2,"
                    StringaSQL = StringaSQL & "        @SIDTipoProblema3,"
                    StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1,"
                    StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2,"
                    StringaSQL = StringaSQL & "        TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3)"
                    StringaSQL = StringaSQL & " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                    StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                    StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & " inner join TipiSoluzione3"
                    StringaSQL = StringaSQL & "   on TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = TipiSoluzione3.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = TipiSoluzione3.SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = TipiSoluzione3.SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 = TipiSoluzione3.SIDTipoSoluzione3"
                    StringaSQL = StringaSQL & " where TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema2 = @SIDTipoProblema2"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoProblema3 = @SIDTipoProblema3"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 <> @GUIDNullo"
                    ' Ordinary leaves exclude both constants and are sorted by description.
                    StringaSQL = StringaSQL & "   and TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione.SIDTipoSoluzione3 <> @GUIDSistema"
                    StringaSQL = StringaSQL & " order by TipiSoluzione3.DescrizioneTipoSoluzione3"

                    ' carica differenza
                    MyCommand = New SqlClient.SqlCommand(StringaSQL, MyConnection)
                    Call AggiungiParametriSQL(MyCommand, MySIDTipoSoluzione1, MySIDTipoSoluzione2)
                    Try
                        MyDataReader = MyCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Errore = False Then
                        With MyDataReader
                            ' controlla se ha record
                            If .HasRows = True Then
                                ' si crea nodo altro con elenco tutti gli oggetti autorizzati
                                Do While .Read()
                                    ' indice
                                    MyIndice = 0

                                    ' tipo soluzione 3
                                    MySIDTipoSoluzione3 = .GetGuid(MyIndice)

                                    ' incrementa indice
                                    MyIndice += 1

                                    ' descrizione
                                    Descrizione = Trim(.GetString(MyIndice))
                                    ' incrementa indice
                                    MyIndice += 1

                                    '------------------------------------------------
                                    ' tipo soluzione 3 supporto disapprovazione
                                    DisponibileDisapprovazione = .GetBoolean(MyIndice)

                                    ' One leaf per ordinary row, styled by the function result,
                                    ' with no recursion.
                                    NodoCorrente = NodoPadre.Nodes.Add(Descrizione)
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_SOLUZIONE_3_AUTORIZZATI)

                                    NodoCorrente.Tag.SIDTipoSoluzione1 = MySIDTipoSoluzione1
                                    NodoCorrente.Tag.SIDTipoSoluzione2 = MySIDTipoSoluzione2
                                    NodoCorrente.Tag.SIDTipoSoluzione3 = MySIDTipoSoluzione3

                                    If DisponibileDisapprovazione = False Then
                                        NodoCorrente.ForeColor = Color.Gray
                                        NodoCorrente.NodeFont = New Font(Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font, Me.TreeViewTipiSoluzioneAutorizzatiDisapprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                                    Else
                                        NodoCorrente.ImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                                        NodoCorrente.SelectedImageIndex = Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                                    End If
                                Loop
                            End If

                            .Close()
                        End With
                    End If
                End If
            End If

            ' Released whenever the open succeeded, closing the last connection opened by this
            ' chain of loaders.
            MyConnection.Close()
        End If
    End Sub
#End Region

#End Region
End Class

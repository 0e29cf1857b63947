' Shows, in a tree, which suspension types are authorized for one problem type at level 1, 2 or 3
' of an organization, and lets the user add, remove or refresh them from a right-click menu.
' CaricaDati must run first: it hands the server, database and the organization and problem-type
' SIDs to InizializzaControllo and marks the data as loaded. It then either builds a disabled
' placeholder root (create actions) or enables the tree (modify actions). RenderizzaControllo then
' runs the level's loader once; each loader adds a root, queries SQL Server and hangs one child
' per authorized type under it, keeping the SID in the node's Tag. The menu handlers read that Tag
' to decide their action: they rebuild the level by removing the root and rerunning the same
' loader, or they delete one row through a LogiXSP stored-procedure wrapper.
Option Explicit On

Imports LanleRix.StoredProcedures

''' <summary>
''' Every query and procedure call reads the same path held by the instance: the organization SID
''' plus up to three problem-type SIDs, read back as Me.SIDTipoProblema1, 2 and 3 after CaricaDati.
''' A SID of GUID_NULLO marks a level that is not in play.
''' </summary>
Public Class ControlloTipoProblemaTipiSospensione350

#Region " Variabili a livello di modulo "
    ''' <summary>
    ''' Set True on entry to RenderizzaControllo and back to False at its end, so it marks the
    ''' window in which rendering and loading are running.
    ''' </summary>
    Private SwControlloInCaricamento As Boolean = False
    ''' <summary>
    ''' When True, the first real render of the control shows a message box with the control's name;
    ''' as a Boolean field it starts False.
    ''' </summary>
    Private SwDebug As Boolean
#End Region

#Region " Overloads "
    ''' <summary>
    ''' Until this runs, SwDatiCaricati stays False and RenderizzaControllo only shows the "not
    ''' initialized" label. Create actions get a placeholder root only, while modify actions leave
    ''' the database loading to RenderizzaControllo.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, _
    ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, _
    ByVal SIDOrganizzazione As Guid, _
    ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, _
    ByVal SIDTipoProblema3 As Guid)
        'La chiamata a questa subroutine fa sì che il controllo sia stato caricato e che SwDatiCaricati sia true.

        'Inizializza il controllo.
        InizializzaControllo(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, _
         SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        ' Set before the render call below so that RenderizzaControllo passes its SwDatiCaricati
        ' check and does the loading.
        SwDatiCaricati = True

        ' Branches on the TipoAzioneControllo member, read after InizializzaControllo has run, and
        ' not on the TipoAzione parameter itself.
        Select Case TipoAzioneControllo
            ' In the create cases no query runs. Only a root node tagged with the level is added,
            ' and the tree is disabled so clicks cannot reach the context menu.
            Case TipoAzioneControllo.CREA_LIVELLO_1
                Dim Nodo1 As TreeNode
                Nodo1 = Me.TreeViewTipiSospensioneAutorizzati.Nodes.Add(My.Resources.Resources.Radice)
                Nodo1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1)
                ' IndexOfKey looks the image up by key in Icone's list and gives -1 when the key
                ' is absent. Me.Icone must be set before this line runs.
                Nodo1.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA1)
                Nodo1.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA1)
                Me.TreeViewTipiSospensioneAutorizzati.Enabled = False

            ' Same as level 1, but the root is tagged TIPO_PROBLEMA_2 and drawn with the level-2
            ' icon.
            Case TipoAzioneControllo.CREA_LIVELLO_2
                Dim Nodo1 As TreeNode
                Nodo1 = Me.TreeViewTipiSospensioneAutorizzati.Nodes.Add(My.Resources.Resources.Radice)
                Nodo1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_2)
                Nodo1.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA2)
                Nodo1.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA2)
                Me.TreeViewTipiSospensioneAutorizzati.Enabled = False

            ' Same as level 1, but the root is tagged TIPO_PROBLEMA_3 and drawn with the level-3
            ' icon.
            Case TipoAzioneControllo.CREA_LIVELLO_3
                Dim Nodo1 As TreeNode
                Nodo1 = Me.TreeViewTipiSospensioneAutorizzati.Nodes.Add(My.Resources.Resources.Radice)
                Nodo1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_3)
                Nodo1.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA3)
                Nodo1.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA3)
                Me.TreeViewTipiSospensioneAutorizzati.Enabled = False

            ' In modify mode the tree is enabled, and the authorized types are loaded by
            ' RenderizzaControllo rather than here.
            Case TipoAzioneControllo.MODIFICA_LIVELLO_1, TipoAzioneControllo.MODIFICA_LIVELLO_2, TipoAzioneControllo.MODIFICA_LIVELLO_3
                Me.TreeViewTipiSospensioneAutorizzati.Enabled = True
        End Select

        ' Rendering happens now only if the control is flagged for it; otherwise a later call to
        ' RenderizzaControllo does the loading.
        If SwControlloDaRenderizzare Then
            Me.RenderizzaControllo()
        End If
    End Sub
#End Region

#Region " Funzioni "
    ''' <summary>
    ''' Takes the label and menu texts from the resource strings, so they follow the resources for
    ''' the current UI culture.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        Me.LabelTipiSoluzioneAutorizzati.Text = My.Resources.Resources.Elenco_dei_tipi_di_sospensione_autorizzati
        Me.ContextMenuStripTipiSospensioneAggiungi.Text = My.Resources.Resources.Aggiungi
        Me.ContextMenuStripTipiSospensioneRimuovi.Text = My.Resources.Resources.Rimuovi
        Me.ContextMenuStripTipiSospensioneAggiorna.Text = My.Resources.Resources.Aggiorna
    End Sub
#End Region

#Region " Subroutine "
    ''' <summary>
    ''' May be called many times. SwControlloRenderizzato limits the database load to the first call
    ''' after CaricaDati, so a second call does not append a second root. Before CaricaDati has run,
    ''' it only shows the warning label.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        ' The base rendering runs first, before this control decides whether it has data to show.
        MyBase.RenderizzaControllo()
        Me.SwControlloInCaricamento = True
        If Not SwDatiCaricati Then
            Me.LabelControlloNonInizializzato.Visible = True
        Else
            Me.LabelControlloNonInizializzato.Visible = False
            ' The flag is set before the loader runs, so a load that ends in an error box is not
            ' retried on the next call.
            If Not SwControlloRenderizzato Then
                SwControlloRenderizzato = True
                If SwDebug Then
                    MsgBox("Render! " & Me.Name)
                End If

                ' Only the modify actions load from the database. Create actions fall through and
                ' keep the placeholder root built by CaricaDati.
                Select Case TipoAzioneControllo
                    Case TipoAzioneControllo.MODIFICA_LIVELLO_1
                        CaricaTipiProblema1TipiSospensioneAutorizzati()
                    Case TipoAzioneControllo.MODIFICA_LIVELLO_2
                        CaricaTipiProblema2TipiSospensioneAutorizzati()
                    Case TipoAzioneControllo.MODIFICA_LIVELLO_3
                        CaricaTipiProblema3TipiSospensioneAutorizzati()
                End Select
            End If
        End If
        Me.SwControlloInCaricamento = False
    End Sub

    ''' <summary>
    ''' Runs when the control loads: it localizes the texts, sets the tab order and attaches the
    ''' shared image list.
    ''' </summary>
    Private Sub ControlloTipoProblemaSupportoInterno350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()

        'Non funziona la trasparenza delle label.
        Me.LabelTipiSoluzioneAutorizzati.BackColor = Color.Transparent

        ' Starts at 0 and is incremented once, so the tree gets TabIndex 1.
        Dim IndiceIniziale As Integer
        IndiceIniziale += 1
        Me.TreeViewTipiSospensioneAutorizzati.TabIndex = IndiceIniziale
        ' The image list is attached only when Icone exists; the node ImageIndex values set by the
        ' loaders point into this same ImageListDinamica.
        If Not Me.Icone Is Nothing Then
            Me.TreeViewTipiSospensioneAutorizzati.ImageList = Me.Icone.ImageListDinamica
        End If
    End Sub

    Private Sub TreeViewTipiSospensioneAutorizzati_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewTipiSospensioneAutorizzati.AfterSelect
    End Sub

    ''' <summary>
    ''' A right click selects the node under the pointer and enables only the menu items that fit
    ''' its kind. The Click handlers act on SelectedNode, so this selection step is what chooses
    ''' their target.
    ''' </summary>
    Private Sub TreeViewTipiSospensioneAutorizzati_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewTipiSospensioneAutorizzati.MouseDown
        Dim PuntoNodo As New Point
        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura

        ' All three items start disabled. A left click, or a right click on empty space (which
        ' exits below), therefore leaves nothing enabled in the menu.
        Me.ContextMenuStripTipiSospensioneAggiungi.Enabled = False
        Me.ContextMenuStripTipiSospensioneRimuovi.Enabled = False
        Me.ContextMenuStripTipiSospensioneAggiorna.Enabled = False
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PuntoNodo.X = e.X
            PuntoNodo.Y = e.Y
            ' GetNodeAt takes the client coordinates copied from the mouse event and returns
            ' Nothing when no node lies under the pointer.
            NodoSelezionato = Me.TreeViewTipiSospensioneAutorizzati.GetNodeAt(PuntoNodo)
            If NodoSelezionato Is Nothing Then
                Exit Sub
            End If
            ' Focus is given before selecting, so the selected node is highlighted as active while
            ' the menu is open.
            Me.TreeViewTipiSospensioneAutorizzati.Focus()
            Me.TreeViewTipiSospensioneAutorizzati.SelectedNode = NodoSelezionato
            ' Tag is read late-bound: every node built in this class carries a TipoNodo object,
            ' and its TipoNodo member holds the node kind.
            TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
            Select Case TipoNodoSelezionato
                ' Root nodes of any level allow add and refresh. Suspension children allow only
                ' remove, and this includes the default "all" child.
                Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_1, TipoNodoAlberoStruttura.TIPO_PROBLEMA_2, _
                     TipoNodoAlberoStruttura.TIPO_PROBLEMA_3
                    Me.ContextMenuStripTipiSospensioneAggiungi.Enabled = True
                    Me.ContextMenuStripTipiSospensioneAggiorna.Enabled = True

                Case TipoNodoAlberoStruttura.SOSPENSIONE
                    Me.ContextMenuStripTipiSospensioneRimuovi.Enabled = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Enabled only on root nodes, so the selected node is a level's root. After the dialog closes,
    ''' the root is removed and the matching loader rebuilds it, which shows any rows the dialog
    ''' added. The rebuild runs however the dialog was closed.
    ''' </summary>
    Private Sub ContextMenuStripTipiSospensioneAggiungi_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiSospensioneAggiungi.Click
        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoSelezionato As New TipoNodoAlberoStruttura
        Dim FormAggiungiTipoSospensioneAutorizzato As New FormAggiungiTipoSospensioneAutorizzato

        NodoSelezionato = Me.TreeViewTipiSospensioneAutorizzati.SelectedNode
        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        Select Case TipoNodoSelezionato
            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_1
                ' Levels that are not in play are passed as GUID_NULLO. Level 1 sends Problema1,
                ' null, null; level 2 sends Problema1, Problema2, null; level 3 sends all three
                ' SIDs.
                FormAggiungiTipoSospensioneAutorizzato.ShowDialogConDati(Me.NomeServer, Me.NomeDatabase, Me.ConnectionTimeOut, _
                Me.SIDOrganizzazione, Me.SIDTipoProblema1, GUID_NULLO, GUID_NULLO)
                ' Removed before reloading because each loader appends a new root; without this
                ' step the tree would show two roots.
                NodoSelezionato.Remove()
                CaricaTipiProblema1TipiSospensioneAutorizzati()

            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_2
                FormAggiungiTipoSospensioneAutorizzato.ShowDialogConDati(Me.NomeServer, Me.NomeDatabase, Me.ConnectionTimeOut, _
                            Me.SIDOrganizzazione, Me.SIDTipoProblema1, Me.SIDTipoProblema2, GUID_NULLO)
                NodoSelezionato.Remove()
                CaricaTipiProblema2TipiSospensioneAutorizzati()

            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_3
                FormAggiungiTipoSospensioneAutorizzato.ShowDialogConDati(Me.NomeServer, Me.NomeDatabase, Me.ConnectionTimeOut, _
                            Me.SIDOrganizzazione, Me.SIDTipoProblema1, Me.SIDTipoProblema2, Me.SIDTipoProblema3)
                NodoSelezionato.Remove()
                CaricaTipiProblema3TipiSospensioneAutorizzati()
        End Select
    End Sub

    ''' <summary>
    ''' Deletes one authorized suspension type after a Yes/No confirmation. The procedure level
    ''' comes from which SIDs are GUID_NULLO, not from the tag of the root.
    ''' </summary>
    Private Sub ContextMenuStripTipiSospensioneRimuovi_Click( _
    ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiSospensioneRimuovi.Click
        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoSelezionato As New TipoNodoAlberoStruttura
        Dim SIDSospensione As Guid = GUID_NULLO

        NodoSelezionato = Me.TreeViewTipiSospensioneAutorizzati.SelectedNode
        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        Select Case TipoNodoSelezionato
            Case TipoNodoAlberoStruttura.SOSPENSIONE
                ' For the default "all" child this value is GUID_NULLO, the same value the
                ' loaders' first query matches, so removing that child deletes the default row.
                SIDSospensione = CType(NodoSelezionato.Tag.SIDSospensione, Guid)
                If MsgBox(My.Resources.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ' For example, with SIDTipoProblema2 set and SIDTipoProblema3 equal to
                    ' GUID_NULLO, the first test fails and the second passes. The level-2
                    ' procedure is then called with SIDTipoProblema1 and SIDTipoProblema2.
                    If Me.SIDTipoProblema2 = GUID_NULLO Then
                        LogiXSP.SPTipoProblema1RimuoviTipoSospensioneAutorizzato( _
                                   Me.NomeServer, Me.NomeDatabase, False, _
                                   Me.SIDOrganizzazione, Me.SIDTipoProblema1, SIDSospensione)
                    ElseIf Me.SIDTipoProblema3 = GUID_NULLO Then
                        LogiXSP.SPTipoProblema2RimuoviTipoSospensioneAutorizzato( _
                                   Me.NomeServer, Me.NomeDatabase, False, _
                                   Me.SIDOrganizzazione, Me.SIDTipoProblema1, Me.SIDTipoProblema2, SIDSospensione)
                    Else
                        LogiXSP.SPTipoProblema3RimuoviTipoSospensioneAutorizzato( _
                                   Me.NomeServer, Me.NomeDatabase, False, _
                                   Me.SIDOrganizzazione, Me.SIDTipoProblema1, Me.SIDTipoProblema2, Me.SIDTipoProblema3, SIDSospensione)
                    End If

                    ' The wrapper reports a failure through ErroreProcedura and DescrizioneErrore.
                    ' The node is removed only on success, and the tree is not reloaded.
                    If LogiXSP.ErroreProcedura Then
                        MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                        NodoSelezionato.Remove()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds one level from the database: it drops the selected root and reruns the loader that
    ''' matches the root's tag. Suspension nodes never reach here, because MouseDown leaves this
    ''' item disabled for them.
    ''' </summary>
    Private Sub ContextMenuStripTipiSospensioneAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripTipiSospensioneAggiorna.Click
        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoSelezionato As New TipoNodoAlberoStruttura

        NodoSelezionato = Me.TreeViewTipiSospensioneAutorizzati.SelectedNode
        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        Select Case TipoNodoSelezionato
            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_1
                NodoSelezionato.Remove()
                CaricaTipiProblema1TipiSospensioneAutorizzati()
            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_2
                NodoSelezionato.Remove()
                CaricaTipiProblema2TipiSospensioneAutorizzati()
            Case TipoNodoAlberoStruttura.TIPO_PROBLEMA_3
                NodoSelezionato.Remove()
                CaricaTipiProblema3TipiSospensioneAutorizzati()
        End Select
    End Sub

    ''' <summary>
    ''' Each call appends a new root, so the caller must first remove any old root, as the menu
    ''' handlers do. Two queries share one connection. The first only tests whether the GUID_NULLO
    ''' default row exists for this organization and problem type. The second lists the named
    ''' suspension types.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiSospensioneAutorizzati()
        Dim Indice As Integer = 0
        Dim NuovoNodo As TreeNode
        Dim ConnessioneAlServer As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim LetturaDati As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim SintassiSQL As String = ""
        Dim SIDSospensione As Guid = LanleRix.Forms.GUID_NULLO
        Dim DescrizioneSospensione As String = ""

        Dim Nodo1 As TreeNode
        ' The TIPO_PROBLEMA_1 tag on the root is what MouseDown and the menu handlers use to pick
        ' the level-1 path.
        Nodo1 = Me.TreeViewTipiSospensioneAutorizzati.Nodes.Add(My.Resources.Resources.Radice)
        Nodo1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_1)
        Nodo1.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA1)
        Nodo1.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA1)

        ' The connection string is built by LogiXSP from the server and database names given to
        ' CaricaDati.
        ConnessioneAlServer = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDatabase))
        'Tenta l'apertura della connessione.
        Try
            ConnessioneAlServer.Open()
        Catch ex As Exception
            'La connessione non può essere aperta.
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
        ' If the open failed, the root stays empty but is still expanded at the end. No Close is
        ' needed, because nothing was opened.
        If Not SwErrore Then
            'La connessione è aperta.

            'Sono sempre abilitate le voci associabili a qualsiasi tipo di problema.
            'Quindi l'aggiunta di guid_sistema è inutile.

            'Carica le vociLIP.
            SintassiSQL = "select SIDSospensione"
            ' Returns rows only when the GUID_NULLO entry is present. Their content is never read:
            ' HasRows alone decides whether the default child is added.
            SintassiSQL += " from TipiProblema1TipiSospensioneAutorizzati"
            SintassiSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            SintassiSQL += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            SintassiSQL += "   and SIDSospensione = @GuidNullo"
            ComandoSQL = New SqlClient.SqlCommand(SintassiSQL, ConnessioneAlServer)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1)
            ComandoSQL.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            Try
                LetturaDati = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                With LetturaDati
                    ' The default child carries GUID_NULLO as its SID, so Rimuovi can delete the
                    ' same row this query found.
                    If .HasRows Then
                        'Aggiunge le voci predefinite.
                        NuovoNodo = Nodo1.Nodes.Add(My.Resources.Resources.TUTTI_I_TIPI_SOSPENSIONE)
                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SOSPENSIONE)
                        NuovoNodo.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                        NuovoNodo.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                        NuovoNodo.Tag.SIDSospensione = GUID_NULLO
                    End If
                    ' The reader must be closed before the next command runs on this connection,
                    ' since a SqlConnection without multiple active result sets allows only one
                    ' open reader.
                    .Close()
                End With

                'Carica le voci autorizzate.
                SintassiSQL = "select TipiProblema1TipiSospensioneAutorizzati.SIDSospensione, TipiSospensione.DescrizioneSospensione"
                ' The inner join keeps only rows that have a TipiSospensione entry for the same
                ' organization and SID, which is where the display text comes from.
                SintassiSQL += " from TipiProblema1TipiSospensioneAutorizzati"
                SintassiSQL += " inner join TipiSospensione"
                SintassiSQL += "   on TipiProblema1TipiSospensioneAutorizzati.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione"
                SintassiSQL += "   and TipiProblema1TipiSospensioneAutorizzati.SIDSospensione = TipiSospensione.SIDSospensione"
                SintassiSQL += " where TipiProblema1TipiSospensioneAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                SintassiSQL += "   and TipiProblema1TipiSospensioneAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                ' Rows with GUID_SISTEMA are left out of the list.
                SintassiSQL += "   and TipiProblema1TipiSospensioneAutorizzati.SIDSospensione <> @GuidSistema"
                ' Sorting by description makes the children appear in alphabetical order under the
                ' root.
                SintassiSQL += " order by TipiSospensione.DescrizioneSospensione"
                ComandoSQL = New SqlClient.SqlCommand(SintassiSQL, ConnessioneAlServer)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1)
                ComandoSQL.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    LetturaDati = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                If Not SwErrore Then
                    With LetturaDati
                        If .HasRows Then
                            While .Read
                                ' The ordinals follow the SELECT list, with 0 for the SID and 1
                                ' for the description. Indice is reset for each row so the reading
                                ' starts again from column 0.
                                Indice = 0
                                SIDSospensione = .GetGuid(Indice)
                                Indice += 1
                                ' Trim removes leading and trailing blanks, so a padded value
                                ' still shows as a clean node label.
                                DescrizioneSospensione = Trim(.GetString(Indice))
                                'Crea un nuovo nodo.
                                NuovoNodo = Nodo1.Nodes.Add(DescrizioneSospensione)
                                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SOSPENSIONE)
                                NuovoNodo.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                                NuovoNodo.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                                'Memorizza il codice.
                                NuovoNodo.Tag.SIDSospensione = SIDSospensione
                            End While
                        End If
                        .Close()
                    End With
                End If
            End If

            'Chiude la connessione al server
            ConnessioneAlServer.Close()
        End If

        'Espande i nodi.
        Nodo1.Expand()
    End Sub

    ''' <summary>
    ''' Follows the same two-query pattern as level 1, but also filters by SIDTipoProblema2. Its
    ''' second query adds a third column saying whether each type is still authorized; types that
    ''' are not are still listed, but drawn grey and struck out.
    ''' </summary>
    Public Sub CaricaTipiProblema2TipiSospensioneAutorizzati()
        Dim Indice As Integer = 0
        Dim NuovoNodo As TreeNode
        Dim ConnessioneAlServer As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim LetturaDati As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim SintassiSQL As String = ""
        Dim SIDSospensione As Guid = LanleRix.Forms.GUID_NULLO
        Dim DescrizioneSospensione As String = ""
        Dim SwAutorizzata As Boolean = False

        Dim Nodo1 As TreeNode
        Nodo1 = Me.TreeViewTipiSospensioneAutorizzati.Nodes.Add(My.Resources.Resources.Radice)
        Nodo1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_2)
        Nodo1.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA2)
        Nodo1.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA2)

        ' The connection is opened once and shared by both queries, then closed after both have
        ' run, even if one of them failed.
        ConnessioneAlServer = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDatabase))
        'Tenta l'apertura della connessione.
        Try
            ConnessioneAlServer.Open()
        Catch ex As Exception
            'La connessione non può essere aperta.
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
        If Not SwErrore Then
            'La connessione è aperta.

            'Sono sempre abilitate le voci predefinite guid_nullo e guid_sistema.
            'Non serve più aggiungerle.


            'Carica le vociLIP.
            'Non serve visualizzare le voci associabili a qualsiasi tipo di problema, perchè non è possibile
            'visualizzare nodi di livello superiore.
            SintassiSQL = "select SIDSospensione"
            SintassiSQL += " from TipiProblema2TipiSospensioneAutorizzati"
            SintassiSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            SintassiSQL += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            SintassiSQL += "   and SIDTipoProblema2 = @SIDTipoProblema2"
            ' Like level 1, this only tests whether the GUID_NULLO default row exists for the full
            ' organization, level-1 and level-2 key.
            SintassiSQL += "   and SIDSospensione = @GuidNullo"
            ComandoSQL = New SqlClient.SqlCommand(SintassiSQL, ConnessioneAlServer)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2)
            ComandoSQL.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            Try
                LetturaDati = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                With LetturaDati
                    If .HasRows Then
                        ' At this level the default child uses the "all elements authorized for
                        ' the parent object" text, and its SID is again GUID_NULLO.
                        NuovoNodo = Nodo1.Nodes.Add(My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SOSPENSIONE)
                        NuovoNodo.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                        NuovoNodo.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                        NuovoNodo.Tag.SIDSospensione = GUID_NULLO
                    End If
                    ' The reader is closed here so the second command can run on the same
                    ' connection.
                    .Close()
                End With


                'Carica le voci autorizzate.
                SintassiSQL = "select TipiProblema2TipiSospensioneAutorizzati.SIDSospensione, TipiSospensione.DescrizioneSospensione,"
                ' The database function gets @GuidNullo as its third problem-type argument because
                ' this level has no third SID. Its result is read as a Boolean at ordinal 2 and
                ' decides how each child is drawn.
                SintassiSQL += "   dbo.FNTipoProblemaTipoSospensioneAutorizzato(@SIDOrganizzazione,"
                SintassiSQL += "         @SIDTipoProblema1,"
                SintassiSQL += "         @SIDTipoProblema2,"
                SintassiSQL += "         @GuidNullo,"
                SintassiSQL += "         TipiProblema2TipiSospensioneAutorizzati.SIDSospensione)"
                SintassiSQL += " from TipiProblema2TipiSospensioneAutorizzati"
                SintassiSQL += " inner join TipiSospensione"
                SintassiSQL += "   on TipiProblema2TipiSospensioneAutorizzati.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione"
                SintassiSQL += "   and TipiProblema2TipiSospensioneAutorizzati.SIDSospensione = TipiSospensione.SIDSospensione"
                SintassiSQL += " where TipiProblema2TipiSospensioneAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                SintassiSQL += "   and TipiProblema2TipiSospensioneAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                SintassiSQL += "   and TipiProblema2TipiSospensioneAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
                ' GUID_SISTEMA rows are left out, as at level 1, and the inner join drops rows
                ' with no description.
                SintassiSQL += "   and TipiProblema2TipiSospensioneAutorizzati.SIDSospensione <> @GuidSistema"
                SintassiSQL += " order by TipiSospensione.DescrizioneSospensione"
                ComandoSQL = New SqlClient.SqlCommand(SintassiSQL, ConnessioneAlServer)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2)
                ComandoSQL.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                ComandoSQL.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    LetturaDati = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                If Not SwErrore Then
                    With LetturaDati
                        If .HasRows Then
                            While .Read
                                ' Reads the columns at ordinals 0, 1 and 2: SID, trimmed
                                ' description, and the function's flag. GetBoolean needs that flag
                                ' to come back as a SQL bit.
                                Indice = 0
                                SIDSospensione = .GetGuid(Indice)
                                Indice += 1
                                DescrizioneSospensione = Trim(.GetString(Indice))
                                Indice += 1
                                SwAutorizzata = (.GetBoolean(Indice))
                                'Crea un nuovo nodo.
                                NuovoNodo = Nodo1.Nodes.Add(DescrizioneSospensione)
                                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SOSPENSIONE)
                                ' The SID is stored whatever the flag says, so a struck-out child
                                ' can still be selected and removed.
                                NuovoNodo.Tag.SIDSospensione = SIDSospensione
                                If Not SwAutorizzata Then
                                    NuovoNodo.ForeColor = Color.Gray
                                    ' Style Or Strikeout keeps the tree font's own style flags and
                                    ' adds strikeout; for example, a Bold tree font gives Bold
                                    ' plus Strikeout.
                                    NuovoNodo.NodeFont = _
                                    New Font(Me.TreeViewTipiSospensioneAutorizzati.Font, Me.TreeViewTipiSospensioneAutorizzati.Font.Style Or FontStyle.Strikeout)
                                    ' Forbidden children get the IMMAGINE_SOSPENSIONE_VIETATA icon
                                    ' both normally and when selected, so the mark stays visible
                                    ' on selection.
                                    NuovoNodo.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE_VIETATA)
                                    NuovoNodo.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE_VIETATA)
                                Else
                                    NuovoNodo.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                                    NuovoNodo.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                                End If
                            End While
                        End If
                        .Close()
                    End With
                End If
            End If


            'Chiude la connessione al server
            ConnessioneAlServer.Close()
        End If

        'Espande i nodi.
        Nodo1.Expand()
    End Sub

    ''' <summary>
    ''' Same as the level-2 loader, with SIDTipoProblema3 added to each filter and passed to the
    ''' database function in place of GUID_NULLO.
    ''' </summary>
    Public Sub CaricaTipiProblema3TipiSospensioneAutorizzati()
        Dim Indice As Integer = 0
        Dim NuovoNodo As TreeNode
        Dim ConnessioneAlServer As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim LetturaDati As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim SintassiSQL As String = ""
        Dim SIDSospensione As Guid = LanleRix.Forms.GUID_NULLO
        Dim DescrizioneSospensione As String = ""
        Dim SwAutorizzata As Boolean = False

        Dim Nodo1 As TreeNode
        Nodo1 = Me.TreeViewTipiSospensioneAutorizzati.Nodes.Add(My.Resources.Resources.Radice)
        Nodo1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPO_PROBLEMA_3)
        Nodo1.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA3)
        Nodo1.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_TIPO_PROBLEMA3)

        ' As in the other loaders, the connection is opened once for both queries, and a failed
        ' open leaves an empty, expanded root.
        ConnessioneAlServer = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDatabase))
        'Tenta l'apertura della connessione.
        Try
            ConnessioneAlServer.Open()
        Catch ex As Exception
            'La connessione non può essere aperta.
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
        If Not SwErrore Then
            'La connessione è aperta.
            'Sono sempre abilitate le voci predefinite guid_nullo e guid_sistema.
            'Non serve più aggiungerle.
            'Carica le vociLIP.
            'Non serve visualizzare le voci associabili a qualsiasi tipo di problema, perchè non è possibile
            'visualizzare nodi di livello superiore.
            SintassiSQL = "select SIDSospensione"
            SintassiSQL += " from TipiProblema3TipiSospensioneAutorizzati"
            SintassiSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            SintassiSQL += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            SintassiSQL += "   and SIDTipoProblema2 = @SIDTipoProblema2"
            SintassiSQL += "   and SIDTipoProblema3 = @SIDTipoProblema3"
            ' Tests for the GUID_NULLO default row against the full four-part key of organization
            ' and three problem-type SIDs.
            SintassiSQL += "   and SIDSospensione = @GuidNullo"
            ComandoSQL = New SqlClient.SqlCommand(SintassiSQL, ConnessioneAlServer)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema3", Me.SIDTipoProblema3)
            ComandoSQL.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            Try
                LetturaDati = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                With LetturaDati
                    If .HasRows Then
                        ' The default child uses the parent-object text and the GUID_NULLO SID,
                        ' matching what Rimuovi sends for it.
                        NuovoNodo = Nodo1.Nodes.Add(My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SOSPENSIONE)
                        NuovoNodo.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                        NuovoNodo.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                        NuovoNodo.Tag.SIDSospensione = GUID_NULLO
                    End If
                    ' The reader is closed before the second command reuses the connection.
                    .Close()
                End With

                'Carica le voci autorizzate.
                SintassiSQL = "select TipiProblema3TipiSospensioneAutorizzati.SIDSospensione, TipiSospensione.DescrizioneSospensione,"
                SintassiSQL += "   dbo.FNTipoProblemaTipoSospensioneAutorizzato(@SIDOrganizzazione,"
                SintassiSQL += "         @SIDTipoProblema1,"
                SintassiSQL += "         @SIDTipoProblema2,"
                ' At this level the real third-level SID is passed, so the function sees the full
                ' path of the problem type.
                SintassiSQL += "         @SIDTipoProblema3,"
                SintassiSQL += "         TipiProblema3TipiSospensioneAutorizzati.SIDSospensione)"
                SintassiSQL += " from TipiProblema3TipiSospensioneAutorizzati"
                SintassiSQL += " inner join TipiSospensione"
                SintassiSQL += "   on TipiProblema3TipiSospensioneAutorizzati.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione"
                SintassiSQL += "   and TipiProblema3TipiSospensioneAutorizzati.SIDSospensione = TipiSospensione.SIDSospensione"
                SintassiSQL += " where TipiProblema3TipiSospensioneAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                SintassiSQL += "   and TipiProblema3TipiSospensioneAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                SintassiSQL += "   and TipiProblema3TipiSospensioneAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
                SintassiSQL += "   and TipiProblema3TipiSospensioneAutorizzati.SIDTipoProblema3 = @SIDTipoProblema3"
                SintassiSQL += "   and TipiProblema3TipiSospensioneAutorizzati.SIDSospensione <> @GuidSistema"
                SintassiSQL += " order by TipiSospensione.DescrizioneSospensione"
                ComandoSQL = New SqlClient.SqlCommand(SintassiSQL, ConnessioneAlServer)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoProblema3", Me.SIDTipoProblema3)
                ComandoSQL.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                ComandoSQL.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    LetturaDati = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                If Not SwErrore Then
                    With LetturaDati
                        If .HasRows Then
                            While .Read
                                ' Same ordinal reading as level 2: 0 is the SID, 1 the description
                                ' and 2 the authorization flag.
                                Indice = 0
                                SIDSospensione = .GetGuid(Indice)
                                Indice += 1
                                DescrizioneSospensione = Trim(.GetString(Indice))
                                Indice += 1
                                SwAutorizzata = (.GetBoolean(Indice))
                                'Crea un nuovo nodo.
                                NuovoNodo = Nodo1.Nodes.Add(DescrizioneSospensione)
                                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SOSPENSIONE)
                                ' Stored before styling, so Rimuovi works on allowed and forbidden
                                ' children alike.
                                NuovoNodo.Tag.SIDSospensione = SIDSospensione
                                If Not SwAutorizzata Then
                                    NuovoNodo.ForeColor = Color.Gray
                                    ' Same style merge as level 2: the tree font's flags plus
                                    ' Strikeout, with the text colored grey.
                                    NuovoNodo.NodeFont = _
                                    New Font(Me.TreeViewTipiSospensioneAutorizzati.Font, Me.TreeViewTipiSospensioneAutorizzati.Font.Style Or FontStyle.Strikeout)
                                    NuovoNodo.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE_VIETATA)
                                    NuovoNodo.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE_VIETATA)
                                Else
                                    NuovoNodo.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                                    NuovoNodo.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_SOSPENSIONE)
                                End If
                            End While
                        End If
                        .Close()
                    End With
                End If
            End If

            'Chiude la connessione al server
            ConnessioneAlServer.Close()
        End If

        'Espande i nodi.
        Nodo1.Expand()
    End Sub
#End Region

End Class

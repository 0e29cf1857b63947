' Builds the connector level of a configuration tree. Under a server node it adds one node for
' each row of the AggiornamentoConnettori table, picks the node's kind and icon from the connector
' GUID, and adds fixed sub-folders under a connector when its reported state allows it. Each call
' runs in this order: remove dummy children, open a SqlConnection for the parent's server and
' database, optionally count rows to size a progress bar, then read the ordered rows through a
' data reader. Every node it creates gets a TipoNodo Tag that repeats the parent's server values
' next to the connector's own fields. A failed connection shows a message box, and a failed query
' adds a red dummy node, which the next load removes.
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.Forms
Imports LanleRix.IconeHardware
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports System.ServiceProcess
Imports DormeNix.RemoteMethods

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' This fills the Server node with one node per row of AggiornamentoConnettori, keyed by
    ''' connector GUID and server name. The parent's Tag must carry NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix and VersioneDataBase, and every node built here copies them into its
    ''' own Tag. On a reload, existing connector nodes are renamed instead of duplicated, and dummy
    ''' children are removed first.
    ''' </summary>
    Private Sub OLD_CaricaConnettoriAggiornamentoAutomatico350(ByRef NodoPadre As TreeNode)
        ' routine di caricamento sottostruttura connettori di aggiornamento dati
        ' richiamata al momento del caricamento delle sottostruttura del nodo Server
        Dim Nodo As New TreeNode
        ' The three level variables are each reassigned to a node returned by Nodes.Add before
        ' they are read. At any moment they point at the most recently added child at that depth:
        ' share, approval and log folders for level 1, the hardware-objects and workstations
        ' folders for level 2, and the list nodes for level 3.
        Dim NodoFiglio_livello1 As New TreeNode
        Dim NodoFiglio_livello2 As New TreeNode
        Dim NodoFiglio_livello3 As New TreeNode
        ' n has two uses. First it is the index counter of the dummy-node sweep. Later it counts
        ' rows to drive the progress bar, and it is reset to 0 for that second use only when a
        ' progress bar is present. n_max belongs to the sweep only.
        Dim n As Long, n_max As Long
        Dim Nodo_temp As TreeNode

        ' ServerName and DataBaseName are read once from the parent's Tag and then copied
        ' unchanged into every node built here. They also build the connection string and are
        ' passed to RecuperaImmagineConnettore350 for each connector row.
        Dim ServerName As String, DataBaseName As String
        Dim VersioneDataBase As System.Version

        ' This method never inspects ConfigurazioneLanleRix. It only carries the parent's value
        ' into each new Tag, so every connector and folder node holds the same configuration
        ' object as the server node.
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix

        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        ' dtr is reused for the count query and then for the main query. On the success paths each
        ' reader is closed inside its With block before the next command runs on the same
        ' connection, because a SqlConnection accepts a new command only after the reader before
        ' it is closed.
        Dim dtr As SqlDataReader = Nothing
        Dim strsql As String

        ' Errore starts as False and gates every later step. Once a failed open or query sets it,
        ' the rest of the database work is skipped. MessaggioErrore keeps the exception text, but
        ' it is displayed only for the connection failure; query failures show the access-denied
        ' node instead.
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        Dim Guid_Connettore As System.Guid
        Dim NomeConnettore As String = ""
        Dim ServerConnettore As String = ""
        Dim NomeServizioNT As String = ""
        ' This value is read from the ApprovazioneClientRichiesta column. It is copied into the
        ' Tag and decides whether the approval subtree is built, but only for connectors that fall
        ' into the Case Else (open connector) branch. The named connector kinds ignore it.
        Dim ConnectorApprovedByServerRequest As Boolean = False

        ' StatoConnettore is never assigned directly in this method. It is passed to
        ' RecuperaImmagineConnettore350 before each read, and the value stored in the Tag and used
        ' in the child-folder tests is the one it holds after that call.
        Dim StatoConnettore As LanleRix.StoredProcedures.ConnectorStatus

        ' NumeroRecord is the row count returned by the count query. It is used only to set the
        ' progress bar's Maximum.
        Dim NumeroRecord As Long
        Dim ExistCnt As Boolean
        ' Despite its name, FirstNode does not refer to a tree node. It is True exactly when
        ' ProgressBarCaricamentoDati_internal was present and the connection opened, and every
        ' access to the progress bar below checks it first. ExistCnt records whether the current
        ' row matched an existing connector node.
        Dim FirstNode As Boolean


        ' Within this method the SP instance is used only to build the connection string from the
        ' server and database names. It takes the control's ConnectionTimeOut_internal value.
        Dim StoredProc As New SP(ConnectionTimeOut_internal)


        ' inizializzazione del tag
        NodoPadre.Tag.NodoAperto = True

        ' This is paired with MostraCursoreDefault at the end. No path through the method returns
        ' early, so the events are raised in matching pairs whenever the method runs to its end.
        RaiseEvent MostraCursoreClessidra()

        ' BeginUpdate stops the TreeView from repainting until the matching EndUpdate at the end
        ' of the method. The many Add calls and icon assignments below therefore cause one redraw
        ' instead of one per node.
        Albero.BeginUpdate()

        ' lettura degli attributi di configurazione del server
        ServerName = NodoPadre.Tag.NomeServer
        ' These reads use late binding on the Object-typed Tag, so the parent's Tag must expose
        ' NomeServer, NomeDataBase, ConfigurazioneLanleRix and VersioneDataBase at run time.
        ' VersioneDataBase must also be convertible to System.Version.
        DataBaseName = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase


        ' The sweep runs only when the parent has children. A parent with no children goes
        ' straight to the connection, and its first connector row is then handled by the
        ' empty-parent branch below.
        If NodoPadre.FirstNode IsNot Nothing Then
            ' distrugge il nodo fittizio
            Nodo_temp = NodoPadre.FirstNode
            ' The last index is captured before anything is removed, because each Remove shifts
            ' the indices of later siblings down and LastNode.Index would shrink during the loop.
            ' The loop therefore runs exactly once for each child present when it starts.
            n_max = NodoPadre.LastNode.Index
            For n = NodoPadre.FirstNode.Index To n_max
                ' Nodo_temp is moved to the next sibling before Nodo can be removed, because a
                ' removed node is detached and its NextNode no longer leads through this list.
                ' Example with children dummy, A, B at indices 0 to 2: pass 0 points at A and
                ' removes the dummy, pass 1 keeps A and points at B, and pass 2 keeps B without
                ' advancing.
                Nodo = Nodo_temp
                If n <> n_max Then Nodo_temp = Nodo_temp.NextNode
                ' Every child's Tag must expose TipoNodo. Only Nodo_fittizio children are removed,
                ' which includes the red access-denied nodes this method adds on a query failure.
                ' Connector nodes from an earlier load stay in place and are matched again by the
                ' row scan below.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Nodo_fittizio Then
                    Nodo.Remove()
                End If
            Next n
        End If

        ' The connection string comes from the parent's server and database. The Open call is
        ' wrapped so that a refused or unreachable server leads to the message box at the end
        ' instead of an exception. In that case the tree keeps only the children that survived the
        ' dummy sweep.
        cn = New SqlConnection(StoredProc.StringaConnessione(ServerName, DataBaseName))
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try


        ' All database work sits inside this branch. The connection is closed at the end of the
        ' branch, after both readers are finished, and only on the path where Open succeeded.
        If Not (Errore) Then

            ' lettura dei dati e caricamento della struttura

            ' determino il numero di records
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ' The count query runs only when a progress bar was supplied. Without a bar,
                ' FirstNode is set to False below and the rows are read without a count, so the
                ' progress-bar code never runs.
                FirstNode = True
                ' The bar is shown before the count so that it stays visible for the whole load.
                ' The FirstNode check near the end hides it again.
                ProgressBarCaricamentoDati_internal.Visible = True

                ' count(*) always returns exactly one row, so in practice Maximum becomes the
                ' number of rows in the table. The HasRows else branch is only a fallback that
                ' sets Maximum to 0.
                strsql = "Select count(*) as NumeroRecord"
                strsql = strsql & " from AggiornamentoConnettori"

                ' A failure of this command sets Errore. That both adds the access-denied node in
                ' the else branch below and skips the main connector query, so the parent then
                ' shows only that red node plus any earlier connector nodes.
                cmd = New SqlCommand(strsql, cn)
                Try
                    dtr = cmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not (Errore) Then
                    With dtr
                        If .HasRows Then
                            .Read()
                            ' GetInt32 matches the int type that SQL Server returns for count(*).
                            ' Maximum is set to the count so that Value rises by one per connector
                            ' row. Example: a table with 4 rows gives Maximum 4, and Value moves
                            ' 1, 2, 3, 4 as the rows are read.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ' With Maximum 0, the cap in the row loop keeps Value at 0 for every
                            ' row, so the bar stays empty instead of throwing an exception.
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' chiude il data reader
                        .Close()
                    End With
                Else
                    ' The red node is typed Nodo_fittizio so that the dummy sweep at the start of
                    ' the next load removes it. It shows the forbidden-connector image whether or
                    ' not it is selected.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    ' This Tag holds only the node type, with none of the server or connector
                    ' members. For that reason the node must be swept before the reload scan reads
                    ' GUIDConnettore from every child.
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_fittizio)
                    Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                    Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                End If
            Else
                ' No progress bar is in use. This branch is reached only when the connection
                ' opened, so Errore is already False at this point and the assignment keeps it
                ' False.
                FirstNode = False
                Errore = False
            End If

            ' This point is reached when the count succeeded or was skipped because no bar is
            ' present. After a failed count, the connector query below does not run at all.
            If Not (Errore) Then


                ' determina la presenza dei dati da estrarre
                If FirstNode Then
                    ' Value is reset to 0 because the same progress bar may still hold the
                    ' position left by an earlier load.
                    n = 0
                    ProgressBarCaricamentoDati_internal.Value = n
                End If


                ' Columns are read by position, 0 to 5: GUIDConnettore, NomeConnettore,
                ' NomeServerConnettore, NomeConnettore again, NomeServizioNT and
                ' ApprovazioneClientRichiesta. The Get calls below depend on this order, so
                ' reordering or removing a column in this list means changing every index that
                ' follows it.
                strsql = "Select GUIDConnettore, NomeConnettore, NomeServerConnettore, NomeConnettore, NomeServizioNT, ApprovazioneClientRichiesta"
                strsql = strsql & " from AggiornamentoConnettori"
                ' Sorting by GUID and then by server fixes the order in which connector nodes are
                ' created on a fresh load, since each new node is appended after the existing
                ' children.
                strsql = strsql & " order by GUIDConnettore, NomeServerConnettore"

                ' If this query fails, the same red access-denied node used for the count query is
                ' added, in the else branch after the reader block.
                cmd = New SqlCommand(strsql, cn)
                Try
                    dtr = cmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not (Errore) Then
                    With dtr
                        ' With no rows, the loop is skipped and the reader is closed. The parent
                        ' then keeps whatever non-dummy children it already had.
                        If .HasRows Then
                            While .Read()

                                If FirstNode Then
                                    ' The row counter advances only while the bar is in use.
                                    ' Without a bar, n keeps whatever the dummy sweep left in it,
                                    ' and nothing reads it.
                                    n = n + 1

                                    ' Value is capped at Maximum because rows inserted between the
                                    ' count and this query would push it past Maximum, and
                                    ' ProgressBar rejects that with an exception. Example: a count
                                    ' of 3 followed by 4 rows read leaves Value at 3 on the fourth
                                    ' row.
                                    If n <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = n
                                    End If
                                End If

                                ' GetGuid, GetString and GetBoolean throw on a NULL column, so
                                ' every row must have all six values filled or the load stops with
                                ' an exception inside the reader loop.
                                Guid_Connettore = .GetGuid(0)
                                NomeConnettore = Trim(.GetString(1))
                                ' The server name is trimmed and lowercased before it is used
                                ' anywhere. Because new nodes store this same lowercase form, two
                                ' rows that differ only in letter case or padding of the server
                                ' name map to the same connector node in the reload scan.
                                ServerConnettore = LCase(Trim(.GetString(2)))
                                ' Column 3 is NomeConnettore again, so this assignment gives the
                                ' same trimmed name that column 1 produced.
                                NomeConnettore = Trim(.GetString(3))
                                NomeServizioNT = Trim(.GetString(4))
                                ' The flag must come from a bit column for GetBoolean to succeed.
                                ConnectorApprovedByServerRequest = .GetBoolean(5)

                                ' verifico la presenza e il corretto aggiornamento 
                                ' della descrizione del nodo connettore
                                Nodo_temp = NodoPadre.FirstNode
                                ExistCnt = False


                                ' carica l'elenco dei connettori
                                ' ------------------------------
                                Dim StringaNodo As String
                                ' Node text is the lowercase server name followed by the connector
                                ' name in brackets. Example: a server column of ' SRV01 ' and a
                                ' name of ' Sync ' give 'srv01 [Sync]'.
                                StringaNodo = ServerConnettore & " " & "[" & NomeConnettore & "]"

                                ' This branch handles only a parent with no children. After the
                                ' dummy sweep, that means only the first row of a fresh load. Once
                                ' that row has added its node, every later row goes to the Else
                                ' branch, which scans and adds. Both branches build the same
                                ' subtrees, so any change to the layout in one must be copied to
                                ' the other.
                                If NodoPadre.FirstNode Is Nothing Then

                                    ' carica il nodo che identifica il connettore
                                    Nodo = NodoPadre.Nodes.Add(StringaNodo)

                                    ' The connector kind depends only on the GUID.
                                    ' LanleRixConGUID, LanleRixWebGUID, LanleRixPortalGUID and
                                    ' BrariDexGUID each get their own node type, and any other
                                    ' GUID is treated as an open connector.
                                    Select Case Guid_Connettore
                                        Case LanleRixConGUID
                                            ' carica il connettore LanleRixCon

                                            ' icona del connettore
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_connettore_LanleRixCon_350)
                                            ' RecuperaImmagineConnettore350 receives the server,
                                            ' database, GUID and connector server and returns the
                                            ' icon index. Because it runs before the Tag fields
                                            ' are copied, the StatoConnettore stored below is its
                                            ' value after this call. SelectedImageIndex copies the
                                            ' same index so the icon does not change when the node
                                            ' is selected.
                                            Nodo.ImageIndex = RecuperaImmagineConnettore350(ServerName, DataBaseName, LanleRixConGUID, ServerConnettore, StatoConnettore)
                                            Nodo.SelectedImageIndex = Nodo.ImageIndex
                                            ' The connector's own identity is copied first, then
                                            ' the parent's four server values. Any node under this
                                            ' connector therefore holds the server, database,
                                            ' configuration and version without walking up the
                                            ' tree.
                                            Nodo.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                            Nodo.Tag.GUIDConnettore = LanleRixConGUID
                                            Nodo.Tag.NomeConnettore = NomeConnettore
                                            Nodo.Tag.NomeServerConnettore = ServerConnettore
                                            Nodo.Tag.NomeServizioNT = NomeServizioNT
                                            ' The state is stored right after the icon was chosen,
                                            ' so the Tag, the icon and the child-folder test below
                                            ' all see the same state.
                                            Nodo.Tag.StatoConnettore = StatoConnettore
                                            Nodo.Tag.NomeServer = ServerName
                                            Nodo.Tag.NomeDataBase = DataBaseName
                                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            Nodo.Tag.VersioneDataBase = VersioneDataBase

                                            ' Only an enabled LanleRixCon connector gets data
                                            ' share, script share and log folders. In any other
                                            ' state it is shown without children.
                                            If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                                ' carica le condivisioni dati
                                                NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Condivisioni_dati)
                                                ' The folder's Tag is filled completely before
                                                ' ConnettoreLanleRixConCaricaDataShares is called,
                                                ' so anything that call reads from the node it is
                                                ' given is already set. The closed-folder image
                                                ' shows normally and the open-folder image when the
                                                ' node is selected.
                                                NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_condivisioni_dati_350)
                                                NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                                NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                NodoFiglio_livello1.Tag.GUIDConnettore = LanleRixConGUID
                                                NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                ' carica le condivisioni dati di LanleRixCon
                                                ConnettoreLanleRixConCaricaDataShares(NodoFiglio_livello1)


                                                ' carica le condivisioni degli script
                                                NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Condivisioni_script)
                                                ' The same pattern repeats for script shares. The
                                                ' level-1 variable is reassigned to the new folder,
                                                ' and its Tag is complete before
                                                ' ConnettoreLanleRixConCaricaScriptShares is called.
                                                NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_condivisioni_script_350)
                                                NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                                NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                NodoFiglio_livello1.Tag.GUIDConnettore = LanleRixConGUID
                                                NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                ' carica le condivisioni script di LanleRixCon
                                                ConnettoreLanleRixConCaricaScriptShares(NodoFiglio_livello1)


                                                ' carica il log di aggiornamento
                                                NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Log_aggiornamento)
                                                ' The log folder gets no loader call and uses a
                                                ' single log icon in both states. It is added last,
                                                ' so a LanleRixCon connector's children appear in
                                                ' the order data shares, script shares, log.
                                                NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_Log_LanleRix_LanleRixCon_350)
                                                NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                NodoFiglio_livello1.Tag.GUIDConnettore = LanleRixConGUID
                                                NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                ' determina l'icona del nodo indicante il log
                                                NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)

                                            End If


                                        Case LanleRixWebGUID
                                            ' carica il connettore WEB
                                            ' icona del connettore
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_connettore_LanleRixWeb_350)
                                            Nodo.ImageIndex = RecuperaImmagineConnettore350(ServerName, DataBaseName, LanleRixWebGUID, ServerConnettore, StatoConnettore)
                                            Nodo.SelectedImageIndex = Nodo.ImageIndex
                                            Nodo.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB
                                            Nodo.Tag.GUIDConnettore = LanleRixWebGUID
                                            Nodo.Tag.NomeConnettore = NomeConnettore
                                            Nodo.Tag.NomeServerConnettore = ServerConnettore
                                            ' NomeServizioNT is stored empty whatever the row's
                                            ' column holds. The web and portal cases never add
                                            ' child nodes, whatever their state.
                                            Nodo.Tag.NomeServizioNT = ""
                                            Nodo.Tag.StatoConnettore = StatoConnettore
                                            Nodo.Tag.NomeServer = ServerName
                                            Nodo.Tag.NomeDataBase = DataBaseName
                                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            Nodo.Tag.VersioneDataBase = VersioneDataBase


                                        Case LanleRixPortalGUID
                                            ' carica il nuovo connettore LanleRixPortal
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_connettore_LanleRixPortal_350)
                                            ' The portal case has the same shape as the web case;
                                            ' only the node type, the connector type and the GUID
                                            ' differ.
                                            Nodo.ImageIndex = RecuperaImmagineConnettore350(ServerName, DataBaseName, LanleRixPortalGUID, ServerConnettore, StatoConnettore)
                                            Nodo.SelectedImageIndex = Nodo.ImageIndex
                                            Nodo.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL
                                            Nodo.Tag.GUIDConnettore = LanleRixPortalGUID
                                            Nodo.Tag.NomeConnettore = NomeConnettore
                                            Nodo.Tag.NomeServerConnettore = ServerConnettore
                                            Nodo.Tag.NomeServizioNT = ""
                                            Nodo.Tag.StatoConnettore = StatoConnettore
                                            Nodo.Tag.NomeServer = ServerName
                                            Nodo.Tag.NomeDataBase = DataBaseName
                                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            Nodo.Tag.VersioneDataBase = VersioneDataBase


                                        Case BrariDexGUID
                                            ' carica il nuovo connettore BrariDex
                                            ' icona del connettore
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_connettore_Microsoft_RALBETO_350)
                                            Nodo.ImageIndex = RecuperaImmagineConnettore350(ServerName, DataBaseName, BrariDexGUID, ServerConnettore, StatoConnettore)
                                            Nodo.SelectedImageIndex = Nodo.ImageIndex
                                            Nodo.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                            Nodo.Tag.GUIDConnettore = BrariDexGUID
                                            Nodo.Tag.NomeConnettore = NomeConnettore
                                            Nodo.Tag.NomeServerConnettore = ServerConnettore
                                            ' Unlike the web and portal cases, this case keeps the
                                            ' row's NomeServizioNT in the Tag.
                                            Nodo.Tag.NomeServizioNT = NomeServizioNT
                                            Nodo.Tag.StatoConnettore = StatoConnettore
                                            Nodo.Tag.NomeServer = ServerName
                                            Nodo.Tag.NomeDataBase = DataBaseName
                                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            Nodo.Tag.VersioneDataBase = VersioneDataBase

                                            ' An RALBETO connector gets only a log folder, and only
                                            ' when it is enabled.
                                            If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                                ' carica il log di aggiornameto BrariDex
                                                NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Log_aggiornamento)
                                                ' This log node type differs from the LanleRixCon
                                                ' log type, and that type is what tells the two
                                                ' kinds of log apart. The folder is added only when
                                                ' the state is CONNECTOR_NTSERVICE_RUNNING;
                                                ' CONNECTOR_NTSERVICE_WARNING adds nothing.
                                                NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_Log_Microsot_RALBETO_350)
                                                NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                                NodoFiglio_livello1.Tag.GUIDConnettore = BrariDexGUID
                                                NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                ' determina l'icona del nodo indicante il log
                                                NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                            End If

                                        Case Else

                                            ' carica il connettore straniero
                                            ' icona del connettore
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_connettore_open_350)
                                            ' For an unknown GUID, the row's own GUID is passed to
                                            ' RecuperaImmagineConnettore350 and stored in the Tag.
                                            ' The node thus keeps the identity that the reload
                                            ' scan compares.
                                            Nodo.ImageIndex = RecuperaImmagineConnettore350(ServerName, DataBaseName, Guid_Connettore, ServerConnettore, StatoConnettore)
                                            Nodo.SelectedImageIndex = Nodo.ImageIndex
                                            Nodo.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                            Nodo.Tag.GUIDConnettore = Guid_Connettore
                                            Nodo.Tag.NomeConnettore = NomeConnettore
                                            Nodo.Tag.NomeServerConnettore = ServerConnettore
                                            Nodo.Tag.NomeServizioNT = NomeServizioNT
                                            Nodo.Tag.StatoConnettore = StatoConnettore
                                            Nodo.Tag.NomeServer = ServerName
                                            Nodo.Tag.NomeDataBase = DataBaseName
                                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                                            ' Only open connector nodes and their children store
                                            ' ApprovazioneClientRichiesta. The other kinds leave
                                            ' it at whatever TipoNodo sets.
                                            Nodo.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                            ' Open connectors accept CONNECTOR_NTSERVICE_WARNING
                                            ' as well as CONNECTOR_NTSERVICE_RUNNING before adding
                                            ' children, while LanleRixCon and BrariDex require
                                            ' RUNNING. Or evaluates both comparisons, which makes
                                            ' no difference here because neither has side effects.
                                            If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Or StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_WARNING Then
                                                ' The approval subtree depends on the row's flag,
                                                ' but the log folder after it does not: every
                                                ' RUNNING or WARNING open connector gets a log
                                                ' folder. With the flag set, the layout is approval
                                                ' lists > hardware objects > approved, waiting;
                                                ' approval lists > workstations > approved, waiting;
                                                ' then the log folder.
                                                If ConnectorApprovedByServerRequest Then
                                                    ' crea il nodo di approvazione se implementato 
                                                    NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Liste_di_approvazione)
                                                    NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_lista_di_approvazione_350)
                                                    NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NodoFiglio_livello1.Tag.GUIDConnettore = Guid_Connettore
                                                    NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                    NodoFiglio_livello1.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                    NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                    ' determina il nodo cartella degli oggetti hardware
                                                    NodoFiglio_livello2 = NodoFiglio_livello1.Nodes.Add(My.Resources.Oggetti_hardware)
                                                    ' The hardware-objects folder holds two list nodes.
                                                    ' NodoFiglio_livello2 is later reassigned to the
                                                    ' workstations folder, so both list nodes must be
                                                    ' added before that reassignment.
                                                    NodoFiglio_livello2.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_hardware_objects_350)
                                                    NodoFiglio_livello2.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NodoFiglio_livello2.Tag.GUIDConnettore = Guid_Connettore
                                                    NodoFiglio_livello2.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello2.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello2.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello2.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello2.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello2.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello2.Tag.VersioneDataBase = VersioneDataBase
                                                    NodoFiglio_livello2.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                    NodoFiglio_livello2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    NodoFiglio_livello2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                    ' carica il nodo che identifica l'elenco degli oggetti hardware approvati
                                                    NodoFiglio_livello3 = NodoFiglio_livello2.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_approvati)
                                                    ' The approved and waiting list nodes use the same
                                                    ' list icon in both states. Only the node type in
                                                    ' their Tag tells them apart.
                                                    NodoFiglio_livello3.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_hardware_objects_list_approved_350)
                                                    NodoFiglio_livello3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NodoFiglio_livello3.Tag.GUIDConnettore = Guid_Connettore
                                                    NodoFiglio_livello3.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello3.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello3.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello3.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello3.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello3.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello3.Tag.VersioneDataBase = VersioneDataBase
                                                    NodoFiglio_livello3.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                    NodoFiglio_livello3.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                    NodoFiglio_livello3.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)

                                                    ' carica il nodo che identifica l'elenco degli oggetti hardware in attesa di approvazione
                                                    NodoFiglio_livello3 = NodoFiglio_livello2.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_in_attesa_di_approvazione)
                                                    NodoFiglio_livello3.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_hardware_objects_list_waiting_approval_350)
                                                    NodoFiglio_livello3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NodoFiglio_livello3.Tag.GUIDConnettore = Guid_Connettore
                                                    NodoFiglio_livello3.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello3.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello3.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello3.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello3.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello3.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello3.Tag.VersioneDataBase = VersioneDataBase
                                                    NodoFiglio_livello3.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                    NodoFiglio_livello3.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                    NodoFiglio_livello3.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)


                                                    ' This is the workstations folder, the second child
                                                    ' of the approval folder. Its node type is
                                                    ' Nodo_Workstation, without the _350 suffix used by
                                                    ' the other folder types here, so code that checks
                                                    ' node types must use that exact name.
                                                    NodoFiglio_livello2 = NodoFiglio_livello1.Nodes.Add(My.Resources.Postazioni)
                                                    NodoFiglio_livello2.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_Workstation)
                                                    NodoFiglio_livello2.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NodoFiglio_livello2.Tag.GUIDConnettore = Guid_Connettore
                                                    NodoFiglio_livello2.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello2.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello2.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello2.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello2.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello2.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello2.Tag.VersioneDataBase = VersioneDataBase
                                                    NodoFiglio_livello2.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest
                                                    NodoFiglio_livello2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    NodoFiglio_livello2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                    ' carica il nodo che identifica l'elenco delle postazioni approvate
                                                    NodoFiglio_livello3 = NodoFiglio_livello2.Nodes.Add(My.Resources.Lista_delle_postazioni_approvate)
                                                    NodoFiglio_livello3.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_Workstation_list_approved_350)
                                                    NodoFiglio_livello3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NodoFiglio_livello3.Tag.GUIDConnettore = Guid_Connettore
                                                    NodoFiglio_livello3.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello3.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello3.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello3.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello3.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello3.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello3.Tag.VersioneDataBase = VersioneDataBase
                                                    NodoFiglio_livello3.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                    NodoFiglio_livello3.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                    NodoFiglio_livello3.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)

                                                    ' carica il nodo che identifica l'elenco delle postazioni in attesa di approvazione
                                                    NodoFiglio_livello3 = NodoFiglio_livello2.Nodes.Add(My.Resources.Lista_delle_postazioni_in_attesa_di_approvazione)
                                                    NodoFiglio_livello3.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_Workstation_list_waiting_approval_350)
                                                    NodoFiglio_livello3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NodoFiglio_livello3.Tag.GUIDConnettore = Guid_Connettore
                                                    NodoFiglio_livello3.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello3.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello3.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello3.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello3.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello3.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello3.Tag.VersioneDataBase = VersioneDataBase
                                                    NodoFiglio_livello3.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                    NodoFiglio_livello3.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                    NodoFiglio_livello3.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                End If ' fine caricamento nodo approvazione 

                                                ' carica il log di aggiornameto di OPEN
                                                NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Log_aggiornamento)
                                                ' The open connector's log folder is added after the
                                                ' optional approval folder, so it is always the last
                                                ' child. Its type, Nodo_cartella_Log_open_350,
                                                ' separates it from the LanleRixCon and BrariDex
                                                ' logs.
                                                NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_Log_open_350)
                                                NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                NodoFiglio_livello1.Tag.GUIDConnettore = Guid_Connettore
                                                NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                NodoFiglio_livello1.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest
                                                ' determina l'icona del nodo indicante il log
                                                NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                            End If
                                    End Select

                                Else
                                    ' verifica il livello 0 della struttura
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Every child here must carry GUIDConnettore and
                                        ' NomeServerConnettore in its Tag; the dummy sweep has
                                        ' already removed the nodes that lack them. A match
                                        ' updates only Text. The Tag, icon, stored state and
                                        ' children stay as they were when the node was created.
                                        If CType(Nodo_temp.Tag.GUIDConnettore, System.Guid) = Guid_Connettore And Trim(Nodo_temp.Tag.NomeServerConnettore) = Trim(ServerConnettore) Then
                                            ExistCnt = True
                                            Nodo = Nodo_temp
                                            Nodo.Text = StringaNodo
                                        End If
                                        ' On the last child NextNode is Nothing. That causes no
                                        ' harm, because the loop ends there and Nodo_temp is reset
                                        ' before the next row.
                                        Nodo_temp = Nodo_temp.NextNode
                                    Next

                                    ' A row without a matching node is appended after all existing
                                    ' children, so on a reload new connectors appear at the end
                                    ' whatever the query's sort order. Connector nodes whose row
                                    ' has left the table are neither removed nor changed by this
                                    ' method.
                                    If Not (ExistCnt) Then
                                        Nodo = NodoPadre.Nodes.Add(StringaNodo)
                                        Select Case Guid_Connettore
                                            Case LanleRixConGUID
                                                ' carica il connettore LanleRixCon

                                                ' icona del connettore
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_connettore_LanleRixCon_350)
                                                ' This repeats the first-row case. Only nodes
                                                ' created here get an icon and state from
                                                ' RecuperaImmagineConnettore350; nodes matched by
                                                ' the scan skip that call.
                                                Nodo.ImageIndex = RecuperaImmagineConnettore350(ServerName, DataBaseName, LanleRixConGUID, ServerConnettore, StatoConnettore)
                                                Nodo.SelectedImageIndex = Nodo.ImageIndex
                                                Nodo.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                Nodo.Tag.GUIDConnettore = LanleRixConGUID
                                                Nodo.Tag.NomeConnettore = NomeConnettore
                                                Nodo.Tag.NomeServerConnettore = ServerConnettore
                                                Nodo.Tag.NomeServizioNT = NomeServizioNT
                                                Nodo.Tag.StatoConnettore = StatoConnettore
                                                Nodo.Tag.NomeServer = ServerName
                                                Nodo.Tag.NomeDataBase = DataBaseName
                                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                Nodo.Tag.VersioneDataBase = VersioneDataBase

                                                ' As in the first-load branch, only an enabled
                                                ' LanleRixCon connector gets folders.
                                                If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                                    ' carica le condivisioni dati
                                                    NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Condivisioni_dati)
                                                    ' ConnettoreLanleRixConCaricaDataShares fills this
                                                    ' folder only when the connector node is new. A node
                                                    ' that already existed and was only renamed keeps
                                                    ' the shares loaded when it was created.
                                                    NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_condivisioni_dati_350)
                                                    NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                                    NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                    NodoFiglio_livello1.Tag.GUIDConnettore = LanleRixConGUID
                                                    NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                    ' carica le condivisioni di LanleRixCon
                                                    ConnettoreLanleRixConCaricaDataShares(NodoFiglio_livello1)

                                                    ' carica le condivisioni degli script
                                                    NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Condivisioni_script)
                                                    NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_condivisioni_script_350)
                                                    NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                                    NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                    NodoFiglio_livello1.Tag.GUIDConnettore = LanleRixConGUID
                                                    NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                    ' carica le condivisioni di LanleRixCon
                                                    ConnettoreLanleRixConCaricaScriptShares(NodoFiglio_livello1)


                                                    ' carica il log di aggiornameto
                                                    NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Log_aggiornamento)
                                                    ' The only difference from the first-row log node is
                                                    ' that VersioneDataBase is set after the icons,
                                                    ' which leaves the finished Tag the same.
                                                    NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_Log_LanleRix_LanleRixCon_350)
                                                    NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                    NodoFiglio_livello1.Tag.GUIDConnettore = LanleRixConGUID
                                                    NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix

                                                    ' determina l'icona del nodo indicante il log
                                                    NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                End If


                                            Case LanleRixWebGUID
                                                ' carica il connettore WEB
                                                ' icona del connettore
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_connettore_LanleRixWeb_350)
                                                Nodo.ImageIndex = RecuperaImmagineConnettore350(ServerName, DataBaseName, LanleRixWebGUID, ServerConnettore, StatoConnettore)
                                                Nodo.SelectedImageIndex = Nodo.ImageIndex
                                                Nodo.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB
                                                Nodo.Tag.GUIDConnettore = LanleRixWebGUID
                                                Nodo.Tag.NomeConnettore = NomeConnettore
                                                Nodo.Tag.NomeServerConnettore = ServerConnettore
                                                Nodo.Tag.NomeServizioNT = ""
                                                Nodo.Tag.StatoConnettore = StatoConnettore
                                                Nodo.Tag.NomeServer = ServerName
                                                Nodo.Tag.NomeDataBase = DataBaseName
                                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                Nodo.Tag.VersioneDataBase = VersioneDataBase

                                            Case LanleRixPortalGUID
                                                ' carica il nuovo connettore LanleRixPortal
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_connettore_LanleRixPortal_350)
                                                Nodo.ImageIndex = RecuperaImmagineConnettore350(ServerName, DataBaseName, LanleRixPortalGUID, ServerConnettore, StatoConnettore)
                                                Nodo.SelectedImageIndex = Nodo.ImageIndex
                                                Nodo.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL
                                                Nodo.Tag.GUIDConnettore = LanleRixPortalGUID
                                                Nodo.Tag.NomeConnettore = NomeConnettore
                                                Nodo.Tag.NomeServerConnettore = ServerConnettore
                                                Nodo.Tag.NomeServizioNT = ""
                                                Nodo.Tag.StatoConnettore = StatoConnettore
                                                Nodo.Tag.NomeServer = ServerName
                                                Nodo.Tag.NomeDataBase = DataBaseName
                                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                Nodo.Tag.VersioneDataBase = VersioneDataBase

                                            Case BrariDexGUID
                                                ' carica il nuovo connettore BrariDex
                                                ' icona del connettore
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_connettore_Microsoft_RALBETO_350)
                                                Nodo.ImageIndex = RecuperaImmagineConnettore350(ServerName, DataBaseName, BrariDexGUID, ServerConnettore, StatoConnettore)
                                                Nodo.SelectedImageIndex = Nodo.ImageIndex
                                                Nodo.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                                Nodo.Tag.GUIDConnettore = BrariDexGUID
                                                Nodo.Tag.NomeConnettore = NomeConnettore
                                                Nodo.Tag.NomeServerConnettore = ServerConnettore
                                                Nodo.Tag.NomeServizioNT = NomeServizioNT
                                                Nodo.Tag.StatoConnettore = StatoConnettore
                                                Nodo.Tag.NomeServer = ServerName
                                                Nodo.Tag.NomeDataBase = DataBaseName
                                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                Nodo.Tag.VersioneDataBase = VersioneDataBase

                                                ' As in the first-load branch, the RALBETO log folder is
                                                ' added only when the connector is enabled.
                                                If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                                    ' carica il log di aggiornameto BrariDex
                                                    NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Log_aggiornamento)
                                                    NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_Log_Microsot_RALBETO_350)
                                                    NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                                    NodoFiglio_livello1.Tag.GUIDConnettore = BrariDexGUID
                                                    NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                    ' determina l'icona del nodo indicante il log
                                                    NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                End If

                                            Case Else

                                                ' icona del connettore
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_connettore_open_350)
                                                ' Any GUID not named in the cases lands here,
                                                ' including one that is misspelled in the table. A
                                                ' new connector kind therefore needs a Case in both
                                                ' Select blocks, or it is shown as an open connector
                                                ' with the open-connector folders.
                                                Nodo.ImageIndex = RecuperaImmagineConnettore350(ServerName, DataBaseName, Guid_Connettore, ServerConnettore, StatoConnettore)
                                                Nodo.SelectedImageIndex = Nodo.ImageIndex
                                                Nodo.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                Nodo.Tag.GUIDConnettore = Guid_Connettore
                                                Nodo.Tag.NomeConnettore = NomeConnettore
                                                Nodo.Tag.NomeServerConnettore = ServerConnettore
                                                Nodo.Tag.NomeServizioNT = NomeServizioNT
                                                Nodo.Tag.StatoConnettore = StatoConnettore
                                                Nodo.Tag.NomeServer = ServerName
                                                Nodo.Tag.NomeDataBase = DataBaseName
                                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                                Nodo.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                ' This RUNNING-or-WARNING rule must stay the same as
                                                ' in the first-row branch, or the same connector
                                                ' would get different children depending on whether
                                                ' it was the first row.
                                                If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Or StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_WARNING Then
                                                    If ConnectorApprovedByServerRequest Then
                                                        ' crea il nodo di approvazione se implementato 
                                                        NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Liste_di_approvazione)
                                                        NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_lista_di_approvazione_350)
                                                        NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NodoFiglio_livello1.Tag.GUIDConnettore = Guid_Connettore
                                                        NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                        NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                        NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                        NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                        NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                        NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                        NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                        NodoFiglio_livello1.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                        NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                        NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                        ' determina il nodo cartella degli oggetti hardware
                                                        NodoFiglio_livello2 = NodoFiglio_livello1.Nodes.Add(My.Resources.Oggetti_hardware)
                                                        NodoFiglio_livello2.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_hardware_objects_350)
                                                        NodoFiglio_livello2.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NodoFiglio_livello2.Tag.GUIDConnettore = Guid_Connettore
                                                        NodoFiglio_livello2.Tag.NomeConnettore = NomeConnettore
                                                        NodoFiglio_livello2.Tag.StatoConnettore = StatoConnettore
                                                        NodoFiglio_livello2.Tag.NomeServerConnettore = ServerConnettore
                                                        NodoFiglio_livello2.Tag.NomeServizioNT = NomeServizioNT
                                                        NodoFiglio_livello2.Tag.NomeServer = ServerName
                                                        NodoFiglio_livello2.Tag.NomeDataBase = DataBaseName
                                                        NodoFiglio_livello2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NodoFiglio_livello2.Tag.VersioneDataBase = VersioneDataBase
                                                        NodoFiglio_livello2.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                        NodoFiglio_livello2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                        NodoFiglio_livello2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                        ' carica il nodo che identifica l'elenco degli oggetti hardware approvati
                                                        NodoFiglio_livello3 = NodoFiglio_livello2.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_approvati)
                                                        NodoFiglio_livello3.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_hardware_objects_list_approved_350)
                                                        NodoFiglio_livello3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NodoFiglio_livello3.Tag.GUIDConnettore = Guid_Connettore
                                                        NodoFiglio_livello3.Tag.NomeConnettore = NomeConnettore
                                                        NodoFiglio_livello3.Tag.StatoConnettore = StatoConnettore
                                                        NodoFiglio_livello3.Tag.NomeServerConnettore = ServerConnettore
                                                        NodoFiglio_livello3.Tag.NomeServizioNT = NomeServizioNT
                                                        NodoFiglio_livello3.Tag.NomeServer = ServerName
                                                        NodoFiglio_livello3.Tag.NomeDataBase = DataBaseName
                                                        NodoFiglio_livello3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NodoFiglio_livello3.Tag.VersioneDataBase = VersioneDataBase
                                                        NodoFiglio_livello3.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                        NodoFiglio_livello3.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                        NodoFiglio_livello3.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)

                                                        ' carica il nodo che identifica l'elenco degli oggetti hardware in attesa di approvazione
                                                        NodoFiglio_livello3 = NodoFiglio_livello2.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_in_attesa_di_approvazione)
                                                        NodoFiglio_livello3.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_hardware_objects_list_waiting_approval_350)
                                                        NodoFiglio_livello3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NodoFiglio_livello3.Tag.GUIDConnettore = Guid_Connettore
                                                        NodoFiglio_livello3.Tag.NomeConnettore = NomeConnettore
                                                        NodoFiglio_livello3.Tag.StatoConnettore = StatoConnettore
                                                        NodoFiglio_livello3.Tag.NomeServerConnettore = ServerConnettore
                                                        NodoFiglio_livello3.Tag.NomeServizioNT = NomeServizioNT
                                                        NodoFiglio_livello3.Tag.NomeServer = ServerName
                                                        NodoFiglio_livello3.Tag.NomeDataBase = DataBaseName
                                                        NodoFiglio_livello3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NodoFiglio_livello3.Tag.VersioneDataBase = VersioneDataBase
                                                        NodoFiglio_livello3.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                        NodoFiglio_livello3.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                        NodoFiglio_livello3.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)


                                                        ' The hardware-objects folder is always added before
                                                        ' the workstations folder, so it is the first child
                                                        ' of the approval folder and the workstations folder
                                                        ' the second.
                                                        NodoFiglio_livello2 = NodoFiglio_livello1.Nodes.Add(My.Resources.Postazioni)
                                                        NodoFiglio_livello2.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_Workstation)
                                                        NodoFiglio_livello2.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NodoFiglio_livello2.Tag.GUIDConnettore = Guid_Connettore
                                                        NodoFiglio_livello2.Tag.NomeConnettore = NomeConnettore
                                                        NodoFiglio_livello2.Tag.StatoConnettore = StatoConnettore
                                                        NodoFiglio_livello2.Tag.NomeServerConnettore = ServerConnettore
                                                        NodoFiglio_livello2.Tag.NomeServizioNT = NomeServizioNT
                                                        NodoFiglio_livello2.Tag.NomeServer = ServerName
                                                        NodoFiglio_livello2.Tag.NomeDataBase = DataBaseName
                                                        NodoFiglio_livello2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NodoFiglio_livello2.Tag.VersioneDataBase = VersioneDataBase
                                                        NodoFiglio_livello2.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest
                                                        NodoFiglio_livello2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                        NodoFiglio_livello2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                        ' carica il nodo che identifica l'elenco delle postazioni approvate
                                                        NodoFiglio_livello3 = NodoFiglio_livello2.Nodes.Add(My.Resources.Lista_delle_postazioni_approvate)
                                                        NodoFiglio_livello3.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_Workstation_list_approved_350)
                                                        NodoFiglio_livello3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NodoFiglio_livello3.Tag.GUIDConnettore = Guid_Connettore
                                                        NodoFiglio_livello3.Tag.NomeConnettore = NomeConnettore
                                                        NodoFiglio_livello3.Tag.StatoConnettore = StatoConnettore
                                                        NodoFiglio_livello3.Tag.NomeServerConnettore = ServerConnettore
                                                        NodoFiglio_livello3.Tag.NomeServizioNT = NomeServizioNT
                                                        NodoFiglio_livello3.Tag.NomeServer = ServerName
                                                        NodoFiglio_livello3.Tag.NomeDataBase = DataBaseName
                                                        NodoFiglio_livello3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NodoFiglio_livello3.Tag.VersioneDataBase = VersioneDataBase
                                                        NodoFiglio_livello3.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                        NodoFiglio_livello3.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                        NodoFiglio_livello3.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)

                                                        ' carica il nodo che identifica l'elenco delle postazioni in attesa di approvazione
                                                        NodoFiglio_livello3 = NodoFiglio_livello2.Nodes.Add(My.Resources.Lista_delle_postazioni_in_attesa_di_approvazione)
                                                        NodoFiglio_livello3.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_Workstation_list_waiting_approval_350)
                                                        NodoFiglio_livello3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NodoFiglio_livello3.Tag.GUIDConnettore = Guid_Connettore
                                                        NodoFiglio_livello3.Tag.NomeConnettore = NomeConnettore
                                                        NodoFiglio_livello3.Tag.StatoConnettore = StatoConnettore
                                                        NodoFiglio_livello3.Tag.NomeServerConnettore = ServerConnettore
                                                        NodoFiglio_livello3.Tag.NomeServizioNT = NomeServizioNT
                                                        NodoFiglio_livello3.Tag.NomeServer = ServerName
                                                        NodoFiglio_livello3.Tag.NomeDataBase = DataBaseName
                                                        NodoFiglio_livello3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NodoFiglio_livello3.Tag.VersioneDataBase = VersioneDataBase
                                                        NodoFiglio_livello3.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest

                                                        NodoFiglio_livello3.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                        NodoFiglio_livello3.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                    End If ' fine caricamento nodo approvazione 


                                                    ' carica il log di aggiornameto di open
                                                    NodoFiglio_livello1 = Nodo.Nodes.Add(My.Resources.Log_aggiornamento)
                                                    ' The log folder comes last again and does not
                                                    ' depend on the approval flag, only on the state
                                                    ' check above.
                                                    NodoFiglio_livello1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_cartella_Log_open_350)
                                                    NodoFiglio_livello1.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NodoFiglio_livello1.Tag.GUIDConnettore = Guid_Connettore
                                                    NodoFiglio_livello1.Tag.NomeConnettore = NomeConnettore
                                                    NodoFiglio_livello1.Tag.StatoConnettore = StatoConnettore
                                                    NodoFiglio_livello1.Tag.NomeServerConnettore = ServerConnettore
                                                    NodoFiglio_livello1.Tag.NomeServizioNT = NomeServizioNT
                                                    NodoFiglio_livello1.Tag.NomeServer = ServerName
                                                    NodoFiglio_livello1.Tag.NomeDataBase = DataBaseName
                                                    NodoFiglio_livello1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NodoFiglio_livello1.Tag.VersioneDataBase = VersioneDataBase
                                                    NodoFiglio_livello1.Tag.ApprovazioneClientRichiesta = ConnectorApprovedByServerRequest
                                                    ' determina l'icona del nodo indicante il log
                                                    NodoFiglio_livello1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    NodoFiglio_livello1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                End If

                                        End Select
                                    End If
                                End If

                            End While
                        End If

                        ' chiude il data reader
                        .Close()
                    End With
                Else
                    ' This is reached only when the main query failed. The red dummy node reports
                    ' the refused access and is swept away on the next load. A failed count query
                    ' skips this branch, so each call adds at most one such node.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nodo_fittizio)
                    Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                    Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                End If
            End If

            ' The connection is closed only on the path where it opened, after both readers were
            ' closed.
            cn.Close()

        Else
            ' This message appears only when the connection could not be opened and includes the
            ' exception text. The tree keeps the children that survived the dummy sweep, and
            ' NodoAperto is already True.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        ' The bar is hidden only if it was shown, that is, when a bar was supplied and the
        ' connection opened. If Open failed, FirstNode is still False and the bar is left as it
        ' was.
        If FirstNode Then
            ProgressBarCaricamentoDati_internal.Visible = False

        End If

        ' EndUpdate must come after every tree change. It releases the BeginUpdate from the start
        ' so that the control repaints once with the final children.
        Albero.EndUpdate()

        ' This restores the default cursor that was replaced by the hourglass event at the start.
        RaiseEvent MostraCursoreDefault()

    End Sub

End Class

' Rebuilds one level of the Albero tree from the AggiornamentoConnettori table. The old children
' of the given node are removed, a SqlConnection is opened to the server and database named in its
' Tag, and each row of the main query becomes a connector node. An optional count query sizes the
' progress bar. Rows are dispatched on their GUID: four known GUIDs get fixed layouts, any other
' becomes an open connector whose approval folders depend on a flag column, and rows sharing GUID
' and server name collapse into one node. The Finally block closes the connection and restores
' redraw, bar and cursor.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms.ModuliStandard
Imports LanleRix.IconeHardware
Imports LanleRixCon.MetodiRemoti
Imports Microsoft.VisualBasic.Logging
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports BrariDex.MetodiRemoti
Imports DormeNix.RemoteMethods

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Rebuilds the update connector branch under NodoPadre from the AggiornamentoConnettori table.
    ''' NodoPadre.Tag is late-bound and must expose NodoAperto, NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix and VersioneDataBase; a missing member throws at run time. If the
    ''' connection cannot be opened, a message box is shown and no child node is added. If a query
    ''' fails, a single red access-denied node is added instead.
    ''' </summary>
    Private Sub CaricaConnettoriAggiornamentoAutomatico350(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        ' Holds the connector node being built or updated, one level below NodoPadre. It is also
        ' reused as the node being detached in the clearing loop and as the red access-denied
        ' node. Every use assigns it from an existing node or from Nodes.Add before reading it, so
        ' the TreeNode created in this declaration is never placed in the tree.
        Dim NuovoNodoConnettoreAggingomanto As New System.Windows.Forms.TreeNode
        ' Second level: the folders and leaves directly under a connector, which are data shares,
        ' script shares, approval lists and log. The variable is reassigned for each sibling. A
        ' folder stays in the tree after the variable moves on, because Nodes.Add has already
        ' attached it to its parent.
        Dim NuovoNodoConnettoreAggingomantoFiglio As New System.Windows.Forms.TreeNode
        ' Third level, used only by open connectors whose approval flag is set. It first holds the
        ' hardware objects folder and then the workstations folder, both under the approval lists
        ' folder.
        Dim NuovoNodoConnettoreAggingomantoFiglioFiglio As New System.Windows.Forms.TreeNode
        ' Fourth level: the approved and pending list leaves under the hardware and workstations
        ' folders. An open connector with the approval flag set gets four of them, two under each
        ' folder.
        Dim NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio As New System.Windows.Forms.TreeNode
        ' Server and database of the parent node, read once from its Tag. They build the
        ' connection string, are passed to RecuperaImmagineConnettore350 for every connector, and
        ' are copied into the Tag of every node this method creates, so each node carries the
        ' connection context it was loaded from.
        Dim NomeServerEsterno As String
        Dim NomeDataBaseEsterno As String
        ' Configuration and database version taken from the parent Tag and copied unchanged into
        ' each created Tag. Code that later handles a child node can read this context from the
        ' node itself without walking up to NodoPadre.
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDB As Version
        ' Count keeps the index of the last child before the clearing loop starts. x is that
        ' loop's counter and is later reused as the number of rows read, which drives the progress
        ' bar. The two uses come one after the other and never overlap.
        Dim Count As Long
        Dim x As Long
        ' Reset to False for each row and set to True by the matching scan when a child with the
        ' same GUID and server name already exists. Only while it stays False is a new connector
        ' node added for the row.
        Dim AggiustaNodoCorrente As Boolean
        ' Walking pointer over the direct children of NodoPadre. It first runs over the old
        ' children while they are removed, then over the connector nodes added in this call during
        ' each row's matching scan. It never descends into the folders under a connector.
        Dim NodoCorrente As System.Windows.Forms.TreeNode
        Dim ConnessioneDB As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        ' Starts as Nothing and is assigned by ExecuteReader, first for the count query and then
        ' for the main query. On the normal path each reader is closed at the end of its With
        ' block, so only one is open on the connection at a time.
        Dim Reader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim Sql As String
        ' A single failure flag shared by the Open step and both queries. Once True, every later
        ' step tests it and is skipped. Where it became True decides the outcome: a failed Open
        ' leads to the message box, while a failed query leads to the red access-denied node.
        Dim ErroreConnessione As Boolean

        ' Holds the exception text of the last failed step. Only a connection failure displays it,
        ' through the message box. After a failed query the text is stored but is not shown
        ' anywhere.
        Dim ErroreConnessioneMessaggio As String = ""
        ' GUID from column 0 of the current row. It selects the Select Case branch and, together
        ' with the server name, identifies the connector in the matching scan for later rows.
        Dim GUIDConnettore As System.Guid
        ' Connector, server and NT service names of the current row, overwritten on every pass of
        ' the row loop. They start as empty strings but are always assigned from the row before
        ' any node uses them.
        Dim NomeConnettore As String = ""
        Dim NomeServerConnettore As String = ""
        Dim NomeServerNT As String = ""
        ' Flag from column 5 of the current row. It matters only for open connectors: it is copied
        ' into their Tags and decides whether their approval-list folders are built.
        Dim ApprovazioneClientRichiesta As Boolean = False
        ' Status of the current connector as filled in by the RecuperaImmagineConnettore350 call
        ' of the row. It is compared with the running and warning values to decide which child
        ' nodes are added, and it is copied into every Tag built for the row.
        Dim STATO_CONNETTORE As ConnectorStatus
        ' Display text of a connector node, built for each row as the server name followed by the
        ' connector name in brackets. For example, server "srv01" and connector "Main" give "srv01
        ' [Main]".
        Dim TestoNodo As String
        ' Row count from the count query. GetInt32 returns an Integer that is widened into this
        ' Long, and the value is then assigned to the progress bar's Maximum.
        Dim NumeroRecord As Long
        ' True only when this call found a progress bar and made it visible. It gates each
        ' progress update and the hiding step in Finally, so a bar this call did not show is never
        ' touched.
        Dim PBAttivata As Boolean
        ' The SP object is used here only to build the connection string from the parent's server
        ' and database. Its constructor receives the control's connection timeout value.
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The node is marked as opened before anything is loaded, so it stays marked even when the
        ' connection below fails.
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass event and the MostraCursoreDefault event in Finally are raised as a pair
        ' around the whole load. Their handlers are outside this method, which only raises the two
        ' events.
        RaiseEvent MostraCursoreClessidra()

        ' Redrawing of the tree is suspended until the EndUpdate call at the end of the method, so
        ' the two calls have to stay paired.
        Albero.BeginUpdate()
        ' Everything from here on is covered by a Finally block with no Catch. An exception the
        ' inner Try blocks do not handle, such as a Tag lacking a late-bound member or a failed
        ' column read, still passes through the cleanup and then propagates to the caller.
        Try

        ' The parent Tag is read through late binding; casting it to Object does not change how
        ' the member is looked up.
        NomeServerEsterno = NodoPadre.Tag.NomeServer
        ' Together with the server name, this value is passed to SP.StringaConnessione to build
        ' the connection string. It is also handed to RecuperaImmagineConnettore350 for every row.
        NomeDataBaseEsterno = NodoPadre.Tag.NomeDataBase
        ' The configuration value goes through Integer before it is stored in the typed local.
        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, Integer)
        ' Assigned to a Version variable through late binding, so the Tag member must hold a
        ' Version or Nothing. Any other value makes the conversion throw, and the exception leaves
        ' through Finally.
        VersioneDB = NodoPadre.Tag.VersioneDataBase

        ' All existing children of the parent are removed before anything is read, so every
        ' refresh rebuilds the branch from the database. Because of this, the first row read
        ' always takes the branch for a parent with no children. Only the second and later rows
        ' reach the matching loop, and they match only against nodes added earlier in this same
        ' call.
        If Not NodoPadre.FirstNode Is Nothing Then
            ' NodoCorrente starts at the first child and is moved one sibling ahead of the node
            ' being removed on each pass.
            NodoCorrente = NodoPadre.FirstNode
            ' The last index is fixed before any removal, because Remove renumbers the remaining
            ' siblings. For example, with three children at indexes 0 to 2, Count is 2 and the
            ' loop removes exactly three nodes.
            Count = NodoPadre.LastNode.Index
            ' The first child always has Index 0, so the loop runs LastNode.Index + 1 times, once
            ' for each child. Both bounds are computed once before any removal. For example, with
            ' five children the bounds are 0 and 4, and exactly five nodes are removed.
            For x = NodoPadre.FirstNode.Index To Count
                ' The node to detach is captured before NodoCorrente moves on. The advance and the
                ' removal therefore act on two different nodes.
                NuovoNodoConnettoreAggingomanto = NodoCorrente
                ' The next sibling has to be taken before the current node is removed, because a
                ' node detached from its parent no longer has a NextNode. On the last pass there
                ' is no sibling, so none is fetched.
                If Not x = Count Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                ' Remove detaches the node together with its whole subtree. The shares, approval
                ' lists and log nodes built for the old connector go with it, and none of their
                ' state carries over to the rebuilt branch.
                NuovoNodoConnettoreAggingomanto.Remove()
            Next x
        End If

        'Apro la connessione con il DataBase
        ConnessioneDB = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServerEsterno, NomeDataBaseEsterno))
        ' A failure to open is recorded rather than thrown. The message is shown later in the
        ' message box, and every query step is skipped.
        Try
            ' Open is the only step whose failure ends in a message box. A failure in either query
            ' ends in the access-denied node instead.
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            ErroreConnessioneMessaggio = ex.Message
        End Try

        ' Here the flag reflects only the Open step, so the Else branch of this test is the
        ' connection-failure path. It shows the message box and adds no child node, which leaves
        ' the branch empty because the old children are already gone.
        If ErroreConnessione = False Then
            ' The count query runs only when a progress bar is present. Without one, loading goes
            ' straight to the main query.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ' Set before the bar is made visible, so the hiding step in Finally runs even if
                ' the count query then fails.
                PBAttivata = True
                ' The bar becomes visible before either query runs and stays visible through the
                ' row loop. It is hidden again in Finally, whether the load succeeds or fails.
                ProgressBarCaricamentoDati_internal.Visible = True
                'conto il numero delle righe
                Sql = "Select count(*) as NumeroRecord"
                Sql = Sql & " from AggiornamentoConnettori"
                ' The command runs on the connection opened above, with no timeout and no
                ' transaction set on it here.
                Comando = New System.Data.SqlClient.SqlCommand(Sql, ConnessioneDB)
                ' A failure of the count query is treated like an access failure: the main query
                ' is skipped and an access-denied node is added, but no message box is shown.
                Try
                    ' ExecuteReader has its own Try, so a permission or SQL error on the count
                    ' becomes the access-denied node rather than an exception leaving the method.
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ' After this assignment the main query is skipped, because the test before it
                    ' sees the flag as True.
                    ErroreConnessione = True
                    ErroreConnessioneMessaggio = ex.Message
                End Try

                ' True here only if the count query succeeded. The With block then reads the
                ' single value and closes the reader before the main query starts.
                If ErroreConnessione = False Then
                    With Reader
                        ' COUNT(*) without GROUP BY returns exactly one row, so this test normally
                        ' passes. The Else branch sets Maximum to 0.
                        If .HasRows = True Then
                            'Leggo la prima riga restituita, devo effettuare una Read anche se ho solo una riga
                            .Read()

                            'La prima colonna è un intero
                            NumeroRecord = .GetInt32(0)
                            'Resetto e imposto le possibilità del controllo
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ' With Maximum at 0, the test x <= Maximum in the row loop never
                            ' passes for an x of 1 or more, so the bar stays at 0 for the whole
                            ' load.
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        'Chiudo il reader
                        .Close()
                    End With
                Else
                    'Errore di connessione
                    NuovoNodoConnettoreAggingomanto = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' The denied node is added under NodoPadre after the old children were
                    ' removed, so it is the parent's only child. It is added only in this branch
                    ' and in the one after the main query, and at most one of the two runs.
                    NuovoNodoConnettoreAggingomanto.ForeColor = Drawing.Color.Red
                    ' Its Tag is a plain Connector TipoNodo. Unlike the Tags of real connector
                    ' nodes, none of the connector fields such as GUID or server name are set on
                    ' it.
                    NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector)
                    ' IndexOfKey looks the icon up by key in the shared dynamic image list. It
                    ' returns -1 when the key is not present, and the same lookup is used for the
                    ' selected image on the next line.
                    NuovoNodoConnettoreAggingomanto.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                    NuovoNodoConnettoreAggingomanto.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                End If
            Else
                ' Without a progress bar, PBAttivata stays False, so the progress updates in the
                ' loop and the final hiding step are both skipped.
                PBAttivata = False
                ' The flag is already False here, because this branch is reached only after a
                ' successful Open. When there is no progress bar, the main query therefore always
                ' runs.
                ErroreConnessione = False
            End If

            ' This check is False only when the count query failed. In that case the main query is
            ' skipped, but the connection is still closed further down.
            If ErroreConnessione = False Then
                ' Without a bar, x keeps the last value of the clearing loop. That is harmless,
                ' because x is read only inside PBAttivata checks, so a leftover value never
                ' reaches a bar.
                If PBAttivata = True Then
                    'resetto la progress a 0
                    x = 0
                    ' From here on, x counts the rows read so far and is used to drive the
                    ' progress bar.
                    ProgressBarCaricamentoDati_internal.Value = x
                End If

                'effettuo la query vera per leggere i connettori di aggiornamento
                'Creo la stringa sql necessaria
                Sql = "Select GUIDConnettore, NomeConnettore, NomeServerConnettore, NomeConnettore, NomeServizioNT, ApprovazioneClientRichiesta"
                Sql = Sql & " from AggiornamentoConnettori"
                'ordino tutto
                Sql = Sql & " order by GUIDConnettore, NomeServerConnettore"
                ' The count reader has already been closed at this point. The command and reader
                ' variables are reused here, and a SqlConnection allows only one open reader at a
                ' time unless multiple active result sets are enabled.
                Comando = New System.Data.SqlClient.SqlCommand(Sql, ConnessioneDB)
                ' Only ExecuteReader is guarded. Errors raised while reading rows, such as in
                ' GetGuid or GetString, are not caught here and leave the method through Finally,
                ' with the nodes added so far left in place.
                Try
                    'Lancio la Query
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ' The flag sends control to the access-denied branch after this block and
                    ' skips the row loop. The connection itself was open, so no message box is
                    ' shown.
                    ErroreConnessione = True
                    ErroreConnessioneMessaggio = ex.Message
                End Try

                ' True here only if the main query and, when it ran, the count query both
                ' succeeded.
                If ErroreConnessione = False Then
                    With Reader
                        ' An empty table gives HasRows False. No node is added, and since the old
                        ' children were already removed, the branch stays empty with no message
                        ' and no denied node.
                        If .HasRows = True Then
                            ' Each Read moves to the next row; x advances once per row and only
                            ' when the bar is active.
                            Do While .Read() = True
                                ' For example, with Maximum 3 and three rows, Value goes to 1, 2
                                ' and then 3, so the bar ends full when the last row has been
                                ' read.
                                If PBAttivata Then
                                    'Mostro lo stato di avanzamento
                                    x += 1
                                    ' The row count is taken with a separate query before this
                                    ' one, so the number of rows read can be higher than Maximum.
                                    ' If the count returned 3 and a fourth row arrives, x becomes
                                    ' 4 and the bar stays at 3, so Value is never set above
                                    ' Maximum.
                                    If x <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = x
                                End If

                                'Memorizzo i valori letti nel DataReader
                                GUIDConnettore = .GetGuid(0)
                                ' GetString throws when the column is NULL, so each string column
                                ' read here needs a value. Trim drops leading and trailing spaces;
                                ' the name from column 1 is overwritten a few lines below by
                                ' column 3, the same column selected a second time.
                                NomeConnettore = Trim(.GetString(1))
                                ' The server name is trimmed and lowercased before it is used in
                                ' the node text and before it is compared at the match below.
                                ' Names that differ only in case or in surrounding spaces
                                ' therefore end up as the same connector.
                                NomeServerConnettore = LCase(Trim(.GetString(2)))
                                ' Column 3 repeats the NomeConnettore column of the select list,
                                ' so this assignment gives the same trimmed value that column 1
                                ' gave.
                                NomeConnettore = Trim(.GetString(3))
                                ' Column 4 is NomeServizioNT. Most connector types store it under
                                ' that Tag name, but the Web and Portal cases write an empty
                                ' string instead.
                                NomeServerNT = Trim(.GetString(4))
                                ' The approval flag column is read as a bit value. It is stored
                                ' only on nodes of open connectors.
                                ApprovazioneClientRichiesta = .GetBoolean(5)

                                'Compongo il testo del nodo
                                TestoNodo = NomeServerConnettore & " [" & NomeConnettore & "]"
                                NodoCorrente = NodoPadre.FirstNode
                                ' Without this reset, a match found for the previous row would
                                ' stop a new node from being added for this row.
                                AggiustaNodoCorrente = False
                                ' NodoCorrente is reset to the first child for every row, because
                                ' the scan below walks the siblings from the start each time.
                                If NodoPadre.FirstNode Is Nothing Then
                                    'Non ci sono nodi Figli quindi aggiungo il nuovo nodo
                                    NuovoNodoConnettoreAggingomanto = NodoPadre.Nodes.Add(TestoNodo)
                                    ' The Guid is compared by value. The four known connector
                                    ' GUIDs each get their own node type, and any other GUID falls
                                    ' through to Case Else as an open connector.
                                    Select Case GUIDConnettore
                                        ' Case values are compared by Guid equality, so a row
                                        ' matches a case when its 16-byte value is equal, not
                                        ' through any text form of the GUID.
                                        Case FunzioniRentador.LanleRixConGUID
                                            ' The new TipoNodo must be in place before the
                                            ' late-bound Tag assignments below. Setting a member
                                            ' while Tag is still Nothing would throw.
                                            NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreLanleRixCon)
                                            ' The connector status is passed into this call, and
                                            ' the status checks below read it right afterwards;
                                            ' nothing else in this method assigns
                                            ' STATO_CONNETTORE. This call therefore has to stay
                                            ' before the status checks and before the Tag
                                            ' assignments that copy the status.
                                            NuovoNodoConnettoreAggingomanto.ImageIndex = RecuperaImmagineConnettore350(NomeServerEsterno, NomeDataBaseEsterno, FunzioniRentador.LanleRixConGUID, NomeServerConnettore, STATO_CONNETTORE)
                                            ' The selected image is the same as the normal one, so
                                            ' the connector icon does not change when the node is
                                            ' selected.
                                            NuovoNodoConnettoreAggingomanto.SelectedImageIndex = NuovoNodoConnettoreAggingomanto.ImageIndex

                                            ' Every node built here carries the same context in
                                            ' its own Tag: connector type, GUID, names, status,
                                            ' server, database, configuration and database
                                            ' version.
                                            NuovoNodoConnettoreAggingomanto.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                            ' The constant written here equals GUIDConnettore,
                                            ' because this branch is reached only when the two
                                            ' compare equal.
                                            NuovoNodoConnettoreAggingomanto.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                            ' Of all the Tag fields set in this method, only
                                            ' GUIDConnettore and NomeServerConnettore on connector
                                            ' nodes are read back here, by the matching scan for
                                            ' later rows. The other fields are not read again in
                                            ' this method.
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeConnettore = NomeConnettore
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServerConnettore = NomeServerConnettore
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServizioNT = NomeServerNT
                                            ' The stored status is the one produced by this row's
                                            ' call to RecuperaImmagineConnettore350, so the node
                                            ' records the status that was in force when its icon
                                            ' was chosen.
                                            NuovoNodoConnettoreAggingomanto.Tag.StatoConnettore = STATO_CONNETTORE
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServer = NomeServerEsterno
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeDataBase = NomeDataBaseEsterno
                                            NuovoNodoConnettoreAggingomanto.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NuovoNodoConnettoreAggingomanto.Tag.VersioneDataBase = VersioneDB

                                            ' This connector type gets its share and log branches
                                            ' only when its status is Attivo. In any other status,
                                            ' only the bare connector node is shown.
                                            If STATO_CONNETTORE = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                                ' Nodes.Add with a text creates the child, attaches
                                                ' it under the connector and returns it, and this
                                                ' variable then configures it.
                                                NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Condivisioni_dati)
                                                ' Folder nodes use the closed folder icon as their
                                                ' image and the open folder icon when selected.
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ConDataShares)
                                                NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB

                                                ' The data shares are loaded under this folder only
                                                ' after its Tag has been filled in, so this call has
                                                ' to stay after the Tag assignments.
                                                ConnettoreLanleRixConCaricaDataShares(NuovoNodoConnettoreAggingomantoFiglio)

                                                ' The child variable is reassigned here. The data
                                                ' shares folder stays attached under the connector
                                                ' with whatever
                                                ' ConnettoreLanleRixConCaricaDataShares put into it.
                                                NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Condivisioni_script)
                                                ' The Tag's node type is what tells the data shares,
                                                ' script shares and log children apart, because all
                                                ' three carry the same context fields.
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ConScriptShares)
                                                NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                ' The assignments here run in a different order from
                                                ' the data shares folder. Each sets an independent
                                                ' field, so the resulting Tag is the same.
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB

                                                ' The script shares are loaded under their folder in
                                                ' the same way, after the folder's Tag has been set.
                                                ConnettoreLanleRixConCaricaScriptShares(NuovoNodoConnettoreAggingomantoFiglio)

                                                ' The log node is a leaf: no loader is called for it
                                                ' here, and it uses the same log icon in both
                                                ' states.
                                                NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Log_aggiornamento)
                                                ' Only the TipoNodo type separates this log leaf
                                                ' from the share folders; its context fields match
                                                ' theirs one for one.
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ConLogAggiornamento)

                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB
                                                NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                            End If
                                        ' Web connectors get no child branches in any status, and
                                        ' their Tag stores an empty NT service name instead of the
                                        ' value read from the row.
                                        Case FunzioniRentador.LanleRixWebGUID
                                            ' For Web connectors RecuperaImmagineConnettore350 is
                                            ' still called, so STATO_CONNETTORE is filled in and
                                            ' stored in the Tag, even though no child node depends
                                            ' on it in this case.
                                            NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreLanleRixWeb)
                                            NuovoNodoConnettoreAggingomanto.ImageIndex = RecuperaImmagineConnettore350(NomeServerEsterno, NomeDataBaseEsterno, FunzioniRentador.LanleRixWebGUID, NomeServerConnettore, STATO_CONNETTORE)
                                            NuovoNodoConnettoreAggingomanto.SelectedImageIndex = NuovoNodoConnettoreAggingomanto.ImageIndex

                                            NuovoNodoConnettoreAggingomanto.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB
                                            NuovoNodoConnettoreAggingomanto.Tag.GUIDConnettore = FunzioniRentador.LanleRixWebGUID
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeConnettore = NomeConnettore
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServerConnettore = NomeServerConnettore
                                            ' The empty string replaces the NT service name read
                                            ' from column 4, so for Web connectors that column's
                                            ' value is discarded.
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServizioNT = ""
                                            NuovoNodoConnettoreAggingomanto.Tag.StatoConnettore = STATO_CONNETTORE
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServer = NomeServerEsterno
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeDataBase = NomeDataBaseEsterno
                                            NuovoNodoConnettoreAggingomanto.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NuovoNodoConnettoreAggingomanto.Tag.VersioneDataBase = VersioneDB
                                        ' Portal connectors are handled like Web connectors: no
                                        ' children, and an empty NT service name.
                                        Case FunzioniRentador.LanleRixPortalGUID
                                            ' The Portal case matches the Web case except for the
                                            ' TipoNodo type, the GUID constant and the connector
                                            ' type constant.
                                            NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreLanleRixPortal)
                                            NuovoNodoConnettoreAggingomanto.ImageIndex = RecuperaImmagineConnettore350(NomeServerEsterno, NomeDataBaseEsterno, FunzioniRentador.LanleRixPortalGUID, NomeServerConnettore, STATO_CONNETTORE)
                                            NuovoNodoConnettoreAggingomanto.SelectedImageIndex = NuovoNodoConnettoreAggingomanto.ImageIndex

                                            NuovoNodoConnettoreAggingomanto.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL
                                            NuovoNodoConnettoreAggingomanto.Tag.GUIDConnettore = FunzioniRentador.LanleRixPortalGUID
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeConnettore = NomeConnettore
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServerConnettore = NomeServerConnettore
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServizioNT = ""
                                            NuovoNodoConnettoreAggingomanto.Tag.StatoConnettore = STATO_CONNETTORE
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServer = NomeServerEsterno
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeDataBase = NomeDataBaseEsterno
                                            NuovoNodoConnettoreAggingomanto.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NuovoNodoConnettoreAggingomanto.Tag.VersioneDataBase = VersioneDB
                                        ' RALBETO connectors keep the NT service name that was read,
                                        ' and when active they get only a log branch.
                                        Case FunzioniRentador.BrariDexGUID
                                            ' The BrariDex GUID maps to the RALBETO node type and
                                            ' connector type. Unlike Web and Portal, this case
                                            ' keeps the NT service name read from the row.
                                            NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnectorRALBETO)
                                            NuovoNodoConnettoreAggingomanto.ImageIndex = RecuperaImmagineConnettore350(NomeServerEsterno, NomeDataBaseEsterno, FunzioniRentador.BrariDexGUID, NomeServerConnettore, STATO_CONNETTORE)
                                            NuovoNodoConnettoreAggingomanto.SelectedImageIndex = NuovoNodoConnettoreAggingomanto.ImageIndex

                                            NuovoNodoConnettoreAggingomanto.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                            NuovoNodoConnettoreAggingomanto.Tag.GUIDConnettore = FunzioniRentador.BrariDexGUID
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeConnettore = NomeConnettore
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServerConnettore = NomeServerConnettore
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServizioNT = NomeServerNT
                                            NuovoNodoConnettoreAggingomanto.Tag.StatoConnettore = STATO_CONNETTORE
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServer = NomeServerEsterno
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeDataBase = NomeDataBaseEsterno
                                            NuovoNodoConnettoreAggingomanto.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NuovoNodoConnettoreAggingomanto.Tag.VersioneDataBase = VersioneDB

                                            ' The log branch is added only when the status is
                                            ' Attivo.
                                            If STATO_CONNETTORE = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                                ' This type gets one child, a log leaf with its own
                                                ' RALBETO log node type. No loader is called for it
                                                ' and no folders are added.
                                                NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Log_aggiornamento)
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnectorRALBETOLogAggiornamento)
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = FunzioniRentador.BrariDexGUID
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB
                                                NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                            End If


                                        ' Case Else handles every GUID that is not one of the four
                                        ' known ones. Only these open connector nodes store the
                                        ' client approval flag in their Tag.
                                        Case Else
                                            'Sono uno dei tanti e variegati possibili connettori che possono esistere
                                            NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreOpen)
                                            ' The GUID read from the row is passed here, because
                                            ' unknown connectors have no constant of their own,
                                            ' and the same value is stored in the Tag below.
                                            NuovoNodoConnettoreAggingomanto.ImageIndex = RecuperaImmagineConnettore350(NomeServerEsterno, NomeDataBaseEsterno, GUIDConnettore, NomeServerConnettore, STATO_CONNETTORE)
                                            NuovoNodoConnettoreAggingomanto.SelectedImageIndex = NuovoNodoConnettoreAggingomanto.ImageIndex

                                            NuovoNodoConnettoreAggingomanto.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                            NuovoNodoConnettoreAggingomanto.Tag.GUIDConnettore = GUIDConnettore
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeConnettore = NomeConnettore
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServerConnettore = NomeServerConnettore
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServizioNT = NomeServerNT
                                            NuovoNodoConnettoreAggingomanto.Tag.StatoConnettore = STATO_CONNETTORE
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeServer = NomeServerEsterno
                                            NuovoNodoConnettoreAggingomanto.Tag.NomeDataBase = NomeDataBaseEsterno
                                            NuovoNodoConnettoreAggingomanto.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NuovoNodoConnettoreAggingomanto.Tag.VersioneDataBase = VersioneDB
                                            ' The flag is copied into every node this branch
                                            ' builds, down to the list leaves. The other connector
                                            ' types never set this Tag field.
                                            NuovoNodoConnettoreAggingomanto.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                            ' Open connectors show their branches when the status
                                            ' is Attivo or AttesaApprovazione, while the other
                                            ' connector types require Attivo.
                                            If STATO_CONNETTORE = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Or STATO_CONNETTORE = ConnectorStatus.CONNECTOR_NTSERVICE_WARNING Then
                                                ' The approval lists are added only when the
                                                ' connector requires client approval. The log node
                                                ' further down is added whether or not the flag is
                                                ' set, as long as the status check above passed.
                                                If ApprovazioneClientRichiesta Then

                                                    ' When present, the approval lists folder is the
                                                    ' first child of an open connector. Its icons are
                                                    ' set after its Tag, the reverse of the order used
                                                    ' for the LanleRixCon folders.
                                                    NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Liste_di_approvazione)
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListeDiApprovazione)

                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                    NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                    ' Hardware objects is the first folder under the
                                                    ' approval lists. It holds an approved list and a
                                                    ' pending list.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglio.Nodes.Add(My.Resources.Oggetti_hardware)
                                                    ' The hardware folder's Tag repeats the approval
                                                    ' flag and context of its parent folder, so each
                                                    ' level can be handled without looking at its
                                                    ' ancestors.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListeDiApprovazioneOggettiHardware)

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                    ' Folders switch between the closed and open icons;
                                                    ' the list leaves below use the approval list icon
                                                    ' in both states.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                    ' The approved hardware list is a leaf: no loader is
                                                    ' called to fill it in this method.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglioFiglio.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_approvati)
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListaOggettiHardwareApprovati)

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)

                                                    ' The pending hardware list is added as a sibling of
                                                    ' the approved list under the same hardware folder.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglioFiglio.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_in_attesa_di_approvazione)
                                                    ' This Tag differs from the approved list's only in
                                                    ' its node type, because all the context fields are
                                                    ' the same.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListaOggettiHardwareInAttesaDiApprovazione)

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)

                                                    ' The grandchild variable now points to a new
                                                    ' Workstations folder, which is a sibling of the
                                                    ' hardware folder under the approval lists.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglio.Nodes.Add(My.Resources.Postazioni)
                                                    ' The workstations folder gets its own node type,
                                                    ' CartellaPostazioni. Its context matches the
                                                    ' hardware folder's, and it uses the closed and open
                                                    ' folder icons.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListeDiApprovazioneCartellaPostazioni)

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                    ' The approved and pending workstation lists hang
                                                    ' under the Workstations folder, matching the layout
                                                    ' of the hardware lists.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglioFiglio.Nodes.Add(My.Resources.Lista_delle_postazioni_approvate)
                                                    ' The approved workstations list mirrors the
                                                    ' approved hardware list, with the same icon and the
                                                    ' same context fields.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListeDiApprovazioneListaPostazioniApprovate)

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)

                                                    ' Once this fourth leaf is added, the approval
                                                    ' subtree holds seven nodes: the lists folder, two
                                                    ' subfolders and four list leaves.
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglioFiglio.Nodes.Add(My.Resources.Lista_delle_postazioni_in_attesa_di_approvazione)
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListeDiApprovazioneListaPostazioniInAttesaDiApprovazione)

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                    NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                End If

                                                ' The log node is added after the approval lists, so
                                                ' when both exist it is the last child of the
                                                ' connector.
                                                NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Log_aggiornamento)

                                                ' The open connector's log uses the
                                                ' Connector350LogAggiornamento type, not the
                                                ' LanleRixCon log type. For example, with the
                                                ' warning status and the flag False, the connector
                                                ' gets only this node; with the flag True it gets
                                                ' the approval folder first.
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350LogAggiornamento)

                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB
                                                NuovoNodoConnettoreAggingomantoFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                                NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                            End If
                                    End Select
                                Else
                                    'sono nel caso in cui esista un figlio 
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Only the connector GUID and the trimmed server name
                                        ' identify a connector here; the connector name is not
                                        ' part of the key. On a match, only the node text is
                                        ' replaced, and the Tag, icon and child branches built for
                                        ' the earlier row stay as they were. So if two rows share
                                        ' a GUID and a server such as "srv01" but are named "Main"
                                        ' and "Backup", one node remains and it reads "srv01
                                        ' [Backup]". The server name on both sides is already
                                        ' lowercased, so a difference only in letter case also
                                        ' counts as a match.
                                        If CType(NodoCorrente.Tag.GUIDConnettore, System.Guid) = GUIDConnettore And Trim(NodoCorrente.Tag.NomeServerConnettore) = Trim(NomeServerConnettore) Then
                                            ' The scan does not stop on a match and walks on to
                                            ' the last sibling. Because a key is added at most
                                            ' once per call, at most one child can match.
                                            AggiustaNodoCorrente = True
                                            ' Pointing the working variable at the matched node
                                            ' means the add branch below is skipped, and nothing
                                            ' else about the node changes.
                                            NuovoNodoConnettoreAggingomanto = NodoCorrente
                                            ' The text is replaced with this row's text, so among
                                            ' rows that share a key, the last row in query order
                                            ' decides the connector name that is shown.
                                            NuovoNodoConnettoreAggingomanto.Text = TestoNodo
                                        End If
                                        ' After the last sibling, NodoCorrente becomes Nothing,
                                        ' and that is exactly when the loop ends.
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next IndiceFiglio

                                    ' No existing node matched, so a new connector node is added.
                                    ' Everything from here to End Select has to build exactly what
                                    ' the branch for an empty parent builds for the same GUID,
                                    ' because which of the two branches runs depends only on
                                    ' whether a row is the first one read.
                                    If AggiustaNodoCorrente = False Then
                                        ' The new node is appended after the existing connectors,
                                        ' so nodes appear in the query order of the first row seen
                                        ' for each key.
                                        NuovoNodoConnettoreAggingomanto = NodoPadre.Nodes.Add(TestoNodo)
                                        ' From here to End Select, each GUID case must stay the
                                        ' same as the matching case in the branch for an empty
                                        ' parent.
                                        Select Case GUIDConnettore
                                            ' This case is reached only for a row whose key
                                            ' matched no existing node, so at least one connector
                                            ' node already sits above the one added here.
                                            Case FunzioniRentador.LanleRixConGUID
                                                NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreLanleRixCon)
                                                NuovoNodoConnettoreAggingomanto.ImageIndex = RecuperaImmagineConnettore350(NomeServerEsterno, NomeDataBaseEsterno, FunzioniRentador.LanleRixConGUID, NomeServerConnettore, STATO_CONNETTORE)
                                                NuovoNodoConnettoreAggingomanto.SelectedImageIndex = NuovoNodoConnettoreAggingomanto.ImageIndex

                                                NuovoNodoConnettoreAggingomanto.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                NuovoNodoConnettoreAggingomanto.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeConnettore = NomeConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServerConnettore = NomeServerConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServizioNT = NomeServerNT
                                                NuovoNodoConnettoreAggingomanto.Tag.StatoConnettore = STATO_CONNETTORE
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServer = NomeServerEsterno
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeDataBase = NomeDataBaseEsterno
                                                NuovoNodoConnettoreAggingomanto.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NuovoNodoConnettoreAggingomanto.Tag.VersioneDataBase = VersioneDB

                                                ' Same rule as the first-row branch: the share and
                                                ' log children are added only when the status is
                                                ' Attivo.
                                                If STATO_CONNETTORE = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                                    ' The data shares folder is created and loaded
                                                    ' before the script shares folder, so for each
                                                    ' connector its data shares loader runs first.
                                                    NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Condivisioni_dati)
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ConDataShares)
                                                    NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB

                                                    ' The data shares are loaded only after the folder's
                                                    ' Tag is complete.
                                                    ConnettoreLanleRixConCaricaDataShares(NuovoNodoConnettoreAggingomantoFiglio)

                                                    ' The child variable moves to the script shares
                                                    ' folder. The data shares folder built above stays
                                                    ' attached with its loaded content.
                                                    NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Condivisioni_script)
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ConScriptShares)
                                                    NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB

                                                    ' The script shares are loaded only after the
                                                    ' folder's Tag is complete.
                                                    ConnettoreLanleRixConCaricaScriptShares(NuovoNodoConnettoreAggingomantoFiglio)

                                                    ' The log leaf is the last of the three children of
                                                    ' a running LanleRixCon connector, after the data
                                                    ' and script share folders.
                                                    NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Log_aggiornamento)
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ConLogAggiornamento)

                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    ' The database version is set after the icons here.
                                                    ' The order does not matter, because the Tag and the
                                                    ' icons are independent properties.
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB
                                                End If
                                            ' Web connectors store an empty NT service name and
                                            ' get no children, just as in the first-row branch.
                                            Case FunzioniRentador.LanleRixWebGUID
                                                ' The Web case of this branch stores an empty NT
                                                ' service name and adds no children, whatever status
                                                ' RecuperaImmagineConnettore350 reports.
                                                NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreLanleRixWeb)
                                                NuovoNodoConnettoreAggingomanto.ImageIndex = RecuperaImmagineConnettore350(NomeServerEsterno, NomeDataBaseEsterno, FunzioniRentador.LanleRixWebGUID, NomeServerConnettore, STATO_CONNETTORE)
                                                NuovoNodoConnettoreAggingomanto.SelectedImageIndex = NuovoNodoConnettoreAggingomanto.ImageIndex

                                                NuovoNodoConnettoreAggingomanto.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB
                                                NuovoNodoConnettoreAggingomanto.Tag.GUIDConnettore = FunzioniRentador.LanleRixWebGUID
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeConnettore = NomeConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServerConnettore = NomeServerConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServizioNT = ""
                                                NuovoNodoConnettoreAggingomanto.Tag.StatoConnettore = STATO_CONNETTORE
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServer = NomeServerEsterno
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeDataBase = NomeDataBaseEsterno
                                                NuovoNodoConnettoreAggingomanto.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NuovoNodoConnettoreAggingomanto.Tag.VersioneDataBase = VersioneDB
                                            ' Portal connectors store an empty NT service name and
                                            ' get no children.
                                            Case FunzioniRentador.LanleRixPortalGUID
                                                NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreLanleRixPortal)
                                                NuovoNodoConnettoreAggingomanto.ImageIndex = RecuperaImmagineConnettore350(NomeServerEsterno, NomeDataBaseEsterno, FunzioniRentador.LanleRixPortalGUID, NomeServerConnettore, STATO_CONNETTORE)
                                                NuovoNodoConnettoreAggingomanto.SelectedImageIndex = NuovoNodoConnettoreAggingomanto.ImageIndex

                                                NuovoNodoConnettoreAggingomanto.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL
                                                NuovoNodoConnettoreAggingomanto.Tag.GUIDConnettore = FunzioniRentador.LanleRixPortalGUID
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeConnettore = NomeConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServerConnettore = NomeServerConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServizioNT = ""
                                                NuovoNodoConnettoreAggingomanto.Tag.StatoConnettore = STATO_CONNETTORE
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServer = NomeServerEsterno
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeDataBase = NomeDataBaseEsterno
                                                NuovoNodoConnettoreAggingomanto.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NuovoNodoConnettoreAggingomanto.Tag.VersioneDataBase = VersioneDB
                                            ' In this branch the BrariDex case builds the same
                                            ' RALBETO layout as the first-row branch: the row's NT
                                            ' service name is kept, and a log leaf is added only
                                            ' for the running status.
                                            Case FunzioniRentador.BrariDexGUID
                                                NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnectorRALBETO)
                                                NuovoNodoConnettoreAggingomanto.ImageIndex = RecuperaImmagineConnettore350(NomeServerEsterno, NomeDataBaseEsterno, FunzioniRentador.BrariDexGUID, NomeServerConnettore, STATO_CONNETTORE)
                                                NuovoNodoConnettoreAggingomanto.SelectedImageIndex = NuovoNodoConnettoreAggingomanto.ImageIndex

                                                NuovoNodoConnettoreAggingomanto.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                                NuovoNodoConnettoreAggingomanto.Tag.GUIDConnettore = FunzioniRentador.BrariDexGUID
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeConnettore = NomeConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServerConnettore = NomeServerConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServizioNT = NomeServerNT
                                                NuovoNodoConnettoreAggingomanto.Tag.StatoConnettore = STATO_CONNETTORE
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServer = NomeServerEsterno
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeDataBase = NomeDataBaseEsterno
                                                NuovoNodoConnettoreAggingomanto.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NuovoNodoConnettoreAggingomanto.Tag.VersioneDataBase = VersioneDB

                                                ' The RALBETO log branch is added only when the status
                                                ' is Attivo.
                                                If STATO_CONNETTORE = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                                    ' The RALBETO log leaf gets the log icon for both
                                                    ' its normal and selected images. As in the
                                                    ' first-row branch, no loader is called for it.
                                                    NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Log_aggiornamento)
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnectorRALBETOLogAggiornamento)
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = FunzioniRentador.BrariDexGUID
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB
                                                    NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                End If
                                            ' As in the first-row branch, unknown GUIDs become
                                            ' open connectors that carry the client approval flag.
                                            Case Else
                                                'Sono uno dei tanti e variegati possibili connettori che possono esistere
                                                NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreOpen)
                                                ' Unknown GUIDs pass the row's own GUID to
                                                ' RecuperaImmagineConnettore350, just as in the
                                                ' first-row branch.
                                                NuovoNodoConnettoreAggingomanto.ImageIndex = RecuperaImmagineConnettore350(NomeServerEsterno, NomeDataBaseEsterno, GUIDConnettore, NomeServerConnettore, STATO_CONNETTORE)
                                                NuovoNodoConnettoreAggingomanto.SelectedImageIndex = NuovoNodoConnettoreAggingomanto.ImageIndex

                                                NuovoNodoConnettoreAggingomanto.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                NuovoNodoConnettoreAggingomanto.Tag.GUIDConnettore = GUIDConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeConnettore = NomeConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServerConnettore = NomeServerConnettore
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServizioNT = NomeServerNT
                                                NuovoNodoConnettoreAggingomanto.Tag.StatoConnettore = STATO_CONNETTORE
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeServer = NomeServerEsterno
                                                NuovoNodoConnettoreAggingomanto.Tag.NomeDataBase = NomeDataBaseEsterno
                                                NuovoNodoConnettoreAggingomanto.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NuovoNodoConnettoreAggingomanto.Tag.VersioneDataBase = VersioneDB
                                                NuovoNodoConnettoreAggingomanto.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                ' The branches are shown for Attivo or
                                                ' AttesaApprovazione; the approval lists
                                                ' additionally depend on the flag.
                                                If STATO_CONNETTORE = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Or STATO_CONNETTORE = ConnectorStatus.CONNECTOR_NTSERVICE_WARNING Then
                                                    ' With the flag False, this whole block is skipped
                                                    ' and the connector gets only the log leaf added
                                                    ' after it.
                                                    If ApprovazioneClientRichiesta Then

                                                        ' The approval lists folder is created first, so it
                                                        ' sits above the log leaf under the connector.
                                                        NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Liste_di_approvazione)
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListeDiApprovazione)

                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB
                                                        NuovoNodoConnettoreAggingomantoFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                        NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                        NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                        ' The hardware folder is the first subfolder of the
                                                        ' approval lists, with the workstations folder added
                                                        ' after it.
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglio.Nodes.Add(My.Resources.Oggetti_hardware)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListeDiApprovazioneOggettiHardware)

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                        ' The approved hardware list leaf uses the approval
                                                        ' list icon for both its normal and selected images.
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglioFiglio.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_approvati)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListaOggettiHardwareApprovati)

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)

                                                        ' The pending hardware list is the second leaf under
                                                        ' the hardware folder, after the approved list.
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglioFiglio.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_in_attesa_di_approvazione)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListaOggettiHardwareInAttesaDiApprovazione)

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)

                                                        ' The grandchild variable is reused for the
                                                        ' Workstations folder, which is a sibling of the
                                                        ' hardware folder.
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglio.Nodes.Add(My.Resources.Postazioni)
                                                        ' The workstations folder is the second subfolder of
                                                        ' the approval lists. Its Tag carries the same
                                                        ' context as the hardware folder's.
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListeDiApprovazioneCartellaPostazioni)

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                        ' The approved workstations list is added first
                                                        ' under the workstations folder.
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglioFiglio.Nodes.Add(My.Resources.Lista_delle_postazioni_approvate)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListeDiApprovazioneListaPostazioniApprovate)

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)

                                                        ' The pending workstations list completes the
                                                        ' seven-node approval subtree for this connector.
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio = NuovoNodoConnettoreAggingomantoFiglioFiglio.Nodes.Add(My.Resources.Lista_delle_postazioni_in_attesa_di_approvazione)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350ListeDiApprovazioneListaPostazioniInAttesaDiApprovazione)

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeConnettore = NomeConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServizioNT = NomeServerNT
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeServer = NomeServerEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.VersioneDataBase = VersioneDB
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta

                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                        NuovoNodoConnettoreAggingomantoFiglioFiglioFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LISTA_APPROVAZIONI)
                                                    End If

                                                    ' The log node is added last, so it follows the
                                                    ' approval lists whenever they exist.
                                                    NuovoNodoConnettoreAggingomantoFiglio = NuovoNodoConnettoreAggingomanto.Nodes.Add(My.Resources.Log_aggiornamento)

                                                    ' The log leaf's Tag repeats the approval flag, like
                                                    ' every other node built for an open connector.
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector350LogAggiornamento)

                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeConnettore = NomeConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.StatoConnettore = STATO_CONNETTORE
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServizioNT = NomeServerNT
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeServer = NomeServerEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.NomeDataBase = NomeDataBaseEsterno
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.VersioneDataBase = VersioneDB
                                                    NuovoNodoConnettoreAggingomantoFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                                    NuovoNodoConnettoreAggingomantoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    NuovoNodoConnettoreAggingomantoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                End If
                                        End Select
                                    End If
                                End If
                            Loop
                        End If
                        'Chiudo il reader
                        .Close()
                    End With
                Else
                    'Errore di connessione
                    NuovoNodoConnettoreAggingomanto = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Added when the main query fails to execute. If the count query had failed,
                    ' this branch is not reached, so at most one access-denied node appears under
                    ' NodoPadre.
                    NuovoNodoConnettoreAggingomanto.ForeColor = Drawing.Color.Red
                    NuovoNodoConnettoreAggingomanto.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connector)
                    NuovoNodoConnettoreAggingomanto.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                    NuovoNodoConnettoreAggingomanto.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                End If
            End If
        Else
            'Errore di connessione al data Base
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErroreConnessioneMessaggio, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        'Chiudo e basta la connessione
        If ConnessioneDB IsNot Nothing Then
            ' ConnessioneDB is Nothing only if an exception came before it was created, for
            ' example while the parent Tag was being read. Close does not throw on a connection
            ' whose Open failed.
            ConnessioneDB.Close()
        End If

        ' The bar is hidden only if this call made it visible.
        If PBAttivata = True Then ProgressBarCaricamentoDati_internal.Visible = False

        ' This ends the redraw suspension started at BeginUpdate, so the tree repaints once with
        ' the rebuilt branch.
        Albero.EndUpdate()
        ' The default cursor is restored to match the hourglass raised at the start.
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

End Class

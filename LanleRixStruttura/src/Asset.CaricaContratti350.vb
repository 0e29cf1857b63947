' Builds the contract level of the structure tree under one organization-and-supplier node,
' reading the Contratti table through SqlClient on a connection made from the parent node's server
' and database. The single method first removes access-denied placeholders left by an earlier
' load. It then runs up to three queries in order on one connection: a row count that sizes the
' shared progress bar, the default contract, and all other contracts. For each contract it either
' reuses a sibling node with the same SID, renaming it only, or builds a new branch whose
' Coperture and Priorità folders are filled by separate loader methods. Every node's Tag carries
' server, database, configuration, version, organization, supplier and contract, so any single
' node is enough to act on. Tree painting, the cursor events and the progress bar are switched on
' at the start and restored in the closing Finally.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Caricamento TreeView del CONTRATTO LanleRix 3.5"

    ''' <summary>
    ''' Fills NodoPadre with the contracts of its organization and supplier: the default
    ''' contract first, then the others in description order. A contract node already present
    ''' with the same SID is kept and only renamed. A new one gets a Grafici branch (backlog,
    ''' SLA, valutazione) plus Coperture and Priorità branches. NodoEspandi may be Nothing; when
    ''' given, the contract with its SIDContratto is selected, expanded and scrolled into view.
    ''' </summary>
    Private Sub CaricaContratti350(ByRef NodoPadre As System.Windows.Forms.TreeNode, ByVal NodoEspandi As System.Windows.Forms.TreeNode)

        ' Tag is used late-bound throughout. NodoPadre.Tag must expose NodoAperto, NomeServer,
        ' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione and
        ' SIDFornitore, and a missing member fails only at run time. NodoAperto is set first,
        ' even when the connection then fails.
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass event fires before any database work so the host can change the cursor.
        ' Its counterpart, MostraCursoreDefault, is raised as the very last step of the Finally at
        ' the end, after EndUpdate and after the progress bar is hidden.
        RaiseEvent MostraCursoreClessidra()

        ' Paired with EndUpdate at the end of the method. Any early exit added later must also
        ' call EndUpdate and raise MostraCursoreDefault, or the tree stops repainting and the
        ' hourglass stays.
        Call Albero.BeginUpdate()

        ' Cursor over NodoPadre's children. It is advanced with NextNode both in the placeholder
        ' cleanup and in each search for an existing contract node, and it is reset to FirstNode
        ' before every search, so one search never starts where the previous one stopped.
        Dim NodoAppoggio As System.Windows.Forms.TreeNode

        ' Serves two purposes in turn. First it is the index of the placeholder-removal loop;
        ' later it is the running count of contracts read, which feeds the progress bar. It is
        ' reset to 0 between the two uses, so the removal loop's final index never reaches the
        ' bar.
        Dim ContatoreNodo As Long
        ' Index of the last child, taken before any removal. It is kept in a variable because
        ' NodoPadre.LastNode changes as placeholders are removed, while the loop bound and the
        ' test that avoids reading NextNode on the last pass must both keep the starting value.
        Dim UltimoNodo As Long
        ' Row count returned by the count query. It is read only when a progress bar is present,
        ' and it becomes the bar's Maximum.
        Dim NumeroRecord As Long
        ' The connection details are copied out of the parent Tag once and then written into the
        ' Tag of every node created below. Each node in the new branches therefore carries the
        ' same values its parent had when this method started.
        Dim NomeServer As String = NodoPadre.Tag.NomeServer
        Dim NomeDatabase As String = NodoPadre.Tag.NomeDataBase
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version = NodoPadre.Tag.VersioneDataBase
        ' These two locals are typed as Guid, so the late-bound Tag values are converted on
        ' assignment and must hold a Guid or something convertible to one. The converted values
        ' are the ones sent as query parameters and stored in the child tags.
        Dim SidOrganizzazione As System.Guid = NodoPadre.Tag.SIDOrganizzazione
        Dim SidFornitore As System.Guid = NodoPadre.Tag.SIDFornitore
        ' The helper is used only to build the connection string. The control's timeout setting is
        ' passed in when it is created.
        Dim SP As New SP(ConnectionTimeOut_internal)
        ' Reused for several nodes: the child being examined during placeholder cleanup, the
        ' contract node found or created for each row, and any access-denied node. After each row
        ' it points at that row's contract node, which is the node the NodoEspandi check then
        ' selects.
        Dim NodoContratti As System.Windows.Forms.TreeNode
        Dim NodoGrafici As System.Windows.Forms.TreeNode
        Dim NodoBacklog As System.Windows.Forms.TreeNode
        Dim NodoSLA As System.Windows.Forms.TreeNode
        Dim NodoValutazione As System.Windows.Forms.TreeNode
        Dim NodoCoperture As System.Windows.Forms.TreeNode
        Dim NodoPriorita As System.Windows.Forms.TreeNode

        ' Access-denied placeholders from an earlier failed load are removed before reloading,
        ' so they do not pile up. NextNode is read before Remove because a removed node is
        ' detached from its siblings. The number of passes is fixed from the starting indices,
        ' so removals during the walk do not shorten it. NextNode is not read on the last
        ' node, where it would be Nothing.
        If NodoPadre.FirstNode Is Nothing = False Then
            NodoAppoggio = NodoPadre.FirstNode
            UltimoNodo = NodoPadre.LastNode.Index
            ' For example, take three children at indices 0, 1 and 2, where only index 1 is a
            ' placeholder. Pass 0 keeps node 0 and moves to node 1. Pass 1 moves to node 2 and
            ' removes node 1. Pass 2 handles node 2 without calling NextNode, because the counter
            ' equals UltimoNodo.
            For ContatoreNodo = NodoPadre.FirstNode.Index To UltimoNodo
                NodoContratti = NodoAppoggio
                If ContatoreNodo <> UltimoNodo Then
                    NodoAppoggio = NodoAppoggio.NextNode
                End If
                ' Every child's Tag must expose TipoNodo. Access-denied nodes are created with
                ' TipoNodoAlberoStruttura.Vietato, and only those are removed here.
                If NodoContratti.Tag.TipoNodo = TipoNodoAlberoStruttura.Vietato Then
                    ' Removing a node detaches it with its whole subtree, and the indices of the
                    ' later siblings drop by one. The walk still reaches them because it follows
                    ' NextNode references taken beforehand, not indices.
                    NodoContratti.Remove()
                End If
            Next
        End If



        ' The connection object is created before the outer Try, so the Finally can always call
        ' Close on it, even when Open fails.
        Dim ConnessioneSql As SqlClient.SqlConnection
        Dim DataReaderSql As SqlClient.SqlDataReader
        ' The connection string comes from the server and database names in the parent Tag, so
        ' every query in this method runs against that one database.
        ConnessioneSql = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Dim ComandoSql As System.Data.SqlClient.SqlCommand
        ' Set by the first step that fails: Open, the count, the default query or the query for
        ' the other contracts. Once it is True, each later step tests it and is skipped.
        Dim SwErrore As Boolean = False
        ' Set when a sibling with the same contract SID is found. It is reset to False before each
        ' search, so each row decides on its own whether a new branch must be built.
        Dim SwNodoTrovato As Boolean
        ' Holds the message of the most recent failure. Only a failed Open shows it to the user,
        ' in the message box; query failures are reported with an access-denied node instead, and
        ' their message is not displayed.
        Dim Errore As String
        ' SQL text of whichever query is being built. The same variable is reused for all three
        ' queries.
        Dim Condizione As String
        Dim SidContratto As System.Guid
        Dim DescrizioneContratto As String
        ' Decides whether each row advances the progress bar and whether the bar is hidden at the
        ' end. It stays False, its default, when Open fails, so the Finally then leaves the bar
        ' alone.
        Dim SwAperturaNodiContratto As Boolean
        ' The outer Try guarantees the cleanup in the Finally: reader and connection are closed,
        ' the bar is hidden, tree painting resumes and the default cursor is restored. This
        ' happens whichever branch is taken, and also when an exception leaves the method.
        Try
        ' A failed Open skips every query and adds no nodes. The exception message is shown in
        ' a message box instead of an access-denied node.
        Try
            ' A failed Open is caught here. The message is kept for the message box, and no query
            ' runs.
            ConnessioneSql.Open()
        Catch ex As Exception
            SwErrore = True
            ' Only the message is kept; the exception object itself is not used after the Catch.
            Errore = ex.Message
        End Try
        ' Everything that touches the database sits in this branch, which ends with its own
        ' explicit Close of the connection.
        If SwErrore = False Then

            'conto il numero di record da processare.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ' Set before the count query runs, so even when the count fails, the Finally still
                ' hides the bar that was just shown.
                SwAperturaNodiContratto = True
                ' The bar is shown before the count query and stays visible until the Finally,
                ' across all three queries.
                ProgressBarCaricamentoDati_internal.Visible = True
                ' Counts default and other contracts together, matching the two queries below.
                ' count(*) with no GROUP BY always returns one row, and SQL Server types it as
                ' int, hence GetInt32. With no contracts, Maximum becomes 0 and Value stays 0.
                Condizione = "Select count(*) as NumeroRecord"
                Condizione = Condizione & " from Contratti"
                Condizione = Condizione & " where SIDOrganizzazione = @SIDOrganizzazione"
                Condizione = Condizione & "   and SIDFornitore = @SIDFornitore"
                ' Each query gets a fresh command object on the same open connection.
                ComandoSql = New System.Data.SqlClient.SqlCommand(Condizione, ConnessioneSql)
                ' AddWithValue infers uniqueidentifier from the Guid. The SIDs go in as
                ' parameters, never into the SQL text.
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SidOrganizzazione)
                ComandoSql.Parameters.AddWithValue("@SIDFornitore", SidFornitore)
                Try
                    ' Any exception from ExecuteReader is caught instead of propagating. SwErrore
                    ' then stops both contract queries.
                    DataReaderSql = ComandoSql.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    Errore = ex.Message
                End Try
                If SwErrore = False Then
                    With DataReaderSql
                        If .HasRows Then
                            .Read()
                            ' NumeroRecord is Long, so the Int32 widens without loss. Assigning it
                            ' to Maximum on the next line narrows it back to the Integer it came
                            ' from.
                            NumeroRecord = .GetInt32(0)
                            ' Maximum equals the number of contracts, so each contract read moves
                            ' the bar one step. For example, with 5 contracts, Maximum is 5, the
                            ' default row sets Value to 1, and the fifth row read sets it to 5.
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader has to be closed before another command runs on the same
                        ' connection. SqlClient allows only one open reader per connection
                        ' unless multiple active result sets are enabled.
                        .Close()
                    End With
                Else
                    ' If the count fails, an access-denied node is added and SwErrore stays
                    ' True, so no contracts are loaded. The next call removes this node before
                    ' trying again.
                    NodoContratti = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' The red text and the forbidden-contract icon mark the placeholder. Its Tag
                    ' holds only the node type and no connection data.
                    NodoContratti.ForeColor = System.Drawing.Color.Red
                    ' The Vietato type is what the cleanup at the top of this method tests, so the
                    ' next load removes this node before trying again.
                    NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                    NodoContratti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    NodoContratti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                End If
            Else
                ' With no progress bar there is no count query at all. SwAperturaNodiContratto
                ' stays False, so no progress update or hide happens later.
                SwAperturaNodiContratto = False
                SwErrore = False
            End If

            ' Reached only if the count succeeded or was skipped. A failed count leaves the
            ' access-denied node as the only node this load adds.
            If SwErrore = False Then

                If SwAperturaNodiContratto Then
                    ' Value is reset to 0 so the value from a previous load does not carry
                    ' over.
                    ContatoreNodo = 0
                    ProgressBarCaricamentoDati_internal.Value = ContatoreNodo
                End If


                ' Both contract queries read the same three columns: the SID as a Guid, the
                ' description as a string and the disabled flag as a bit, read by position 0, 1
                ' and 2 below.
                Condizione = "Select SIDContratto, DescrizioneContratto, SwDisabled"
                Condizione = Condizione & " from Contratti"
                Condizione = Condizione & " where SIDOrganizzazione = @SIDOrganizzazione"
                Condizione = Condizione & "   and SIDFornitore = @SIDFornitore"
                ' The default contract is the row whose SIDContratto equals the supplier's
                ' SID, so @SIDFornitore is matched against both columns here. Only the first
                ' row read from this query is used.
                Condizione = Condizione & "   and SIDContratto = @SIDFornitore"
                Condizione = Condizione & " order by DescrizioneContratto"
                ComandoSql = New System.Data.SqlClient.SqlCommand(Condizione, ConnessioneSql)
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SidOrganizzazione)
                ' The same Guid fills @SIDFornitore wherever it appears in the text, so this one
                ' parameter tests both the supplier column and the contract column.
                ComandoSql.Parameters.AddWithValue("@SIDFornitore", SidFornitore)
                Try
                    ' Any exception is caught here. SwErrore then sends control to the
                    ' access-denied node added in the Else at the end of this block, and the other
                    ' contracts are not queried.
                    DataReaderSql = ComandoSql.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    Errore = ex.Message
                End Try
                If SwErrore = False Then
                    With DataReaderSql
                        ' Having no default row is a normal case: nothing is added for it, and the
                        ' other contracts are still loaded.
                        If .HasRows Then
                            ' A single Read: any further rows from this query are ignored.
                            .Read()
                            ' Progress is touched only when the bar was set up. Without a bar,
                            ' ContatoreNodo keeps the value the placeholder loop left and is not
                            ' read.
                            If SwAperturaNodiContratto Then
                                ContatoreNodo = ContatoreNodo + 1
                                ' ProgressBar.Value must stay between Minimum and Maximum, or
                                ' it throws ArgumentOutOfRangeException. Rows inserted after
                                ' the count can push the counter past Maximum. For example,
                                ' with Maximum 3 and four rows read, the fourth update is
                                ' skipped and the bar stays full.
                                If ContatoreNodo <= ProgressBarCaricamentoDati_internal.Maximum Then
                                    ProgressBarCaricamentoDati_internal.Value = ContatoreNodo
                                End If
                            End If
                            ' GetGuid requires the column to be uniqueidentifier. The value
                            ' becomes the key used to match existing nodes and is copied into
                            ' every Tag of the branch.
                            SidContratto = .GetGuid(0)
                            ' Trimmed description, then the default label in parentheses, then
                            ' the upper-cased disabled label in parentheses when SwDisabled is
                            ' true. For example, "Base" becomes "Base (<default label>)
                            ' (<DISABLED LABEL>)".
                            DescrizioneContratto = .GetString(1).Trim & " (" & My.Resources.Predefinito & ")"
                            ' SwDisabled must be a non-null bit, because GetBoolean throws on
                            ' NULL. The disabled label goes through ToUpper, so it appears in
                            ' capitals whatever case the resource uses.
                            If .GetBoolean(2) Then
                                DescrizioneContratto = DescrizioneContratto & " (" & My.Resources.Disabilitato.ToUpper & ")"
                            End If
                            ' Reset to the first child for this row's search.
                            NodoAppoggio = NodoPadre.FirstNode
                            SwNodoTrovato = False
                            ' With no children there is nothing to match, so the branch is
                            ' built straight away.
                            If NodoPadre.FirstNode Is Nothing Then
                                ' New nodes are appended after all existing children. Nodes.Add
                                ' returns the node, which then receives its Tag and icons.
                                NodoContratti = NodoPadre.Nodes.Add(DescrizioneContratto)
                                ' The new TipoNodo carries only the node type; the remaining
                                ' members are filled late-bound on the lines below.
                                NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.ContrattoPredefinito)
                                ' Tag members are assigned late-bound, so TipoNodo must define
                                ' each member named here. A misspelt name fails only when the line
                                ' runs.
                                NodoContratti.Tag.NomeServer = NomeServer
                                NodoContratti.Tag.NomeDataBase = NomeDatabase
                                NodoContratti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoContratti.Tag.VersioneDataBase = VersioneDataBase
                                NodoContratti.Tag.SIDOrganizzazione = SidOrganizzazione
                                ' Every node of the branch also carries SIDFornitore, alongside
                                ' the organization and the contract.
                                NodoContratti.Tag.SIDFornitore = SidFornitore
                                NodoContratti.Tag.SIDContratto = SidContratto
                                ' Both image indexes are looked up in the dynamic image list by
                                ' key. IndexOfKey returns -1 for a key that is not in the list.
                                NodoContratti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                NodoContratti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                If NodoEspandi Is Nothing = False Then
                                    ' NodoEspandi.Tag.SIDContratto must hold a value
                                    ' convertible to Guid, or CType fails at run time.
                                    If SidContratto = CType(NodoEspandi.Tag.SIDContratto, System.Guid) Then
                                        ' NodoContratti.TreeView is reached through NodoPadre,
                                        ' so NodoPadre must already belong to a TreeView here.
                                        ' Otherwise TreeView is Nothing and this line throws.
                                        NodoContratti.TreeView.SelectedNode = NodoContratti
                                        NodoContratti.Expand()
                                        ' EnsureVisible expands the ancestors and scrolls the tree
                                        ' so the node can be seen.
                                        NodoContratti.EnsureVisible()
                                    End If
                                End If

                                ' NODO GRAFICI ------------------------------------------------
                                NodoGrafici = NodoContratti.Nodes.Add(My.Resources.Grafici)
                                ' Grafici is the first child of every new contract node, so a new
                                ' branch always lists Grafici, then Coperture, then Priorità.
                                NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdineGrafici)
                                NodoGrafici.Tag.NomeServer = NomeServer
                                NodoGrafici.Tag.NomeDataBase = NomeDatabase
                                NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                NodoGrafici.Tag.SIDOrganizzazione = SidOrganizzazione
                                NodoGrafici.Tag.SIDFornitore = SidFornitore
                                NodoGrafici.Tag.SIDContratto = SidContratto
                                ' Folder nodes show a closed folder normally and an open one
                                ' when selected.
                                NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                'Nodi Figli di grafico

                                ' nodo backlog
                                NodoBacklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                ' Backlog, SLA and Valutazione are leaves added under Grafici in
                                ' that order. Each one uses the same icon whether selected or not.
                                NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Backlog)
                                NodoBacklog.Tag.NomeServer = NomeServer
                                NodoBacklog.Tag.NomeDataBase = NomeDatabase
                                NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoBacklog.Tag.VersioneDataBase = VersioneDataBase
                                NodoBacklog.Tag.SIDOrganizzazione = SidOrganizzazione
                                NodoBacklog.Tag.SIDFornitore = SidFornitore
                                NodoBacklog.Tag.SIDContratto = SidContratto
                                NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                ' nodo SLA
                                NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                ' The label is the localized service-level text followed by the
                                ' fixed suffix (SLA).
                                NodoSLA.Tag = New TipoNodo(TipoNodoAlberoStruttura.SLA)
                                NodoSLA.Tag.NomeServer = NomeServer
                                NodoSLA.Tag.NomeDataBase = NomeDatabase
                                NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoSLA.Tag.VersioneDataBase = VersioneDataBase
                                NodoSLA.Tag.SIDOrganizzazione = SidOrganizzazione
                                NodoSLA.Tag.SIDFornitore = SidFornitore
                                NodoSLA.Tag.SIDContratto = SidContratto
                                NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                ' nodo Valutazione
                                NodoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                NodoValutazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Valutazione)
                                NodoValutazione.Tag.NomeServer = NomeServer
                                NodoValutazione.Tag.NomeDataBase = NomeDatabase
                                NodoValutazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoValutazione.Tag.VersioneDataBase = VersioneDataBase
                                ' This member is read again from NodoPadre.Tag instead of the
                                ' SidOrganizzazione local, so it stores the Tag's value as it is,
                                ' without the Guid conversion the local went through.
                                NodoValutazione.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoValutazione.Tag.SIDFornitore = SidFornitore
                                NodoValutazione.Tag.SIDContratto = SidContratto
                                NodoValutazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                NodoValutazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                                'Nodi Figli di contratto

                                'nodo COPERTURE
                                NodoCoperture = NodoContratti.Nodes.Add(My.Resources.Coperture)
                                ' OrdineCoperture is the type the reuse branch looks for when it
                                ' locates this folder under an existing contract.
                                NodoCoperture.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdineCoperture)
                                NodoCoperture.Tag.NomeServer = NomeServer
                                NodoCoperture.Tag.NomeDataBase = NomeDatabase
                                NodoCoperture.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoCoperture.Tag.VersioneDataBase = VersioneDataBase
                                NodoCoperture.Tag.SIDOrganizzazione = SidOrganizzazione
                                NodoCoperture.Tag.SIDFornitore = SidFornitore
                                NodoCoperture.Tag.SIDContratto = SidContratto
                                NodoCoperture.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                ' The coverage loader receives the folder node itself and fills
                                ' it. It runs while tree painting is still suspended, so its nodes
                                ' appear with the rest in one redraw.
                                NodoCoperture.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                ' The loader receives only the node, so its Tag has to be
                                ' fully filled before this call.
                                Call CaricaContrattiTipiCopertura350PrimoValore(NodoCoperture)

                                'nodo PRIORITA
                                NodoPriorita = NodoContratti.Nodes.Add(My.Resources.Priorità)
                                NodoPriorita.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdinePriorità)
                                NodoPriorita.Tag.NomeServer = NomeServer
                                NodoPriorita.Tag.NomeDataBase = NomeDatabase
                                NodoPriorita.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoPriorita.Tag.VersioneDataBase = VersioneDataBase
                                NodoPriorita.Tag.SIDOrganizzazione = SidOrganizzazione
                                NodoPriorita.Tag.SIDFornitore = SidFornitore
                                NodoPriorita.Tag.SIDContratto = SidContratto
                                NodoPriorita.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoPriorita.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                ' As for Coperture, the Tag must be complete before the loader
                                ' runs.
                                Call CaricaContrattiTipiPriorità350PrimoValore(NodoPriorita)

                            Else

                                ' Walks every sibling by NextNode and keeps going after a
                                ' match. NodoAppoggio becomes Nothing only after the last
                                ' sibling, when the loop also ends.
                                For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                    ' SIDs are compared as strings. Guid.ToString always uses
                                    ' the same format, so equal Guids give equal text.
                                    If NodoAppoggio.Tag.SIDContratto.ToString = SidContratto.ToString Then
                                        ' A match marks the row as already present, so no new
                                        ' branch is built after the loop.
                                        SwNodoTrovato = True
                                        NodoContratti = NodoAppoggio
                                        ' An existing node keeps its children and its place
                                        ' and only gets the fresh description. A renamed or
                                        ' newly disabled contract therefore shows up without
                                        ' rebuilding the branch.
                                        NodoContratti.Text = DescrizioneContratto
                                        ' Children are told apart by node type, not by position,
                                        ' so their order under the contract does not matter. Each
                                        ' child's Tag must expose TipoNodo.
                                        For Each NodoFiglio As System.Windows.Forms.TreeNode In NodoContratti.Nodes
                                            Select Case NodoFiglio.Tag.TipoNodo
                                                Case TipoNodoAlberoStruttura.OrdineGrafici
                                                    ' For a reused contract, these variables point at
                                                    ' its existing folders; for a new one, they point at
                                                    ' the folders just built.
                                                    NodoGrafici = NodoFiglio
                                                Case TipoNodoAlberoStruttura.OrdineCoperture
                                                    NodoCoperture = NodoFiglio
                                                Case TipoNodoAlberoStruttura.Priorità
                                                    NodoPriorita = NodoFiglio
                                            End Select
                                        Next
                                    End If
                                    NodoAppoggio = NodoAppoggio.NextNode
                                Next

                                ' No sibling carries this SID, so the same branch is built as
                                ' for an empty parent.
                                If SwNodoTrovato = False Then
                                    ' Same branch layout as for an empty parent: the contract,
                                    ' Grafici with Backlog, SLA and Valutazione, then Coperture
                                    ' and Priorità. A change to the layout must be made in all
                                    ' four copies of this block in this method.
                                    NodoContratti = NodoPadre.Nodes.Add(DescrizioneContratto)
                                    NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.ContrattoPredefinito)
                                    NodoContratti.Tag.NomeServer = NomeServer
                                    NodoContratti.Tag.NomeDataBase = NomeDatabase
                                    NodoContratti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoContratti.Tag.VersioneDataBase = VersioneDataBase
                                    NodoContratti.Tag.SIDOrganizzazione = SidOrganizzazione
                                    NodoContratti.Tag.SIDFornitore = SidFornitore
                                    NodoContratti.Tag.SIDContratto = SidContratto
                                    NodoContratti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                    NodoContratti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                    If NodoEspandi Is Nothing = False Then
                                        If SidContratto = CType(NodoEspandi.Tag.SIDContratto, System.Guid) Then
                                            NodoContratti.TreeView.SelectedNode = NodoContratti
                                            NodoContratti.Expand()
                                            NodoContratti.EnsureVisible()
                                        End If
                                    End If

                                    ' NODO GRAFICI ------------------------------------------------
                                    NodoGrafici = NodoContratti.Nodes.Add(My.Resources.Grafici)
                                    NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdineGrafici)
                                    NodoGrafici.Tag.NomeServer = NomeServer
                                    NodoGrafici.Tag.NomeDataBase = NomeDatabase
                                    NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafici.Tag.SIDOrganizzazione = SidOrganizzazione
                                    NodoGrafici.Tag.SIDFornitore = SidFornitore
                                    NodoGrafici.Tag.SIDContratto = SidContratto
                                    NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                    'Nodi Figli di grafico

                                    ' nodo backlog
                                    NodoBacklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                    NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Backlog)
                                    NodoBacklog.Tag.NomeServer = NomeServer
                                    NodoBacklog.Tag.NomeDataBase = NomeDatabase
                                    NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoBacklog.Tag.VersioneDataBase = VersioneDataBase
                                    NodoBacklog.Tag.SIDOrganizzazione = SidOrganizzazione
                                    NodoBacklog.Tag.SIDFornitore = SidFornitore
                                    NodoBacklog.Tag.SIDContratto = SidContratto
                                    NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                    NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                    ' nodo SLA
                                    NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                    NodoSLA.Tag = New TipoNodo(TipoNodoAlberoStruttura.SLA)
                                    NodoSLA.Tag.NomeServer = NomeServer
                                    NodoSLA.Tag.NomeDataBase = NomeDatabase
                                    NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoSLA.Tag.VersioneDataBase = VersioneDataBase
                                    NodoSLA.Tag.SIDOrganizzazione = SidOrganizzazione
                                    NodoSLA.Tag.SIDFornitore = SidFornitore
                                    NodoSLA.Tag.SIDContratto = SidContratto
                                    NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                    NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                    ' nodo Valutazione
                                    NodoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                    NodoValutazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Valutazione)
                                    NodoValutazione.Tag.NomeServer = NomeServer
                                    NodoValutazione.Tag.NomeDataBase = NomeDatabase
                                    NodoValutazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoValutazione.Tag.VersioneDataBase = VersioneDataBase
                                    NodoValutazione.Tag.SIDOrganizzazione = SidOrganizzazione
                                    NodoValutazione.Tag.SIDFornitore = SidFornitore
                                    NodoValutazione.Tag.SIDContratto = SidContratto
                                    NodoValutazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                    NodoValutazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                                    'Nodi Figli di contratto

                                    'nodo COPERTURE
                                    NodoCoperture = NodoContratti.Nodes.Add(My.Resources.Coperture)
                                    NodoCoperture.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdineCoperture)
                                    NodoCoperture.Tag.NomeServer = NomeServer
                                    NodoCoperture.Tag.NomeDataBase = NomeDatabase
                                    NodoCoperture.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCoperture.Tag.VersioneDataBase = VersioneDataBase
                                    NodoCoperture.Tag.SIDOrganizzazione = SidOrganizzazione
                                    NodoCoperture.Tag.SIDFornitore = SidFornitore
                                    NodoCoperture.Tag.SIDContratto = SidContratto
                                    NodoCoperture.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoCoperture.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    ' Called only after the Coperture Tag is complete, as in the
                                    ' empty-parent case.
                                    Call CaricaContrattiTipiCopertura350PrimoValore(NodoCoperture)

                                    'nodo PRIORITA
                                    NodoPriorita = NodoContratti.Nodes.Add(My.Resources.Priorità)
                                    NodoPriorita.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdinePriorità)
                                    NodoPriorita.Tag.NomeServer = NomeServer
                                    NodoPriorita.Tag.NomeDataBase = NomeDatabase
                                    NodoPriorita.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoPriorita.Tag.VersioneDataBase = VersioneDataBase
                                    NodoPriorita.Tag.SIDOrganizzazione = SidOrganizzazione
                                    NodoPriorita.Tag.SIDFornitore = SidFornitore
                                    NodoPriorita.Tag.SIDContratto = SidContratto
                                    NodoPriorita.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoPriorita.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    Call CaricaContrattiTipiPriorità350PrimoValore(NodoPriorita)


                                End If


                            End If
                            ' Runs for reused nodes as well as new ones, so a contract already
                            ' in the tree is still selected and expanded when it matches
                            ' NodoEspandi.
                            If NodoEspandi Is Nothing = False Then
                                ' When NodoEspandi is given, the CType conversion runs for every
                                ' row, so its Tag must carry a Guid-compatible SIDContratto even
                                ' when no contract matches.
                                If SidContratto = CType(NodoEspandi.Tag.SIDContratto, System.Guid) Then
                                    NodoContratti.TreeView.SelectedNode = NodoContratti
                                    NodoContratti.Expand()
                                    NodoContratti.EnsureVisible()
                                End If
                            End If

                        End If
                        ' Closed before the next query runs on this connection, for the same
                        ' one-reader rule.
                        .Close()
                    End With

                    ' Runs only when the default query succeeded. New nodes are added after
                    ' the default one, so on a fresh parent the default comes first. Reused
                    ' nodes keep the place they already had.
                    Condizione = "Select SIDContratto, DescrizioneContratto, SwDisabled"
                    Condizione = Condizione & " from Contratti"
                    Condizione = Condizione & " where SIDOrganizzazione = @SIDOrganizzazione"
                    Condizione = Condizione & "   and SIDFornitore = @SIDFornitore"
                    ' Every contract except the default one. Together with the query above,
                    ' this covers exactly the rows counted at the start, so the progress
                    ' counter ends at Maximum when nothing changes in between.
                    Condizione = Condizione & "   and SIDContratto <> @SIDFornitore"
                    Condizione = Condizione & " order by DescrizioneContratto"
                    ComandoSql = New System.Data.SqlClient.SqlCommand(Condizione, ConnessioneSql)
                    ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SidOrganizzazione)
                    ComandoSql.Parameters.AddWithValue("@SIDFornitore", SidFornitore)
                    Try
                        ' Caught like the other queries. The message goes into Errore but is not
                        ' shown, because only a failed Open reaches the message box.
                        DataReaderSql = ComandoSql.ExecuteReader
                    Catch ex As Exception
                        SwErrore = True
                        Errore = ex.Message
                    End Try
                    If SwErrore = False Then
                        With DataReaderSql
                            If .HasRows Then
                                ' Read returns False after the last row, which ends the loop. Each
                                ' pass handles one contract in description order, either matching
                                ' its node or building a new one.
                                Do While .Read
                                    If SwAperturaNodiContratto Then
                                        ContatoreNodo = ContatoreNodo + 1
                                        ' Same guard as for the default contract. The counter
                                        ' carries on from the default query, so one bar spans
                                        ' both queries.
                                        If ContatoreNodo <= ProgressBarCaricamentoDati_internal.Maximum Then
                                            ProgressBarCaricamentoDati_internal.Value = ContatoreNodo
                                        End If
                                    End If

                                    ' Each row overwrites SidContratto and DescrizioneContratto,
                                    ' so the NodoEspandi check at the end of the pass sees this
                                    ' row's values.
                                    SidContratto = .GetGuid(0)
                                    ' Same text as for the default contract, but without the
                                    ' default label.
                                    DescrizioneContratto = .GetString(1).Trim
                                    ' A disabled contract keeps its place in the order and only
                                    ' its label changes. For example, "Base" becomes "Base
                                    ' (<DISABLED LABEL>)".
                                    If .GetBoolean(2) Then
                                        DescrizioneContratto = DescrizioneContratto & " (" & My.Resources.Disabilitato.ToUpper & ")"
                                    End If
                                    ' Reset for each row. Nodes added by earlier rows of this loop
                                    ' are already children, so they take part in this search too.
                                    NodoAppoggio = NodoPadre.FirstNode
                                    SwNodoTrovato = False
                                    ' True only when the parent had no children before this query
                                    ' and no default node was added. In that case the first row
                                    ' builds its branch directly, and every later row goes through
                                    ' the search.
                                    If NodoPadre.FirstNode Is Nothing Then
                                        NodoContratti = NodoPadre.Nodes.Add(DescrizioneContratto)
                                        ' Non-default contracts get the same ContrattoPredefinito
                                        ' node type as the default one. Only the text, which lacks
                                        ' the default label, tells them apart.
                                        NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.ContrattoPredefinito)
                                        NodoContratti.Tag.NomeServer = NomeServer
                                        NodoContratti.Tag.NomeDataBase = NomeDatabase
                                        NodoContratti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoContratti.Tag.VersioneDataBase = VersioneDataBase
                                        NodoContratti.Tag.SIDOrganizzazione = SidOrganizzazione
                                        NodoContratti.Tag.SIDFornitore = SidFornitore
                                        NodoContratti.Tag.SIDContratto = SidContratto
                                        NodoContratti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                        NodoContratti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                        If NodoEspandi Is Nothing = False Then
                                            If SidContratto = CType(NodoEspandi.Tag.SIDContratto, System.Guid) Then
                                                NodoContratti.TreeView.SelectedNode = NodoContratti
                                                NodoContratti.Expand()
                                                NodoContratti.EnsureVisible()
                                            End If
                                        End If

                                        ' NODO GRAFICI ------------------------------------------------
                                        NodoGrafici = NodoContratti.Nodes.Add(My.Resources.Grafici)
                                        NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdineGrafici)
                                        NodoGrafici.Tag.NomeServer = NomeServer
                                        NodoGrafici.Tag.NomeDataBase = NomeDatabase
                                        NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafici.Tag.SIDOrganizzazione = SidOrganizzazione
                                        NodoGrafici.Tag.SIDFornitore = SidFornitore
                                        NodoGrafici.Tag.SIDContratto = SidContratto
                                        NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                        'Nodi Figli di grafico

                                        ' nodo backlog
                                        NodoBacklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                        NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Backlog)
                                        NodoBacklog.Tag.NomeServer = NomeServer
                                        NodoBacklog.Tag.NomeDataBase = NomeDatabase
                                        NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoBacklog.Tag.VersioneDataBase = VersioneDataBase
                                        NodoBacklog.Tag.SIDOrganizzazione = SidOrganizzazione
                                        NodoBacklog.Tag.SIDFornitore = SidFornitore
                                        NodoBacklog.Tag.SIDContratto = SidContratto
                                        NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                        NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                        ' nodo SLA
                                        NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                        NodoSLA.Tag = New TipoNodo(TipoNodoAlberoStruttura.SLA)
                                        NodoSLA.Tag.NomeServer = NomeServer
                                        NodoSLA.Tag.NomeDataBase = NomeDatabase
                                        NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoSLA.Tag.VersioneDataBase = VersioneDataBase
                                        NodoSLA.Tag.SIDOrganizzazione = SidOrganizzazione
                                        NodoSLA.Tag.SIDFornitore = SidFornitore
                                        NodoSLA.Tag.SIDContratto = SidContratto
                                        NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                        NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                        ' nodo Valutazione
                                        NodoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                        NodoValutazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Valutazione)
                                        NodoValutazione.Tag.NomeServer = NomeServer
                                        NodoValutazione.Tag.NomeDataBase = NomeDatabase
                                        NodoValutazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoValutazione.Tag.VersioneDataBase = VersioneDataBase
                                        NodoValutazione.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoValutazione.Tag.SIDFornitore = SidFornitore
                                        NodoValutazione.Tag.SIDContratto = SidContratto
                                        NodoValutazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                        NodoValutazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                                        'Nodi Figli di contratto

                                        'nodo COPERTURE
                                        NodoCoperture = NodoContratti.Nodes.Add(My.Resources.Coperture)
                                        NodoCoperture.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdineCoperture)
                                        NodoCoperture.Tag.NomeServer = NomeServer
                                        NodoCoperture.Tag.NomeDataBase = NomeDatabase
                                        NodoCoperture.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCoperture.Tag.VersioneDataBase = VersioneDataBase
                                        NodoCoperture.Tag.SIDOrganizzazione = SidOrganizzazione
                                        NodoCoperture.Tag.SIDFornitore = SidFornitore
                                        NodoCoperture.Tag.SIDContratto = SidContratto
                                        NodoCoperture.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoCoperture.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        Call CaricaContrattiTipiCopertura350PrimoValore(NodoCoperture)

                                        'nodo PRIORITA
                                        NodoPriorita = NodoContratti.Nodes.Add(My.Resources.Priorità)
                                        NodoPriorita.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdinePriorità)
                                        NodoPriorita.Tag.NomeServer = NomeServer
                                        NodoPriorita.Tag.NomeDataBase = NomeDatabase
                                        NodoPriorita.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoPriorita.Tag.VersioneDataBase = VersioneDataBase
                                        NodoPriorita.Tag.SIDOrganizzazione = SidOrganizzazione
                                        NodoPriorita.Tag.SIDFornitore = SidFornitore
                                        NodoPriorita.Tag.SIDContratto = SidContratto
                                        NodoPriorita.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoPriorita.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        Call CaricaContrattiTipiPriorità350PrimoValore(NodoPriorita)

                                    Else

                                        ' Same search as for the default contract: every sibling,
                                        ' including the default contract node, is visited by
                                        ' NextNode and compared as a string.
                                        For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                            If NodoAppoggio.Tag.SIDContratto.ToString = SidContratto.ToString Then
                                                SwNodoTrovato = True
                                                NodoContratti = NodoAppoggio
                                                ' The text is rebuilt from the row each time, so a
                                                ' contract that is enabled again loses the disabled
                                                ' label here.
                                                NodoContratti.Text = DescrizioneContratto
                                                ' Only the direct children of the reused node are
                                                ' scanned for their types. The Backlog, SLA and
                                                ' Valutazione leaves sit one level lower, under
                                                ' Grafici, and are not visited.
                                                For Each NodoFiglio As System.Windows.Forms.TreeNode In NodoContratti.Nodes
                                                    Select Case NodoFiglio.Tag.TipoNodo
                                                        Case TipoNodoAlberoStruttura.OrdineGrafici
                                                            NodoGrafici = NodoFiglio
                                                        Case TipoNodoAlberoStruttura.OrdineCoperture
                                                            NodoCoperture = NodoFiglio
                                                        Case TipoNodoAlberoStruttura.Priorità
                                                            NodoPriorita = NodoFiglio
                                                    End Select
                                                Next
                                            End If
                                            NodoAppoggio = NodoAppoggio.NextNode
                                        Next

                                        ' No sibling carries this SID, so a full contract
                                        ' branch is built as above.
                                        If SwNodoTrovato = False Then
                                            ' Built only when no sibling matched. The node is
                                            ' appended after every existing child, so contracts
                                            ' that are new since the last load land at the end
                                            ' rather than in description order.
                                            NodoContratti = NodoPadre.Nodes.Add(DescrizioneContratto)
                                            NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.ContrattoPredefinito)
                                            NodoContratti.Tag.NomeServer = NomeServer
                                            NodoContratti.Tag.NomeDataBase = NomeDatabase
                                            NodoContratti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoContratti.Tag.VersioneDataBase = VersioneDataBase
                                            NodoContratti.Tag.SIDOrganizzazione = SidOrganizzazione
                                            NodoContratti.Tag.SIDFornitore = SidFornitore
                                            NodoContratti.Tag.SIDContratto = SidContratto
                                            NodoContratti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                            NodoContratti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                            If NodoEspandi Is Nothing = False Then
                                                If SidContratto = CType(NodoEspandi.Tag.SIDContratto, System.Guid) Then
                                                    NodoContratti.TreeView.SelectedNode = NodoContratti
                                                    NodoContratti.Expand()
                                                    NodoContratti.EnsureVisible()
                                                End If
                                            End If

                                            ' NODO GRAFICI ------------------------------------------------
                                            NodoGrafici = NodoContratti.Nodes.Add(My.Resources.Grafici)
                                            NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdineGrafici)
                                            NodoGrafici.Tag.NomeServer = NomeServer
                                            NodoGrafici.Tag.NomeDataBase = NomeDatabase
                                            NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                            NodoGrafici.Tag.SIDOrganizzazione = SidOrganizzazione
                                            NodoGrafici.Tag.SIDFornitore = SidFornitore
                                            NodoGrafici.Tag.SIDContratto = SidContratto
                                            NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                            'Nodi Figli di grafico

                                            ' nodo backlog
                                            NodoBacklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                            NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Backlog)
                                            NodoBacklog.Tag.NomeServer = NomeServer
                                            NodoBacklog.Tag.NomeDataBase = NomeDatabase
                                            NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoBacklog.Tag.VersioneDataBase = VersioneDataBase
                                            NodoBacklog.Tag.SIDOrganizzazione = SidOrganizzazione
                                            NodoBacklog.Tag.SIDFornitore = SidFornitore
                                            NodoBacklog.Tag.SIDContratto = SidContratto
                                            NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                            NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                            ' nodo SLA
                                            NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                            NodoSLA.Tag = New TipoNodo(TipoNodoAlberoStruttura.SLA)
                                            NodoSLA.Tag.NomeServer = NomeServer
                                            NodoSLA.Tag.NomeDataBase = NomeDatabase
                                            NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoSLA.Tag.VersioneDataBase = VersioneDataBase
                                            NodoSLA.Tag.SIDOrganizzazione = SidOrganizzazione
                                            NodoSLA.Tag.SIDFornitore = SidFornitore
                                            NodoSLA.Tag.SIDContratto = SidContratto
                                            NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                            NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                            ' nodo Valutazione
                                            NodoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                            NodoValutazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Valutazione)
                                            NodoValutazione.Tag.NomeServer = NomeServer
                                            NodoValutazione.Tag.NomeDataBase = NomeDatabase
                                            NodoValutazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoValutazione.Tag.VersioneDataBase = VersioneDataBase
                                            NodoValutazione.Tag.SIDOrganizzazione = SidOrganizzazione
                                            NodoValutazione.Tag.SIDFornitore = SidFornitore
                                            NodoValutazione.Tag.SIDContratto = SidContratto
                                            NodoValutazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                            NodoValutazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                                            'Nodi Figli di contratto

                                            'nodo COPERTURE
                                            NodoCoperture = NodoContratti.Nodes.Add(My.Resources.Coperture)
                                            NodoCoperture.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdineCoperture)
                                            NodoCoperture.Tag.NomeServer = NomeServer
                                            NodoCoperture.Tag.NomeDataBase = NomeDatabase
                                            NodoCoperture.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoCoperture.Tag.VersioneDataBase = VersioneDataBase
                                            NodoCoperture.Tag.SIDOrganizzazione = SidOrganizzazione
                                            NodoCoperture.Tag.SIDFornitore = SidFornitore
                                            NodoCoperture.Tag.SIDContratto = SidContratto
                                            NodoCoperture.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoCoperture.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                            Call CaricaContrattiTipiCopertura350PrimoValore(NodoCoperture)

                                            'nodo PRIORITA
                                            NodoPriorita = NodoContratti.Nodes.Add(My.Resources.Priorità)
                                            NodoPriorita.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrdinePriorità)
                                            NodoPriorita.Tag.NomeServer = NomeServer
                                            NodoPriorita.Tag.NomeDataBase = NomeDatabase
                                            NodoPriorita.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoPriorita.Tag.VersioneDataBase = VersioneDataBase
                                            NodoPriorita.Tag.SIDOrganizzazione = SidOrganizzazione
                                            NodoPriorita.Tag.SIDFornitore = SidFornitore
                                            NodoPriorita.Tag.SIDContratto = SidContratto
                                            NodoPriorita.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoPriorita.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                            Call CaricaContrattiTipiPriorità350PrimoValore(NodoPriorita)

                                        End If

                                    End If
                                    ' Also applies to reused nodes, as for the default
                                    ' contract.
                                    If NodoEspandi Is Nothing = False Then
                                        ' The node selected is NodoContratti, which at this point
                                        ' is the current row's node, whether it was found or newly
                                        ' built.
                                        If SidContratto = CType(NodoEspandi.Tag.SIDContratto, System.Guid) Then
                                            NodoContratti.TreeView.SelectedNode = NodoContratti
                                            NodoContratti.Expand()
                                            NodoContratti.EnsureVisible()
                                        End If
                                    End If

                                Loop
                            End If
                            ' Closed before the connection itself is closed.
                            .Close()
                        End With
                    Else
                        ' A failure of this query leaves any default contract in place and
                        ' adds the access-denied node after it.
                        NodoContratti = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                        ' As after a failed count, the red placeholder carries only a node type in
                        ' its Tag.
                        NodoContratti.ForeColor = System.Drawing.Color.Red
                        NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                        NodoContratti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                        NodoContratti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    End If
                Else
                    ' A failure of the default-contract query skips the other contracts
                    ' entirely; one access-denied node stands for both.
                    NodoContratti = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoContratti.ForeColor = System.Drawing.Color.Red
                    NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                    NodoContratti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    NodoContratti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                End If

            End If
            ' Reached only after a successful Open, so there is always an open connection to
            ' close. All readers are closed by this point.
            ConnessioneSql.Close()

        Else
            ' The exception text from Open is appended after the localized prefix.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' DataReaderSql is still Nothing when no ExecuteReader has returned, for example after a
        ' failed Open. Otherwise the last reader is closed again, and Close on a reader that is
        ' already closed raises no error.
        If Not DataReaderSql Is Nothing Then
            DataReaderSql.Close()
        End If
        ' Closing a connection that is already closed raises no error. This Close also covers the
        ' case where an exception left the main branch before its own Close.
        ConnessioneSql.Close()
        ' The bar is hidden only if this call showed it. SwAperturaNodiContratto is True only
        ' when a progress bar exists and the connection opened.
        If SwAperturaNodiContratto Then
            ' The bar is hidden but not reset. The next load sets Maximum and resets Value before
            ' any progress update.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        ' Matches the BeginUpdate near the top and resumes painting, so every node added, removed
        ' or renamed during the load appears in one redraw.
        Call Albero.EndUpdate()

        ' The cursor is restored last, after the tree has been repainted and the bar hidden.
        RaiseEvent MostraCursoreDefault()
        End Try


    End Sub

#End Region


End Class

' Fills a tree node with one child per support-group type of the organization recorded on that
' node's Tag, and gives each child a "Grafici" folder holding Backlog, SLA and Valutazione chart
' nodes. The single method reads server, database, configuration, version and organization from
' the parent Tag and removes access-denied children. It then opens a SqlConnection and runs up to
' three queries in order: an optional row count that sizes the progress bar, the row keyed by
' GUID_SISTEMA (labelled as predefined), and all other rows ordered by description. Existing
' children are matched by the SIDTipoGruppoSupporto1 on their Tag and only renamed, so repeated
' calls do not duplicate nodes. A failed query adds a red access-denied node, while a failed
' connection shows a message box. Albero.BeginUpdate and the hourglass event are paired with
' EndUpdate and the default-cursor event in the Finally block.
#Region "Option e Import"

Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices.Marshal
Imports LanleRix.DBM
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports DormeNix.RemoteMethods
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.metodiremoti

#End Region

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Populates NodoPadre's children in place; every member read from NodoPadre.Tag and from the
    ''' new nodes' Tags is late-bound, so the Tag objects must expose NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione, SIDTipoGruppoSupporto1,
    ''' TipoNodo and NodoAperto at run time or the call throws. The parent itself is never
    ''' reassigned; only its Tag flag and its Nodes collection change.
    ''' </summary>
    Private Sub CaricaTipiGruppoSupporto1_350(ByRef NodoPadre As TreeNode)
        ' Reused as a cursor throughout: first for each child visited by the removal loop, then
        ' for each type node added, matched or marked access-denied.
        Dim NodoPadre_TipoGruppoSupporto1 As New TreeNode
        Dim NodoTipoGruppoSupporto1 As New TreeNode
        Dim NodoGrafici As New TreeNode
        Dim NodoGrafico As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        ' Serves two purposes in turn: loop index of the removal pass, then the progress counter,
        ' which is reset to 0 before the type rows are read.
        Dim Indice As Long
        ' Index of the parent's last child, captured once before the removal loop so the upper
        ' bound does not move while that loop runs.
        Dim LastNodeTree As Long
        ' Reset for every row read; True once the sibling scan finds a child whose Tag already
        ' holds the row's SIDTipoGruppoSupporto1, which suppresses the append of a new node and
        ' its chart subtree.
        Dim NodoInserito As Boolean
        Dim NodoTree As TreeNode
        Dim MySQLConnection As SqlConnection = Nothing
        Dim MySQLCommand As SqlCommand
        Dim MySQLDataReader As SqlDataReader = Nothing
        ' Single status flag shared by the connection step and all three queries; each step runs
        ' only while it is still False, and whichever step sets it decides which access-denied
        ' node or message is produced.
        Dim Errore As Boolean
        Dim MessaggioErroreDB As String = ""
        Dim MySQLQuery As String
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String
        Dim NumeroRecord As Long
        ' True only when ProgressBarCaricamentoDati_internal exists; every later progress-bar
        ' access, including the one in Finally, is guarded by this flag so a missing bar is never
        ' touched.
        Dim CaricamentoSenzaMessaggio As Boolean
        Dim myStringaConn As New SP(ConnectionTimeOut_internal)

        ' The flag is set on the parent's Tag before any database work, so it stays True even when
        ' the connection or a query later fails.
        NodoPadre.Tag.NodoAperto = True
        ' Paired with RaiseEvent MostraCursoreDefault in Finally, so the cursor is restored on
        ' every exit path once the Try is entered.
        RaiseEvent MostraCursoreClessidra()
        'Aggiorno lo stato dell'albero
        Albero.BeginUpdate()
        ' Everything from here to the end runs under Finally, which closes the reader and
        ' connection, hides the progress bar, calls Albero.EndUpdate and restores the cursor.
        Try

        'Recupero le informazioni di connessione al server e al database dal Tag del nodo
        NomeServer = NodoPadre.Tag.NomeServer
        ' The parent's context is copied into locals so that every type node, folder and chart
        ' node created below receives the same server, database, configuration, version and
        ' organization on its own Tag.
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione


        'Elimino i nodi figli di accesso negato
        If NodoPadre.FirstNode IsNot Nothing Then
            ' Removes children tagged Proibito, the red access-denied nodes this method adds after
            ' a failed query, so that each load starts without them. NodoTree is moved to the next
            ' sibling before Remove is called on the current one, because a removed node has no
            ' NextNode to continue from.
            NodoTree = NodoPadre.FirstNode
            LastNodeTree = NodoPadre.LastNode.Index
            For Indice = NodoPadre.FirstNode.Index To LastNodeTree
                ' The current child is captured first; NodoTree is then advanced unless this is
                ' the last index, so on the final pass NodoTree still refers to the node being
                ' examined.
                NodoPadre_TipoGruppoSupporto1 = NodoTree
                'Se non è ultimo
                If Indice <> LastNodeTree Then
                    NodoTree = NodoTree.NextNode
                End If

                ' Only children whose late-bound TipoNodo equals TipoNodoAlberoStruttura.Proibito
                ' are removed; type nodes from earlier loads are left in place so the sibling
                ' scans below can match and rename them.
                Select Case NodoPadre_TipoGruppoSupporto1.Tag.TipoNodo
                    Case TipoNodoAlberoStruttura.Proibito
                        NodoPadre_TipoGruppoSupporto1.Remove()
                End Select
            Next

        End If


        'Istanzio l'oggetto di connessione
        MySQLConnection = New SqlConnection(myStringaConn.StringaConnessione(NomeServer, NomeDataBase))

        ' A failure to open is caught rather than raised; Errore and the exception text are saved,
        ' and the outermost Else then reports them in a message box instead of adding any node.
        Try
            'Apro la connessione
            MySQLConnection.Open()

        Catch errori As Exception
            ' Once set here, every database step below is skipped and the only output is the
            ' message box built from MessaggioErroreDB.
            Errore = True
            MessaggioErroreDB = errori.Message

        End Try

        ' True only when the connection opened, so every query below runs on an open connection.
        If Errore = False Then


            ' The expression parses as (ProgressBarCaricamentoDati_internal Is Nothing) = False,
            ' so it is true when a progress bar has been supplied.
            If ProgressBarCaricamentoDati_internal Is Nothing = False Then
                ' From here on the flag means "a progress bar is present and visible"; the
                ' counting query and every Value update depend on it.
                CaricamentoSenzaMessaggio = True

                'Faccio vedere la progress bar
                ProgressBarCaricamentoDati_internal.Visible = True

                'Verifico il numero di record che verranno generati
                MySQLQuery = "Select count(*) as NumeroRecord"
                ' Counts every type row of the organization, including the GUID_SISTEMA row,
                ' because the two loading queries together read exactly that set; for example, the
                ' predefined row plus four others gives Maximum = 5.
                MySQLQuery += " from TipiGruppoSupporto1"
                ' The organization key is inserted into the SQL text as its Guid string in single
                ' quotes, the same filter used by the two loading queries below, so the count and
                ' the loading queries cover the same rows.
                MySQLQuery += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                ' The command is built on the connection opened above; each query below creates a
                ' fresh SqlCommand on the same connection, one after another.
                MySQLCommand = New SqlCommand(MySQLQuery, MySQLConnection)

                ' A failure of the counting query is caught the same way as a connection failure,
                ' but here it leads to an access-denied node under the parent instead of a message
                ' box.
                Try
                    'Eseguo una Query SQL
                    MySQLDataReader = MySQLCommand.ExecuteReader

                Catch errori As Exception

                    Errore = True
                    MessaggioErroreDB = errori.Message

                End Try

                ' Reached only when ExecuteReader succeeded, so MySQLDataReader is not Nothing
                ' inside the With block.
                If Errore = False Then

                    ' The reader is closed at the end of this block before any other command runs
                    ' on the same connection, which a SqlConnection requires unless multiple
                    ' active result sets are enabled.
                    With MySQLDataReader
                        'Verifico se sono state trovate delle righe
                        If .HasRows = True Then

                            'Leggo la prima riga
                            .Read()

                            ' count(*) yields a single SQL int, read here as Int32 and widened
                            ' into the Long NumeroRecord; with no matching rows it is 0, so
                            ' Maximum becomes 0.
                            NumeroRecord = .GetInt32(0)
                            'Imposto la ProgressBar
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            'Non c'è nessun record da caricare
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        'Chiudo il datareader
                        .Close()
                    End With

                Else
                    'Accesso negato
                    NodoPadre_TipoGruppoSupporto1 = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' A failed count adds this red node and leaves Errore True, so the loading
                    ' block below is skipped and the parent shows only existing type nodes plus
                    ' this marker.
                    NodoPadre_TipoGruppoSupporto1.ForeColor = Color.Red
                    ' Tagging the marker as Proibito is what lets the removal loop at the start of
                    ' the next call find and delete it.
                    NodoPadre_TipoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Proibito)
                    ' The same access-denied image is used whether the node is selected or not.
                    NodoPadre_TipoGruppoSupporto1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                    NodoPadre_TipoGruppoSupporto1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                End If


            Else
                ' Without a progress bar the counting query is skipped entirely and loading
                ' proceeds directly; the counter updates below are then never executed.
                CaricamentoSenzaMessaggio = False
                ' Leaves the status False so the loading block below is entered on this path.
                Errore = False
            End If


            ' Runs the two loading queries only when the connection is open and, with a progress
            ' bar, the count succeeded.
            If Errore = False Then
                ' The counter starts from 0 and the bar is set to match before the first row is
                ' read.
                If CaricamentoSenzaMessaggio = True Then
                    ' Indice now stops being a loop index and counts loaded rows, one per type row
                    ' read below.
                    Indice = 0
                    ' Value 0 is always within range, because Maximum is never negative after the
                    ' count step.
                    ProgressBarCaricamentoDati_internal.Value = Indice
                End If

                'Leggo il tipo gruppo supporto predefinito
                MySQLQuery = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1"
                ' First query: only the row whose SIDTipoGruppoSupporto1 equals GUID_SISTEMA, read
                ' before the others so that, on an empty parent, it becomes the first child.
                MySQLQuery += " from TipiGruppoSupporto1"
                MySQLQuery += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Filters on the same Guid-string form as the organization filter; exactly this
                ' key is excluded by the second query, so no row is read twice.
                MySQLQuery += "   and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"
                MySQLQuery += " order by DescrizioneTipoGruppoSupporto1"

                ' A new command replaces the counting one on the same connection, after the
                ' counting reader has been closed.
                MySQLCommand = New SqlCommand(MySQLQuery, MySQLConnection)

                ' A failure here sets Errore and skips both the predefined row and the second
                ' query; the outer Else then adds the access-denied node.
                Try
                    'Eseguo una Query SQL
                    MySQLDataReader = MySQLCommand.ExecuteReader

                Catch errori As Exception

                    ' Because Errore stays True, the second query is never attempted after this
                    ' failure.
                    Errore = True
                    MessaggioErroreDB = errori.Message

                End Try

                ' Entered only after ExecuteReader succeeded, so the reader in the With block is
                ' valid.
                If Errore = False Then

                    ' Only a single Read is performed, so at most one predefined row is loaded
                    ' even if the query returned more.
                    With MySQLDataReader

                        'Verifico se sono state trovate delle righe
                        If .HasRows = True Then

                            'Leggo la prima riga
                            .Read()

                            'INIZIO a leggere dal DataReader
                            If CaricamentoSenzaMessaggio = True Then
                                ' Each loaded row advances the counter by one; for example, with
                                ' Maximum = 5 the predefined row moves the bar to 1.
                                Indice = Indice + 1
                                ' The bound check keeps Value within Maximum when more rows are
                                ' read than were counted, for example a sixth row when the count
                                ' returned 5; setting Value above Maximum would throw
                                ' ArgumentOutOfRangeException.
                                If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                    ' Updated only inside the bound; rows past Maximum still load
                                    ' but leave the bar at its last value.
                                    ProgressBarCaricamentoDati_internal.Value = Indice
                                End If
                            End If
                            ' Column 0 is the key used both on the new node's Tag and in the
                            ' duplicate scan below.
                            SIDTipoGruppoSupporto1 = .GetGuid(0)

                            'Aggiungo il suffisso che evidenzia il tipo predefinito
                            DescrizioneTipoGruppoSupporto1 = Trim(.GetString(1)) & " (" & My.Resources.Predefinito & ")"

                            ' The sibling scan starts at the parent's first child; when the parent
                            ' has no children this is Nothing and the empty-parent branch below is
                            ' taken, so the scan never starts from Nothing.
                            NodoTree = NodoPadre.FirstNode
                            ' Cleared before the scan so a match from an earlier row cannot
                            ' suppress this row's node.
                            NodoInserito = False
                            'Se il nodo da aggiungere è il primo
                            If NodoPadre.FirstNode Is Nothing Then

                                'Aggiungo il primo nodo TipoGruppoSupporto1
                                NodoPadre_TipoGruppoSupporto1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                ' Empty-parent branch: a new type node tagged TipoGruppoSupporto1
                                ' is created, carrying the copied connection context and this
                                ' row's key, which later calls compare against.
                                NodoPadre_TipoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto1)
                                'Aggiorno il tag
                                NodoPadre_TipoGruppoSupporto1.Tag.NomeServer = NomeServer
                                ' The Tag assignments below depend on the TipoNodo object created
                                ' on the previous line; they would fail if that instance were
                                ' replaced by one lacking these members.
                                NodoPadre_TipoGruppoSupporto1.Tag.NomeDataBase = NomeDataBase
                                NodoPadre_TipoGruppoSupporto1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoPadre_TipoGruppoSupporto1.Tag.VersioneDataBase = VersioneDataBase
                                NodoPadre_TipoGruppoSupporto1.Tag.SIDOrganizzazione = SIDOrganizzazione
                                ' The row key stored here is what the duplicate scan reads back
                                ' through CType(...Tag.SIDTipoGruppoSupporto1, Guid) on later
                                ' calls.
                                NodoPadre_TipoGruppoSupporto1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                ' IndexOfKey looks up the image by its key in the dynamic image
                                ' list, so the node shows whatever image is registered under
                                ' IMMAGINE_TIPO_GRUPPOSUPPORTO1.
                                NodoPadre_TipoGruppoSupporto1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                NodoPadre_TipoGruppoSupporto1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                                'Aggiungo il nodo "Grafici"
                                NodoGrafici = NodoPadre_TipoGruppoSupporto1.Nodes.Add(My.Resources.Grafici)
                                ' The folder node uses the closed-folder image normally and the
                                ' open-folder image when selected, unlike the type and chart
                                ' nodes, which use one image for both states.
                                NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficiMasterTipoGruppoSupporto1)
                                'Aggiorno il tag
                                NodoGrafici.Tag.NomeServer = NomeServer
                                ' The folder and chart nodes copy the organization from
                                ' NodoPadre.Tag directly instead of from the local, which holds
                                ' the same value read at the start.
                                NodoGrafici.Tag.NomeDataBase = NomeDataBase
                                NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                NodoGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                ' The folder carries the type key, so the folder node alone
                                ' identifies which support-group type it belongs to.
                                NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                'Aggiungo il grafico Backlog
                                NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                ' Backlog chart node; each of the three chart nodes has its own
                                ' TipoNodoAlberoStruttura value, which is the only thing
                                ' distinguishing them on their Tags.
                                NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogMasterTipoGruppoSupporto1)
                                'Aggiorno il tag
                                NodoGrafico.Tag.NomeServer = NomeServer
                                NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                ' Every chart node carries the full server, database, organization
                                ' and type context, so it can be used without walking back up to
                                ' its parent.
                                NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)


                                'Aggiungo il grafico SLA
                                NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                ' The SLA label is the localized service-level resource followed
                                ' by the literal " (SLA)".
                                NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAMasterTipoGruppoSupporto1)
                                'Aggiorno il tag
                                NodoGrafico.Tag.NomeServer = NomeServer
                                NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)


                                'Aggiungo il grafico Valutazione
                                NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                ' Valutazione is the third and last chart node added under
                                ' Grafici, so the folder always holds Backlog, SLA, Valutazione in
                                ' that order.
                                NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneMasterTipoGruppoSupporto1)
                                'Aggiorno il tag
                                NodoGrafico.Tag.NomeServer = NomeServer
                                NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                            Else

                                ' Scans every current child by index count; NodoTree advances one
                                ' sibling per pass, so after the last child it becomes Nothing
                                ' just as the loop ends. The scan does not stop at a match, so if
                                ' several children share the key, the last one becomes
                                ' NodoPadre_TipoGruppoSupporto1.
                                For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                    'Verifico se il nodo corrente è già presente
                                    If CType(NodoTree.Tag.SIDTipoGruppoSupporto1, Guid) = SIDTipoGruppoSupporto1 Then
                                        'Già presente
                                        NodoInserito = True
                                        ' A matching child is kept rather than rebuilt, so its
                                        ' existing Grafici subtree and state are preserved.
                                        NodoPadre_TipoGruppoSupporto1 = NodoTree
                                        ' Only the text is refreshed, which applies the current
                                        ' description and the predefined suffix to a node created
                                        ' by an earlier call.
                                        NodoPadre_TipoGruppoSupporto1.Text = DescrizioneTipoGruppoSupporto1
                                    End If

                                    ' Stepping past the last child leaves NodoTree as Nothing, and
                                    ' the loop bound ends the loop at that point.
                                    NodoTree = NodoTree.NextNode

                                Next

                                'Se il nodo non è già inserito lo inserisco in ordine
                                If NodoInserito = False Then

                                    'Aggiungo il nodo TipoGruppoSupporto1
                                    NodoPadre_TipoGruppoSupporto1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                    ' Nodes.Add appends at the end of the children, so a new type
                                    ' appears after all existing ones; ordering among new rows
                                    ' comes only from the query's order by.
                                    NodoPadre_TipoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto1)
                                    'Aggiorno il tag
                                    NodoPadre_TipoGruppoSupporto1.Tag.NomeServer = NomeServer
                                    NodoPadre_TipoGruppoSupporto1.Tag.NomeDataBase = NomeDataBase
                                    NodoPadre_TipoGruppoSupporto1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoPadre_TipoGruppoSupporto1.Tag.VersioneDataBase = VersioneDataBase
                                    NodoPadre_TipoGruppoSupporto1.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    ' This key must be set for every type node, because a type
                                    ' node without it would make the CType in later sibling scans
                                    ' fail.
                                    NodoPadre_TipoGruppoSupporto1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoPadre_TipoGruppoSupporto1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    NodoPadre_TipoGruppoSupporto1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)


                                    'Aggiungo il nodo "Grafici"
                                    NodoGrafici = NodoPadre_TipoGruppoSupporto1.Nodes.Add(My.Resources.Grafici)
                                    ' The subtree built here is identical to the one in the
                                    ' empty-parent branch, so any change to the folder or chart
                                    ' nodes must be made in all four copies in this method.
                                    NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficiMasterTipoGruppoSupporto1)
                                    'Aggiorno il tag
                                    NodoGrafici.Tag.NomeServer = NomeServer
                                    NodoGrafici.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    ' Open-folder image on selection, closed-folder image
                                    ' otherwise, as for every Grafici folder created here.
                                    NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                    'Aggiungo il grafico Backlog
                                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                    ' Backlog chart node under the newly appended type; existing
                                    ' type nodes matched above do not get a second set of chart
                                    ' nodes.
                                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogMasterTipoGruppoSupporto1)
                                    'Aggiorno il tag
                                    NodoGrafico.Tag.NomeServer = NomeServer
                                    NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)


                                    'Aggiungo il grafico SLA
                                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                    ' Same SLA label construction: localized text plus " (SLA)".
                                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAMasterTipoGruppoSupporto1)
                                    'Aggiorno il tag
                                    NodoGrafico.Tag.NomeServer = NomeServer
                                    NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)


                                    'Aggiungo il grafico Valutazione
                                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                    ' Last chart node of the appended subtree, again in Backlog,
                                    ' SLA, Valutazione order.
                                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneMasterTipoGruppoSupporto1)
                                    'Aggiorno il tag
                                    NodoGrafico.Tag.NomeServer = NomeServer
                                    NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                    NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                    NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                End If
                            End If

                        End If
                        'Chiudo il datareader
                        .Close()
                    End With

                    'Leggo gli altri tipi gruppo supporto
                    MySQLQuery = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1"
                    ' Second query reads every other type row of the same organization, in
                    ' description order.
                    MySQLQuery += " from TipiGruppoSupporto1"
                    MySQLQuery += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The <> filter is the complement of the first query's = filter, so together
                    ' the two queries read each of the organization's rows once, matching what the
                    ' count query counted.
                    MySQLQuery += "   and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                    ' On an empty parent this order is the order of the children after the
                    ' predefined node; on later calls existing nodes keep their positions and only
                    ' new rows are appended.
                    MySQLQuery += " order by DescrizioneTipoGruppoSupporto1"

                    ' This command runs only after the predefined reader has been closed inside
                    ' the With block above.
                    MySQLCommand = New SqlCommand(MySQLQuery, MySQLConnection)

                    ' A failure here leaves the predefined node, if already added, in place and
                    ' adds an access-denied marker beside it.
                    Try
                        'Eseguo una Query SQL
                        MySQLDataReader = MySQLCommand.ExecuteReader

                    Catch errori As Exception

                        ' Errore set here leads straight to the access-denied Else that follows
                        ' the reader block.
                        Errore = True
                        MessaggioErroreDB = errori.Message

                    End Try

                    ' Entered only when ExecuteReader succeeded.
                    If Errore = False Then

                        ' Unlike the predefined query, every returned row is consumed by the While
                        ' loop.
                        With MySQLDataReader

                            'Verifico se sono state trovate delle righe
                            If .HasRows = True Then

                                'Leggo una riga per volta
                                While .Read()

                                    'INIZIO a leggere dal DataReader
                                    If CaricamentoSenzaMessaggio = True Then
                                        ' The counter continues from the value left by the
                                        ' predefined row; for example, a predefined row plus four
                                        ' others with Maximum = 5 moves the bar 2, 3, 4, 5.
                                        Indice = Indice + 1
                                        ' The same bound check as before keeps Value at or below
                                        ' Maximum if rows were added after the count.
                                        If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                            ProgressBarCaricamentoDati_internal.Value = Indice
                                        End If
                                    End If
                                    ' The key read here drives both the duplicate scan and the Tag
                                    ' of any new node.
                                    SIDTipoGruppoSupporto1 = .GetGuid(0)

                                    ' Non-predefined types get the trimmed description with no
                                    ' suffix.
                                    DescrizioneTipoGruppoSupporto1 = Trim(.GetString(1))

                                    ' The scan restarts from the first child for every row, so
                                    ' rows appended earlier in this loop are also checked.
                                    NodoTree = NodoPadre.FirstNode
                                    ' Cleared per row, so each row is judged only by its own key.
                                    NodoInserito = False
                                    'Se il nodo da aggiungere è il primo
                                    If NodoPadre.FirstNode Is Nothing Then

                                        'Aggiungo il primo nodo TipoGruppoSupporto1
                                        NodoPadre_TipoGruppoSupporto1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                        ' Taken only while the parent still has no children, in
                                        ' practice when the predefined query returned no row and
                                        ' this is the first other row.
                                        NodoPadre_TipoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto1)
                                        'Aggiorno il tag
                                        NodoPadre_TipoGruppoSupporto1.Tag.NomeServer = NomeServer
                                        NodoPadre_TipoGruppoSupporto1.Tag.NomeDataBase = NomeDataBase
                                        NodoPadre_TipoGruppoSupporto1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoPadre_TipoGruppoSupporto1.Tag.VersioneDataBase = VersioneDataBase
                                        NodoPadre_TipoGruppoSupporto1.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        ' The stored key is what later sibling scans match
                                        ' against, in this call and in later ones.
                                        NodoPadre_TipoGruppoSupporto1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoPadre_TipoGruppoSupporto1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                        NodoPadre_TipoGruppoSupporto1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)


                                        'Aggiungo il nodo "Grafici"
                                        NodoGrafici = NodoPadre_TipoGruppoSupporto1.Nodes.Add(My.Resources.Grafici)
                                        ' Same folder construction as the other branches; the four
                                        ' copies must stay in step.
                                        NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficiMasterTipoGruppoSupporto1)
                                        'Aggiorno il tag
                                        NodoGrafici.Tag.NomeServer = NomeServer
                                        NodoGrafici.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                        'Aggiungo il grafico Backlog
                                        NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                        ' Backlog chart node for this type, first of the three.
                                        NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogMasterTipoGruppoSupporto1)
                                        'Aggiorno il tag
                                        NodoGrafico.Tag.NomeServer = NomeServer
                                        NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                        NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)


                                        'Aggiungo il grafico SLA
                                        NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                        ' SLA chart node, labelled with the localized text plus "
                                        ' (SLA)".
                                        NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAMasterTipoGruppoSupporto1)
                                        'Aggiorno il tag
                                        NodoGrafico.Tag.NomeServer = NomeServer
                                        NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                        NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)


                                        'Aggiungo il grafico Valutazione
                                        NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                        ' Valutazione chart node, last of the three.
                                        NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneMasterTipoGruppoSupporto1)
                                        'Aggiorno il tag
                                        NodoGrafico.Tag.NomeServer = NomeServer
                                        NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                        NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                        NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                        NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                                    Else

                                        ' Scans all current children, including nodes appended
                                        ' earlier in this While loop; the last child with a
                                        ' matching key wins because the loop does not stop at the
                                        ' first match.
                                        For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                            'Verifico se il nodo corrente è già presente
                                            If CType(NodoTree.Tag.SIDTipoGruppoSupporto1, Guid) = SIDTipoGruppoSupporto1 Then
                                                'Già presente
                                                NodoInserito = True
                                                ' The matched node is kept with its children;
                                                ' nothing below re-adds chart nodes for it.
                                                NodoPadre_TipoGruppoSupporto1 = NodoTree
                                                ' Refreshes the displayed text to the current
                                                ' trimmed description, which also removes a
                                                ' predefined suffix if this node previously carried
                                                ' one.
                                                NodoPadre_TipoGruppoSupporto1.Text = DescrizioneTipoGruppoSupporto1
                                            End If

                                            ' After the last child NodoTree is Nothing, and the
                                            ' loop bound ends the loop at that point.
                                            NodoTree = NodoTree.NextNode

                                        Next

                                        'Se il nodo non è già inserito lo inserisco in ordine
                                        If NodoInserito = False Then

                                            'Aggiungo il nodo TipoGruppoSupporto1
                                            NodoPadre_TipoGruppoSupporto1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                            ' New type node appended after every existing child,
                                            ' tagged TipoGruppoSupporto1.
                                            NodoPadre_TipoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto1)
                                            'Aggiorno il tag
                                            NodoPadre_TipoGruppoSupporto1.Tag.NomeServer = NomeServer
                                            NodoPadre_TipoGruppoSupporto1.Tag.NomeDataBase = NomeDataBase
                                            NodoPadre_TipoGruppoSupporto1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoPadre_TipoGruppoSupporto1.Tag.VersioneDataBase = VersioneDataBase
                                            NodoPadre_TipoGruppoSupporto1.Tag.SIDOrganizzazione = SIDOrganizzazione
                                            ' The key set here is what the CType comparison in
                                            ' later scans reads.
                                            NodoPadre_TipoGruppoSupporto1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                            NodoPadre_TipoGruppoSupporto1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                            NodoPadre_TipoGruppoSupporto1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)


                                            'Aggiungo il nodo "Grafici"
                                            NodoGrafici = NodoPadre_TipoGruppoSupporto1.Nodes.Add(My.Resources.Grafici)
                                            ' Folder node for the new type, with closed and open
                                            ' folder images as elsewhere.
                                            NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficiMasterTipoGruppoSupporto1)
                                            'Aggiorno il tag
                                            NodoGrafici.Tag.NomeServer = NomeServer
                                            NodoGrafici.Tag.NomeDataBase = NomeDataBase
                                            NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoGrafici.Tag.VersioneDataBase = VersioneDataBase
                                            NodoGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                            NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                            'Aggiungo il grafico Backlog
                                            NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                            ' Backlog chart node, tagged with its own
                                            ' TipoNodoAlberoStruttura value.
                                            NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogMasterTipoGruppoSupporto1)
                                            'Aggiorno il tag
                                            NodoGrafico.Tag.NomeServer = NomeServer
                                            NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                            NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                            NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                            NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                            NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)


                                            'Aggiungo il grafico SLA
                                            NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                            ' SLA chart node; the " (SLA)" literal is appended to
                                            ' the localized text.
                                            NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAMasterTipoGruppoSupporto1)
                                            'Aggiorno il tag
                                            NodoGrafico.Tag.NomeServer = NomeServer
                                            NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                            NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                            NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                            NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                            NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)


                                            'Aggiungo il grafico Valutazione
                                            NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                            ' Valutazione chart node, completing the fixed
                                            ' three-chart subtree.
                                            NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneMasterTipoGruppoSupporto1)
                                            'Aggiorno il tag
                                            NodoGrafico.Tag.NomeServer = NomeServer
                                            NodoGrafico.Tag.NomeDataBase = NomeDataBase
                                            NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                                            NodoGrafico.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                            NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                            NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                        End If
                                    End If
                                End While

                            End If
                            'Chiudo il datareader
                            .Close()
                        End With

                    Else
                        'Accesso negato
                        NodoPadre_TipoGruppoSupporto1 = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                        ' Marker for a failure of the second query; anything added by the first
                        ' query is kept, and the marker follows it.
                        NodoPadre_TipoGruppoSupporto1.ForeColor = Color.Red
                        ' The Proibito tag makes this marker removable by the loop at the start of
                        ' the next call.
                        NodoPadre_TipoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Proibito)
                        NodoPadre_TipoGruppoSupporto1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                        NodoPadre_TipoGruppoSupporto1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                    End If

                Else
                    'Accesso negato
                    NodoPadre_TipoGruppoSupporto1 = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Marker for a failure of the predefined query; the second query was never run
                    ' on this path.
                    NodoPadre_TipoGruppoSupporto1.ForeColor = Color.Red
                    ' Tagged Proibito like every access-denied marker, so the next call deletes it
                    ' before reloading.
                    NodoPadre_TipoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Proibito)
                    NodoPadre_TipoGruppoSupporto1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                    NodoPadre_TipoGruppoSupporto1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                End If

            End If

            'Non sono riuscito a creare la connessione al server di database.
        Else
            'E' avvenuto un'errore di connessione al Database. Il sistema ha risposto con il seguente messaggio:
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErroreDB, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Closing here covers exits by exception while a reader is still open; on normal paths the
        ' reader was already closed in its With block.
        If MySQLDataReader IsNot Nothing Then MySQLDataReader.Close()
        ' The connection is closed on every path once it has been created, including when the
        ' catch at Open recorded the failure.
        If MySQLConnection IsNot Nothing Then MySQLConnection.Close()
        ' The flag is True only when the bar exists, so this never accesses a missing progress
        ' bar.
        If CaricamentoSenzaMessaggio = True Then
            'Tolgo la proogress bar
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        'Aggiorno lo stato dell'albero
        Albero.EndUpdate()

        ' Restores the cursor changed by MostraCursoreClessidra, after EndUpdate lets the tree
        ' redraw with the final set of nodes.
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

End Class

' Lets the user browse one organization's three-level hierarchy of operating-plan types in a
' TreeView and pick a level-3 entry, reporting the choice through events. ImpostaRicerca stores
' the connection settings and the path to preselect. CaricaOrganizzazione then adds the
' organization root and walks down that path: each level on the path is fully loaded, and every
' other node gets only its first child so the tree shows an expand glyph. Later,
' Albero_BeforeExpand loads full child lists on demand, matching existing children by SID so a
' reload updates text instead of duplicating nodes. Every loader opens its own SqlConnection,
' which lets a loader call the next level from inside its open read loop, and all loaders share
' Albero and the progress bar. OK and double-click raise Evento_TipoPianoOperativo3Selezionato
' only after a check against TipoPianoOperativo3; Annulla raises Evento_RicercaAnnullata.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports System.Data.SqlClient

Public Class SfogliaStrutturaPianiOperativi

#Region "Variabili Private"

    ''' <summary>
    ''' Server and database names are stored once by ImpostaRicerca and read by every loader to
    ''' build its own connection string. ImpostaRicerca must therefore run before the tree can be
    ''' expanded; until then these fields are Nothing.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    ''' <summary>
    ''' Passed to the SP constructor in each loader before the connection string is requested from
    ''' it.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Filters the organization lookup in CaricaOrganizzazione and is copied into the root node's
    ''' tag. The lower levels take the organization SID from their parent node's tag instead of from
    ''' this field.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid

    ''' <summary>
    ''' Its ImageListDinamica becomes the tree's ImageList in ImpostaRicerca. Every node's icon is
    ''' then found by key with Images.IndexOfKey, which yields -1 when a key is absent.
    ''' </summary>
    Private Icone_internal As New LanleRix.IconeHardware.Icone() 'Raccolta delle icone usate nella treeview

#End Region

#Region "Eventi"

    ''' <summary>
    ''' Raised with the three SIDs from the selected node's tag, by ButtonOK_Click or
    ''' Albero_DoubleClick, only after the TipoPianoOperativo3 check; this class does not close
    ''' itself when raising it.
    ''' </summary>
    Public Event Evento_TipoPianoOperativo3Selezionato(ByVal SIDTipoPianoOperativo1 As System.Guid, ByVal SIDTipoPianoOperativo2 As System.Guid, ByVal SIDTipoPianoOperativo3 As System.Guid)    'Evento che si scatena allorchè viene confermata la selezione
    Public Event Evento_RicercaAnnullata()  'Evento che si scatena quando l'utente annulla la ricerca

#End Region

#Region "Funzioni Pubbliche"

    ''' <summary>
    ''' Entry point for a search; the three *Corrente SIDs describe the path to open and select.
    ''' Albero.Nodes is not cleared here, so a second call adds a second organization root beside
    ''' the first. The fields must be stored before CaricaOrganizzazione runs, because it and every
    ''' loader it calls read the *_internal fields.
    ''' </summary>
    Public Sub ImpostaRicerca(ByVal NomeServer As String, _
                              ByVal NomeDataBase As String, _
                              ByVal ConnectionTimeOut As Short, _
                              ByVal SIDOrganizzazioneDaSfogliare As Guid, _
                              ByVal SIDTipoPianoOperativo1Corrente As Guid, _
                              ByVal SIDTipoPianoOperativo2Corrente As Guid, _
                              ByVal SIDTipoPianoOperativo3Corrente As Guid)

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazioneDaSfogliare

        ' Assigned before any node is built, so the ImageIndex values the loaders compute refer to
        ' the list the tree draws from.
        Me.Albero.ImageList = Me.Icone_internal.ImageListDinamica

        'carico solo il nodo radice
        Dim NodoEspandi As New TreeNode
        ' NodoEspandi is never added to Albero; it only carries the target path. Its three SIDs
        ' are compared at each level (SID1 in CaricaTipiPianoOperativo1, SID2 in
        ' CaricaTipiPianoOperativo2, SID3 in CaricaTipiPianoOperativo3) to decide which node to
        ' select and expand. Tag is Object, so these member assignments are late-bound.
        NodoEspandi.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo3)
        NodoEspandi.Tag.NomeServer = NomeServer_internal
        NodoEspandi.Tag.NomeDataBase = NomeDataBase_internal
        NodoEspandi.Tag.SIDOrganizzazione = SIDOrganizzazione_internal
        NodoEspandi.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1Corrente
        NodoEspandi.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2Corrente
        NodoEspandi.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3Corrente

        ' A non-Nothing NodoEspandi makes CaricaOrganizzazione take the full-load branch and
        ' follow the path down to level 3.
        CaricaOrganizzazione(NodoEspandi)

    End Sub

#End Region

    ''' <summary>
    ''' Applies resource texts to the buttons and sets the tab order on Load. These controls do not
    ''' depend on ImpostaRicerca, so the order of the two calls does not matter for them.
    ''' </summary>
    Private Sub SfogliaStrutturaPianiOperativi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        ' A running counter gives OK tab index 0 and Annulla 1; inserting another control means
        ' adding another increment at the desired position.
        Dim i As Integer = 0
        Me.ButtonOK.TabIndex = i
        i += 1
        Me.ButtonAnnulla.TabIndex = i

    End Sub

    ''' <summary>
    ''' Being Public, it can be called again after Load to reapply the captions taken from
    ''' My.Resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

#Region "Caricamento Dati"

    ''' <summary>
    ''' Adds the organization root to Albero, using the description stored in Organizzazioni for
    ''' SIDOrganizzazione_internal, then populates level 1 beneath it. With a path in NodoEspandi it
    ''' selects the root, loads all level-1 children through CaricaTipiPianoOperativo1 and expands
    ''' it. Without a path it loads only the first level-1 child. If the organization row is
    ''' missing, no root is added and nothing is shown to the user.
    ''' </summary>
    Private Sub CaricaOrganizzazione(ByVal NodoEspandi As TreeNode)

        Dim DbConn As SqlClient.SqlConnection

        Dim dbCmnd As SqlClient.SqlCommand
        Dim dbRead As SqlClient.SqlDataReader = Nothing

        Dim WriteMsg As Boolean = False
        Dim Errore As String = ""
        Dim Sql As String = ""

        Dim NodoPadre As TreeNode
        Dim DescrizioneEstesaOrganizzazione As String = ""

        ' A new SP is built on each call with the stored timeout; only its StringaConnessione
        ' result is used here.
        Dim SPDinamica As New SP(ConnectionTimeOut_internal)

        '---------------------------------
        'Apro il data reader
        '---------------------------------
        DbConn = New SqlClient.SqlConnection(SPDinamica.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' Open failures are caught and turned into WriteMsg and Errore. The method then falls
        ' through to the MsgBox at the end instead of throwing into the caller.
        Try
            DbConn.Open()
        Catch excp As Exception
            WriteMsg = True
            Errore = excp.Message
        End Try

        If WriteMsg = False Then
            ' The Finally below closes the connection even when reading the row or loading the
            ' lower levels throws, for example when GetString meets a NULL description.
            Try

            '---------------------------------
            'Leggo Dati
            '---------------------------------
            Sql = "Select DescrizioneOrganizzazione"
            Sql += " from Organizzazioni"
            Sql += " where SIDOrganizzazione = @SIDOrganizzazione"

            dbCmnd = New SqlClient.SqlCommand(Sql, DbConn)
            ' The SID is passed as a parameter rather than concatenated into the SQL text;
            ' AddWithValue infers the SQL type from the Guid.
            dbCmnd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)

            ' A failed ExecuteReader sets WriteMsg, which skips the tree work. Because the MsgBox
            ' belongs to the connection-failure branch, this failure adds no node and shows no
            ' message.
            Try
                dbRead = dbCmnd.ExecuteReader
            Catch excp As Exception
                WriteMsg = True
                Errore = excp.Message
            End Try

            If WriteMsg = False Then

                With dbRead

                    ' Only the first row is used, even if several match; an empty result leaves
                    ' the tree without a root.
                    If .HasRows = True Then

                        .Read()

                        'rappresento graficamente il nodo figlio
                        DescrizioneEstesaOrganizzazione = Trim(.GetString(0))

                        ' Nodes.Add returns the new TreeNode, so the tag and icons are set on a
                        ' node that is already in the tree.
                        NodoPadre = Albero.Nodes.Add(DescrizioneEstesaOrganizzazione)
                        ' Tagging the root as Organizzazione is what makes Albero_BeforeExpand
                        ' call CaricaTipiPianoOperativo1 for it. NomeServer and NomeDataBase are
                        ' also stored on the tag, but the loaders read the form fields instead.
                        NodoPadre.Tag = New TipoNodo(TipoNodoAlberoStruttura.Organizzazione)
                        NodoPadre.Tag.NomeServer = NomeServer_internal
                        NodoPadre.Tag.NomeDataBase = NomeDataBase_internal
                        NodoPadre.Tag.SIDOrganizzazione = SIDOrganizzazione_internal

                        'Imposto immagine e lo seleziono
                        NodoPadre.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                        NodoPadre.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                        ' NodoEspandi decides between the path-following load and the light one;
                        ' ImpostaRicerca always passes one.
                        If Not NodoEspandi Is Nothing Then
                            ' Selecting the root first makes it the SelectedNode. Each deeper
                            ' loader moves the selection down when it finds the next node on the
                            ' path, leaving it on the deepest match.
                            NodoPadre.TreeView.SelectedNode = NodoPadre
                            ' Runs while dbRead is still open on DbConn. This works because
                            ' CaricaTipiPianoOperativo1 opens its own SqlConnection rather than
                            ' sharing this one.
                            CaricaTipiPianoOperativo1(NodoPadre, NodoEspandi)
                            ' Once the tree has a handle, Expand raises BeforeExpand for the root,
                            ' and its handler reruns CaricaTipiPianoOperativo1 with no path. The
                            ' SID matching in that loader updates the existing children instead of
                            ' adding them twice.
                            NodoPadre.Expand()
                        Else
                            ' Light branch: adding just the first level-1 child gives the root an
                            ' expand glyph, and BeforeExpand loads the full list later.
                            CaricaTipiPianoOperativo1PrimoValore(NodoPadre)
                        End If

                    End If

                End With

            End If

            Finally
            ' Every exit from the read block passes here, so the connection opened above is closed
            ' whether or not a root was added.
            DbConn.Close()
            End Try

        Else
            ' Shown only when Open failed; Errore supplies the exception message after the
            ' localized prefix.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Fully loads the level-1 children of an organization node. It clears Vuoto placeholders,
    ''' counts rows for the progress bar, then reads every TipiPianoOperativo1 row except
    ''' GUID_SISTEMA in description order. Each row either updates the existing child with the same
    ''' SID or appends a new one, so calling it again never duplicates children; rows no longer in
    ''' the table keep their nodes. With a path, the matching child is fully loaded in turn; every
    ''' other child gets only its first level-2 child.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo1(ByRef NodoPadre As TreeNode, _
                                          ByVal NodoEspandi As TreeNode)

        Dim ElementoDaAggiungere As New TreeNode

        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim IndiceNodo As Long
        Dim IndiceRecord As Long
        Dim UltimoIndice As Long
        Dim ElementoGiaTrovato As Boolean
        Dim NodoElemento As TreeNode

        Dim DbConn As SqlConnection
        Dim dbCmnd As SqlCommand
        Dim dbRead As SqlDataReader = Nothing

        Dim WriteMsg As Boolean = False
        Dim Errore As String = ""
        Dim Sql As String = ""

        Dim SIDTipoPianoOperativo1 As System.Guid
        Dim DescrizioneEstesaTipoPianoOperativo1 As String
        Dim Numero As Long
        Dim UsaTransactionReadOnly As Boolean

        Dim SPDinamica As New SP(ConnectionTimeOut_internal)

        ' NodoAperto is set on the parent's tag at the start, before any loading, and stays set
        ' even if the load later fails.
        NodoPadre.Tag.NodoAperto = True

        ' BeginUpdate suspends redrawing while children are removed and added. The matching
        ' EndUpdate is in the Finally, so the nested loaders called from the read loop each
        ' balance their own pair.
        Albero.BeginUpdate()
        Try

        ' Read from the parent's tag and copied to each new level-1 child. Neither
        ' CaricaOrganizzazione nor ImpostaRicerca sets it on the root, so children receive
        ' whatever value the root tag holds.
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        'Elimino eventuale nodo vuoto dalla struttura
        If Not NodoPadre.FirstNode Is Nothing Then

            'anoto i record associati al nodo
            NodoElemento = NodoPadre.FirstNode
            ' The last index is captured before anything is removed, because Remove shifts the
            ' indices of later siblings.
            UltimoIndice = NodoPadre.LastNode.Index

            ' The loop counts children; it does not use the index to fetch them. Example with
            ' children A, Vuoto, B (indices 0 to 2): pass 1 keeps A and steps to Vuoto; pass 2
            ' steps to B first, then removes Vuoto; pass 3 checks B without stepping. Stepping
            ' before Remove keeps NodoElemento on a live node.
            For IndiceRecord = NodoPadre.FirstNode.Index To UltimoIndice

                ElementoDaAggiungere = NodoElemento

                'dalla seconda iterazione del ciclo
                If IndiceRecord <> UltimoIndice Then
                    ' On the last pass there is no next sibling, so NodoElemento stays on the
                    ' current node.
                    NodoElemento = NodoElemento.NextNode
                End If

                ' In this class only ACCESSO_NEGATO placeholders get the Vuoto kind. Expanding
                ' again therefore clears entries left by an earlier failure before retrying.
                If ElementoDaAggiungere.Tag.TipoNodo = TipoNodoAlberoStruttura.Vuoto Then
                    ElementoDaAggiungere.Remove()
                End If

            Next

        End If

        '----------------------------------
        'Apro il data reader
        '----------------------------------
        DbConn = New SqlConnection(SPDinamica.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' A connection failure is reported by the MsgBox at the end, after the Vuoto cleanup has
        ' already run; the Finally still restores drawing.
        Try
            DbConn.Open()
        Catch excp As Exception
            WriteMsg = True
            Errore = excp.Message
        End Try

        If WriteMsg = False Then

            '----------------------------------
            'Eseguo un conteggio per la progress bar
            '----------------------------------
            If Me.ProgressBarCaricamentoDati Is Nothing Then
                ' With no progress bar on the form, the count query is skipped and rows are read
                ' directly. UsaTransactionReadOnly stays False, so no bar code runs later,
                ' including in the Finally.
                UsaTransactionReadOnly = False
                WriteMsg = False
            Else
                ' The bar is made visible before the count is known; the Finally hides it again.
                UsaTransactionReadOnly = True

                Me.ProgressBarCaricamentoDati.Visible = True
                ' The WHERE clause repeats the one in the main query below, so Maximum equals the
                ' number of rows the loop will read, unless the table changes between the two
                ' queries.
                Sql = "Select count(*) as NumeroRecord"
                Sql += " from TipiPianoOperativo1"
                Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql += "   and SIDTipoPianoOperativo1 <> @SIDSistema"
                dbCmnd = New SqlCommand(Sql, DbConn)
                dbCmnd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                ' Rows whose SID equals GUID_SISTEMA are left out of both the count and the
                ' listing, at this level only; levels 2 and 3 filter by parent SIDs alone.
                dbCmnd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    dbRead = dbCmnd.ExecuteReader
                Catch excp As Exception
                    WriteMsg = True
                    Errore = excp.Message
                End Try

                If WriteMsg = False Then
                    With dbRead
                        If .HasRows = True Then
                            .Read()
                            ' COUNT(*) comes back as an int, hence GetInt32; the value passes
                            ' through the Long Numero into Maximum.
                            Numero = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati.Maximum = Numero
                        Else
                            Me.ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        ' The count reader must be closed before the next ExecuteReader on the
                        ' same DbConn, because a SqlConnection allows only one open reader unless
                        ' multiple active result sets are enabled.
                        .Close()
                    End With
                Else
                    'Elemento fittizio
                    NodoElemento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' A failed count adds a red ACCESSO_NEGATO child tagged Vuoto and leaves
                    ' WriteMsg True. The main query is then skipped and no MsgBox appears; the
                    ' placeholder is the only sign of the failure, and the next full load removes
                    ' it.
                    NodoElemento.ForeColor = Color.Red
                    NodoElemento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    NodoElemento.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)
                    NodoElemento.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)
                End If

            End If

            ' Reached with WriteMsg False either when the count succeeded or when the form has no
            ' progress bar.
            If WriteMsg = False Then

                '----------------------------------------------
                'Eseguo la query la passaggio i parametri
                '----------------------------------------------

                'Eseguo lo scostamento della progress bar
                If UsaTransactionReadOnly = True Then
                    ' Value is reset to 0 so the bar starts over even if an earlier load left it
                    ' somewhere else.
                    IndiceRecord = 0
                    Me.ProgressBarCaricamentoDati.Value = IndiceRecord
                End If

                ' Sorting by description sets the order in which new children are appended.
                ' Children that already exist keep their position, so after a reload new entries
                ' follow the old ones rather than taking their sorted place.
                Sql = "Select SIDTipoPianoOperativo1, DescrizioneTipoPianoOperativo1"
                Sql += " from TipiPianoOperativo1"
                Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql += "   and SIDTipoPianoOperativo1 <> @SIDSistema"
                Sql += " order by DescrizioneTipoPianoOperativo1"
                dbCmnd = New SqlCommand(Sql, DbConn)
                dbCmnd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                dbCmnd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    dbRead = dbCmnd.ExecuteReader
                Catch excp As Exception
                    WriteMsg = True
                    Errore = excp.Message
                End Try

                If WriteMsg = False Then
                    With dbRead
                        If .HasRows = True Then

                            ' The row loop runs while this reader is open; any nested loader
                            ' called from it works on its own connection.
                            Do While .Read

                                'Incremento la progress bar
                                If UsaTransactionReadOnly = True Then
                                    IndiceRecord += 1
                                    ' Nested loaders called below reset Maximum to their own
                                    ' count, so the outer counter can exceed it. Example: outer
                                    ' Maximum is 10, and at row 3 a level-2 load sets Maximum to
                                    ' 2. Rows 4 to 10 then fail this test and Value is left alone;
                                    ' assigning a Value above Maximum would throw
                                    ' ArgumentOutOfRangeException.
                                    If IndiceRecord <= Me.ProgressBarCaricamentoDati.Maximum Then
                                        Me.ProgressBarCaricamentoDati.Value = IndiceRecord
                                    End If
                                End If

                                'popolo le variabili
                                SIDTipoPianoOperativo1 = .GetGuid(0)
                                DescrizioneEstesaTipoPianoOperativo1 = Trim(.GetString(1))

                                ' NodoElemento restarts at the first child for every row, because
                                ' the search below walks all current children, including those
                                ' appended for earlier rows.
                                NodoElemento = NodoPadre.FirstNode
                                ElementoGiaTrovato = False


                                'controllo se cè già il livello inserito
                                If NodoPadre.FirstNode Is Nothing Then

                                    ' With no children there is nothing to match, so the node is
                                    ' created directly. Its kind, TipoPianoOperativo1, routes
                                    ' later expansions to CaricaTipiPianoOperativo2.
                                    ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo1)
                                    ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo1)
                                    ElementoDaAggiungere.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                    ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                                    ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)

                                Else

                                    'anoto i record associati al nodo
                                    UltimoIndice = NodoPadre.LastNode.Index

                                    ' A linear search over all children that does not stop at a
                                    ' match; if two children carried the same SID, the last one
                                    ' wins and is the node used below. The cost grows with rows
                                    ' times children, up to 2,500 comparisons for 50 rows against
                                    ' 50 children.
                                    For IndiceNodo = NodoPadre.FirstNode.Index To UltimoIndice

                                        'Verifico se l'entità è già stata inserita
                                        If NodoElemento.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1 Then
                                            ElementoGiaTrovato = True
                                            ElementoDaAggiungere = NodoElemento
                                            ' A matching child keeps its node, tag and children;
                                            ' only its text is refreshed from the current
                                            ' description.
                                            ElementoDaAggiungere.Text = DescrizioneEstesaTipoPianoOperativo1
                                        End If

                                        ' After the last child NextNode is Nothing, but the loop
                                        ' ends before that value is used.
                                        NodoElemento = NodoElemento.NextNode

                                    Next

                                    ' Appended at the end of the child list, with the same tag
                                    ' fields as in the no-children case above.
                                    If ElementoGiaTrovato = False Then

                                        ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo1)
                                        ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo1)
                                        ElementoDaAggiungere.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                        ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                                        ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)

                                    End If


                                End If

                                ' With a path, only the child whose SID1 matches NodoEspandi is
                                ' fully loaded and expanded. Every sibling, and every child when
                                ' there is no path, gets just its first level-2 child so it shows
                                ' an expand glyph.
                                If Not NodoEspandi Is Nothing Then

                                    If SIDTipoPianoOperativo1 = NodoEspandi.Tag.SIDTipoPianoOperativo1 Then

                                        ' The selection moves down to this node; the deeper
                                        ' loaders move it further if they find the rest of the
                                        ' path.
                                        ElementoDaAggiungere.TreeView.SelectedNode = ElementoDaAggiungere
                                        ' Full load of level 2 under the matching node, passing
                                        ' the same NodoEspandi so the path continues to SID2. This
                                        ' nested call opens a second connection while this reader
                                        ' is still open.
                                        CaricaTipiPianoOperativo2(ElementoDaAggiungere, NodoEspandi)
                                        ElementoDaAggiungere.Expand()

                                    Else

                                        ' Each sibling costs one extra connection: expanding an
                                        ' organization with 20 level-1 children opens one
                                        ' connection here plus 20 in
                                        ' CaricaTipiPianoOperativo2PrimoValore.
                                        CaricaTipiPianoOperativo2PrimoValore(ElementoDaAggiungere)

                                    End If

                                Else

                                    CaricaTipiPianoOperativo2PrimoValore(ElementoDaAggiungere)

                                End If

                            Loop

                        End If  'If .HasRows = True Then

                        ' The reader is closed explicitly before the Finally closes the
                        ' connection; an exception inside the loop skips this line and leaves only
                        ' the connection close.
                        .Close()

                    End With

                Else

                    'Elemento fittizio
                    NodoElemento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' A failed main query gets the same red Vuoto placeholder as a failed count,
                    ' but with the IMMAGINE_AREA_VIETATA icon instead of the level-1 forbidden
                    ' icon.
                    NodoElemento.ForeColor = Color.Red
                    NodoElemento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    NodoElemento.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
                    NodoElemento.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)

                End If

            End If

        Else

            ' Only a connection failure reaches the user as a message; query failures appear as
            ' placeholder nodes.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        ' DbConn is assigned only after the Vuoto cleanup, so an exception there leaves it
        ' Nothing. The check keeps a NullReferenceException from replacing the original error.
        If Not DbConn Is Nothing Then DbConn.Close()
        ' Hidden only if this call showed it. A nested loader's Finally may already have hidden
        ' the bar, and the outer loop then continues with it hidden.
        If UsaTransactionReadOnly = True Then
            Me.ProgressBarCaricamentoDati.Visible = False
        End If

        ' Pairs with the BeginUpdate at the top, on success or exception.
        Albero.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Adds at most one level-1 child, the first by description, so the organization node gets an
    ''' expand glyph without reading the whole table. If that child already exists, its text is
    ''' refreshed instead. No progress bar or ConfigurazioneLanleRix is involved, and Vuoto
    ''' placeholders are not removed here; a later full load clears them.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo1PrimoValore(ByRef NodoPadre As TreeNode)

        Dim ElementoDaAggiungere As New TreeNode

        Dim i As Integer
        Dim ElementoGiaTrovato As Boolean
        Dim NodoElemento As TreeNode

        Dim DbConn As SqlConnection
        Dim dbCmnd As SqlCommand
        Dim dbRead As SqlDataReader = Nothing

        Dim WriteMsg As Boolean = False
        Dim Errore As String = ""
        Dim Sql As String = ""

        Dim SIDTipoPianoOperativo1 As System.Guid
        Dim DescrizioneEstesaTipoPianoOperativo1 As String

        Dim SPDinamica As New SP(ConnectionTimeOut_internal)

        '----------------------------------
        'Apro il data reader
        '----------------------------------
        DbConn = New SqlConnection(SPDinamica.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            DbConn.Open()
        Catch excp As Exception
            WriteMsg = True
            Errore = excp.Message
        End Try

        If WriteMsg = False Then
            Try

            ' Same filter and order as the full load, so the child added here is the one the full
            ' load lists first, and it will match by SID when that load runs.
            Sql = "Select SIDTipoPianoOperativo1, DescrizioneTipoPianoOperativo1"
            Sql += " from TipiPianoOperativo1"
            Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql += "   and SIDTipoPianoOperativo1 <> @SIDSistema"
            Sql += " order by DescrizioneTipoPianoOperativo1"
            dbCmnd = New SqlCommand(Sql, DbConn)
            dbCmnd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            dbCmnd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
            ' Unlike the full loaders, Errore is not recorded when ExecuteReader fails; the
            ' failure shows only as the red placeholder further down.
            Try
                dbRead = dbCmnd.ExecuteReader
            Catch excp As Exception
                WriteMsg = True
            End Try

            If WriteMsg = False Then
                With dbRead
                    ' With no rows nothing is added, so the node shows no expand glyph and
                    ' expanding it cannot trigger the full load.
                    If .HasRows = True Then

                        .Read()

                        'popolo le variabili
                        SIDTipoPianoOperativo1 = .GetGuid(0)
                        DescrizioneEstesaTipoPianoOperativo1 = Trim(.GetString(1))

                        NodoElemento = NodoPadre.FirstNode
                        ElementoGiaTrovato = False

                        'controllo se cè già il livello inserito
                        If NodoPadre.FirstNode Is Nothing Then

                            ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo1)
                            ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo1)
                            ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                            ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                            ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)

                        Else

                            ' Children exist here when the parent was reused after a SID match,
                            ' for example during a reload through BeforeExpand. The walk then
                            ' finds the earlier first child by SID and updates it.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index


                                'Verifico se l'entità è già stata inserita
                                If NodoElemento.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1 Then
                                    ElementoGiaTrovato = True
                                    ElementoDaAggiungere = NodoElemento
                                    ElementoDaAggiungere.Text = DescrizioneEstesaTipoPianoOperativo1
                                End If

                                NodoElemento = NodoElemento.NextNode

                            Next

                            If ElementoGiaTrovato = False Then

                                ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo1)
                                ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo1)
                                ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                                ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)

                            End If

                        End If

                    End If  'If .HasRows = True Then

                End With

            Else

                'Elemento fittizio
                NodoElemento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' The red Vuoto child still gives the node an expand glyph. Expanding runs the
                ' full loader, which removes the placeholder and retries the query.
                NodoElemento.ForeColor = Color.Red
                NodoElemento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                NodoElemento.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)
                NodoElemento.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)

            End If

            Finally
            ' Runs on every path after Open succeeded, including exceptions thrown while reading.
            DbConn.Close()
            End Try

        Else

            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Full load of the level-2 children of a level-1 node, keyed by the organization and SID1 in
    ''' that node's tag. The steps mirror CaricaTipiPianoOperativo1: placeholder cleanup, optional
    ''' count, ordered read with SID matching, then a path-following full load of level 3 or a
    ''' first-child load for each child. There is no GUID_SISTEMA filter here, and
    ''' ConfigurazioneLanleRix is not passed on.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo2(ByRef NodoPadre As TreeNode, _
                                          ByVal NodoEspandi As TreeNode)

        Dim ElementoDaAggiungere As New TreeNode

        Dim IndiceRecord As Long
        Dim UltimoIndice As Long
        Dim ElementoGiaTrovato As Boolean
        Dim NodoElemento As TreeNode

        Dim DbConn As SqlConnection
        Dim dbCmnd As SqlCommand
        Dim dbRead As SqlDataReader = Nothing

        Dim WriteMsg As Boolean = False
        Dim Errore As String = ""
        Dim Sql As String = ""

        Dim SIDTipoPianoOperativo2 As System.Guid = ModuloFunzioni.GUID_NULLO
        Dim IndiceNodo As Long
        Dim DescrizioneEstesaTipoPianoOperativo2 As String = ""
        Dim Numero As Long
        Dim UsaTransactionReadOnly As Boolean

        Dim SPDinamica As New SP(ConnectionTimeOut_internal)

        NodoPadre.Tag.NodoAperto = True

        Albero.BeginUpdate()
        Try

        'Elimino eventuale nodo vuoto dalla struttura
        If Not NodoPadre.FirstNode Is Nothing Then

            'anoto i record associati al nodo
            NodoElemento = NodoPadre.FirstNode
            ' Example with a single Vuoto child: FirstNode.Index and UltimoIndice are both 0, so
            ' the one pass does not step and removes the placeholder, leaving the node empty for
            ' the reload.
            UltimoIndice = NodoPadre.LastNode.Index

            For IndiceRecord = NodoPadre.FirstNode.Index To UltimoIndice

                ElementoDaAggiungere = NodoElemento

                'dalla seconda iterazione del ciclo
                If IndiceRecord <> UltimoIndice Then
                    NodoElemento = NodoElemento.NextNode
                End If

                If ElementoDaAggiungere.Tag.TipoNodo = TipoNodoAlberoStruttura.Vuoto Then
                    ElementoDaAggiungere.Remove()
                End If

            Next

        End If

        '----------------------------------
        'Apro il data reader
        '----------------------------------
        DbConn = New SqlConnection(SPDinamica.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            DbConn.Open()
        Catch excp As Exception
            WriteMsg = True
            Errore = excp.Message
        End Try

        If WriteMsg = False Then

            '----------------------------------
            'Eseguo un conteggio per la progress bar
            '----------------------------------
            If Me.ProgressBarCaricamentoDati Is Nothing Then
                UsaTransactionReadOnly = False
                WriteMsg = False
            Else
                UsaTransactionReadOnly = True

                Me.ProgressBarCaricamentoDati.Visible = True
                ' Counts level-2 rows under this level-1 SID. The organization SID is also in the
                ' filter, so rows with the same SID1 under another organization are not counted.
                Sql = "Select Count(*) as NumeroRecord"
                Sql += " from TipiPianoOperativo2"
                Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql += "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                dbCmnd = New SqlCommand(Sql, DbConn)
                dbCmnd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                dbCmnd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", NodoPadre.Tag.SIDTipoPianoOperativo1)
                Try
                    dbRead = dbCmnd.ExecuteReader
                Catch excp As Exception
                    WriteMsg = True
                    Errore = excp.Message
                End Try

                If WriteMsg = False Then
                    With dbRead
                        If .HasRows = True Then
                            .Read()
                            Numero = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati.Maximum = Numero
                        Else
                            Me.ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    'Elemento fittizio
                    NodoElemento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoElemento.ForeColor = Color.Red
                    NodoElemento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    NodoElemento.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)
                    ' A failed level-2 count uses the level-2 forbidden icon, and with WriteMsg
                    ' still True the row query is skipped.
                    NodoElemento.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)
                End If

            End If

            If WriteMsg = False Then

                '----------------------------------------------
                'Eseguo la query la passaggio i parametri
                '----------------------------------------------

                'Eseguo lo scostamento della progress bar
                If UsaTransactionReadOnly = True Then
                    IndiceRecord = 0
                    Me.ProgressBarCaricamentoDati.Value = IndiceRecord
                End If

                ' Rows are ordered by description; equal descriptions are allowed, because nodes
                ' are matched by SID2, not by text.
                Sql = "Select SIDTipoPianoOperativo2, DescrizioneTipoPianoOperativo2"
                Sql += " from TipiPianoOperativo2"
                Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql += "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                Sql += " order by DescrizioneTipoPianoOperativo2"
                dbCmnd = New SqlCommand(Sql, DbConn)
                dbCmnd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                dbCmnd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", NodoPadre.Tag.SIDTipoPianoOperativo1)
                Try
                    dbRead = dbCmnd.ExecuteReader
                Catch excp As Exception
                    WriteMsg = True
                    Errore = excp.Message
                End Try

                If WriteMsg = False Then
                    With dbRead
                        If .HasRows = True Then

                            Do While .Read

                                'Incremento la progress bar
                                If UsaTransactionReadOnly = True Then
                                    IndiceRecord += 1
                                    ' Example: the count returned 5, but a row was inserted in
                                    ' between, so 6 rows arrive. The sixth increment finds 6 > 5
                                    ' and leaves Value at 5.
                                    If IndiceRecord <= Me.ProgressBarCaricamentoDati.Maximum Then
                                        Me.ProgressBarCaricamentoDati.Value = IndiceRecord
                                    End If
                                End If

                                'popolo le variabili
                                SIDTipoPianoOperativo2 = .GetGuid(0)
                                DescrizioneEstesaTipoPianoOperativo2 = Trim(.GetString(1))

                                NodoElemento = NodoPadre.FirstNode
                                ElementoGiaTrovato = False

                                'controllo se cè già il livello inserito
                                If NodoPadre.FirstNode Is Nothing Then

                                    ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo2)
                                    ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo2)
                                    ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                                    ElementoDaAggiungere.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                    ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                                    ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)

                                Else

                                    'anoto i record associati al nodo
                                    UltimoIndice = NodoPadre.LastNode.Index

                                    For IndiceNodo = NodoPadre.FirstNode.Index To UltimoIndice

                                        'Verifico se l'entità è già stata inserita
                                        If NodoElemento.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2 Then
                                            ElementoGiaTrovato = True
                                            ElementoDaAggiungere = NodoElemento
                                            ElementoDaAggiungere.Text = DescrizioneEstesaTipoPianoOperativo2
                                        End If

                                        NodoElemento = NodoElemento.NextNode

                                    Next

                                    If ElementoGiaTrovato = False Then

                                        ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo2)
                                        ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo2)
                                        ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                                        ElementoDaAggiungere.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                        ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                                        ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)

                                    End If

                                End If

                                If Not NodoEspandi Is Nothing Then

                                    ' SID2 is compared with the second element of the path; only
                                    ' the matching child continues the path into level 3.
                                    If SIDTipoPianoOperativo2 = NodoEspandi.Tag.SIDTipoPianoOperativo2 Then

                                        ElementoDaAggiungere.TreeView.SelectedNode = ElementoDaAggiungere
                                        ' Level 3 is the end of the path: the nested call selects
                                        ' the matching level-3 node and loads nothing further.
                                        CaricaTipiPianoOperativo3(ElementoDaAggiungere, NodoEspandi)
                                        ElementoDaAggiungere.Expand()

                                    Else

                                        ' Each non-matching child gets only its first level-3
                                        ' entry, which is enough for an expand glyph.
                                        CaricaTipiPianoOperativo3PrimoValore(ElementoDaAggiungere)

                                    End If

                                Else

                                    CaricaTipiPianoOperativo3PrimoValore(ElementoDaAggiungere)

                                End If

                            Loop

                        End If  'If .HasRows = True Then

                        .Close()

                    End With

                Else

                    'Elemento fittizio
                    NodoElemento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoElemento.ForeColor = Color.Red
                    NodoElemento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    NodoElemento.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)
                    ' Both the count and row failures at this level use
                    ' IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO.
                    NodoElemento.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)

                End If

            End If

        Else

            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        ' Same cleanup order as level 1: connection, then bar, then redraw.
        If Not DbConn Is Nothing Then DbConn.Close()
        If UsaTransactionReadOnly = True Then
            Me.ProgressBarCaricamentoDati.Visible = False
        End If

        Albero.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Adds the first level-2 entry by description under a level-1 node, or refreshes its text if a
    ''' child with that SID2 already exists. Organization and SID1 are copied from the parent tag so
    ''' the child can later query level 3.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo2PrimoValore(ByRef NodoPadre As TreeNode)

        Dim ElementoDaAggiungere As New TreeNode

        Dim i As Integer
        Dim ElementoGiaTrovato As Boolean
        Dim NodoElemento As TreeNode

        Dim DbConn As SqlConnection
        Dim dbCmnd As SqlCommand
        Dim dbRead As SqlDataReader = Nothing

        Dim WriteMsg As Boolean = False
        Dim Errore As String = ""
        Dim Sql As String = ""

        Dim SIDTipoPianoOperativo2 As System.Guid
        Dim DescrizioneEstesaTipoPianoOperativo2 As String

        Dim SPDinamica As New SP(ConnectionTimeOut_internal)

        '----------------------------------
        'Apro il data reader
        '----------------------------------
        DbConn = New SqlConnection(SPDinamica.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            DbConn.Open()
        Catch excp As Exception
            WriteMsg = True
            Errore = excp.Message
        End Try

        If WriteMsg = False Then
            Try

            Sql = "Select SIDTipoPianoOperativo2, DescrizioneTipoPianoOperativo2"
            Sql += " from TipiPianoOperativo2"
            Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql += "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
            Sql += " order by DescrizioneTipoPianoOperativo2"
            dbCmnd = New SqlCommand(Sql, DbConn)
            dbCmnd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            dbCmnd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", NodoPadre.Tag.SIDTipoPianoOperativo1)
            Try
                dbRead = dbCmnd.ExecuteReader
            Catch excp As Exception
                WriteMsg = True
            End Try

            If WriteMsg = False Then
                With dbRead
                    If .HasRows = True Then

                        .Read()

                        'popolo le variabili
                        SIDTipoPianoOperativo2 = .GetGuid(0)
                        DescrizioneEstesaTipoPianoOperativo2 = Trim(.GetString(1))

                        NodoElemento = NodoPadre.FirstNode
                        ElementoGiaTrovato = False

                        'controllo se cè già il livello inserito
                        If NodoPadre.FirstNode Is Nothing Then

                            ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo2)
                            ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo2)
                            ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            ' The child inherits SID1 from its parent because the level-3 queries
                            ' filter on organization, SID1 and SID2 together.
                            ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                            ElementoDaAggiungere.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                            ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                            ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)

                        Else

                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index


                                'Verifico se l'entità è già stata inserita
                                If NodoElemento.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2 Then
                                    ElementoGiaTrovato = True
                                    ElementoDaAggiungere = NodoElemento
                                    ElementoDaAggiungere.Text = DescrizioneEstesaTipoPianoOperativo2
                                End If

                                NodoElemento = NodoElemento.NextNode

                            Next

                            If ElementoGiaTrovato = False Then

                                ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo2)
                                ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo2)
                                ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                                ElementoDaAggiungere.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                                ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)

                            End If

                        End If

                    End If  'If .HasRows = True Then

                End With

            Else

                'Elemento fittizio
                NodoElemento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' The placeholder gives the node a child, so the user can still expand it and let
                ' CaricaTipiPianoOperativo2 remove the placeholder and retry.
                NodoElemento.ForeColor = Color.Red
                NodoElemento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                NodoElemento.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)
                NodoElemento.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)

            End If

            Finally
            DbConn.Close()
            End Try

        Else

            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Full load of the level-3 entries under a level-2 node, filtered by the organization, SID1
    ''' and SID2 in the parent tag. Structure matches the other full loaders, but this is the last
    ''' level: no loader is called for the children. With a path, the entry whose SID3 matches is
    ''' selected and expanded.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo3(ByRef NodoPadre As TreeNode, _
                                          ByVal NodoEspandi As TreeNode)

        Dim ElementoDaAggiungere As New TreeNode

        Dim IndiceRecord As Long
        Dim UltimoIndice As Long
        Dim ElementoGiaTrovato As Boolean
        Dim NodoElemento As TreeNode

        Dim DbConn As SqlConnection
        Dim dbCmnd As SqlCommand
        Dim dbRead As SqlDataReader = Nothing

        Dim WriteMsg As Boolean = False
        Dim Errore As String = ""
        Dim Sql As String = ""

        Dim SIDTipoPianoOperativo3 As System.Guid = ModuloFunzioni.GUID_NULLO
        Dim IndiceNodo As Long
        Dim DescrizioneEstesaTipoPianoOperativo3 As String = ""
        Dim Numero As Long
        Dim UsaTransactionReadOnly As Boolean

        Dim SPDinamica As New SP(ConnectionTimeOut_internal)

        NodoPadre.Tag.NodoAperto = True

        Albero.BeginUpdate()
        Try

        'Elimino eventuale nodo vuoto dalla struttura
        If Not NodoPadre.FirstNode Is Nothing Then

            'anoto i record associati al nodo
            NodoElemento = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index

            For IndiceRecord = NodoPadre.FirstNode.Index To UltimoIndice

                ElementoDaAggiungere = NodoElemento

                'dalla seconda iterazione del ciclo
                If IndiceRecord <> UltimoIndice Then
                    NodoElemento = NodoElemento.NextNode
                End If

                If ElementoDaAggiungere.Tag.TipoNodo = TipoNodoAlberoStruttura.Vuoto Then
                    ElementoDaAggiungere.Remove()
                End If

            Next

        End If

        '----------------------------------
        'Apro il data reader
        '----------------------------------
        DbConn = New SqlConnection(SPDinamica.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            DbConn.Open()
        Catch excp As Exception
            WriteMsg = True
            Errore = excp.Message
        End Try

        If WriteMsg = False Then

            '----------------------------------
            'Eseguo un conteggio per la progress bar
            '----------------------------------
            If Me.ProgressBarCaricamentoDati Is Nothing Then
                UsaTransactionReadOnly = False
                WriteMsg = False
            Else
                UsaTransactionReadOnly = True

                Me.ProgressBarCaricamentoDati.Visible = True
                Sql = "Select Count(*) as NumeroRecord"
                Sql += " from TipiPianoOperativo3"
                Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql += "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                ' All three parent keys are in the filter, so equal SID2 values under different
                ' level-1 parents are kept apart.
                Sql += "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                dbCmnd = New SqlCommand(Sql, DbConn)
                dbCmnd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                dbCmnd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", NodoPadre.Tag.SIDTipoPianoOperativo1)
                dbCmnd.Parameters.AddWithValue("@SIDTipoPianoOperativo2", NodoPadre.Tag.SIDTipoPianoOperativo2)
                Try
                    dbRead = dbCmnd.ExecuteReader
                Catch excp As Exception
                    WriteMsg = True
                    Errore = excp.Message
                End Try

                If WriteMsg = False Then
                    With dbRead
                        If .HasRows = True Then
                            .Read()
                            Numero = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati.Maximum = Numero
                        Else
                            Me.ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    'Elemento fittizio
                    NodoElemento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoElemento.ForeColor = Color.Red
                    NodoElemento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    NodoElemento.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)
                    NodoElemento.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)
                End If

            End If

            If WriteMsg = False Then

                '----------------------------------------------
                'Eseguo la query la passaggio i parametri
                '----------------------------------------------

                'Eseguo lo scostamento della progress bar
                If UsaTransactionReadOnly = True Then
                    IndiceRecord = 0
                    Me.ProgressBarCaricamentoDati.Value = IndiceRecord
                End If

                ' Leaf rows. Their nodes are tagged TipoPianoOperativo3, the kind the OK and
                ' double-click handlers accept and BeforeExpand passes over.
                Sql = "Select SIDTipoPianoOperativo3, DescrizioneTipoPianoOperativo3"
                Sql += " from TipiPianoOperativo3"
                Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql += "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                Sql += "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                Sql += " order by DescrizioneTipoPianoOperativo3"
                dbCmnd = New SqlCommand(Sql, DbConn)
                dbCmnd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                dbCmnd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", NodoPadre.Tag.SIDTipoPianoOperativo1)
                dbCmnd.Parameters.AddWithValue("@SIDTipoPianoOperativo2", NodoPadre.Tag.SIDTipoPianoOperativo2)
                Try
                    dbRead = dbCmnd.ExecuteReader
                Catch excp As Exception
                    WriteMsg = True
                    Errore = excp.Message
                End Try

                If WriteMsg = False Then
                    With dbRead
                        If .HasRows = True Then

                            Do While .Read

                                'Incremento la progress bar
                                If UsaTransactionReadOnly = True Then
                                    IndiceRecord += 1
                                    If IndiceRecord <= Me.ProgressBarCaricamentoDati.Maximum Then
                                        Me.ProgressBarCaricamentoDati.Value = IndiceRecord
                                    End If
                                End If

                                'popolo le variabili
                                SIDTipoPianoOperativo3 = .GetGuid(0)
                                DescrizioneEstesaTipoPianoOperativo3 = Trim(.GetString(1))

                                NodoElemento = NodoPadre.FirstNode
                                ElementoGiaTrovato = False

                                'controllo se cè già il livello inserito
                                If NodoPadre.FirstNode Is Nothing Then

                                    ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo3)
                                    ' The organization and all three SIDs are copied onto the
                                    ' leaf, so a selection event can be raised from the node alone
                                    ' without walking up the tree.
                                    ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo3)
                                    ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                                    ElementoDaAggiungere.Tag.SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2
                                    ElementoDaAggiungere.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
                                    ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)
                                    ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)

                                Else

                                    'anoto i record associati al nodo
                                    UltimoIndice = NodoPadre.LastNode.Index

                                    For IndiceNodo = NodoPadre.FirstNode.Index To UltimoIndice

                                        'Verifico se l'entità è già stata inserita
                                        If NodoElemento.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3 Then
                                            ElementoGiaTrovato = True
                                            ElementoDaAggiungere = NodoElemento
                                            ElementoDaAggiungere.Text = DescrizioneEstesaTipoPianoOperativo3
                                        End If

                                        NodoElemento = NodoElemento.NextNode

                                    Next

                                    If ElementoGiaTrovato = False Then

                                        ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo3)
                                        ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo3)
                                        ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                                        ElementoDaAggiungere.Tag.SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2
                                        ElementoDaAggiungere.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
                                        ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)
                                        ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)

                                    End If

                                End If

                                If Not NodoEspandi Is Nothing Then

                                    ' Selecting the leaf whose SID3 matches leaves it as
                                    ' Albero.SelectedNode, which ButtonOK_Click and the SID
                                    ' properties read. If no leaf matches, the selection stays on
                                    ' the deepest ancestor selected earlier.
                                    If SIDTipoPianoOperativo3 = NodoEspandi.Tag.SIDTipoPianoOperativo3 Then

                                        ElementoDaAggiungere.TreeView.SelectedNode = ElementoDaAggiungere
                                        ElementoDaAggiungere.Expand()

                                    End If

                                End If

                            Loop

                        End If  'If .HasRows = True Then

                        .Close()

                    End With

                Else

                    'Elemento fittizio
                    NodoElemento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoElemento.ForeColor = Color.Red
                    ' The level-3 forbidden icon is used for both count and row failures at this
                    ' level.
                    NodoElemento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)

                    NodoElemento.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)
                    NodoElemento.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)

                End If

            End If

        Else

            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        ' Same guarded close as the other full loaders, since DbConn is still Nothing if the Vuoto
        ' cleanup throws.
        If Not DbConn Is Nothing Then DbConn.Close()
        If UsaTransactionReadOnly = True Then
            Me.ProgressBarCaricamentoDati.Visible = False
        End If

        Albero.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Adds the first level-3 entry under a level-2 node, or refreshes the existing one with the
    ''' same SID3. This gives the level-2 node a child, so BeforeExpand can later run the full
    ''' level-3 load.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo3PrimoValore(ByRef NodoPadre As TreeNode)

        Dim ElementoDaAggiungere As New TreeNode

        Dim i As Integer
        Dim ElementoGiaTrovato As Boolean
        Dim NodoElemento As TreeNode

        Dim DbConn As SqlConnection
        Dim dbCmnd As SqlCommand
        Dim dbRead As SqlDataReader = Nothing

        Dim WriteMsg As Boolean = False
        Dim Errore As String = ""
        Dim Sql As String = ""

        Dim SIDTipoPianoOperativo3 As System.Guid
        Dim DescrizioneEstesaTipoPianoOperativo3 As String

        Dim SPDinamica As New SP(ConnectionTimeOut_internal)

        '----------------------------------
        'Apro il data reader
        '----------------------------------
        DbConn = New SqlConnection(SPDinamica.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            DbConn.Open()
        Catch excp As Exception
            WriteMsg = True
            Errore = excp.Message
        End Try

        If WriteMsg = False Then
            Try

            ' Same filter and order as CaricaTipiPianoOperativo3, so the entry added here matches
            ' by SID3 when the full load runs.
            Sql = "Select SIDTipoPianoOperativo3, DescrizioneTipoPianoOperativo3"
            Sql += " from TipiPianoOperativo3"
            Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql += "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
            Sql += "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
            Sql += " order by DescrizioneTipoPianoOperativo3"
            dbCmnd = New SqlCommand(Sql, DbConn)
            dbCmnd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            dbCmnd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", NodoPadre.Tag.SIDTipoPianoOperativo1)
            dbCmnd.Parameters.AddWithValue("@SIDTipoPianoOperativo2", NodoPadre.Tag.SIDTipoPianoOperativo2)
            Try
                dbRead = dbCmnd.ExecuteReader
            Catch excp As Exception
                WriteMsg = True
            End Try

            If WriteMsg = False Then
                With dbRead
                    If .HasRows = True Then

                        .Read()

                        'popolo le variabili
                        SIDTipoPianoOperativo3 = .GetGuid(0)
                        DescrizioneEstesaTipoPianoOperativo3 = Trim(.GetString(1))

                        NodoElemento = NodoPadre.FirstNode
                        ElementoGiaTrovato = False

                        'controllo se cè già il livello inserito
                        If NodoPadre.FirstNode Is Nothing Then

                            ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo3)
                            ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo3)
                            ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                            ElementoDaAggiungere.Tag.SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2
                            ElementoDaAggiungere.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
                            ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)
                            ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)

                        Else

                            ' Walks every child comparing SID3; on a match the existing node is
                            ' reused and nothing new is appended.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index


                                'Verifico se l'entità è già stata inserita
                                If NodoElemento.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3 Then
                                    ElementoGiaTrovato = True
                                    ElementoDaAggiungere = NodoElemento
                                    ElementoDaAggiungere.Text = DescrizioneEstesaTipoPianoOperativo3
                                End If

                                NodoElemento = NodoElemento.NextNode

                            Next

                            If ElementoGiaTrovato = False Then

                                ElementoDaAggiungere = NodoPadre.Nodes.Add(DescrizioneEstesaTipoPianoOperativo3)
                                ElementoDaAggiungere.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo3)
                                ElementoDaAggiungere.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                ElementoDaAggiungere.Tag.SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                                ElementoDaAggiungere.Tag.SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2
                                ElementoDaAggiungere.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
                                ElementoDaAggiungere.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)
                                ElementoDaAggiungere.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)

                            End If

                        End If

                    End If  'If .HasRows = True Then

                End With

            Else

                'Elemento fittizio
                NodoElemento = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' Even with the placeholder present, expanding the level-2 node runs
                ' CaricaTipiPianoOperativo3, which removes it before querying again.
                NodoElemento.ForeColor = Color.Red
                NodoElemento.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)

                NodoElemento.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)
                NodoElemento.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)

            End If

            Finally
            DbConn.Close()
            End Try

        Else

            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Returns SID1 from the selected node's tag, whatever kind of node it is, or GUID_NULLO when
    ''' nothing is selected. The loaders never assign SID1 on the organization root, so for the root
    ''' the result is whatever the tag holds by default.
    ''' </summary>
    Public ReadOnly Property SIDTipoPianoOperativo1Selezionato() As System.Guid
        Get

            Dim TipoPianoOperativo1_restituito As System.Guid = ModuloFunzioni.GUID_NULLO
            Dim NodoSelezionato As New TreeNode
            Dim Errore As Boolean = False

            Try

                ' Reading SelectedNode.Tag throws NullReferenceException when no node is selected;
                ' catching it turns that case into GUID_NULLO.
                Dim tag = Albero.SelectedNode.Tag

            Catch excp As Exception
                Errore = True
            End Try

            If Errore = False Then

                If Not Albero.SelectedNode Is Nothing Then

                    NodoSelezionato = Albero.SelectedNode
                    Dim TipoNodoSelezionato As New TipoNodo(NodoSelezionato.Tag.TipoNodo)

                    ' A late-bound read through Tag, which is Object; it sits outside the Try, so
                    ' a failure here reaches the caller.
                    TipoPianoOperativo1_restituito = NodoSelezionato.Tag.SIDTipoPianoOperativo1

                End If

            End If

            SIDTipoPianoOperativo1Selezionato = TipoPianoOperativo1_restituito

        End Get
    End Property

    ''' <summary>
    ''' Same pattern for SID2. The loaders set it on level-2 and level-3 nodes; on the root and
    ''' level-1 nodes the tag's own value is returned.
    ''' </summary>
    Public ReadOnly Property SIDTipoPianoOperativo2Selezionato() As System.Guid
        Get

            Dim TipoPianoOperativo2_restituito As System.Guid = ModuloFunzioni.GUID_NULLO
            Dim NodoSelezionato As New TreeNode
            Dim Errore As Boolean = False

            Try

                Dim tag = Albero.SelectedNode.Tag

            Catch excp As Exception
                Errore = True
            End Try

            If Errore = False Then

                If Not Albero.SelectedNode Is Nothing Then

                    NodoSelezionato = Albero.SelectedNode
                    Dim TipoNodoSelezionato As New TipoNodo(NodoSelezionato.Tag.TipoNodo)

                    TipoPianoOperativo2_restituito = NodoSelezionato.Tag.SIDTipoPianoOperativo2

                End If

            End If

            SIDTipoPianoOperativo2Selezionato = TipoPianoOperativo2_restituito

        End Get
    End Property

    ''' <summary>
    ''' The loaders assign SID3 only on level-3 nodes. A meaningful value therefore needs a level-3
    ''' selection, the same condition ButtonOK_Click checks before raising its event.
    ''' </summary>
    Public ReadOnly Property SIDTipoPianoOperativo3Selezionato() As System.Guid
        Get

            Dim TipoPianoOperativo3_restituito As System.Guid = ModuloFunzioni.GUID_NULLO
            Dim NodoSelezionato As New TreeNode
            Dim Errore As Boolean = False

            Try

                Dim tag = Albero.SelectedNode.Tag

            Catch excp As Exception
                Errore = True
            End Try

            If Errore = False Then

                If Not Albero.SelectedNode Is Nothing Then

                    NodoSelezionato = Albero.SelectedNode
                    Dim TipoNodoSelezionato As New TipoNodo(NodoSelezionato.Tag.TipoNodo)

                    TipoPianoOperativo3_restituito = NodoSelezionato.Tag.SIDTipoPianoOperativo3

                End If

            End If

            SIDTipoPianoOperativo3Selezionato = TipoPianoOperativo3_restituito

        End Get
    End Property

#End Region

#Region "Gestione Eventi Form"

    ''' <summary>
    ''' Raises the selection event only after the TipoPianoOperativo3 check passes. With no
    ''' selection, or with a node that fails the check, it shows the same critical message and
    ''' raises nothing.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim NodoSelezionato As New TreeNode
        Dim Errore As Boolean = False

        Dim SIDTipoPianoOperativo1 As Guid
        Dim SIDTipoPianoOperativo2 As Guid
        Dim SIDTipoPianoOperativo3 As Guid

        If Errore = False Then

            If Not Albero.SelectedNode Is Nothing Then

                NodoSelezionato = Albero.SelectedNode

                ' A new TipoNodo is built from the tag's TipoNodo value, and its f is compared
                ' with TipoPianoOperativo3; only a match raises the event.
                Dim TipoNodoSelezionato As New TipoNodo(NodoSelezionato.Tag.TipoNodo)

                If TipoNodoSelezionato.f = TipoNodoAlberoStruttura.TipoPianoOperativo3 Then

                    SIDTipoPianoOperativo1 = NodoSelezionato.Tag.SIDTipoPianoOperativo1
                    SIDTipoPianoOperativo2 = NodoSelezionato.Tag.SIDTipoPianoOperativo2
                    SIDTipoPianoOperativo3 = NodoSelezionato.Tag.SIDTipoPianoOperativo3

                    ' The SIDs come from the node's own tag, where the level-3 loaders stored the
                    ' full path.
                    RaiseEvent Evento_TipoPianoOperativo3Selezionato(SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3)

                Else
                    MsgBox(My.Resources.È_necessario_selezionare_un_Piano_Operativo_di_terzo_livello, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Else

                ' No selected node gives the same message as selecting a node of the wrong kind.
                MsgBox(My.Resources.È_necessario_selezionare_un_Piano_Operativo_di_terzo_livello, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Raises the cancel event and does nothing else.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        RaiseEvent Evento_RicercaAnnullata()
    End Sub

#End Region

#Region "Gestione Albero"

    Private Sub Albero_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Albero.AfterSelect

    End Sub

    ''' <summary>
    ''' Loads a node's full child list just before it opens, dispatching on node kind: organization
    ''' to level 1, level 1 to level 2, level 2 to level 3. Level-3 and Vuoto nodes match no case
    ''' and open unchanged. No path is passed, so a user expansion never moves the selection, and
    ''' the expansion goes ahead even when the load fails.
    ''' </summary>
    Private Sub Albero_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Albero.BeforeExpand

        ' Nodes without a tag are skipped; every node the loaders add carries one.
        If Not e.Node.Tag Is Nothing Then

            Dim NodoSelezionato As New TipoNodo(e.Node.Tag.TipoNodo)

            ' A TipoNodo is built from the tag's TipoNodo value, and its f selects the loader.
            Select Case NodoSelezionato.f

                Case TipoNodoAlberoStruttura.Organizzazione
                    CaricaTipiPianoOperativo1(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.TipoPianoOperativo1
                    CaricaTipiPianoOperativo2(e.Node, Nothing)
                Case TipoNodoAlberoStruttura.TipoPianoOperativo2
                    CaricaTipiPianoOperativo3(e.Node, Nothing)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' A second way to confirm, with the same TipoPianoOperativo3 check as ButtonOK_Click. A
    ''' TreeView double-click also toggles the node's expansion, so double-clicking a level-1 or
    ''' level-2 node to open it also shows the critical message.
    ''' </summary>
    Private Sub Albero_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Albero.DoubleClick

        Dim NodoSelezionato As New TreeNode
        Dim Errore As Boolean = False

        Dim SIDTipoPianoOperativo1 As Guid
        Dim SIDTipoPianoOperativo2 As Guid
        Dim SIDTipoPianoOperativo3 As Guid

        Try

            ' With no selection the NullReferenceException is caught and the handler does nothing,
            ' without the message ButtonOK_Click shows for the same case.
            Dim tag = Albero.SelectedNode.Tag

        Catch excp As Exception
            Errore = True
        End Try

        If Errore = False Then

            NodoSelezionato = Albero.SelectedNode

            Dim TipoNodoSelezionato As New TipoNodo(NodoSelezionato.Tag.TipoNodo)

            ' Only a node that passes this check raises the event; any other kind, including the
            ' organization root, gets the message.
            If TipoNodoSelezionato.f = TipoNodoAlberoStruttura.TipoPianoOperativo3 Then

                SIDTipoPianoOperativo1 = NodoSelezionato.Tag.SIDTipoPianoOperativo1
                SIDTipoPianoOperativo2 = NodoSelezionato.Tag.SIDTipoPianoOperativo2
                SIDTipoPianoOperativo3 = NodoSelezionato.Tag.SIDTipoPianoOperativo3

                RaiseEvent Evento_TipoPianoOperativo3Selezionato(SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3)

            Else
                MsgBox(My.Resources.È_necessario_selezionare_un_Piano_Operativo_di_terzo_livello, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

    End Sub

#End Region

End Class

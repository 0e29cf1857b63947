' Fills a tree node with one child per workstation row in the Postazioni table whose organisation,
' area, site, building, floor and room identifiers match those stored in that node's Tag. The
' connection target and location identifiers come from the parent's Tag, and every child node
' inherits them. When a progress bar is attached, a count query runs first to size the bar, then
' the listing query runs. Rows are merged into any existing children by SIDPostazione, so a second
' call rebuilds the level in place rather than duplicating it. Each child then gets its hardware
' level loaded, either fully for the node named by NodoEspandi or via CaricaHardwarePrimoValore.
Imports IconeInMemory = LanleRix.IconeHardware.Icone
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoEspandi may be Nothing; when set, its Tag.SIDPostazione picks the one child that is
    ''' selected, loaded through CaricaHardware, expanded and scrolled into view. All Tag members
    ''' here are resolved at run time on Object, so a Tag lacking a member fails only when that line
    ''' executes.
    ''' </summary>
    Private Sub CaricaPostazioni301(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)
        'Alfabetico - Icone Legacy
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim Counter As Long
        Dim CounterMassimo As Long
        Dim Trovato As Boolean
        Dim NodoSuccessivo As TreeNode
        Dim ConnessioneDatiMaestro As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim RecordSet As SqlDataReader
        Dim ErroreConnessione As Boolean
        Dim ErroreQuery As Boolean
        Dim StringaErrore As String
        Dim StringaSQL As String
        Dim SIDPostazione As Guid
        Dim TipoPostazione As TipoPostazioneLegacy
        Dim DescrizionePostazione As String
        Dim DescrizioneUtente As String
        Dim NumeroRecord As Long
        Dim AbilitataBarraAvanzamento As Boolean

        ' Only used below to build the connection string from the parent's server and database
        ' names.
        Dim MyStoredProcedures As New SP(ConnectionTimeOut_internal)

        Dim ex As System.Exception

        ' Marked before any query runs, so the parent counts as opened even if the load then
        ' fails.
        NodoPadre.Tag.NodoAperto = True 'imposto a "True" la proprietà "NodoAperto" per il nodo genitore

        ' Paired with MostraCursoreDefault in the Finally block at the end.
        RaiseEvent MostraCursoreClessidra()

        ' Suspends repainting while nodes are removed and added; EndUpdate in the Finally block
        ' restores it.
        Albero.BeginUpdate()

        'recupera il server e il database per quell'organizzazione
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase

        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' On a rebuild, placeholder children from an earlier failed or empty load are dropped
        ' before the new rows are merged in.
        If NodoPadre.FirstNode IsNot Nothing Then 'questo blocco serve per la "ricostruzione" dell'albero
            'elimino i nodi che sono dei "signori" nulla
            NodoSuccessivo = NodoPadre.FirstNode

            ' The last index is taken once, so the loop runs exactly as many times as there were
            ' children at the start, even though some are removed along the way.
            CounterMassimo = NodoPadre.LastNode.Index
            For Counter = NodoPadre.FirstNode.Index To CounterMassimo
                NodoFiglio = NodoSuccessivo
                If Counter <> CounterMassimo Then
                    ' The next sibling is captured before the current node may be removed, because
                    ' a removed node no longer leads to its old neighbour. Example: three
                    ' children, the middle one a placeholder; the third is already held in
                    ' NodoSuccessivo when the second is removed, so all three are visited.
                    NodoSuccessivo = NodoSuccessivo.NextNode
                End If

                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.SignorNullaTrovato OrElse NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.CondivisioneVietata Then 'elimina gli elementi che non hanno trovato con la query precedente al suo arrivo, perchè questa è una ricostruzione
                    NodoFiglio.Remove()
                End If
            Next
        End If

        ' Closed in the Finally block whether or not Open succeeds.
        ConnessioneDatiMaestro = New SqlConnection(MyStoredProcedures.StringaConnessione(NomeServer, NomeDataBase))

        ErroreConnessione = False

        ' A failed Open is only recorded here; the message box near the end reports it with the
        ' exception text.
        Try
            ConnessioneDatiMaestro.Open()
        Catch ex
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        Try
        If ErroreConnessione = False Then
            ' The count query exists only to size the progress bar, so without a bar it is skipped
            ' entirely.
            If Me.ProgressBarCaricamentoDati_internal IsNot Nothing Then
                AbilitataBarraAvanzamento = True

                Me.ProgressBarCaricamentoDati_internal.Visible = True

                StringaSQL = "Select Count(*) as NumeroRecord"
                StringaSQL = StringaSQL & " from Postazioni"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDArea = @SIDArea"
                StringaSQL = StringaSQL & "   and SIDSito = @SIDSito"
                StringaSQL = StringaSQL & "   and SIDBuilding = @SIDBuilding"
                StringaSQL = StringaSQL & "   and SIDPiano = @SIDPiano"
                StringaSQL = StringaSQL & "   and SIDRoom = @SIDRoom"

                ' Uses the same filters as the listing query below, so the count matches the
                ' number of rows it will return unless the table changes between the two calls.
                ComandoSql = New SqlCommand(StringaSQL, ConnessioneDatiMaestro)
                ' AddWithValue with a string infers a text parameter, so each identifier is sent
                ' as its string form.
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
                Try
                    RecordSet = ComandoSql.ExecuteReader
                Catch ex
                    ErroreQuery = True
                    StringaErrore = ex.Message
                End Try

                If ErroreQuery = False Then
                    With RecordSet
                        If .HasRows Then
                            .Read()

                            ' Count(*) returns an int, hence GetInt32; the value then sets the
                            ' bar's Maximum.
                            NumeroRecord = .GetInt32(0)

                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        ' Closed before the next command is executed on this connection, since a
                        ' SqlConnection normally permits only one open reader at a time.
                        .Close()
                    End With
                Else
                    'se ho dei problemi sulla query, lo evidenzio nell'albero
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.SignorNullaTrovato)
                    NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
            Else
                ' With no progress bar, ErroreQuery is forced False so the listing query still
                ' runs.
                AbilitataBarraAvanzamento = False
                ErroreQuery = False
            End If

            If ErroreQuery = False Then
                If AbilitataBarraAvanzamento Then
                    Counter = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = Counter
                End If

                ' suser_sname converts the stored login SID into a login name; ordering by
                ' description produces the alphabetical order on a first load.
                StringaSQL = "Select SIDPostazione, Contenitore, DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato)"
                StringaSQL = StringaSQL & " from Postazioni"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDArea = @SIDArea"
                StringaSQL = StringaSQL & "   and SIDSito = @SIDSito"
                StringaSQL = StringaSQL & "   and SIDBuilding = @SIDBuilding"
                StringaSQL = StringaSQL & "   and SIDPiano = @SIDPiano"
                StringaSQL = StringaSQL & "   and SIDRoom = @SIDRoom"
                StringaSQL = StringaSQL & " order by DescrizionePostazione"

                ComandoSql = New SqlCommand(StringaSQL, ConnessioneDatiMaestro)
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
                Try
                    ' A failure here leaves the existing children untouched and adds the same red
                    ' placeholder as the count failure.
                    RecordSet = ComandoSql.ExecuteReader
                Catch ex
                    ErroreQuery = True
                    StringaErrore = ex.Message
                End Try

                If ErroreQuery = False Then
                    With RecordSet
                        If .HasRows Then
                            While .Read
                                If AbilitataBarraAvanzamento Then
                                    Counter = Counter + 1
                                    ' Guards against more rows arriving than were counted, since a
                                    ' ProgressBar throws when Value exceeds Maximum.
                                    If Counter <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = Counter
                                    End If
                                End If

                                SIDPostazione = .GetGuid(0)

                                ' The Contenitore flag chooses between the plain and container
                                ' workstation icons below.
                                If .GetBoolean(1) = False Then
                                    TipoPostazione = TipoPostazioneLegacy.POSTAZIONE
                                Else
                                    TipoPostazione = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                End If

                                DescrizionePostazione = .GetString(2).Trim

                                ' suser_sname yields NULL when the SID is null or unknown;
                                ' GetString then throws, and the catch turns that into an empty
                                ' user name.
                                Try
                                    DescrizioneUtente = .GetString(3).Trim
                                Catch ex
                                    DescrizioneUtente = ""
                                End Try
                                If DescrizioneUtente <> "" Then
                                    DescrizionePostazione = DescrizionePostazione & " (" & DescrizioneUtente & ")"
                                End If

                                NodoSuccessivo = NodoPadre.FirstNode

                                Trovato = False

                                ' No children yet means a first load, so every row becomes a new
                                ' node without searching.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizionePostazione)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)
                                    Select Case TipoPostazione
                                        Case TipoPostazioneLegacy.POSTAZIONE '(FA RIFERIMENTO A TBGROUPS, CAMPO GROUPSNAME) - 08/04/2013
                                            NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE)
                                            NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE)
                                        Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE '(FA RIFERIMENTO A TBGROUPS, CAMPO GRCONTAINER) - 08/04/2013
                                            NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                            NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                    End Select

                                    ' The child copies the connection context and the full
                                    ' location path so that its own loaders can query without
                                    ' walking back up the tree.
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase

                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    NodoFiglio.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    NodoFiglio.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    NodoFiglio.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                    NodoFiglio.Tag.SIDRoom = NodoPadre.Tag.SIDroom
                                    NodoFiglio.Tag.SIDPostazione = SIDPostazione
                                Else
                                    ' Walks every child without stopping at a match; a matching
                                    ' node keeps its Tag and icon and only has its text refreshed,
                                    ' so a changed Contenitore flag does not change its icon.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoSuccessivo.Tag.SIDPostazione.ToString = SIDPostazione.ToString Then
                                            Trovato = True
                                            NodoFiglio = NodoSuccessivo
                                            NodoFiglio.Text = DescrizionePostazione
                                        End If
                                        NodoSuccessivo = NodoSuccessivo.NextNode
                                    Next
                                    ' Nodes.Add appends, so a workstation new since the last load
                                    ' is placed after the existing children rather than in
                                    ' alphabetical position.
                                    If Trovato = False Then
                                        'se non è stato trovato lo aggiungo!
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizionePostazione)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)
                                        Select Case TipoPostazione
                                            Case TipoPostazioneLegacy.POSTAZIONE '(FA RIFERIMENTO A TBGROUPS, CAMPO GROUPSNAME) - 08/04/2013
                                                NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE)
                                                NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE)
                                            Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE '(FA RIFERIMENTO A TBGROUPS, CAMPO GRCONTAINER) - 08/04/2013
                                                NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                                NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                        End Select

                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase

                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        NodoFiglio.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        NodoFiglio.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        NodoFiglio.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        NodoFiglio.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                        NodoFiglio.Tag.SIDPostazione = SIDPostazione
                                    End If
                                End If

                                'gestisco l'espansione del nodo
                                If NodoEspandi IsNot Nothing Then
                                    ' Runs for both found and new children, so the targeted node
                                    ' is re-expanded after every rebuild.
                                    If SIDPostazione = NodoEspandi.Tag.SIDPostazione Then 'ho identificato quale nodo modificare
                                        ' CaricaHardware receives the same NodoEspandi, letting
                                        ' the next level continue the targeted reload.
                                        NodoFiglio.TreeView.SelectedNode = NodoFiglio
                                        CaricaHardware(NodoFiglio, NodoEspandi)

                                        'espando il nodo (ormai dovrebbe essere aperto!
                                        NodoFiglio.Expand()

                                        'faccio in modo di vedere il nodo
                                        NodoFiglio.EnsureVisible()
                                    Else
                                        'se il nodo da caricare non è questa postazione
                                        Me.CaricaHardwarePrimoValore(NodoFiglio)
                                    End If
                                Else
                                    'se non devo caricare un nodo in particolare
                                    Me.CaricaHardwarePrimoValore(NodoFiglio)
                                End If
                            End While
                        End If

                        .Close()
                    End With
                Else
                    'se ho dei problemi sulla query, lo evidenzio nell'albero
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.SignorNullaTrovato)
                    NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
            End If

        Else
            ' Shown only when the connection failed; query failures are reported as red nodes in
            ' the tree instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & StringaErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Runs even when Open failed; closing a connection that never opened does nothing.
        ConnessioneDatiMaestro.Close()

        ' The bar is hidden only if this call showed it.
        If AbilitataBarraAvanzamento Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Balances BeginUpdate so the tree repaints with the merged children.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

End Class

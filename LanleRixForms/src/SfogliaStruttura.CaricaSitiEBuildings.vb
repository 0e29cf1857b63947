' Loads two levels of the structure tree from the database on demand: the sites under an area node
' and the buildings under a site node. Both methods follow the same path: remove any access-denied
' placeholder children, open a connection, count the matching rows to size the progress bar when
' one exists, then read the rows ordered by description and merge them into the existing children
' by identifier. Each loaded child is passed to the next level's loader. It is loaded in full when
' it matches the node to expand, and otherwise goes to the PrimoValore variant. CaricaSiti
' therefore drives CaricaBuildings, which in turn drives CaricaPiani. A failed connection shows a
' message box, a failed query adds a red access-denied child instead, and Finally blocks restore
' tree redraw, the connection and the progress bar.
Imports LanleRix.StoredProcedures
Imports LanleRix.MetodiComuni
Imports DormeNix.Metadata
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports DormeNix.RemoteMethods

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region "Caricamento dell'albero"


    ''' <summary>
    ''' Fills NodoPadre with the sites of its organisation and area. Existing site nodes are
    ''' updated, and missing ones are added. NodoPadre.Tag must expose ConfigurazioneLanleRix,
    ''' SIDOrganizzazione and SIDArea.
    ''' </summary>
    Private Sub CaricaSiti(ByRef NodoPadre As System.Windows.Forms.TreeNode, ByRef NodoEspandi As System.Windows.Forms.TreeNode)

        ' a is first the loop counter while placeholders are removed, then the count of rows read
        ' that drives the progress bar value.
        Dim a As Long
        Dim TrovatoNodo As Boolean
        Dim NodoAttuale As New System.Windows.Forms.TreeNode
        Dim TemporaneoNodo As New System.Windows.Forms.TreeNode
        Dim PrimoNodoAttuale As System.Windows.Forms.TreeNode
        Dim Ultimo As Long, ConfigNodoPadre As ConfigurazioneLanleRix
        Dim ConnessioneAlDb As System.Data.SqlClient.SqlConnection

        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim RecordSet As System.Data.SqlClient.SqlDataReader
        Dim ErroreOccorso As Boolean
        Dim ErroreMessaggio As String

        Dim SIDSito As System.Guid
        Dim stringaSQL As String
        Dim DescrizioneSito As String

        Dim NumeroRecord As Long
        Dim gestisciProgressBar As Boolean

        ' The parent is marked as opened before any loading, so the mark stays even if loading
        ' fails later. Tag is used late-bound and must expose these members.
        NodoPadre.Tag.NodoAperto = True

        ' Redraw is suspended while children are removed and added; the matching EndUpdate sits in
        ' Finally, so the tree redraws again on every exit path, exceptions included.
        Me.Albero.BeginUpdate()
        Try

        ConfigNodoPadre = NodoPadre.Tag.ConfigurazioneLanleRix

        ' Removes access-denied placeholders left by an earlier failed load, so a retry does not
        ' stack them. The next sibling is captured before Remove because a removed node is
        ' detached from its siblings. Ultimo fixes the loop count from the original children: with
        ' children A, placeholder, B the loop runs three times and visits each node once.
        If NodoPadre.FirstNode IsNot Nothing Then

            PrimoNodoAttuale = NodoPadre.FirstNode
            Ultimo = NodoPadre.LastNode.Index

            For a = NodoPadre.FirstNode.Index To Ultimo

                NodoAttuale = PrimoNodoAttuale
                If Not a = Ultimo Then
                    PrimoNodoAttuale = PrimoNodoAttuale.NextNode
                End If
                If NodoAttuale.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.VietatoAccedere Then
                    NodoAttuale.Remove()
                End If

            Next

        End If


        ' A failed Open is caught instead of thrown. ErroreOccorso then skips all loading and
        ' leads to the message box below.
        ConnessioneAlDb = New Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneAlDb.Open()
        Catch exErr As Exception
            ErroreOccorso = True
            ErroreMessaggio = exErr.Message
        End Try

        If Not ErroreOccorso = True Then

            ' The count query runs only when a progress bar exists, because its sole use is to set
            ' the bar's Maximum.
            If Me.ProgressBarCaricamentoDati IsNot Nothing Then

                gestisciProgressBar = True

                Me.ProgressBarCaricamentoDati.Visible = True

                stringaSQL = "Select Count(*) as NumeroRecord"
                stringaSQL = stringaSQL & " from Siti"
                stringaSQL = stringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                stringaSQL = stringaSQL & "   and SIDArea = @SIDArea"

                Comando = New Data.SqlClient.SqlCommand(stringaSQL, ConnessioneAlDb)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Try
                    RecordSet = Comando.ExecuteReader
                Catch exErr As Exception
                    ErroreOccorso = True
                    ErroreMessaggio = exErr.Message
                End Try

                If Not ErroreOccorso = True Then
                    With RecordSet
                        If .HasRows Then
                            .Read()
                            ' Count(*) returns one int row. For example, 12 sites give Maximum 12,
                            ' and each of the 12 rows read later then advances the bar by one
                            ' step.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' If the count query fails, a red access-denied child is added. ErroreOccorso
                    ' stays set, so the list query below is skipped, and no message box is shown
                    ' for this case.
                    NodoAttuale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAttuale.ForeColor = System.Drawing.Color.Red
                    NodoAttuale.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.VietatoAccedere)
                    NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
                    NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
                End If

            Else
                ' Without a progress bar the count is skipped and the flag is kept clear, so the
                ' list query still runs.
                gestisciProgressBar = False
                ErroreOccorso = False
            End If

            If Not ErroreOccorso = True Then

                ' The counter restarts from zero, and its value from the cleanup loop is
                ' discarded.
                If gestisciProgressBar Then
                    a = 0
                    ProgressBarCaricamentoDati.Value = a
                End If

                ' Rows arrive ordered by description, but new nodes are appended after the
                ' existing children. On a reload, the visual order therefore follows the order of
                ' first insertion.
                stringaSQL = "Select SIDSito, DescrizioneSito"
                stringaSQL = stringaSQL & " from Siti"
                stringaSQL = stringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                stringaSQL = stringaSQL & "   and SIDArea = @SIDArea"
                stringaSQL = stringaSQL & " order by DescrizioneSito"

                Comando = New Data.SqlClient.SqlCommand(stringaSQL, ConnessioneAlDb)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Try
                    RecordSet = Comando.ExecuteReader
                Catch exErr As Exception
                    ErroreOccorso = True
                    ErroreMessaggio = exErr.Message
                End Try

                If Not ErroreOccorso = True Then
                    With RecordSet
                        If .HasRows Then
                            Do While .Read
                                If gestisciProgressBar Then
                                    a = a + 1
                                    ' The cap covers more rows arriving than were counted, for
                                    ' example a site inserted between the two queries. With
                                    ' Maximum 3 and a fourth row, Value stays at 3, because a
                                    ' ProgressBar throws if Value exceeds Maximum.
                                    If a <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = a
                                    End If
                                End If
                                SIDSito = .GetGuid(0)
                                ' The description is trimmed for display; GetString expects the
                                ' column to be non-null.
                                DescrizioneSito = .GetString(1).Trim


                                NodoAttuale = NodoPadre.FirstNode
                                TrovatoNodo = False

                                ' With no children the site is added directly. Otherwise the
                                ' existing children are searched for its SIDSito.
                                If NodoPadre.FirstNode Is Nothing Then
                                    TemporaneoNodo = NodoPadre.Nodes.Add(DescrizioneSito)
                                    TemporaneoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Sito)
                                    TemporaneoNodo.Tag.ConfigurazioneLanleRix = ConfigNodoPadre
                                    TemporaneoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    TemporaneoNodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    TemporaneoNodo.Tag.SIDSito = SIDSito
                                    TemporaneoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                                    TemporaneoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                                Else
                                    ' Linear scan over every child that compares SIDSito. Every
                                    ' child's Tag must expose SIDSito, which holds because the
                                    ' placeholders were removed earlier. The scan does not stop at
                                    ' a match, so a matched node keeps its position and only its
                                    ' text is refreshed. Site nodes without a matching row are
                                    ' left in place.
                                    For b As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoAttuale.Tag.SIDSito = SIDSito Then
                                            TrovatoNodo = True
                                            TemporaneoNodo = NodoAttuale
                                            TemporaneoNodo.Text = DescrizioneSito
                                        End If
                                        NodoAttuale = NodoAttuale.NextNode
                                    Next
                                    ' A new site node copies the parent's configuration,
                                    ' organisation and area into its own TipoNodo tag, so the
                                    ' building query can later read all its keys from this node
                                    ' alone.
                                    If TrovatoNodo = False Then
                                        TemporaneoNodo = NodoPadre.Nodes.Add(DescrizioneSito)
                                        TemporaneoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Sito)
                                        TemporaneoNodo.Tag.ConfigurazioneLanleRix = ConfigNodoPadre
                                        TemporaneoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        TemporaneoNodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        TemporaneoNodo.Tag.SIDSito = SIDSito
                                        TemporaneoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                                        TemporaneoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                                    End If
                                End If

                                ' NodoEspandi marks the node to reopen. The site whose SIDSito
                                ' matches NodoEspandi.Tag is selected, loaded in full with
                                ' NodoEspandi passed down so the same tag also picks the building
                                ' to expand, and then expanded. Every other site, or every site
                                ' when NodoEspandi is Nothing, goes to CaricaBuildingsPrimoValore.
                                If NodoEspandi IsNot Nothing Then
                                    If Not SIDSito = NodoEspandi.Tag.SIDSito Then
                                        CaricaBuildingsPrimoValore(TemporaneoNodo)
                                    Else
                                        TemporaneoNodo.TreeView.SelectedNode = TemporaneoNodo
                                        ' CaricaBuildings opens its own connection, so it does not
                                        ' share this one while this reader is still open.
                                        CaricaBuildings(TemporaneoNodo, NodoEspandi)
                                        ' Expand runs after the buildings are loaded, so the node
                                        ' opens with its children already present.
                                        TemporaneoNodo.Expand()
                                    End If
                                Else
                                    CaricaBuildingsPrimoValore(TemporaneoNodo)
                                End If

                            Loop

                        End If

                        .Close()

                    End With
                Else
                    ' A failed list query adds the same red placeholder. The cleanup loop at the
                    ' top removes it again on the next load.
                    NodoAttuale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAttuale.ForeColor = System.Drawing.Color.Red
                    NodoAttuale.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.VietatoAccedere)
                    NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
                    NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
                End If

            End If
        Else
            ' Only a failed connection reaches this message box; ErroreMessaggio holds the
            ' exception text from Open.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ErroreMessaggio, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The connection is closed on every exit path. The Nothing check covers an exception
        ' thrown before the connection was created.
        If Not ConnessioneAlDb Is Nothing Then ConnessioneAlDb.Close()

        ' The bar is hidden only if this call showed it.
        If gestisciProgressBar Then
            Me.ProgressBarCaricamentoDati.Visible = False
        End If

        Me.Albero.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Fills a site node with its buildings by the same steps CaricaSiti uses for sites: it removes
    ''' placeholders, counts rows for the bar, merges rows by SIDBuilding and passes each building
    ''' to CaricaPiani or CaricaPianiPrimoValore. NodoPadre.Tag must expose ConfigurazioneLanleRix,
    ''' SIDOrganizzazione, SIDArea and SIDSito, and all three identifiers filter both queries.
    ''' </summary>
    Private Sub CaricaBuildings(ByRef NodoPadre As System.Windows.Forms.TreeNode, ByRef NodoEspandi As System.Windows.Forms.TreeNode)

        Dim a As Long
        Dim TrovatoNodo As Boolean
        Dim NodoAttuale As New System.Windows.Forms.TreeNode
        Dim TemporaneoNodo As New System.Windows.Forms.TreeNode
        Dim PrimoNodoAttuale As System.Windows.Forms.TreeNode
        Dim Ultimo As Long, ConfigNodoPadre As ConfigurazioneLanleRix
        Dim ConnessioneAlDb As System.Data.SqlClient.SqlConnection

        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim RecordSet As System.Data.SqlClient.SqlDataReader
        Dim ErroreOccorso As Boolean
        ' Query failures set ErroreLettura, which is separate from ErroreOccorso, so only a failed
        ' Open leads to the message box.
        Dim ErroreLettura As Boolean
        Dim ErroreMessaggio As String

        Dim SIDBuilding As System.Guid
        Dim stringaSQL As String
        Dim DescrizioneBuilding As String

        Dim NumeroRecord As Long
        Dim gestisciProgressBar As Boolean

        NodoPadre.Tag.NodoAperto = True

        Me.Albero.BeginUpdate()
        Try

        ConfigNodoPadre = NodoPadre.Tag.ConfigurazioneLanleRix

        If NodoPadre.FirstNode IsNot Nothing Then

            PrimoNodoAttuale = NodoPadre.FirstNode
            Ultimo = NodoPadre.LastNode.Index

            ' Same placeholder removal as for sites: the next sibling is taken before Remove and
            ' the loop count is fixed from the original children.
            For a = NodoPadre.FirstNode.Index To Ultimo

                NodoAttuale = PrimoNodoAttuale
                If Not a = Ultimo Then
                    PrimoNodoAttuale = PrimoNodoAttuale.NextNode
                End If
                If NodoAttuale.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.VietatoAccedere Then
                    NodoAttuale.Remove()
                End If

            Next

        End If


        ConnessioneAlDb = New Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneAlDb.Open()
        Catch exErr As Exception
            ErroreOccorso = True
            ErroreMessaggio = exErr.Message
        End Try

        If Not ErroreOccorso = True Then

            If Me.ProgressBarCaricamentoDati IsNot Nothing Then

                gestisciProgressBar = True

                Me.ProgressBarCaricamentoDati.Visible = True

                stringaSQL = "Select Count(*) as NumeroRecord"
                stringaSQL = stringaSQL & " from Buildings"
                stringaSQL = stringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                stringaSQL = stringaSQL & "   and SIDArea = @SIDArea"
                stringaSQL = stringaSQL & "   and SIDSito = @SIDSito"

                Comando = New Data.SqlClient.SqlCommand(stringaSQL, ConnessioneAlDb)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                ' The site identifier comes from the parent's tag, where CaricaSiti stored it when
                ' it created the node.
                Comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                Try
                    RecordSet = Comando.ExecuteReader
                Catch exErr As Exception
                    ErroreLettura = True
                    ErroreMessaggio = exErr.Message
                End Try

                If Not ErroreLettura = True Then
                    With RecordSet
                        If .HasRows Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count adds a red building placeholder. ErroreLettura stays set, so
                    ' the list query below is skipped.
                    NodoAttuale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAttuale.ForeColor = System.Drawing.Color.Red
                    NodoAttuale.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.VietatoAccedere)
                    NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                End If

            Else
                gestisciProgressBar = False
                ' Without a progress bar the count query is skipped and ErroreLettura is kept
                ' clear, so the list query runs.
                ErroreLettura = False
            End If

            If Not ErroreLettura = True Then
                If gestisciProgressBar Then
                    a = 0
                    ProgressBarCaricamentoDati.Value = a
                End If

                stringaSQL = "Select SIDBuilding, DescrizioneBuilding"
                stringaSQL = stringaSQL & " from Buildings"
                stringaSQL = stringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                stringaSQL = stringaSQL & "   and SIDArea = @SIDArea"
                stringaSQL = stringaSQL & "   and SIDSito = @SIDSito"
                ' Ordering by description sets the order only for buildings added in this pass.
                ' Buildings already present keep their positions.
                stringaSQL = stringaSQL & " order by DescrizioneBuilding"

                Comando = New Data.SqlClient.SqlCommand(stringaSQL, ConnessioneAlDb)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                Try
                    RecordSet = Comando.ExecuteReader
                Catch exErr As Exception
                    ErroreLettura = True
                    ErroreMessaggio = exErr.Message
                End Try

                If Not ErroreLettura = True Then
                    With RecordSet
                        If .HasRows Then
                            Do While .Read
                                If gestisciProgressBar Then
                                    a = a + 1
                                    ' Same cap as for sites: extra rows beyond the counted Maximum
                                    ' leave Value unchanged instead of exceeding it.
                                    If a <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = a
                                    End If
                                End If
                                SIDBuilding = .GetGuid(0)
                                DescrizioneBuilding = .GetString(1).Trim

                                NodoAttuale = NodoPadre.FirstNode
                                TrovatoNodo = False

                                ' An empty site gets each building appended directly; otherwise
                                ' the children are searched by SIDBuilding.
                                If NodoPadre.FirstNode Is Nothing Then
                                    TemporaneoNodo = NodoPadre.Nodes.Add(DescrizioneBuilding)
                                    TemporaneoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Building)
                                    TemporaneoNodo.Tag.ConfigurazioneLanleRix = ConfigNodoPadre
                                    TemporaneoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    TemporaneoNodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    TemporaneoNodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    TemporaneoNodo.Tag.SIDBuilding = SIDBuilding
                                    TemporaneoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                                    TemporaneoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                                Else
                                    ' The scan checks every child without stopping early. A match
                                    ' only has its text refreshed, and buildings whose row is gone
                                    ' remain in the tree.
                                    For b As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoAttuale.Tag.SIDBuilding = SIDBuilding Then
                                            TrovatoNodo = True
                                            TemporaneoNodo = NodoAttuale
                                            TemporaneoNodo.Text = DescrizioneBuilding
                                        End If
                                        NodoAttuale = NodoAttuale.NextNode
                                    Next
                                    If TrovatoNodo = False Then
                                        ' New building tags inherit organisation, area and site
                                        ' from the parent and add SIDBuilding, so the next level
                                        ' can query from this node alone.
                                        TemporaneoNodo = NodoPadre.Nodes.Add(DescrizioneBuilding)
                                        TemporaneoNodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Building)
                                        TemporaneoNodo.Tag.ConfigurazioneLanleRix = ConfigNodoPadre
                                        TemporaneoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        TemporaneoNodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        TemporaneoNodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        TemporaneoNodo.Tag.SIDBuilding = SIDBuilding
                                        TemporaneoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                                        TemporaneoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                                    End If
                                End If

                                ' The building matching NodoEspandi.Tag.SIDBuilding is selected,
                                ' loaded with CaricaPiani using the same NodoEspandi, and expanded
                                ' afterwards. Every other building goes to CaricaPianiPrimoValore.
                                If NodoEspandi IsNot Nothing Then
                                    If Not SIDBuilding = NodoEspandi.Tag.SIDBuilding Then
                                        CaricaPianiPrimoValore(TemporaneoNodo)
                                    Else
                                        TemporaneoNodo.TreeView.SelectedNode = TemporaneoNodo
                                        CaricaPiani(TemporaneoNodo, NodoEspandi)
                                        TemporaneoNodo.Expand()
                                    End If
                                Else
                                    CaricaPianiPrimoValore(TemporaneoNodo)
                                End If

                            Loop

                        End If

                        .Close()

                    End With
                Else
                    ' A failed list query adds the red building placeholder, which the cleanup
                    ' loop removes on the next load.
                    NodoAttuale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAttuale.ForeColor = System.Drawing.Color.Red
                    NodoAttuale.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.VietatoAccedere)
                    NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                End If
            End If
        Else
            ' Only a failed Open reaches here; query failures show the placeholder node instead.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ErroreMessaggio, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The connection is closed on every exit path, including when an exception is thrown
        ' before it exists.
        If Not ConnessioneAlDb Is Nothing Then ConnessioneAlDb.Close()

        If gestisciProgressBar Then
            Me.ProgressBarCaricamentoDati.Visible = False
        End If

        ' Redraw resumes even when loading threw, keeping BeginUpdate and EndUpdate paired.
        Me.Albero.EndUpdate()
        End Try

    End Sub


#End Region

End Class

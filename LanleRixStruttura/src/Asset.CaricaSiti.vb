' Fills an area node in a TreeView with its sites from the Siti table and gives each site node
' either its first building or, for the site being expanded, all of its buildings. CaricaSiti
' reads server, database and organization/area identifiers from the parent node's Tag. It clears
' access-denied and placeholder children, then adds or renames one child per site, copying that
' context into each new Tag. For each site it calls CaricaBuildingsPrimoValore, which opens its
' own connection and handles only the alphabetically first building, or CaricaBuildings for the
' site matching NodoEspandi. A failed query leaves a red access-denied child and a failed
' connection shows a message box; redraw suspension, cursor and progress bar are restored in
' CaricaSiti's Finally block.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoPadre must carry a Tag exposing NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, SIDOrganizzazione and SIDArea, all read late-bound. NodoEspandi may be
    ''' Nothing; when set, its Tag.SIDSito picks the one site that is fully loaded, selected and
    ''' expanded.
    ''' </summary>
    Private Sub CaricaSiti(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)
        Dim Nodo As TreeNode = New TreeNode
        Dim NodoF As TreeNode
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim I As Long
        Dim UltimoIndice As Long
        Dim TrovatoNodo As Boolean
        Dim FirstN As TreeNode
        Dim SPDB As SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim NumeroRecord As Long
        Dim ConnessioneSQL As SqlConnection
        Dim Comando As String
        Dim ComandoSQL As SqlCommand
        Dim LeggiDati As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim ErroreAccessoDb As Boolean
        Dim DescrizioneErrore As String
        Dim SIDSito As Guid
        Dim DescrizioneSito As String
        Dim CaricaProgressBar As Boolean

        ' The parent is flagged as opened before any database work, so it stays flagged even when
        ' the connection or query fails below.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        ' Suspends redraw while many nodes are added; the matching EndUpdate and default cursor
        ' are in the Finally block further down.
        Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Scorro i nodi figli del nodo padre ed elimino quelli di accesso negato
        If Not NodoPadre.FirstNode Is Nothing Then
            ' FirstN is moved to the next sibling before Nodo is removed, so removing the current
            ' node does not lose the walk. The loop runs a fixed count taken from the indexes
            ' before any removal.
            FirstN = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For I = NodoPadre.FirstNode.Index To UltimoIndice
                Nodo = FirstN
                ' On the last pass there is no next sibling to step to, so FirstN is left as it
                ' is.
                If I <> UltimoIndice Then
                    FirstN = FirstN.NextNode
                End If
                ' Access-denied markers from an earlier failed load and placeholder children are
                ' dropped so they are not mixed with the real site nodes added below.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato OrElse Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.PlaceHolder Then
                    Nodo.Remove()
                End If
            Next I
        End If

        ' The connection string is built by the SP helper from the server and database stored on
        ' the parent node. An Open failure is only recorded here and reported by the MsgBox in the
        ' Else branch below.
        ConnessioneSQL = New SqlConnection(SPDB.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreAccessoDb = True
            DescrizioneErrore = Errore.Message
        End Try

        Try
        If Not ErroreAccessoDb Then

            'Individuo il numero complessivo di record da caricare
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ' The progress bar is used only when one has been supplied; otherwise
                ' CaricaProgressBar stays False and the count query is skipped.
                CaricaProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' Counts the same rows the main query will return, so the bar's Maximum matches
                ' the number of sites.
                Comando = "Select Count(*) as NumeroRecord"
                Comando = Comando & " from Siti"
                Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
                Comando = Comando & "   and SIDArea = @SIDArea"
                ComandoSQL = New SqlCommand(Comando, ConnessioneSQL)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Try
                    LeggiDati = ComandoSQL.ExecuteReader
                Catch Errore As Exception
                    ErroreLettura = True
                    DescrizioneErrore = Errore.Message
                End Try

                If Not ErroreLettura Then
                    With LeggiDati
                        If .HasRows Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ' With no matching sites Maximum becomes 0, so the increments in the
                            ' main loop never set Value.
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the next ExecuteReader on this same
                        ' connection, which allows only one open reader at a time.
                        .Close()
                    End With
                Else
                    ' A failed count leaves ErroreLettura True, so the main site query is skipped
                    ' and this red marker is the only new child.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
                End If
            Else
                ' Without a progress bar the count query is skipped, and ErroreLettura is cleared
                ' so the site query below still runs.
                CaricaProgressBar = False
                ErroreLettura = False
            End If

            If Not ErroreLettura Then
                If CaricaProgressBar Then
                    I = 0
                    ProgressBarCaricamentoDati_internal.Value = I
                End If
                ' Sites are ordered by description, so new nodes are appended alphabetically after
                ' any nodes kept from an earlier load. Identifiers are passed in their text form.
                Comando = "Select SIDSito, DescrizioneSito"
                Comando = Comando & " from Siti"
                Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
                Comando = Comando & "   and SIDArea = @SIDArea"
                Comando = Comando & " order by DescrizioneSito"
                ComandoSQL = New SqlCommand(Comando, ConnessioneSQL)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Try
                    LeggiDati = ComandoSQL.ExecuteReader
                Catch Errore As Exception
                    ErroreLettura = True
                    DescrizioneErrore = Errore.Message
                End Try

                If Not ErroreLettura Then
                    With LeggiDati
                        If .HasRows Then
                            Do While .Read()
                                If CaricaProgressBar Then
                                    I = I + 1
                                    ' The counter is clamped to Maximum because the row count may
                                    ' differ from the earlier count. For example, with Maximum 5
                                    ' and a sixth row, Value stays at 5.
                                    If I <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = I
                                    End If
                                End If
                                SIDSito = .GetGuid(0)
                                ' DescrizioneSito is trimmed of surrounding spaces before it is
                                ' used as node text.
                                DescrizioneSito = Trim(.GetString(1))
                                'Parto dal Primo Nodo della Lista e Verifico se
                                'è il Nodo che mi interessa.
                                NodoF = NodoPadre.FirstNode
                                ' Each site either reuses an existing child with the same SIDSito,
                                ' renaming it to the current description, or becomes a new child.
                                ' Nodes are only added or renamed here; the only removals are
                                ' those in the cleanup above.
                                TrovatoNodo = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneSito)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Sito)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDatabase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    Nodo.Tag.SIDSito = SIDSito
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                                Else
                                    ' Scans every child rather than stopping at the first hit, so
                                    ' if two children share a SIDSito, the later one ends up as
                                    ' Nodo.
                                    For J As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Compared as strings, since Tag is late-bound; a child
                                        ' without a SIDSito in its Tag would fail here.
                                        If NodoF.Tag.SIDSito.ToString = SIDSito.ToString Then
                                            TrovatoNodo = True
                                            Nodo = NodoF
                                            Nodo.Text = DescrizioneSito
                                        End If
                                        NodoF = NodoF.NextNode
                                    Next

                                    ' A new node receives the full context (server, database,
                                    ' configuration, version and identifiers) so that building
                                    ' loads can later start from its Tag alone.
                                    If Not TrovatoNodo Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneSito)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Sito)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDatabase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        Nodo.Tag.SIDSito = SIDSito
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                                    End If
                                End If
                                'Carico i Building per ciascun Sito.
                                If Not NodoEspandi Is Nothing Then
                                    ' Only the site whose identifier equals NodoEspandi's SIDSito
                                    ' is selected, fully loaded and expanded; every other site
                                    ' gets at most one building child.
                                    If SIDSito = CType(NodoEspandi.Tag.SIDSito, Guid) Then
                                        'Carico tutti i Building del Sito
                                        'Seleziono automaticamente il Nodo
                                        Nodo.TreeView.SelectedNode = Nodo
                                        ' The outer reader is still open at this point, so the
                                        ' building loads run over their own connections rather
                                        ' than ConnessioneSQL.
                                        CaricaBuildings(Nodo, NodoEspandi)
                                        Nodo.Expand()
                                    Else
                                        'Carico solo il primo Building
                                        CaricaBuildingsPrimoValore(Nodo)
                                    End If
                                Else
                                    'Carico solo il primo Building
                                    CaricaBuildingsPrimoValore(Nodo)
                                End If
                            Loop
                        End If
                        ' When HasRows is False, no child is added and the reader is just closed.
                        .Close()
                    End With
                Else
                    ' Reached when the site query itself fails; the marker uses the forbidden-site
                    ' icon and is removed by the cleanup loop on the next load.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
                End If
            End If
        Else
            ' Shown only when the connection could not be opened, with the exception text appended
            ' to the localized message.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Runs whether or not Open succeeded or a query failed; closing a connection that never
        ' opened is allowed by SqlConnection.
        ConnessioneSQL.Close()

        If CaricaProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        ' Pairs with the BeginUpdate at the start. The cursor event pairs with
        ' MostraCursoreClessidra.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()

        End Try
    End Sub

    ''' <summary>
    ''' Gives a site node its alphabetically first building, renaming an existing child with the
    ''' same SIDBuilding or adding a new one. It manages no cursor or redraw of its own; from
    ''' CaricaSiti it runs inside that method's BeginUpdate/EndUpdate pair.
    ''' </summary>
    Private Sub CaricaBuildingsPrimoValore(ByRef NodoPadre As TreeNode)
        'Carica il primo Building

        Dim Nodo As TreeNode = New TreeNode
        Dim NodoF As TreeNode
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim I As Integer
        Dim TrovatoNodo As Boolean
        Dim FirstN As TreeNode
        Dim SPDB As SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim NumeroRecord As Long
        Dim ConnessioneSQL As SqlConnection
        Dim Comando As String
        Dim ComandoSQL As SqlCommand
        Dim LeggiDati As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim ErroreAccessoDb As Boolean
        Dim DescrizioneErrore As String
        Dim SIDBuilding As Guid
        Dim DescrizioneBuilding As String
        Dim CaricaProgressBar As Boolean

        ' NodoPadre's Tag must hold the site context set by CaricaSiti, including SIDSito, which
        ' is used in the query.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Elimino eventuali nodi di accesso negato
        For I = NodoPadre.Nodes.Count - 1 To 0 Step -1
            ' Walks backwards so that removing a node does not shift the indexes still to be
            ' visited. Unlike CaricaSiti, placeholder children are kept here.
            If NodoPadre.Nodes(I).Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                NodoPadre.Nodes(I).Remove()
            End If
        Next

        ' Each call opens its own connection because the caller's reader on its own connection is
        ' still open. When connecting fails, each site gets its own message box.
        ConnessioneSQL = New SqlConnection(SPDB.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreAccessoDb = True
            DescrizioneErrore = Errore.Message
        End Try

        Try
        If Not ErroreAccessoDb Then

            ' The filter includes SIDSito as well as organization and area, so only buildings of
            ' this site are returned.
            Comando = "Select SIDBuilding, DescrizioneBuilding"
            Comando = Comando & " from Buildings"
            Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
            Comando = Comando & "   and SIDArea = @SIDArea"
            Comando = Comando & "   and SIDSito = @SIDSito"
            Comando = Comando & " order by DescrizioneBuilding"
            ComandoSQL = New SqlCommand(Comando, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            ComandoSQL.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            ComandoSQL.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            Try
                LeggiDati = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreLettura = True
                DescrizioneErrore = Errore.Message
            End Try

            If Not ErroreLettura Then
                With LeggiDati
                    If .HasRows Then
                        ' Only the first row is read; with the ordering above, that is the
                        ' building whose description sorts first.
                        .Read()
                        SIDBuilding = .GetGuid(0)
                        DescrizioneBuilding = Trim(.GetString(1))
                        'Parto dal Primo Nodo della Lista e Verifico se
                        'è il Nodo che mi interessa.
                        NodoF = NodoPadre.FirstNode
                        TrovatoNodo = False
                        ' The new building node inherits server, database, configuration, version
                        ' and the organization, area and site identifiers from the site node, so
                        ' later loads can start from it.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneBuilding)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Building)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDatabase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            Nodo.Tag.SIDBuilding = SIDBuilding
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                        Else
                            ' Same full scan as for sites. A child whose Tag has no SIDBuilding,
                            ' such as a kept placeholder, would fail on this comparison.
                            For I = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoF.Tag.SIDBuilding.ToString = SIDBuilding.ToString Then
                                    TrovatoNodo = True
                                    Nodo = NodoF
                                    Nodo.Text = DescrizioneBuilding
                                End If
                                NodoF = NodoF.NextNode
                            Next

                            If Not TrovatoNodo Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneBuilding)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Building)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDatabase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                Nodo.Tag.SIDBuilding = SIDBuilding
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                            End If
                        End If
                    End If
                    ' Closing the reader with rows still unread releases the connection before it
                    ' is closed in Finally.
                    .Close()
                End With
            Else
                ' A failed building query leaves a red access-denied child with the
                ' forbidden-building icon instead of a building.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
            End If
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Closes the connection on every path, including after an Open failure.
        ConnessioneSQL.Close()
        End Try
    End Sub

End Class

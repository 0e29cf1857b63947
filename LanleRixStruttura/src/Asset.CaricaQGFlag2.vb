' Fills a tree node with one child per row of QueryRentadorQGFlag2 and then, under each of those
' children, shows the alphabetically first organisation linked to it. CaricaQGFlag2 walks the
' outer rows and calls CaricaQGFlag2OrganizzazioniPrimoValore once per row. Server, database,
' configuration and version pass down through the late-bound Tag of each node, and every call
' opens its own SqlConnection with them. Existing children are matched by identifier and renamed
' rather than duplicated. A query failure becomes a red access-denied child, while a connection
' failure only shows a message box.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits UserControl

    'Variabili

#Region "Eventi"
#End Region

#Region "Funzioni e Sub Private"
    ''' <summary>
    ''' Rebuilds the children of NodoPadre, whose Tag must already carry NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix and VersioneDataBase. The steps run in order: stale access-denied
    ''' children are dropped, the rows are counted to size the optional progress bar, then the rows
    ''' are listed sorted by description and merged into the existing children.
    ''' </summary>
    Private Sub CaricaQGFlag2(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim ConnessioneNonRiuscita As Boolean = False
        Dim MessaggioConnessione As String = ""
        Dim SPArrivo As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As SqlClient.SqlConnection = Nothing
        Dim ComandoDB As SqlClient.SqlCommand
        Dim DataReaderDB As SqlClient.SqlDataReader = Nothing
        Dim Progressivo As Long
        Dim SQLcode As String
        Dim ErroreLetturaDati As Boolean = False
        Dim SIDQGFlag2 As Guid
        Dim DescrizioneQGFlag2 As String
        Dim NumeroRecord As Long
        Dim IndiceFiglio As Long
        Dim ProgressBarDisponibile As Boolean = False

        ' The node is flagged as opened before the Try, so the flag stays set even when connecting
        ' or reading fails.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()

        ' BeginUpdate here and the cursor event above are undone only in the Finally block, so
        ' every exit path restores drawing and the cursor.
        Albero.BeginUpdate()
        Try

        ' These four values are copied into every child's Tag further down, so that the children
        ' can reach the same database on their own.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' The next sibling is taken before the current node is removed, so removal never loses the
        ' walk. With children A, B (AccessoVietato) and C, the passes are: 0 gives Nodo=A and
        ' Tmp=B; 1 gives Nodo=B and Tmp=C, and B is removed; 2 gives Nodo=C. The indexes only
        ' count the passes.
        If NodoPadre.FirstNode IsNot Nothing Then
            Dim TmpNodo As TreeNode
            Dim LastIndex As Long
            TmpNodo = NodoPadre.FirstNode
            LastIndex = NodoPadre.LastNode.Index
            For Progressivo = NodoPadre.FirstNode.Index To LastIndex
                Nodo = TmpNodo
                ' On the last pass there is no sibling to advance to.
                If Progressivo <> LastIndex Then
                    TmpNodo = TmpNodo.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoVietato Then
                    Nodo.Remove()
                End If
            Next
        End If

        ' A connection failure is recorded here instead of thrown. The block at the bottom then
        ' shows it in a message box and adds no node.
        ConnessioneDB = New SqlClient.SqlConnection(SPArrivo.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ConnessioneNonRiuscita = True
            MessaggioConnessione = ex.Message
        End Try

        If ConnessioneNonRiuscita = False Then
            ' The rows are counted only when a progress bar is attached, because the count serves
            ' only to set its Maximum.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ProgressBarDisponibile = True
                ProgressBarCaricamentoDati_internal.Visible = True
                SQLcode = "Select count(*) as NumeroRecord"
                SQLcode += " from QueryRentadorQGFlag2"
                ComandoDB = New SqlClient.SqlCommand(SQLcode, ConnessioneDB)
                Try
                    DataReaderDB = ComandoDB.ExecuteReader()
                Catch ex As Exception
                    ErroreLetturaDati = True
                    MessaggioConnessione = ex.Message
                End Try
                If ErroreLetturaDati = False Then
                    With DataReaderDB
                        If .HasRows = True Then
                            .Read()
                            ' count(*) comes back as a SQL int, so GetInt32 fits.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' When the count query fails, ErroreLetturaDati stays True, so the listing
                    ' query below is skipped and this red node is the only new child.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoVietato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                End If
            Else
                ' Without a progress bar the count is skipped and the error flag is cleared, so
                ' the listing still runs.
                ProgressBarDisponibile = False
                ErroreLetturaDati = False
            End If
            If ErroreLetturaDati = False Then
                If ProgressBarDisponibile = True Then
                    Progressivo = 0
                    ProgressBarCaricamentoDati_internal.Value = Progressivo
                End If
                ' Sorting by description makes new children get appended in alphabetical order.
                SQLcode = "Select SIDQGFlag2, DescrizioneQGFlag2"
                SQLcode += " from QueryRentadorQGFlag2"
                SQLcode += " order by DescrizioneQGFlag2"
                ComandoDB = New SqlClient.SqlCommand(SQLcode, ConnessioneDB)
                Try
                    DataReaderDB = ComandoDB.ExecuteReader()
                Catch ex As Exception
                    ErroreLetturaDati = True
                    MessaggioConnessione = ex.Message
                End Try
                If ErroreLetturaDati = False Then
                    With DataReaderDB
                        If .HasRows = True Then
                            While .Read
                                If ProgressBarDisponibile = True Then
                                    Progressivo += 1
                                    ' The rows can outnumber the earlier count if the data changed
                                    ' in between. Setting Value above Maximum would throw, so the
                                    ' bar just stops at full.
                                    If Progressivo <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Progressivo
                                    End If
                                End If
                                SIDQGFlag2 = .GetGuid(0)
                                DescrizioneQGFlag2 = Trim(.GetString(1))

                                Dim TmpNodo As TreeNode
                                TmpNodo = NodoPadre.FirstNode
                                Dim EsisteNodo As Boolean = False
                                ' With no children yet, the row is added directly. Otherwise every
                                ' existing child is scanned, and a child whose SIDQGFlag2 matches
                                ' keeps its place and only gets its text refreshed.
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneQGFlag2)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.QGFlag2)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDQGFlag2 = SIDQGFlag2
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                                Else
                                    ' The scan does not stop at a match, and the bounds are read
                                    ' again for each row, so children appended for earlier rows
                                    ' are also compared. Children whose identifier no longer
                                    ' appears in the query are left in place.
                                    For IndiceFiglio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Every child here must have a SIDQGFlag2 in its Tag.
                                        ' Access-denied nodes were removed above, and in this
                                        ' method they are only added when this loop does not run.
                                        If TmpNodo.Tag.SIDQGFlag2.ToString = SIDQGFlag2.ToString Then
                                            EsisteNodo = True
                                            Nodo = TmpNodo
                                            Nodo.Text = DescrizioneQGFlag2
                                        End If
                                        TmpNodo = TmpNodo.NextNode
                                    Next
                                    If EsisteNodo = False Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneQGFlag2)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.QGFlag2)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDQGFlag2 = SIDQGFlag2
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                                    End If
                                End If
                                ' This runs for new and existing children alike. It opens a
                                ' separate connection, so the reader still open on ConnessioneDB
                                ' is not disturbed, but it costs one connection per row.
                                CaricaQGFlag2OrganizzazioniPrimoValore(Nodo)
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' This works the same way as the count-failure branch: the listing failed and
                    ' a red access-denied child takes its place. The removal loop at the top
                    ' deletes it on the next load.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoVietato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                End If
            End If
        Else
            ' Only the connection failure reaches the user as a message box; the tree is left
            ' unchanged.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' The reader may still be open if an exception escaped while reading, so it is closed
            ' before the connection.
            If DataReaderDB IsNot Nothing AndAlso Not DataReaderDB.IsClosed Then DataReaderDB.Close()
            If ConnessioneDB IsNot Nothing Then ConnessioneDB.Close()
        ' ProgressBarDisponibile is True only if the bar was made visible above, so only a bar
        ' this method showed gets hidden.
        If ProgressBarDisponibile = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub
    ''' <summary>
    ''' This is called once per QGFlag2 node. Its Tag must carry the connection values and
    ''' SIDQGFlag2. It ensures exactly one organisation child for the first matching row, or a red
    ''' access-denied child if the query fails.
    ''' </summary>
    Private Sub CaricaQGFlag2OrganizzazioniPrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim ConnessioneNonRiuscita As Boolean = False
        Dim MessaggioConnessione As String = ""
        Dim SPArrivo As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoDB As SqlClient.SqlCommand
        Dim DataReaderDB As SqlClient.SqlDataReader = Nothing
        Dim Progressivo As Integer
        Dim SQLcode As String
        Dim ErroreLetturaDati As Boolean = False
        Dim SIDQGFlag2 As Guid
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneOrganizzazione As String

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Elimino eventuali nodi di accesso negato
        For Progressivo = NodoPadre.Nodes.Count - 1 To 0 Step -1
            If NodoPadre.Nodes(Progressivo).Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                NodoPadre.Nodes(Progressivo).Remove()
            End If
        Next

        ' Each call opens its own connection, so a failure here shows one message box per outer
        ' row.
        ConnessioneDB = New SqlClient.SqlConnection(SPArrivo.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ConnessioneNonRiuscita = True
            MessaggioConnessione = ex.Message
        End Try

        If ConnessioneNonRiuscita = False Then
            Try
            SQLcode = "Select QueryRentadorQGFlag2Componenti.SIDQGFlag2 as SIDQGFlag2,"
            SQLcode += " QueryRentadorQGFlag2Componenti.SIDOrganizzazione as SIDOrganizzazione,"
            SQLcode += " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
            SQLcode += " from QueryRentadorQGFlag2Componenti"
            SQLcode += " inner join Organizzazioni"
            SQLcode += "   on QueryRentadorQGFlag2Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            SQLcode += " where SIDQGFlag2 = @SIDQGFlag2"
            SQLcode += " order by Organizzazioni.DescrizioneOrganizzazione"
            ComandoDB = New SqlClient.SqlCommand(SQLcode, ConnessioneDB)
            ' The identifier is passed in its text form, and SQL Server converts it to compare
            ' against SIDQGFlag2.
            ComandoDB.Parameters.AddWithValue("@SIDQGFlag2", NodoPadre.Tag.SIDQGFlag2.ToString)
            Try
                DataReaderDB = ComandoDB.ExecuteReader()
            Catch ex As Exception
                ErroreLetturaDati = True
                MessaggioConnessione = ex.Message
            End Try
            If ErroreLetturaDati = False Then
                With DataReaderDB
                    If .HasRows = True Then
                        ' Only one Read is done, so just the first organisation by
                        ' DescrizioneOrganizzazione is shown. If no row matches, the node gets no
                        ' organisation child.
                        .Read()
                        ' The row's SIDQGFlag2 equals the parameter, so the child's Tag repeats
                        ' its parent's identifier.
                        SIDQGFlag2 = .GetGuid(0)

                        SIDOrganizzazione = .GetGuid(1)
                        DescrizioneOrganizzazione = Trim(.GetString(2))

                        Dim TmpNodo As TreeNode
                        TmpNodo = NodoPadre.FirstNode
                        Dim EsisteNodo As Boolean = False
                        ' This follows the same merge rule as the outer method, keyed on
                        ' SIDOrganizzazione. An existing child with that organisation is renamed,
                        ' and otherwise one is appended with the organisation icon.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.QGFlag2Organizzazione)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDQGFlag2 = SIDQGFlag2
                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                        Else
                            ' Every existing child must carry SIDOrganizzazione in its Tag,
                            ' because access-denied children were removed at the top.
                            For Progressivo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If TmpNodo.Tag.SIDOrganizzazione.ToString = SIDOrganizzazione.ToString Then
                                    EsisteNodo = True
                                    Nodo = TmpNodo
                                    Nodo.Text = DescrizioneOrganizzazione
                                End If
                                TmpNodo = TmpNodo.NextNode
                            Next
                            If EsisteNodo = False Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.QGFlag2Organizzazione)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDQGFlag2 = SIDQGFlag2
                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                ' A failed query adds a red access-denied child, which the removal loop at the top
                ' of this method deletes on the next call.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
            End If
            Finally
                ' This Finally belongs to the success branch, so the connection is closed on every
                ' path after a successful Open, and the reader is closed first if an exception
                ' left it open.
                If DataReaderDB IsNot Nothing AndAlso Not DataReaderDB.IsClosed Then DataReaderDB.Close()
                ConnessioneDB.Close()
            End Try
        Else
            ' The connection message is shown to the user and the node's children are left as they
            ' were.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub
#End Region
End Class

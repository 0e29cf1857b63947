' Fills a tree node for a floor with its rooms, read from the Rooms table, and merges them into
' any children the node already has. Placeholder children are removed first. When a progress bar
' exists, a count query sets its range before the listing query runs, and each row read moves it
' forward. For each room, either a matching child has its text refreshed or a new child is added;
' then, depending on the current search mode, the room's workstations are loaded below it. The
' target room passed in is selected and expanded.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures.ConfigurazioneLanleRix
Imports LanleRix.StoredProcedures.TipoNodoAlberoStruttura
Imports DormeNix.Metadata
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.StoredProcedures.SP
Imports LanleRixCon.MetodiRemoti
Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoPadre must carry a Tag that exposes the floor's SID chain and a configuration, read
    ''' late-bound. NodoEspandi may be Nothing; when set, its Tag.SIDRoom names the room to select.
    ''' </summary>
    Private Sub CaricaRooms(ByRef NodoPadre As TreeNode, _
                            ByRef NodoEspandi As TreeNode)
        Dim NodoCorrente As New TreeNode
        Dim NodoControllo As TreeNode

        Dim Contatore As Long
        Dim ContatoreNodi As Long
        Dim NumeroNodi As Long
        Dim NodoTrovato As Boolean

        Dim Errore As Boolean
        Dim MessaggioErrore As String
        Dim ErroreAccessoNegato As Boolean
        Dim ConnessioneDati As SqlConnection
        Dim ComandoDati As SqlCommand
        Dim LettoreDatiSql As SqlDataReader
        Dim UsaProgressBar As Boolean
        Dim MyStringSQL As String
        Dim SIDRoomSql As System.Guid
        Dim DescrizioneRoomSql As String
        Dim NumeroRecords As Long
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix

        ' Marks the parent as opened before any loading, so the flag is set even if the database
        ' part later fails.
        NodoPadre.Tag.NodoAperto = True
        ' Suspends tree redrawing while nodes are removed and added; the Finally block always
        ' pairs this with EndUpdate, including when an exception escapes.
        Albero.BeginUpdate()
        Try
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        ' Removes NodoFittizio children, such as an earlier access-denied marker. The walk follows
        ' NextNode links rather than indexes, because each Remove shifts the indexes of the nodes
        ' after it.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoControllo = NodoPadre.FirstNode
            ' The loop runs once per original child, since its bounds are fixed here. With
            ' children [placeholder, A, B], NumeroNodi is 2 and the loop makes three passes: the
            ' placeholder is removed, then A and B are visited and kept.
            NumeroNodi = NodoPadre.LastNode.Index
            For Contatore = NodoPadre.FirstNode.Index To NumeroNodi
                NodoCorrente = NodoControllo
                ' Moves the cursor ahead before the current node can be removed, because a removed
                ' node no longer leads to its former sibling. It is not moved on the last pass,
                ' where NextNode would be Nothing.
                If Contatore <> NumeroNodi Then
                    NodoControllo = NodoControllo.NextNode
                End If
                If NodoCorrente.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoFittizio Then
                    NodoCorrente.Remove()
                End If
            Next Contatore
        End If

        ' Builds the connection string from the control's server and database names. A failed Open
        ' sets Errore, and its message is shown by the MsgBox in the Else branch below.
        ConnessioneDati = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDati.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then
            ' The progress bar is optional. Only when it exists does the extra Count query run to
            ' set Maximum.
            If ProgressBarCaricamentoDati IsNot Nothing Then
                UsaProgressBar = True
                ProgressBarCaricamentoDati.Visible = True

                MyStringSQL = "Select Count(*) as NumeroRecord"
                MyStringSQL = MyStringSQL & " from Rooms"
                MyStringSQL = MyStringSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                MyStringSQL = MyStringSQL & "   and SIDArea = @SIDArea"
                MyStringSQL = MyStringSQL & "   and SIDSito = @SIDSito"
                MyStringSQL = MyStringSQL & "   and SIDBuilding = @SIDBuilding"
                MyStringSQL = MyStringSQL & "   and SIDPiano = @SIDPiano"
                ComandoDati = New SqlCommand(MyStringSQL, ConnessioneDati)
                ' Every SID is passed as its string form, so the server compares these parameters
                ' as text against the columns.
                ComandoDati.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoDati.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                ComandoDati.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                ComandoDati.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                ComandoDati.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                Try
                    ' Any failure to execute is treated as denied access. That skips the listing
                    ' query, because ErroreAccessoNegato is tested again before it.
                    LettoreDatiSql = ComandoDati.ExecuteReader()
                Catch ex As Exception
                    ErroreAccessoNegato = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreAccessoNegato Then
                    With LettoreDatiSql
                        If .HasRows Then
                            LettoreDatiSql.Read()
                            ' Count(*) comes back as an int, hence GetInt32. For example, 7
                            ' matching rooms make Maximum 7.
                            NumeroRecords = LettoreDatiSql.GetInt32(0)
                            With ProgressBarCaricamentoDati
                                .Maximum = NumeroRecords
                            End With
                        Else
                            With ProgressBarCaricamentoDati
                                .Maximum = 0
                            End With
                        End If
                        .Close()
                    End With
                Else
                    ' Marks the failure with a red child tagged NodoFittizio. This lets the next
                    ' call of this method remove it in the cleanup loop at the top.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoFittizio)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM_VIETATA)
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM_VIETATA)
                End If
            Else
                ' Without a progress bar, the count step is skipped and the flag is cleared so
                ' that the listing query still runs.
                UsaProgressBar = False
                ErroreAccessoNegato = False
            End If
            If Not ErroreAccessoNegato Then
                If UsaProgressBar Then
                    ' Contatore is reused here as the row counter for the progress bar, now that
                    ' the cleanup loop is finished with it.
                    Contatore = 0
                    ProgressBarCaricamentoDati.Value = Contatore
                End If
                MyStringSQL = "Select SIDRoom, DescrizioneRoom"
                MyStringSQL = MyStringSQL & " from Rooms"
                MyStringSQL = MyStringSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                MyStringSQL = MyStringSQL & "   and SIDArea = @SIDArea"
                MyStringSQL = MyStringSQL & "   and SIDSito = @SIDSito"
                MyStringSQL = MyStringSQL & "   and SIDBuilding = @SIDBuilding"
                MyStringSQL = MyStringSQL & "   and SIDPiano = @SIDPiano"
                ' Sorting by description adds new rooms in alphabetical order. Rooms that already
                ' exist keep their place, and new ones go after them.
                MyStringSQL = MyStringSQL & " order by DescrizioneRoom"
                ComandoDati = New SqlCommand(MyStringSQL, ConnessioneDati)
                ComandoDati.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoDati.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                ComandoDati.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                ComandoDati.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                ComandoDati.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                Try
                    LettoreDatiSql = ComandoDati.ExecuteReader()
                Catch ex As Exception
                    ErroreAccessoNegato = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreAccessoNegato Then
                    With LettoreDatiSql
                        If .HasRows Then
                            ' Each row either updates or creates a child, then decides how far
                            ' below it to load.
                            Do While LettoreDatiSql.Read()
                                If UsaProgressBar Then
                                    Contatore = Contatore + 1
                                    ' Rooms may be added between the count query and this one.
                                    ' Setting Value above Maximum throws, so the bar stops at its
                                    ' maximum instead.
                                    If Contatore <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = Contatore
                                    End If
                                End If
                                ' Column 0 must be a uniqueidentifier and column 1 a non-null
                                ' string, because GetGuid and GetString throw on other types or on
                                ' DBNull.
                                SIDRoomSql = LettoreDatiSql.GetGuid(0)
                                DescrizioneRoomSql = LettoreDatiSql.GetString(1)
                                DescrizioneRoomSql = DescrizioneRoomSql.Trim
                                NodoControllo = NodoPadre.FirstNode
                                NodoTrovato = False
                                ' With no children, the room is added directly. Otherwise the
                                ' existing children are scanned for the same SIDRoom.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoCorrente = NodoPadre.Nodes.Add(DescrizioneRoomSql)
                                    ' The new node copies the whole SID chain from the parent and
                                    ' adds its own SIDRoom, so later loaders for this node can
                                    ' query by it.
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.Room)
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoCorrente.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    NodoCorrente.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    NodoCorrente.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    NodoCorrente.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                    NodoCorrente.Tag.SIDRoom = SIDRoomSql
                                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                                Else
                                    ' The scan does not stop at the first match. If several
                                    ' children share the SIDRoom, the last one becomes
                                    ' NodoCorrente and every match gets the new text.
                                    For ContatoreNodi = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoControllo.Tag.SIDRoom = SIDRoomSql Then
                                            NodoTrovato = True
                                            NodoCorrente = NodoControllo
                                            NodoCorrente.Text = DescrizioneRoomSql
                                        End If
                                        NodoControllo = NodoControllo.NextNode
                                    Next ContatoreNodi
                                    ' A room from the database that has no matching child is
                                    ' appended with the same Tag layout as in the empty case.
                                    If Not NodoTrovato Then
                                        NodoCorrente = NodoPadre.Nodes.Add(DescrizioneRoomSql)
                                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.Room)
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoCorrente.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        NodoCorrente.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        NodoCorrente.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        NodoCorrente.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        NodoCorrente.Tag.SIDRoom = SIDRoomSql
                                        NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                                        NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                                    End If
                                End If
                                ' Only in the three workstation-related search modes are children
                                ' loaded under a room. The target room gets a full
                                ' CaricaPostazioni call and is expanded; all other rooms get
                                ' CaricaPostazioniPrimoValore instead.
                                If NodoEspandi IsNot Nothing Then
                                    If SIDRoomSql = NodoEspandi.Tag.SIDRoom Then
                                        ' Selection goes through the node's own TreeView, which is
                                        ' set because the node was just added to, or found under,
                                        ' NodoPadre.
                                        NodoCorrente.TreeView.SelectedNode = NodoCorrente
                                        If TipoRicercaCorrente_internal = TipoRicerca.CERCA_POSTAZIONE Or TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_HARDWARE Or TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                                            CaricaPostazioni(NodoCorrente, NodoEspandi)
                                            NodoCorrente.Expand()
                                        End If
                                    Else
                                        If TipoRicercaCorrente_internal = TipoRicerca.CERCA_POSTAZIONE Or TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_HARDWARE Or TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                                            CaricaPostazioniPrimoValore(NodoCorrente)
                                        End If
                                    End If
                                Else
                                    If TipoRicercaCorrente_internal = TipoRicerca.CERCA_POSTAZIONE Or TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_HARDWARE Or TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                                        CaricaPostazioniPrimoValore(NodoCorrente)
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A failure of the listing query is marked the same way as a failure of the
                    ' count query, with a removable red placeholder.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoFittizio)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM_VIETATA)
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM_VIETATA)
                End If
            End If
            ' This closes the connection on the normal path. The Finally block repeats the check
            ' for paths where an exception skipped this line.
            ConnessioneDati.Close()
        Else
            ' Shown only when Open failed. In that case no rooms are loaded and the parent keeps
            ' only its non-placeholder children.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        ' Hides the bar only if this call made it visible.
        If UsaProgressBar Then
            ProgressBarCaricamentoDati.Visible = False
        End If
        Finally
            ' A reader or connection left open by an exception is closed here. VB initialises both
            ' variables to Nothing, so these checks also hold when they were never assigned.
            If LettoreDatiSql IsNot Nothing AndAlso Not LettoreDatiSql.IsClosed Then
                LettoreDatiSql.Close()
            End If
            If ConnessioneDati IsNot Nothing AndAlso ConnessioneDati.State <> ConnectionState.Closed Then
                ConnessioneDati.Close()
            End If
            ' Resumes drawing, so the tree repaints once with all the changes.
            Albero.EndUpdate()
        End Try
    End Sub

End Class

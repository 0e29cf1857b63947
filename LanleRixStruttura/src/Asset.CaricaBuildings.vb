' Loads the building nodes under a site node of the structure TreeView, and for each building
' loads either all of its floors or only the first one. CaricaBuildings reads the server,
' database, configuration, version and organization/area/site keys from the parent node's Tag. It
' queries the Buildings table and merges the rows into the existing children by SIDBuilding. It
' copies those keys into each child's Tag, so the next level can build its own query from the
' child alone. A building matching NodoEspandi gets a full CaricaPiani load; every other building
' goes through CaricaPianiPrimoValore, which runs the same merge on the Piani table for the first
' row only.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports System.Windows.Forms
Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl
#Region "Dichiarazione Variabili"
#End Region
#Region "Eventi"
#End Region

#Region "Proprietà dell'oggetto"
#End Region
    ''' <summary>
    ''' Rebuilds the building children of NodoPadre. When NodoEspandi is given, it names the
    ''' building to reopen: that building's floors are fully loaded, and it is selected and
    ''' expanded. Existing children are matched by SIDBuilding rather than cleared, so a node whose
    ''' row no longer comes back stays in the tree.
    ''' </summary>
    Private Sub CaricaBuildings(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim Versione As Version
        Dim indice As Long
        Dim NumeroRecord As Long
        Dim trovato As Boolean
        Dim temp As TreeNode
        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim reader As SqlDataReader = Nothing
        Dim erroreConnessione As Boolean
        Dim erroreLettura As Boolean
        Dim messaggiodierrore As String
        Dim stringaSql As String
        Dim SIDBuilding As Guid
        Dim DescrizioneBuilding As String
        Dim TempLong As Long
        Dim ProgressBarPresente As Boolean
        Dim spLanleRix As New SP(ConnectionTimeOut_internal)
        ' The parent is flagged as opened before any query runs, so the flag stays set even if the
        ' connection or the reads below fail.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        ' BeginUpdate suspends redrawing while nodes are added. The matching EndUpdate and the
        ' default-cursor event sit in the Finally block, so they run on every exit path that
        ' reaches the Try, including exceptions.
        Albero.BeginUpdate()
        ' Tag is typed Object, so these member reads are late-bound and resolved at run time; a
        ' parent whose Tag lacks one of them throws here.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase
        'cancello i nodi di accesso non autorizzato.
        If NodoPadre.FirstNode IsNot Nothing Then
            ' temp is moved to the next sibling before Nodo.Remove runs, so removing the current
            ' node does not lose the walk. NumeroRecord is captured beforehand, so indice only
            ' counts steps. Example: with children at indexes 0..2 and index 1 denied, the steps
            ' visit 0, then 1 (removed, with temp already on the old index 2), then that former
            ' index 2.
            temp = NodoPadre.FirstNode
            NumeroRecord = NodoPadre.LastNode.Index
            For indice = NodoPadre.FirstNode.Index To NumeroRecord
                Nodo = temp
                If indice <> NumeroRecord Then
                    temp = temp.NextNode
                End If
                ' Both access-denied kinds are removed, so error nodes left by an earlier failed
                ' load disappear before the reload.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNonAutorizzato OrElse Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    Nodo.Remove()
                End If
            Next
        End If
        ' Each call opens its own connection and closes it in the Finally block at the end.
        connessione = New SqlConnection(spLanleRix.StringaConnessione(NomeServer, NomeDataBase))
        Try
            connessione.Open()
        Catch ex As Exception
            ' A failed Open is not rethrown. The flag skips every query, and the message box in
            ' the outer Else branch reports ex.Message.
            erroreConnessione = True
            messaggiodierrore = ex.Message
        End Try
        Try
        If erroreConnessione = False Then
            'vedo se devo caricare la progressbar.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ProgressBarPresente = True
                ProgressBarCaricamentoDati_internal.Visible = True
                stringaSql = "Select Count(*) as NumeroRecord"
                stringaSql = stringaSql & " from Buildings"
                stringaSql = stringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                stringaSql = stringaSql & "   and SIDArea = @SIDArea"
                stringaSql = stringaSql & "   and SIDSito = @SIDSito"
                comando = New SqlCommand(stringaSql, connessione)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                Try
                    reader = comando.ExecuteReader
                Catch ex As Exception
                    erroreLettura = True
                    messaggiodierrore = ex.Message
                End Try
                If erroreLettura = False Then
                    With reader
                        If .HasRows Then
                            .Read()
                            ' Count(*) comes back as an int, so GetInt32 reads it; widening it to
                            ' Long and narrowing it back with CInt leaves the value unchanged.
                            TempLong = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(TempLong)
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader is closed before the second command runs on the same
                        ' connection, because a SqlConnection allows only one open reader unless
                        ' multiple active result sets are enabled.
                        .Close()
                    End With
                Else
                    ' A failed count query adds a red access-denied child and leaves erroreLettura
                    ' True, so the building query below is skipped entirely.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNonAutorizzato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                End If
            Else
                ProgressBarPresente = False
                ' Without a progress bar no count query runs, so the read flag is reset explicitly
                ' to let the main query run.
                erroreLettura = False
            End If
            If Not erroreLettura Then
                'inizializzo il contatore della progressbar a 0.
                If ProgressBarPresente Then
                    ' indice, already used as the step counter of the cleanup loop, is reused here
                    ' as the progress counter.
                    indice = 0
                    ProgressBarCaricamentoDati_internal.Value = CInt(indice)
                End If
                stringaSql = "Select SIDBuilding, DescrizioneBuilding"
                stringaSql = stringaSql & " from Buildings"
                stringaSql = stringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                stringaSql = stringaSql & "   and SIDArea = @SIDArea"
                stringaSql = stringaSql & "   and SIDSito = @SIDSito"
                ' Ordering by description fixes the order in which new nodes are appended and in
                ' which rows advance the bar.
                stringaSql = stringaSql & " order by DescrizioneBuilding"
                comando = New SqlCommand(stringaSql, connessione)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                Try
                    reader = comando.ExecuteReader
                Catch ex As Exception
                    erroreLettura = True
                    messaggiodierrore = ex.Message
                End Try
                If erroreLettura = False Then
                    With reader
                        If .HasRows Then
                            Do While .Read
                                If ProgressBarPresente Then
                                    indice = indice + 1
                                    ' The cap keeps Value within range when more rows come back
                                    ' than were counted. For example, with Maximum 3 a fourth row
                                    ' gives indice 4, which fails the test, so Value stays 3.
                                    If indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CInt(indice)
                                    End If
                                End If
                                SIDBuilding = .GetGuid(0)
                                DescrizioneBuilding = Trim(.GetString(1))
                                temp = NodoPadre.FirstNode
                                trovato = False
                                ' With no children yet, the row is added directly; otherwise the
                                ' existing siblings are searched for it first.
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneBuilding)
                                    ' The child Tag receives the parent's connection data and keys
                                    ' plus its own SIDBuilding, which is what CaricaPiani and
                                    ' CaricaPianiPrimoValore read to build their queries.
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Building)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = Versione
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    Nodo.Tag.SIDBuilding = SIDBuilding
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                                Else
                                    ' The loop walks the siblings through temp, and indiceNodo only
                                    ' bounds the number of steps. temp is Nothing after the last
                                    ' step and is not used again.
                                    For indiceNodo As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' GUIDs are compared through ToString. A match keeps the
                                        ' existing node and its subtree and only refreshes its
                                        ' text, so a renamed building updates in place. The loop
                                        ' does not stop at the first match, so if several children
                                        ' share the SID, the last one wins.
                                        If temp.Tag.SIDBuilding.ToString = SIDBuilding.ToString Then
                                            trovato = True
                                            Nodo = temp
                                            Nodo.Text = DescrizioneBuilding
                                        End If
                                        temp = temp.NextNode
                                    Next
                                    ' An unmatched row is appended as a new node, with the same
                                    ' Tag contents as in the empty-parent branch above.
                                    If trovato = False Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneBuilding)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Building)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = Versione
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        Nodo.Tag.SIDBuilding = SIDBuilding
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                                    End If
                                End If
                                If Not NodoEspandi Is Nothing Then
                                    ' Only the building whose SID equals NodoEspandi's gets a full
                                    ' floor load, with NodoEspandi passed down, and is then
                                    ' selected and expanded. CType unboxes the late-bound value to
                                    ' Guid for the comparison.
                                    If SIDBuilding = CType(NodoEspandi.Tag.SIDBuilding, Guid) Then
                                        Nodo.TreeView.SelectedNode = Nodo
                                        CaricaPiani(Nodo, NodoEspandi)
                                        Nodo.Expand()
                                    Else
                                        ' Every other building gets at most one floor child, which
                                        ' is enough for the TreeView to draw an expand marker
                                        ' without loading all of its floors.
                                        CaricaPianiPrimoValore(Nodo)
                                    End If
                                Else
                                    CaricaPianiPrimoValore(Nodo)
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A failed building query adds the same red access-denied node as a failed
                    ' count query; the removal loop at the start of the next call clears it.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNonAutorizzato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                End If
            End If
        Else
            ' A connection failure is reported to the user in a message box rather than as a tree
            ' node.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & messaggiodierrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Close runs whether or not Open succeeded; closing a connection that never opened does
        ' nothing.
        connessione.Close()
        ' The bar is hidden only if it was shown. ProgressBarPresente stays False when no bar is
        ' attached or the connection failed.
        If ProgressBarPresente = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub
    ''' <summary>
    ''' Adds or refreshes only the first floor, in description order, under a building node, using
    ''' the keys in that node's Tag. It does not change the cursor or call BeginUpdate, so it relies
    ''' on the caller's update block. Because it opens a connection on each call, CaricaBuildings
    ''' issues one connection and one query per building row, and a connection failure shows one
    ''' message box per call.
    ''' </summary>
    Private Sub CaricaPianiPrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim Versione As Version
        Dim indice As Integer
        Dim trovato As Boolean
        Dim temp As TreeNode
        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim reader As SqlDataReader = Nothing
        Dim erroreConnessione As Boolean
        Dim erroreLettura As Boolean
        Dim messaggiodierrore As String
        Dim stringaSql As String
        Dim SIDPiano As Guid
        Dim DescrizionePiano As String
        Dim spLanleRix As New SP(ConnectionTimeOut_internal)
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase
        'Elimino eventuali nodi di accesso negato
        For indice = NodoPadre.Nodes.Count - 1 To 0 Step -1
            If NodoPadre.Nodes(indice).Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNonAutorizzato Then
                NodoPadre.Nodes(indice).Remove()
            End If
        Next

        connessione = New SqlConnection(spLanleRix.StringaConnessione(NomeServer, NomeDataBase))
        Try
            connessione.Open()
        Catch ex As Exception
            erroreConnessione = True
            messaggiodierrore = ex.Message
        End Try
        Try
        If erroreConnessione = False Then
            stringaSql = "Select SIDPiano, DescrizionePiano"
            stringaSql = stringaSql & " from Piani"
            stringaSql = stringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
            stringaSql = stringaSql & "   and SIDArea = @SIDArea"
            stringaSql = stringaSql & "   and SIDSito = @SIDSito"
            stringaSql = stringaSql & "   and SIDBuilding = @SIDBuilding"
            ' Only the first row of this ordered result is read below; the remaining rows are left
            ' unread when the reader closes.
            stringaSql = stringaSql & " order by DescrizionePiano"
            comando = New SqlCommand(stringaSql, connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            comando.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
            Try
                reader = comando.ExecuteReader
            Catch ex As Exception
                erroreLettura = True
                messaggiodierrore = ex.Message
            End Try
            If erroreLettura = False Then
                With reader
                    ' An empty result adds nothing, and the building is left without children.
                    If .HasRows Then
                        .Read()
                        SIDPiano = .GetGuid(0)
                        DescrizionePiano = Trim(.GetString(1))
                        temp = NodoPadre.FirstNode
                        trovato = False
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizionePiano)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Piano)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = Versione
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            Nodo.Tag.SIDPiano = SIDPiano
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                        Else
                            ' Each existing child is compared by SIDPiano. If the floors were
                            ' already fully loaded, the first floor matches and only its text is
                            ' refreshed, so no duplicate is added. For example, children A and B,
                            ' with A first in order, stay at two nodes.
                            For indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If temp.Tag.SIDPiano.ToString = SIDPiano.ToString Then
                                    trovato = True
                                    Nodo = temp
                                    Nodo.Text = DescrizionePiano
                                End If
                                temp = temp.NextNode
                            Next
                            If trovato = False Then
                                Nodo = NodoPadre.Nodes.Add(DescrizionePiano)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Piano)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = Versione
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                Nodo.Tag.SIDPiano = SIDPiano
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                ' A read failure adds a red access-denied child with the floor-forbidden icon; the
                ' backward loop above removes it on the next call.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = System.Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNonAutorizzato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
            End If
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & messaggiodierrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Only the connection is closed here; on success the reader was already closed inside the
        ' With block.
        connessione.Close()
        End Try
    End Sub
End Class

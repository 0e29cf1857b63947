' Fills a tree node with one child per Postazioni row that matches the parent's organization,
' area, site, building, floor and room identifiers, all read from the parent's late-bound Tag. A
' count query first sizes an optional progress bar. A second, ordered query then reads the rows,
' updating children whose SIDPostazione already exists and adding the rest. Each new child copies
' the parent's identifiers and configuration into its own Tag, so loaders further down such as
' CaricaHardware can build their queries. Failures show a message box or add a red placeholder
' child, and the Finally block releases the reader, the connection, the progress bar and the
' redraw lock.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Loads the children of NodoPadre, whose Tag must expose NodoAperto, ConfigurazioneLanleRix
    ''' and the six SID members. NodoEspandi may be Nothing; otherwise its SIDPostazione picks the
    ''' child that is selected and, in hardware search mode, expanded with its own hardware loaded.
    ''' </summary>
    Private Sub CaricaPostazioni350(ByRef NodoPadre As TreeNode, ByRef NodoEspandi As TreeNode)
        'CaricaPostazioni
        Dim Nodo As New TreeNode
        Dim ConfigurazioneLanleRixNodoPadre As ConfigurazioneLanleRix
        Dim Posizione As Long
        Dim FineTabella As Long
        Dim NodoCorrente As TreeNode
        Dim NodoTrovato As Boolean
        Dim TrovatiDati As Boolean
        Dim ConnessioneDB As SqlConnection
        Dim DatiComando As SqlCommand
        Dim DatiRecord As SqlDataReader
        Dim ErroreQuery As Boolean = False
        Dim StringaErrore As String
        Dim Stringa As String
        Dim SIDPostazione As Guid
        Dim SIDTipoPostazione As Guid = GUID_NULLO
        Dim DescrizionePostazione As String = ""
        Dim Totale As Long

        ' Set before any query runs, so the parent counts as opened even when the load then fails.
        NodoPadre.Tag.NodoAperto = True

        ' BeginUpdate suspends tree redraw; the Try starts right after so the matching EndUpdate
        ' in Finally runs on every path, including exceptions.
        Albero.BeginUpdate()
        Try

        ConfigurazioneLanleRixNodoPadre = NodoPadre.Tag.ConfigurazioneLanleRix

        ' Removes placeholders left by an earlier failed load so they do not pile up. The next
        ' sibling is fetched before Remove because a detached node has no NextNode. Example:
        ' children A, Denied, B: at position 1, B is already held when Denied is removed, and
        ' position 2 still visits B.
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            FineTabella = NodoPadre.LastNode.Index
            For Posizione = NodoPadre.FirstNode.Index To FineTabella
                Nodo = NodoCorrente
                If Posizione <> FineTabella Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NODO_ACCESSO_NEGATO Then
                    Nodo.Remove()
                End If
            Next
        End If

        ' A failed Open is recorded in ErroreQuery and StringaErrore instead of throwing; the
        ' message box near the end reports it.
        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch Errore As Exception
            ErroreQuery = True
            StringaErrore = Errore.Message
        End Try
        If Not ErroreQuery Then
            ' The progress bar is optional. TrovatiDati only records that it exists, and it gates
            ' every later bar update and the hide in Finally.
            If Not ProgressBarCaricamentoDati Is Nothing Then
                TrovatiDati = True
                ProgressBarCaricamentoDati.Visible = True
                ' Uses the same filter as the row query below, so Maximum matches the number of
                ' rows normally read.
                Stringa = "Select Count(*) as NumeroRecord"
                Stringa = Stringa + " from Postazioni"
                Stringa = Stringa + " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa = Stringa + "   and SIDArea = @SIDArea"
                Stringa = Stringa + "   and SIDSito = @SIDSito"
                Stringa = Stringa + "   and SIDBuilding = @SIDBuilding"
                Stringa = Stringa + "   and SIDPiano = @SIDPiano"
                Stringa = Stringa + "   and SIDRoom = @SIDRoom"
                DatiComando = New SqlCommand(Stringa, ConnessioneDB)
                ' The GUIDs are passed as their string form through AddWithValue, so they reach
                ' the server as string parameters rather than Guid values.
                DatiComando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                DatiComando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                DatiComando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                DatiComando.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                DatiComando.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                DatiComando.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
                Try
                    DatiRecord = DatiComando.ExecuteReader
                Catch Errore As Exception
                    ErroreQuery = True
                    StringaErrore = Errore.Message
                End Try
                If Not ErroreQuery Then
                    With DatiRecord
                        ' A Count(*) without grouping returns one row, so the HasRows branch is
                        ' the usual one; the else branch just leaves the bar empty.
                        If .HasRows Then
                            .Read()
                            Totale = .GetInt32(0)
                            ProgressBarCaricamentoDati.Maximum = Totale
                        Else
                            ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count query adds a red placeholder with the forbidden icon.
                    ' ErroreQuery stays True, so the row query is skipped; the removal loop at the
                    ' top clears the placeholder on the next load.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ACCESSO_NEGATO)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
            Else
                ' Without a progress bar the row query still runs; only the bar updates are
                ' skipped.
                TrovatiDati = False
                ErroreQuery = False
            End If
            If Not ErroreQuery Then
                Dim Incremento As Long
                If TrovatiDati = True Then
                    Incremento = 0
                    ' Resets the bar, which may still show a value from an earlier load.
                    ProgressBarCaricamentoDati.Value = Incremento
                End If
                Stringa = "Select SIDPostazione, SIDTipoPostazione, DescrizionePostazione"
                Stringa = Stringa + " from Postazioni"
                Stringa = Stringa + " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa = Stringa + "   and SIDArea = @SIDArea"
                Stringa = Stringa + "   and SIDSito = @SIDSito"
                Stringa = Stringa + "   and SIDBuilding = @SIDBuilding"
                Stringa = Stringa + "   and SIDPiano = @SIDPiano"
                Stringa = Stringa + "   and SIDRoom = @SIDRoom"
                ' The ordering sets the order of newly added children; children that already exist
                ' keep their position in the tree.
                Stringa = Stringa + " order by DescrizionePostazione"
                DatiComando = New SqlCommand(Stringa, ConnessioneDB)
                DatiComando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                DatiComando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                DatiComando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                DatiComando.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                DatiComando.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                DatiComando.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
                Try
                    DatiRecord = DatiComando.ExecuteReader
                Catch Errore As Exception
                    ErroreQuery = True
                    StringaErrore = Errore.Message
                End Try
                If Not ErroreQuery Then
                    With DatiRecord
                        If .HasRows Then
                            While .Read
                                If TrovatiDati = True Then
                                    Incremento += 1
                                    ' Rows can be added between the two queries. Setting Value
                                    ' above Maximum would throw, so the bar stops at its maximum.
                                    ' Example: a count of 3 and a fourth row gives Incremento 4,
                                    ' and Value stays 3.
                                    If Incremento <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = Incremento
                                    End If
                                End If
                                SIDPostazione = .GetGuid(0)
                                SIDTipoPostazione = .GetGuid(1)
                                DescrizionePostazione = .GetString(2).Trim
                                ' The search for an existing child restarts from the first child
                                ' for each row read.
                                NodoCorrente = NodoPadre.FirstNode
                                NodoTrovato = False
                                ' With no children yet there is nothing to match, so the row is
                                ' added directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizionePostazione)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_POSTAZIONE)
                                    ' The icon is looked up from the row's type GUID, separately
                                    ' for the normal and the selected image.
                                    Nodo.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoPostazione)
                                    Nodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoPostazione)
                                    ' The parent's configuration and identifiers are copied so
                                    ' that the new node carries the full path down to its own
                                    ' SIDPostazione.
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixNodoPadre
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                    ' Late binding resolves members without regard to case, so
                                    ' SIDroom reads the same member as SIDRoom.
                                    Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDroom
                                    Nodo.Tag.SIDPostazione = SIDPostazione
                                Else
                                    'Cerca se il nodo è già presente: si può aggiornare anziché aggiungere un nuovo nodo
                                    For Posizione = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        'Individuato il nodo Postazione e lo si aggiorna
                                        If CType(NodoCorrente.Tag.SIDPostazione, Guid) = SIDPostazione Then
                                            ' A match refreshes only the text; the existing Tag
                                            ' and icon are kept. The loop still runs to the last
                                            ' child.
                                            NodoTrovato = True
                                            Nodo = NodoCorrente
                                            Nodo.Text = DescrizionePostazione
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    ' A row without a matching child is appended at the end of the
                                    ' existing children.
                                    If Not NodoTrovato Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizionePostazione)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_POSTAZIONE)
                                        Nodo.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoPostazione)
                                        Nodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoPostazione)
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixNodoPadre
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                        Nodo.Tag.SIDPostazione = SIDPostazione
                                    End If
                                End If
                                ' Each child, new or updated, is compared with the requested node
                                ' so it can be selected and opened.
                                If Not NodoEspandi Is Nothing Then
                                    If SIDPostazione = CType(NodoEspandi.Tag.SIDPostazione, Guid) Then
                                        ' In hardware search mode the matching node loads its
                                        ' hardware, with NodoEspandi passed on so a deeper target
                                        ' can be reached, and is then expanded and scrolled into
                                        ' view.
                                        Nodo.TreeView.SelectedNode = Nodo
                                        If TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                                            CaricaHardware(Nodo, NodoEspandi)
                                            Nodo.Expand()
                                            Nodo.EnsureVisible()
                                        End If
                                    Else
                                        If TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                                            ' In hardware search mode every other child gets
                                            ' CaricaHardwarePrimoValore instead of a full load; in
                                            ' other modes the children get no loading here.
                                            CaricaHardwarePrimoValore(Nodo)
                                        End If
                                    End If
                                Else
                                    If TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                                        CaricaHardwarePrimoValore(Nodo)
                                    End If
                                End If
                            End While
                        End If
                        ' The reader is closed before the connection is closed below.
                        .Close()
                    End With
                Else
                    ' A failed row query adds the same red placeholder as a failed count query.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ACCESSO_NEGATO)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
            End If
            ' The connection is closed here on the path where Open succeeded. The Finally block
            ' below also closes it when an error interrupts the load.
            ConnessioneDB.Close()
        Else
            ' Only a failed Open reaches this branch. It shows the server's message and adds no
            ' placeholder node.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + StringaErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Covers exceptions thrown partway through, for example while reading a column or
            ' looking up an icon, so the reader and the connection are not left open.
            If Not DatiRecord Is Nothing AndAlso Not DatiRecord.IsClosed Then
                DatiRecord.Close()
            End If
            If Not ConnessioneDB Is Nothing AndAlso ConnessioneDB.State <> ConnectionState.Closed Then
                ConnessioneDB.Close()
            End If
            ' The bar is hidden only on the path that made it visible.
            If TrovatiDati = True Then
                ProgressBarCaricamentoDati.Visible = False
            End If
            ' Pairs with the BeginUpdate before the Try, so the tree redraws again even after an
            ' error.
            Albero.EndUpdate()
        End Try
    End Sub
End Class

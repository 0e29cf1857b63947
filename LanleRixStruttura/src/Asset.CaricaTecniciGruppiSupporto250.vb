' Fills a tree with support-group nodes for one technician within one organization. Both routines
' read the server, database, configuration, version and IDs from the parent node's late-bound Tag,
' then query the support groups joined to that technician and organization. Each result row either
' finds an existing child by comparing SIDGruppoSupporto as text and renames it, or adds a new
' GruppoSupporto child whose Tag copies those details so deeper levels can query in turn. The
' first routine handles only the first row; the second handles every row, sizes a progress bar
' from a count query, and passes each group node to CaricaTecniciOperatori250PrimoValore. A failed
' query adds a red GruppoSupportoVietato node, while a failed connection shows a message box
' instead.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Partial Public Class Asset
    Inherits UserControl
#Region "Variabili Locali e Proprieta'"
#End Region
#Region "Funzioni Private"
    ''' <summary>
    ''' Adds or renames only the child for the group whose description sorts first. With no rows the
    ''' tree is left unchanged, and the Finally block closes the connection on every exit from the
    ''' Try.
    ''' </summary>
    Private Sub CaricaTecniciGruppiSupporto250PrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String = ""
        Dim NomeDatabase As String = ""
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim j As Integer
        Dim NodoTrovato As Boolean
        Dim SliceNodiFigliSupporto As TreeNode
        Dim ConnessioneLanleRix As SqlConnection
        Dim ComandoLanleRix As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreAperturaDB As Boolean = False
        Dim ErroreDB As String = ""
        Dim StringaSql As String

        Dim SIDTecnico As Guid
        Dim SIDOrganizzazione As Guid
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String

        Dim OggettoControllaStringaConnessione As New SP(ConnectionTimeOut_internal)

        ' The parent Tag is late bound, so each of these members must exist on the object the
        ' parent carries. A missing one fails at run time before any connection exists.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        SIDTecnico = NodoPadre.Tag.SIDTecnico
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto

        ' The connection is created outside the Try so the Finally block can always reach it.
        ' Calling Close on a connection that never opened does nothing.
        ConnessioneLanleRix = New SqlConnection(OggettoControllaStringaConnessione.StringaConnessione(NomeServer, NomeDatabase))
        Try

        ' Open failures are recorded rather than rethrown, so the If below takes the message-box
        ' branch and the Finally still runs.
        Try
            ConnessioneLanleRix.Open()
        Catch ex As Exception
            ErroreAperturaDB = True
            ErroreDB = ex.Message
        End Try

        If ErroreAperturaDB = False Then
            ' There is no DISTINCT, so the same group can come back in several rows. Ordering by
            ' description makes the first row the alphabetically first group.
            StringaSql = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
            StringaSql = StringaSql & "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
            StringaSql = StringaSql & "   QueryRentadorTecniciComponenti.SIDGruppoSupporto as SIDGruppoSupporto,"
            StringaSql = StringaSql & "   GruppiSupporto.DescrizioneGruppoSupporto as DescrizioneGruppoSupporto"
            StringaSql = StringaSql & " from QueryRentadorTecniciComponenti"
            StringaSql = StringaSql & " inner join Organizzazioni"
            StringaSql = StringaSql & "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            StringaSql = StringaSql & " inner join GruppiSupporto"
            StringaSql = StringaSql & "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
            StringaSql = StringaSql & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
            StringaSql = StringaSql & " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
            StringaSql = StringaSql & "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
            StringaSql = StringaSql & " order by GruppiSupporto.DescrizioneGruppoSupporto"
            ComandoLanleRix = New SqlCommand(StringaSql, ConnessioneLanleRix)
            ' The GUIDs are sent as strings, and SQL Server converts them when comparing with the
            ' ID columns, which the reader returns as GUIDs.
            ComandoLanleRix.Parameters.AddWithValue("@SIDTecnico", NodoPadre.Tag.SIDTecnico.ToString)
            ComandoLanleRix.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Try
                Lettore = ComandoLanleRix.ExecuteReader()
            Catch ex As Exception
                ErroreAperturaDB = True
                ErroreDB = ex.Message
            End Try

            If ErroreAperturaDB = False Then
                With Lettore
                    ' HasRows guards the single Read, so an empty result leaves the children
                    ' untouched and goes straight to closing the reader.
                    If .HasRows Then
                        .Read()
                        SIDTecnico = .GetGuid(0)
                        SIDOrganizzazione = .GetGuid(1)
                        SIDGruppoSupporto = .GetGuid(2)
                        DescrizioneGruppoSupporto = Trim(.GetString(3))
                        SliceNodiFigliSupporto = NodoPadre.FirstNode
                        NodoTrovato = False
                        ' A parent with no children gets the node added directly, because the
                        ' search loop below needs FirstNode and LastNode to exist.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDatabase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDTecnico = SIDTecnico
                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                        Else
                            ' j only counts passes while the pointer walks the children by
                            ' NextNode. There is no early exit, so when two children hold the same
                            ' group ID both get the new text and the later one ends up in Nodo.
                            ' Example: children at indexes 0..2 give three passes, and the pointer
                            ' becomes Nothing only after the last pass, so it is never read as
                            ' Nothing.
                            For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Matching uses the group GUID's text, not the description, so a
                                ' renamed group updates the existing node instead of adding
                                ' another. Every child Tag must expose SIDGruppoSupporto for this
                                ' late-bound read.
                                If SliceNodiFigliSupporto.Tag.SIDGruppoSupporto.ToString = SIDGruppoSupporto.ToString Then
                                    NodoTrovato = True
                                    Nodo = SliceNodiFigliSupporto
                                    Nodo.Text = DescrizioneGruppoSupporto
                                End If
                                SliceNodiFigliSupporto = SliceNodiFigliSupporto.NextNode
                            Next
                            ' New nodes are appended at the end of the collection, whatever their
                            ' description order.
                            If NodoTrovato = False Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDatabase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDTecnico = SIDTecnico
                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            End If

                        End If

                    End If

                    ' Closes the reader before the connection. The Finally closes it again, which
                    ' SqlDataReader tolerates.
                    .Close()

                End With
            Else
                ' Reached only when ExecuteReader throws. The red node's Tag carries only its
                ' type, with no server or IDs, and the full load looks for that type and removes
                ' such nodes before reloading.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoVietato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
            End If

        Else
            ' A connection failure adds no node; the message shows the exception text captured
            ' when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErroreDB, vbOKOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Lettore stays Nothing unless ExecuteReader succeeded, hence the check.
            If Not Lettore Is Nothing Then Lettore.Close()
            ConnessioneLanleRix.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Loads every support group for the parent's technician and organization inside a tree update
    ''' and a wait cursor. Access-denied children from an earlier failed load are removed first, and
    ''' existing group nodes are reused rather than recreated.
    ''' </summary>
    Private Sub CaricaTecniciGruppiSupporto250(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim i As Long
        Dim j As Long
        Dim NodoTrovato As Boolean
        Dim SliceNodiFigliSupporto As TreeNode
        Dim ConnessioneLanleRix As SqlConnection
        Dim ComandoLanleRix As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreAperturaDB As Boolean = False
        Dim ErroreDB As String = ""
        Dim StringaSql As String

        Dim SIDTecnico As Guid
        Dim SIDOrganizzazione As Guid
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String
        Dim Conteggio As Long
        Dim SettaMassimoProgressBar As Boolean

        Dim OggettoControllaStringaConnessione As New SP(ConnectionTimeOut_internal)

        ' Set before any query, so it stays True even if the connection or a query fails below.
        NodoPadre.Tag.NodoAperto = True

        ' Paired with MostraCursoreDefault and EndUpdate in the Finally block.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        SIDTecnico = NodoPadre.Tag.SIDTecnico
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'Elimino i nodi non guid
        If Not NodoPadre.FirstNode Is Nothing Then
            ' Removes each GruppoSupportoVietato child. The pointer advances before Remove, so
            ' removing a node never loses the link to its successor, and j is fixed at the start,
            ' so there is one pass per original child. Example: children 0, 1 and 2 with child 1
            ' denied. At i=1 the pointer moves to child 2 and child 1 is removed; at i=2 child 2
            ' is still visited, although its index is now 1.
            SliceNodiFigliSupporto = NodoPadre.FirstNode
            j = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To j
                Nodo = SliceNodiFigliSupporto
                ' The last child has no successor, so the pointer stays on it instead of becoming
                ' Nothing.
                If i <> j Then SliceNodiFigliSupporto = SliceNodiFigliSupporto.NextNode
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.GruppoSupportoVietato Then
                    Nodo.Remove()
                End If
            Next
        End If
        ConnessioneLanleRix = New SqlConnection(OggettoControllaStringaConnessione.StringaConnessione(NomeServer, NomeDatabase))
        Try

        Try
            ConnessioneLanleRix.Open()
        Catch ex As Exception
            ErroreAperturaDB = True
            ErroreDB = ex.Message
        End Try

        If ErroreAperturaDB = False Then
            ' The count runs only when a progress bar was supplied. SettaMassimoProgressBar
            ' records this, and every later progress-bar access is guarded by it.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                SettaMassimoProgressBar = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True
                'Inizio una estrazione Tecnici/GruppiSupporto per inzializzare la progressBar
                StringaSql = "select count(*) as NumeroRecord"
                ' Counts distinct group IDs, while the main query has no DISTINCT, so Maximum can
                ' be lower than the number of rows read later.
                StringaSql = StringaSql & " from (select distinct QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                StringaSql = StringaSql & "         from QueryRentadorTecniciComponenti"
                StringaSql = StringaSql & "         inner join Organizzazioni"
                StringaSql = StringaSql & "           on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StringaSql = StringaSql & "         inner join GruppiSupporto"
                StringaSql = StringaSql & "           on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                StringaSql = StringaSql & "           and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                StringaSql = StringaSql & "         where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
                StringaSql = StringaSql & "           and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione) as TabellaFinta"

                ComandoLanleRix = New SqlCommand(StringaSql, ConnessioneLanleRix)
                ComandoLanleRix.Parameters.AddWithValue("@SIDTecnico", NodoPadre.Tag.SIDTecnico.ToString)
                ComandoLanleRix.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Lettore = ComandoLanleRix.ExecuteReader()
                Catch ex As Exception
                    ErroreAperturaDB = True
                    ErroreDB = ex.Message
                End Try
                If ErroreAperturaDB = False Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            ' count(*) returns an int, hence GetInt32 into the Long.
                            Conteggio = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = Conteggio
                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        .Close()

                    End With
                Else
                    ' A failed count query is treated like a denied result. ErroreAperturaDB stays
                    ' True, so the main query is skipped and only this red node is added.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoVietato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
            Else
                ' Without a progress bar no count is run, and the main query follows directly.
                SettaMassimoProgressBar = False
                ErroreAperturaDB = False
            End If

            If ErroreAperturaDB = False Then

                ' i is reused from the removal loop, where it ended at the last child index, so it
                ' is zeroed before counting rows.
                If SettaMassimoProgressBar = True Then
                    i = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = i
                End If

                StringaSql = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
                StringaSql = StringaSql & "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                StringaSql = StringaSql & "   QueryRentadorTecniciComponenti.SIDGruppoSupporto as SIDGruppoSupporto,"
                StringaSql = StringaSql & "   GruppiSupporto.DescrizioneGruppoSupporto as DescrizioneGruppoSupporto"
                StringaSql = StringaSql & " from QueryRentadorTecniciComponenti"
                StringaSql = StringaSql & " inner join Organizzazioni"
                StringaSql = StringaSql & "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StringaSql = StringaSql & " inner join GruppiSupporto"
                StringaSql = StringaSql & "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                StringaSql = StringaSql & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                StringaSql = StringaSql & " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
                StringaSql = StringaSql & "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSql = StringaSql & " order by GruppiSupporto.DescrizioneGruppoSupporto"
                ComandoLanleRix = New SqlCommand(StringaSql, ConnessioneLanleRix)
                ComandoLanleRix.Parameters.AddWithValue("@SIDTecnico", NodoPadre.Tag.SIDTecnico.ToString)
                ComandoLanleRix.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Lettore = ComandoLanleRix.ExecuteReader()
                Catch ex As Exception
                    ErroreAperturaDB = True
                    ErroreDB = ex.Message
                End Try

                If ErroreAperturaDB = False Then
                    With Lettore
                        If .HasRows Then
                            ' Every row is processed, including repeats of the same group. Repeats
                            ' fall into the search loop and only rename the node added earlier.
                            Do While .Read()
                                If SettaMassimoProgressBar = True Then
                                    i = i + 1
                                    ' The bound check keeps Value within Maximum when rows
                                    ' outnumber distinct groups, since ProgressBar rejects a Value
                                    ' above Maximum. Example: with Maximum 3 and five rows, Value
                                    ' goes 1, 2, 3, and rows 4 and 5 leave it at 3.
                                    If i <= Me.ProgressBarCaricamentoDati_internal.Maximum Then Me.ProgressBarCaricamentoDati_internal.Value = i
                                End If
                                SIDTecnico = .GetGuid(0)
                                SIDOrganizzazione = .GetGuid(1)
                                SIDGruppoSupporto = .GetGuid(2)
                                DescrizioneGruppoSupporto = Trim(.GetString(3))
                                ' The search restarts from the first child for each row, so nodes
                                ' added for earlier rows are matched as well. The work grows with
                                ' rows times children.
                                SliceNodiFigliSupporto = NodoPadre.FirstNode
                                NodoTrovato = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDatabase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDTecnico = SIDTecnico
                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                Else
                                    ' Same search as in the single-row routine, with no early
                                    ' exit, so the last match wins. j, the Long from the removal
                                    ' loop, is reused as a plain counter.
                                    For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If SliceNodiFigliSupporto.Tag.SIDGruppoSupporto.ToString = SIDGruppoSupporto.ToString Then
                                            NodoTrovato = True
                                            Nodo = SliceNodiFigliSupporto
                                            Nodo.Text = DescrizioneGruppoSupporto
                                        End If
                                        SliceNodiFigliSupporto = SliceNodiFigliSupporto.NextNode
                                    Next
                                    If NodoTrovato = False Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDatabase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDTecnico = SIDTecnico
                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    End If
                                End If


                                ' Called once per row with the found or created group node, whose
                                ' Tag already holds server, database and IDs. Repeated rows for
                                ' one group give repeated calls on the same node.
                                CaricaTecniciOperatori250PrimoValore(Nodo)

                            Loop
                        End If
                        .Close()

                    End With
                Else
                    ' Reached only if the main ExecuteReader throws. A count failure skips this
                    ' block, so the two denied nodes never both appear in one call.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoVietato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)

                End If
            End If

        Else
            ' A connection failure adds no denied node, so the next load has nothing of this kind
            ' to remove.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErroreDB, vbOKOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Runs on every exit from the Try, including exceptions from late-bound Tag reads or
            ' tree changes inside it.
            If Not Lettore Is Nothing Then Lettore.Close()
            ConnessioneLanleRix.Close()
        ' Hidden only when this call made it visible.
        If SettaMassimoProgressBar = True Then Me.ProgressBarCaricamentoDati_internal.Visible = False
        ' Ends the update begun at the start, so the tree repaints once with all added, renamed
        ' and removed nodes.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub
#End Region

End Class

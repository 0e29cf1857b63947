' Fills a tree node with one child per support-group-2 type stored for the organization and
' support-group-1 pair held in that node's Tag, and gives each child a fixed charts branch with
' three chart nodes. A single routine does the work in order: it clears stale access-denied
' markers, opens a SQL Server connection, counts the rows to size an optional progress bar, loads
' the system row, and then loads the remaining rows sorted by description. A child whose Tag id
' matches a row is renamed and reused, not duplicated, and the node for each row is passed to
' CaricaGruppiSupporto350PrimoValore. A failed query appends a red access-denied node, a failed
' connection shows a message box, and the Finally block hides the progress bar, ends the tree
' update and restores the cursor.
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Partial Public Class Asset
  Inherits System.Windows.Forms.UserControl

#Region " Procedure Private "

  ''' <summary>
  ''' Expects NodoPadre to have at least one child, because FirstNode.NextNode is read without a
  ''' null check, and expects its Tag to expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
  ''' VersioneDataBase, SIDOrganizzazione and SIDTipoGruppoSupporto1, which are read late-bound. The
  ''' hourglass event raised here is matched by MostraCursoreDefault in the Finally block.
  ''' </summary>
  Private Sub CaricaTipiGruppoSupporto2_350(ByRef NodoPadre As System.Windows.Forms.TreeNode)
    Dim NodoRamo As New System.Windows.Forms.TreeNode
    Dim NodoTemp As New System.Windows.Forms.TreeNode
    ' NodoTemp ends each row step pointing at that row's node, whether it was created or reused.
    ' That node is the one handed to CaricaGruppiSupporto350PrimoValore.
    Dim NodoFiglio As New System.Windows.Forms.TreeNode
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Dim VersioneDataBase As System.Version
    ' Serves first as the loop index in the cleanup pass and then as the progress counter, which
    ' is reset to 0 before loading.
    Dim i As Long
    ' Holds the last child index for the cleanup pass and is then reused as the loop counter when
    ' searching for a matching child.
    Dim j As Integer
    ' Set when an existing child already carries the row's SIDTipoGruppoSupporto2, so that no
    ' second node is added for it.
    Dim Salta As Boolean
    Dim NodoFiglio1 As System.Windows.Forms.TreeNode
    Dim TestoMsg As String = ""
    Dim SQL As String
    Dim ConnessioneAlDB As System.Data.SqlClient.SqlConnection
    Dim Comando As System.Data.SqlClient.SqlCommand
    Dim LettoreDati As System.Data.SqlClient.SqlDataReader = Nothing
    ' One failure flag shared by the connection, the count query and both load queries. Once it is
    ' set, every later step is skipped, and TestoMsg keeps the message that was caught.
    Dim ErroreSQL As Boolean
    Dim SIDOrganizzazione As System.Guid
    Dim SIDTipoGruppoSupporto1 As System.Guid
    Dim SIDTipoGruppoSupporto2 As System.Guid
    Dim DescrizioneTemp As String
    Dim NumeroRecord As Long
    ' True only when a progress bar exists and has been shown. It gates the counter updates and
    ' the hiding of the bar in Finally.
    Dim ExitFlag As Boolean
    Dim mySP As SP

    ' The SP instance is used here only to build the connection string, using the control's
    ' connection timeout.
    mySP = New SP(ConnectionTimeOut_internal)

    ' The parent is flagged as opened before any loading, so the flag stays set even if the
    ' connection or a query fails.
    NodoPadre.Tag.NodoAperto = True

    RaiseEvent MostraCursoreClessidra()
    ' BeginUpdate suspends repainting while nodes are removed and added. EndUpdate in Finally
    ' resumes it.
    Albero.BeginUpdate()
    ' The context is copied into locals once, and those locals are then stamped onto every node
    ' this routine creates.
    NomeServer = NodoPadre.Tag.NomeServer
    NomeDataBase = NodoPadre.Tag.NomeDataBase
    ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    VersioneDataBase = NodoPadre.Tag.VersioneDataBase
    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
    SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
    ' Cleanup pass: removes access-denied (VIETATO) markers left by an earlier load, so they do
    ' not pile up across reloads. Only children from the second one onward are examined, and the
    ' first child is left in place.
    If Not NodoPadre.FirstNode.NextNode Is Nothing Then   ' 2006.02.09
      NodoFiglio1 = NodoPadre.FirstNode.NextNode
      ' The upper bound is taken before any removal, so the loop runs over the original index
      ' range even though removals shorten the collection.
      j = NodoPadre.LastNode.Index
      For i = NodoPadre.FirstNode.NextNode.Index To j
        NodoTemp = NodoFiglio1
        ' The cursor moves to the next sibling before the current node may be removed, so it stays
        ' valid after Remove detaches that node. Example with children A, B, C where B is VIETATO:
        ' i=1 takes B, moves the cursor to C and removes B; i=2 takes C, does not advance, and
        ' checks C.
        If i <> j Then NodoFiglio1 = NodoFiglio1.NextNode
        If NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.VIETATO Then
          NodoTemp.Remove()
        End If
      Next
    End If
    ' Apre la connessione
    ConnessioneAlDB = New System.Data.SqlClient.SqlConnection(mySP.StringaConnessione(NomeServer, NomeDataBase))
    ' This outer Try exists only so that the Finally block closes the reader and the connection
    ' and undoes the UI state.
    Try
    Try
      ' An open failure is recorded instead of being thrown. It skips all queries and leads to the
      ' message box in the outer Else.
      ConnessioneAlDB.Open()
    Catch ex As Exception
      ErroreSQL = True
      TestoMsg = ex.Message
    End Try
    If Not ErroreSQL Then
      ' The progress bar is optional. Without one, the count query is skipped and loading goes on
      ' without progress updates.
      If Not ProgressBarCaricamentoDati_internal Is Nothing Then
        ExitFlag = True
        ProgressBarCaricamentoDati_internal.Visible = True
        ' Assegna il valore massimo alla ProgressBarCaricamentoDati
        SQL = "Select count(*) as NumeroRecord"
        ' The count covers every row for the pair, including the system row, so it matches the
        ' total of the two load queries that follow.
        SQL = SQL & " from TipiGruppoSupporto2"
        SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        SQL = SQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
        ' Values are passed as parameters, not concatenated into the SQL text. The same pattern is
        ' used for both load queries.
        Comando = New System.Data.SqlClient.SqlCommand(SQL, ConnessioneAlDB)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
        Try
          LettoreDati = Comando.ExecuteReader()
        Catch ex As Exception
          ErroreSQL = True
          TestoMsg = ex.Message
        End Try
        If Not ErroreSQL Then
          With LettoreDati
            ' count(*) always yields exactly one row, so HasRows is true whenever the query ran,
            ' and the Else branch only guards against an empty result.
            If .HasRows Then
              .Read()
              ' The count is read as Int32 and stored in a Long before being assigned to the
              ' Integer Maximum.
              NumeroRecord = .GetInt32(0)
              ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
            Else
              ProgressBarCaricamentoDati_internal.Maximum = 0
            End If
            ' The reader is closed before the next command runs, because a SqlConnection without
            ' multiple active result sets allows only one open reader at a time.
            .Close()
          End With
        Else
          ' A failed count adds a red VIETATO node and leaves ErroreSQL set, so both load queries
          ' are skipped. The cleanup pass of a later call removes this marker unless it is the
          ' first child.
          NodoTemp = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
          NodoTemp.ForeColor = System.Drawing.Color.Red
          NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.VIETATO)
          NodoTemp.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
          NodoTemp.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
        End If
      Else
        ' No progress bar: ExitFlag stays False, so progress updates and the final hide are
        ' skipped. ErroreSQL is cleared so that loading proceeds.
        ExitFlag = False
        ErroreSQL = False
      End If
      If Not ErroreSQL Then
        If ExitFlag Then
          ' The counter restarts from 0, and the bar is reset so that a previous run's value does
          ' not show.
          i = 0
          ProgressBarCaricamentoDati_internal.Value = i
        End If
        ' The row keyed by FunzioniRentador.GUID_SISTEMA is read on its own and first, so it is
        ' placed before the other rows and gets the default label suffix. Only the first row of
        ' this result is used.
        SQL = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2"
        SQL = SQL & " from TipiGruppoSupporto2"
        SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        SQL = SQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
        SQL = SQL & "   and SIDTipoGruppoSupporto2 = @GuidSistema"
        SQL = SQL & " order by DescrizioneTipoGruppoSupporto2"
        Comando = New System.Data.SqlClient.SqlCommand(SQL, ConnessioneAlDB)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
        ' This parameter selects only the system row here. The second query uses the same value to
        ' exclude that row.
        Comando.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA)
        Try
          LettoreDati = Comando.ExecuteReader()
        Catch ex As Exception
          ErroreSQL = True
          TestoMsg = ex.Message
        End Try
        If Not ErroreSQL Then
          With LettoreDati
            If .HasRows Then
              .Read()
              If ExitFlag Then
                i = i + 1
                ' The cap keeps Value within Maximum, which a ProgressBar requires. Example: the
                ' count returned 3, but 4 rows arrive by load time; at i=4 the Value stays at 3.
                If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                  ProgressBarCaricamentoDati_internal.Value = i
                End If
              End If
              SIDTipoGruppoSupporto2 = .GetGuid(0)
              ' Only the system row gets the text of My.Resources.Predefinito in parentheses after
              ' its trimmed description. Rows from the second query show the trimmed description
              ' alone.
              DescrizioneTemp = Trim(.GetString(1)) & " (" & My.Resources.Predefinito & ")"
              ' Carica il nodo Figlio1
              NodoFiglio1 = NodoPadre.FirstNode
              Salta = False
              If NodoPadre.FirstNode Is Nothing Then
                ' A new type node gets a Tag of kind TipoGruppoSupporto2 that carries the seven
                ' context values plus its own SIDTipoGruppoSupporto2. Beneath it goes a Grafici
                ' branch holding the Backlog, SLA and Valutazione chart nodes, each tagged with
                ' the same keys.
                NodoTemp = NodoPadre.Nodes.Add(DescrizioneTemp)
                NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                NodoTemp.Tag.NomeServer = NomeServer
                NodoTemp.Tag.NomeDataBase = NomeDataBase
                NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoTemp.Tag.VersioneDataBase = VersioneDataBase
                NodoTemp.Tag.SIDOrganizzazione = SIDOrganizzazione
                NodoTemp.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                NodoTemp.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                NodoTemp.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                NodoTemp.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                ' The branch node uses a closed-folder image normally and an open-folder image
                ' when selected, while its three chart children each use one image for both
                ' states.
                NodoRamo = NodoTemp.Nodes.Add(My.Resources.Grafici)
                NodoRamo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoGraficoInterventi)
                NodoRamo.Tag.NomeServer = NomeServer
                NodoRamo.Tag.NomeDataBase = NomeDataBase
                NodoRamo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoRamo.Tag.VersioneDataBase = VersioneDataBase
                ' The branch and chart nodes take SIDOrganizzazione directly from the parent's
                ' Tag, which is the same source as the local copied at the start.
                NodoRamo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                NodoRamo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                NodoRamo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                NodoRamo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                NodoRamo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Backlog)
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogInterventiRichiesti)
                NodoFiglio.Tag.NomeServer = NomeServer
                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAInterventiRichiesti)
                NodoFiglio.Tag.NomeServer = NomeServer
                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Valutazione)
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneInterventiRichiesti)
                NodoFiglio.Tag.NomeServer = NomeServer
                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
              Else
                ' The loop bounds are computed once, and there is no early exit on a match. If
                ' several children share the id, all of them are renamed, and the last one becomes
                ' NodoTemp.
                For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                  If NodoFiglio1.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2 Then
                    Salta = True
                    NodoTemp = NodoFiglio1
                    ' Reusing a node changes only its text. Its Tag, images, Grafici branch and
                    ' any loaded children stay as they are, so a reload refreshes names without
                    ' duplicating subtrees.
                    NodoTemp.Text = DescrizioneTemp
                  End If
                  NodoFiglio1 = NodoFiglio1.NextNode
                Next
                If Not Salta Then
                  ' Nodes.Add appends, so on a first load the system node comes first, followed by
                  ' the other types in description order. On a reload, types not seen before go
                  ' after the existing children.
                  NodoTemp = NodoPadre.Nodes.Add(DescrizioneTemp)
                  NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                  NodoTemp.Tag.NomeServer = NomeServer
                  NodoTemp.Tag.NomeDataBase = NomeDataBase
                  NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoTemp.Tag.VersioneDataBase = VersioneDataBase
                  NodoTemp.Tag.SIDOrganizzazione = SIDOrganizzazione
                  NodoTemp.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                  NodoTemp.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                  NodoTemp.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                  NodoTemp.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                  NodoRamo = NodoTemp.Nodes.Add(My.Resources.Grafici)
                  NodoRamo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoGraficoInterventi)
                  NodoRamo.Tag.NomeServer = NomeServer
                  NodoRamo.Tag.NomeDataBase = NomeDataBase
                  NodoRamo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoRamo.Tag.VersioneDataBase = VersioneDataBase
                  NodoRamo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  NodoRamo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                  NodoRamo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                  NodoRamo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                  NodoRamo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                  NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Backlog)
                  NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogInterventiRichiesti)
                  NodoFiglio.Tag.NomeServer = NomeServer
                  NodoFiglio.Tag.NomeDataBase = NomeDataBase
                  NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                  NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                  NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                  NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                  NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                  NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                  NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAInterventiRichiesti)
                  NodoFiglio.Tag.NomeServer = NomeServer
                  NodoFiglio.Tag.NomeDataBase = NomeDataBase
                  NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                  NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                  NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                  NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                  NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                  NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Valutazione)
                  NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneInterventiRichiesti)
                  NodoFiglio.Tag.NomeServer = NomeServer
                  NodoFiglio.Tag.NomeDataBase = NomeDataBase
                  NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                  NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                  NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                  NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                  NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                End If
              End If
              ' Called once per system row, with the node created or reused for it. If several
              ' children matched, it is called only for the last one.
              CaricaGruppiSupporto350PrimoValore(NodoTemp)
            End If
            ' The reader is closed before the second command is executed on the same connection.
            .Close()
          End With
          SQL = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2"
          SQL = SQL & " from TipiGruppoSupporto2"
          SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
          SQL = SQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
          ' Excludes the system row, which the previous query already placed, so it is not loaded
          ' twice.
          SQL = SQL & "   and SIDTipoGruppoSupporto2 <> @GuidSistema"
          ' Sorting by description sets the order in which new nodes are appended under the
          ' parent.
          SQL = SQL & " order by DescrizioneTipoGruppoSupporto2"
          Comando = New System.Data.SqlClient.SqlCommand(SQL, ConnessioneAlDB)
          Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
          Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
          Comando.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA)
          Try
            LettoreDati = Comando.ExecuteReader()
          Catch ex As Exception
            ErroreSQL = True
            TestoMsg = ex.Message
          End Try
          If Not ErroreSQL Then
            With LettoreDati
              If .HasRows Then
                ' Each remaining row follows the same steps as the system row: advance the
                ' progress bar, find or create its node, then call
                ' CaricaGruppiSupporto350PrimoValore.
                Do While .Read
                  If ExitFlag Then
                    i = i + 1
                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                      ProgressBarCaricamentoDati_internal.Value = i
                    End If
                  End If
                  SIDTipoGruppoSupporto2 = .GetGuid(0)
                  ' This is the plain trimmed description. If a type is renamed in the database,
                  ' the matching child's text is updated here on the next load.
                  DescrizioneTemp = Trim(.GetString(1))
                  ' Carica il nodo Figlio1
                  NodoFiglio1 = NodoPadre.FirstNode
                  Salta = False
                  If NodoPadre.FirstNode Is Nothing Then
                    NodoTemp = NodoPadre.Nodes.Add(DescrizioneTemp)
                    NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                    NodoTemp.Tag.NomeServer = NomeServer
                    NodoTemp.Tag.NomeDataBase = NomeDataBase
                    NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoTemp.Tag.VersioneDataBase = VersioneDataBase
                    NodoTemp.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoTemp.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    NodoTemp.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                    NodoTemp.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                    NodoTemp.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                    NodoRamo = NodoTemp.Nodes.Add(My.Resources.Grafici)
                    NodoRamo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoGraficoInterventi)
                    NodoRamo.Tag.NomeServer = NomeServer
                    NodoRamo.Tag.NomeDataBase = NomeDataBase
                    NodoRamo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoRamo.Tag.VersioneDataBase = VersioneDataBase
                    NodoRamo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    NodoRamo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    NodoRamo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                    NodoRamo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                    NodoRamo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                    NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Backlog)
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogInterventiRichiesti)
                    NodoFiglio.Tag.NomeServer = NomeServer
                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                    NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAInterventiRichiesti)
                    NodoFiglio.Tag.NomeServer = NomeServer
                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                    NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Valutazione)
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneInterventiRichiesti)
                    NodoFiglio.Tag.NomeServer = NomeServer
                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                  Else
                    For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                      ' The match is on the Tag's SIDTipoGruppoSupporto2 only, so a node keeps its
                      ' place among its siblings even when its description changes.
                      If NodoFiglio1.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2 Then
                        Salta = True
                        NodoTemp = NodoFiglio1
                        NodoTemp.Text = DescrizioneTemp
                      End If
                      NodoFiglio1 = NodoFiglio1.NextNode
                    Next
                    If Not Salta Then
                      NodoTemp = NodoPadre.Nodes.Add(DescrizioneTemp)
                      NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                      NodoTemp.Tag.NomeServer = NomeServer
                      NodoTemp.Tag.NomeDataBase = NomeDataBase
                      NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                      NodoTemp.Tag.VersioneDataBase = VersioneDataBase
                      NodoTemp.Tag.SIDOrganizzazione = SIDOrganizzazione
                      NodoTemp.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                      NodoTemp.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                      NodoTemp.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                      NodoTemp.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                      NodoRamo = NodoTemp.Nodes.Add(My.Resources.Grafici)
                      NodoRamo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoGraficoInterventi)
                      NodoRamo.Tag.NomeServer = NomeServer
                      NodoRamo.Tag.NomeDataBase = NomeDataBase
                      NodoRamo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                      NodoRamo.Tag.VersioneDataBase = VersioneDataBase
                      NodoRamo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                      NodoRamo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                      NodoRamo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                      NodoRamo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                      NodoRamo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                      NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Backlog)
                      NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogInterventiRichiesti)
                      NodoFiglio.Tag.NomeServer = NomeServer
                      NodoFiglio.Tag.NomeDataBase = NomeDataBase
                      NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                      NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                      NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                      NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                      NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                      NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                      NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_BACKLOG)
                      NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                      NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAInterventiRichiesti)
                      NodoFiglio.Tag.NomeServer = NomeServer
                      NodoFiglio.Tag.NomeDataBase = NomeDataBase
                      NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                      NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                      NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                      NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                      NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                      NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                      NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_SLA)
                      NodoFiglio = NodoRamo.Nodes.Add(My.Resources.Valutazione)
                      NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneInterventiRichiesti)
                      NodoFiglio.Tag.NomeServer = NomeServer
                      NodoFiglio.Tag.NomeDataBase = NomeDataBase
                      NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                      NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                      NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                      NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                      NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                      NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                      NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRAFICO_VALUTAZIONE)
                    End If
                  End If
                  ' This call runs for every row, including rows whose node already existed.
                  CaricaGruppiSupporto350PrimoValore(NodoTemp)
                Loop
              End If
              ' Closing here leaves the reader closed when Finally calls Close on it again, which
              ' SqlDataReader tolerates.
              .Close()
            End With
          Else
            ' The second query failed after the system row was handled, so the red marker is
            ' appended after whatever nodes already exist.
            NodoTemp = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
            NodoTemp.ForeColor = System.Drawing.Color.Red
            NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.VIETATO)
            NodoTemp.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
            NodoTemp.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
          End If
        Else
          ' The system-row query failed, so the second query never runs, and only this marker is
          ' added.
          NodoTemp = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
          NodoTemp.ForeColor = System.Drawing.Color.Red
          NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.VIETATO)
          NodoTemp.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
          NodoTemp.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
        End If
      End If
    Else
      ' Only a connection failure reaches this message box. No marker node is added, and the tree
      ' keeps its state after the cleanup pass.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & TestoMsg, MsgBoxStyle.OkOnly, My.Resources.Attenzione) ' 2016.05.14
    End If
    Finally
      ' Covers the path where an exception left the most recent reader open.
      If Not LettoreDati Is Nothing Then LettoreDati.Close()
      ' Runs on every path through the Try, including a failed Open, since Close on a connection
      ' that is not open does not throw.
      ConnessioneAlDB.Close()
    ' The bar is hidden only if this call showed it, leaving untouched a bar that was never made
    ' visible.
    If ExitFlag Then ProgressBarCaricamentoDati_internal.Visible = False
    ' Balances the earlier BeginUpdate, so the tree repaints once with all the changes.
    Albero.EndUpdate()
    ' Matches the hourglass event raised at the start of the routine.
    RaiseEvent MostraCursoreDefault()
    End Try
  End Sub

#End Region

End Class

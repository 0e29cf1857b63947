' Fills a tree node with one child per support group read from the GruppiSupporto table, filtered
' by the organization and the two support-group type ids carried in the parent node's Tag. It
' first removes earlier children tagged StringaVuota, which is the type this method also gives its
' red access-denied nodes. It then opens a SQL connection, optionally counts the matching rows to
' size a progress bar, reads the group whose id equals FunzioniRentador.GUID_SISTEMA, and then
' reads every other group ordered by description. A group missing from the tree gets a node, a
' charts folder with three chart nodes, and a call to CaricaOperatori350PrimoValore. A group
' already present only has its text refreshed. Cursor events and BeginUpdate/EndUpdate bracket the
' work, and the Finally block closes the reader and the connection whether the queries succeed or
' fail.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
  Inherits System.Windows.Forms.UserControl

#Region " CaricaGruppiSupporto350 "

  ''' <summary>
  ''' Works in place on NodoPadre's children and Tag and never reassigns the parameter itself.
  ''' NodoPadre.Tag must expose the connection fields read below, and every Tag access in this
  ''' method is late bound because TreeNode.Tag is typed Object.
  ''' </summary>
  Private Sub CaricaGruppiSupporto350(ByRef NodoPadre As TreeNode)

    Dim NodoRadice As New TreeNode
    Dim NodoGrafici As TreeNode
    Dim NodoGrafico As TreeNode
    ' Has two uses: first as the child index in the cleanup loop, then as the running progress-bar
    ' counter that is reset to 0 before the group queries.
    Dim ID As Long
    Dim IDMax As Long
    ' Set by the scan over existing children when a child's Tag already carries the group id just
    ' read. It decides whether a new subtree is built.
    Dim Presente As Boolean
    ' Walks the parent's children through NextNode, both in the cleanup loop and in the duplicate
    ' scans.
    Dim NodoAppoggio As TreeNode

    ' Used only to build the connection string from the server and database names taken from the
    ' parent's Tag.
    Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)
    Dim NomeServer As String
    Dim NomeDatabase As String
    Dim ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix
    Dim VersioneDatabase As Version
    Dim SIDOrganizzazione As Guid
    Dim SIDTipoGruppoSupporto1 As Guid
    Dim SIDTipoGruppoSupporto2 As Guid
    Dim Conn_Global As SqlClient.SqlConnection
    Dim Cmd As SqlClient.SqlCommand
    Dim Rec As SqlClient.SqlDataReader
    ' A single failure flag that gates every later step. Once an open or a query fails, each
    ' following step is skipped, and only the branch matching that failure adds a warning or shows
    ' a message.
    Dim Errore_Non_Gestito As Boolean
    Dim MessaggioErrore As String
    Dim Sql As String
    Dim SIDGruppoSupporto As Guid
    Dim DescrizioneGruppoSupporto As String
    Dim NumeroRecord As Long
    ' True only when a progress bar is attached. The Finally block reads it to hide the bar, so
    ' the bar is never touched when it is Nothing.
    Dim CaricaBarraAvanzamento As Boolean

#Region " Aggiorno il nodo come aperto (serve per il metodo di aggiornamento)"

    NodoPadre.Tag.NodoAperto = True

#End Region

#Region " Evento MostraCursoreClessidra "

    RaiseEvent MostraCursoreClessidra()

#End Region

    ' Suspends tree repainting while many nodes are added. The matching EndUpdate sits in the
    ' Finally block, so repainting resumes even if a query throws.
    Albero.BeginUpdate()

#Region " Dati per la connessione al server "

    ' These values are copied onto the Tag of every node created below, so each new node can later
    ' reach the same database without walking back up to this parent.
    NomeServer = NodoPadre.Tag.NomeServer
    NomeDatabase = NodoPadre.Tag.NomeDataBase
    ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    VersioneDatabase = NodoPadre.Tag.VersioneDataBase
    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
    SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
    SIDTipoGruppoSupporto2 = NodoPadre.Tag.SIDTipoGruppoSupporto2

#End Region

    ' Requires the parent to already have at least one child, because FirstNode is dereferenced
    ' here. The first child is never examined, so only the second through the last child can be
    ' removed.
    If NodoPadre.FirstNode.NextNode IsNot Nothing Then
      NodoAppoggio = NodoPadre.FirstNode.NextNode
      ID = NodoPadre.FirstNode.NextNode.Index
      IDMax = NodoPadre.LastNode.Index
      ' Runs a fixed number of passes taken from the indices before any removal. For example, with
      ' children at indices 0 to 3 it makes three passes (ID 1, 2, 3), whatever Remove later does
      ' to the indices.
      For ID = ID To IDMax
        NodoRadice = NodoAppoggio
        ' Moves the walker to the next sibling before the current node can be removed. After
        ' Remove the detached node has no NextNode, so advancing afterwards would lose the rest of
        ' the list. On the last pass the walker stays put.
        If ID <> IDMax Then NodoAppoggio = NodoAppoggio.NextNode
        ' StringaVuota nodes, such as the access-denied warnings added further down, are dropped
        ' here, so a retry does not pile up old warnings.
        If NodoRadice.Tag.TipoNodo = TipoNodoAlberoStruttura.StringaVuota Then
          NodoRadice.Remove()
        End If
      Next
    End If

#Region " Connessione al database "

    ' This Try has only a Finally. Exceptions not caught by the inner handlers still propagate,
    ' but the reader, the connection, the progress bar, EndUpdate and the cursor event are all
    ' still handled.
    Try
    Conn_Global = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer, NomeDatabase))

#Region " Apro la connessione "

    Try
      ' A failed open is recorded rather than thrown. It skips all queries and leads to the
      ' message box in the outer Else.
      Conn_Global.Open()
    Catch ex As Exception
      Errore_Non_Gestito = True
      MessaggioErrore = ex.Message
    End Try


#End Region

    If Not Errore_Non_Gestito Then

      ' The progress bar is optional. Without it, the count query is skipped and the counter
      ' updates below are not made.
      If ProgressBarCaricamentoDati_internal IsNot Nothing Then
        CaricaBarraAvanzamento = True
        ProgressBarCaricamentoDati_internal.Visible = True

#Region " Numero supporti (per progress bar) "

        ' Uses the same three filters as the two group queries, which split on SIDGruppoSupporto =
        ' and <> GUID_SISTEMA. The count therefore covers the rows both queries read together.
        Sql = "Select count(*) as NumeroRecord"
        Sql &= " from GruppiSupporto"
        Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
        Sql &= "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"

        Cmd = New SqlClient.SqlCommand(Sql, Conn_Global)
        ' AddWithValue infers the SQL type from the .NET value, so the Guid variables are sent as
        ' uniqueidentifier parameters.
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
        Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)

        ' If the count fails, the flag stays set, and the If at the group queries below is skipped
        ' entirely. The only visible result is the warning node added in the Else just below.
        Try
          Rec = Cmd.ExecuteReader()
        Catch ex As Exception
          Errore_Non_Gestito = True
          MessaggioErrore = ex.Message
        End Try

        If Not Errore_Non_Gestito Then
          With Rec
            ' COUNT(*) returns one row even when no group matches, so the Else that sets Maximum
            ' to 0 covers a result with no rows at all.
            If .HasRows Then
              .Read()

              ' SQL Server types COUNT(*) as int, which is why GetInt32 is used before the value
              ' is widened into the Long variable.
              NumeroRecord = .GetInt32(0)
              ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

            Else
              ProgressBarCaricamentoDati_internal.Maximum = 0
            End If
            ' Closes the reader before the next command runs on the same connection, which accepts
            ' only one open reader unless multiple active result sets are enabled.
            .Close()
          End With
        Else
          'Visualizza un avviso

          NodoRadice = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
          ' The warning node is tagged StringaVuota, so the cleanup loop at the top removes it on
          ' a later call, unless it happens to be the parent's first child.
          NodoRadice.ForeColor = Color.Red
          NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota)
          NodoRadice.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
          NodoRadice.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)

        End If

#End Region

      Else
        ' Without a progress bar the flag is still false here, because reaching this branch
        ' requires the open to have succeeded. The assignment restates that value.
        CaricaBarraAvanzamento = False
        Errore_Non_Gestito = False
      End If

      If Not Errore_Non_Gestito Then

        If CaricaBarraAvanzamento Then
          'Aggiorno il livello della progress bar

          ID = 0
          ' Starts the bar at 0. Each group row read below adds 1, so a count of 5 ends at Value 5
          ' after the default group and four others.
          ProgressBarCaricamentoDati_internal.Value = ID

        End If

#Region " Gruppo supporto predefinito "

        ' Fetches only the group whose id equals GUID_SISTEMA. It is shown first with a suffix
        ' marking it as the default.
        Sql = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
        Sql &= " from GruppiSupporto"
        Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
        Sql &= "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
        Sql &= "   and SIDGruppoSupporto = @SIDGruppoSupporto"

        Cmd = New SqlClient.SqlCommand(Sql, Conn_Global)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
        Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
        Cmd.Parameters.AddWithValue("@SIDGruppoSupporto", FunzioniRentador.GUID_SISTEMA)

        Try
          Rec = Cmd.ExecuteReader()
        Catch ex As Exception
          Errore_Non_Gestito = True
          MessaggioErrore = ex.Message
        End Try

        If Not Errore_Non_Gestito Then
          With Rec
            ' If no row matches, no default node is added or changed, and the method goes straight
            ' on to the other groups.
            If .HasRows Then
              .Read()

              If CaricaBarraAvanzamento Then
                'Aggiorno il livello della progress bar

                ID = ID + 1
                ' The guard keeps Value within Maximum, since ProgressBar throws when Value
                ' exceeds Maximum. This can happen if rows are added between the count and the
                ' reads.
                If ID <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = ID

              End If

              SIDGruppoSupporto = .GetGuid(0)
              ' The description is trimmed and given the localized default suffix. For example, "
              ' Alpha " becomes "Alpha (" followed by the Predefinito resource text and ")".
              DescrizioneGruppoSupporto = Trim(.GetString(1)) & " (" & My.Resources.Predefinito & ")"

              NodoAppoggio = NodoPadre.FirstNode
              Presente = False

              ' With no children there is nothing to compare, so the node is added directly and
              ' the scan in the Else is skipped.
              If NodoPadre.FirstNode Is Nothing Then

                'Il gruppo supporto non è mai stato inserito, quindi lo aggiungo all'albero

                NodoRadice = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                ' The GruppoSupporto node type, together with the copied server, database,
                ' organization and group ids, is what later code reads from this node.
                NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                NodoRadice.Tag.NomeServer = NomeServer
                NodoRadice.Tag.NomeDataBase = NomeDatabase
                NodoRadice.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoRadice.Tag.VersioneDataBase = VersioneDatabase
                NodoRadice.Tag.SIDOrganizzazione = SIDOrganizzazione
                NodoRadice.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                NodoRadice.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                NodoRadice.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                NodoRadice.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                NodoRadice.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)


                'Di seguito inserisco i nodi che mi serviranno in seguito per caricarne i
                'sottonodi e quindi gli operatori. In questo modo, creerò già tutti i nodi
                'senza connettersi ogni volta al database. Se il nodo è aperto viene letta
                'la connessione e si caricano gli operatori, altrimenti no.

#Region " Grafici (Backlog, SLA, Valutazione) "

                ' The charts folder shows a closed-folder image normally and an open-folder image
                ' when selected. Its three chart children are built here at once, with no extra
                ' database access.
                NodoGrafici = NodoRadice.Nodes.Add(My.Resources.Grafici)
                NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto)
                NodoGrafici.Tag.NomeServer = NomeServer
                NodoGrafici.Tag.NomeDataBase = NomeDatabase
                NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoGrafici.Tag.VersioneDataBase = VersioneDatabase
                NodoGrafici.Tag.SIDOrganizzazione = SIDOrganizzazione
                NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                NodoGrafici.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                NodoGrafici.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

#Region " Backlog grafico "

                ' Each chart node carries its own TipoNodo value, which tells apart the backlog,
                ' SLA and valutazione charts, plus the same connection data and group id as its
                ' group node.
                NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoBacklog)
                NodoGrafico.Tag.NomeServer = NomeServer
                NodoGrafico.Tag.NomeDataBase = NomeDatabase
                NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

#End Region

#Region " SLA "

                ' Unlike the other chart labels, this one adds a literal " (SLA)" after the
                ' localized resource text.
                NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoSLA)
                NodoGrafico.Tag.NomeServer = NomeServer
                NodoGrafico.Tag.NomeDataBase = NomeDatabase
                NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

#End Region

#Region " Valutazione "

                NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoValutazione)
                NodoGrafico.Tag.NomeServer = NomeServer
                NodoGrafico.Tag.NomeDataBase = NomeDatabase
                NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

#End Region

#End Region


                ' Called only for a group node that was just created, after its charts folder
                ' exists. An existing node is never passed here again by this method.
                CaricaOperatori350PrimoValore(NodoRadice)

              Else

#Region " Il gruppo supporto è già presente, quindi lo modifico in base al nodo trovato "

                ' Scans every current child and does not stop at the first match. Each child with
                ' the same id is renamed, and NodoRadice ends on the last one found.
                For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                  ' Compares the ids as strings, so each child's Tag must expose
                  ' SIDGruppoSupporto. The late-bound call fails at run time for a Tag without
                  ' that member.
                  If NodoAppoggio.Tag.SIDGruppoSupporto.ToString = SIDGruppoSupporto.ToString Then
                    Presente = True
                    NodoRadice = NodoAppoggio
                    NodoRadice.Text = DescrizioneGruppoSupporto
                  End If
                  ' After the last child, NextNode is Nothing. The loop ends at the same moment,
                  ' so the walker is not used again.
                  NodoAppoggio = NodoAppoggio.NextNode
                Next

                ' The group was not found among the children, so it is appended as the last child
                ' with the same subtree as in the empty-parent branch.
                If Not Presente Then

                  'Il gruppo supporto non è mai stato inserito, quindi lo aggiungo all'albero

                  NodoRadice = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                  NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                  NodoRadice.Tag.NomeServer = NomeServer
                  NodoRadice.Tag.NomeDataBase = NomeDatabase
                  NodoRadice.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoRadice.Tag.VersioneDataBase = VersioneDatabase
                  NodoRadice.Tag.SIDOrganizzazione = SIDOrganizzazione
                  NodoRadice.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                  NodoRadice.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                  NodoRadice.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                  NodoRadice.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                  NodoRadice.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

#Region " Grafici (Backlog, SLA, Valutazione) "

                  NodoGrafici = NodoRadice.Nodes.Add(My.Resources.Grafici)
                  NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto)
                  NodoGrafici.Tag.NomeServer = NomeServer
                  NodoGrafici.Tag.NomeDataBase = NomeDatabase
                  NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoGrafici.Tag.VersioneDataBase = VersioneDatabase
                  NodoGrafici.Tag.SIDOrganizzazione = SIDOrganizzazione
                  NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                  NodoGrafici.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                  NodoGrafici.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                  NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                  NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

#Region " Backlog grafico "

                  NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                  NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoBacklog)
                  NodoGrafico.Tag.NomeServer = NomeServer
                  NodoGrafico.Tag.NomeDataBase = NomeDatabase
                  NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                  NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                  NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                  NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                  NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                  NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                  NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

#End Region

#Region " SLA "

                  NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                  NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoSLA)
                  NodoGrafico.Tag.NomeServer = NomeServer
                  NodoGrafico.Tag.NomeDataBase = NomeDatabase
                  NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                  NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                  NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                  NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                  NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                  NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                  NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

#End Region

#Region " Valutazione "

                  NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                  NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoValutazione)
                  NodoGrafico.Tag.NomeServer = NomeServer
                  NodoGrafico.Tag.NomeDataBase = NomeDatabase
                  NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                  NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                  NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                  NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                  NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                  NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                  NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

#End Region

#End Region


                  ' As with the first insertion, the load is started only for the node just
                  ' created.
                  CaricaOperatori350PrimoValore(NodoRadice)

                End If

#End Region

              End If

            End If

            ' Closes the default-group reader before the next command, because the same connection
            ' is reused for the remaining groups.
            .Close()
          End With

#End Region

#Region " Gruppi supporto "

          ' Reads every other group in description order. Only groups new to the tree are appended
          ' in that order, and existing nodes keep their current position.
          Sql = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
          Sql &= " from GruppiSupporto"
          Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
          Sql &= "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
          Sql &= "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
          Sql &= "   and SIDGruppoSupporto <> @SIDGruppoSupporto"
          Sql &= " order by DescrizioneGruppoSupporto"


          Cmd = New SqlClient.SqlCommand(Sql, Conn_Global)
          Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
          Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
          Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
          ' The same GUID_SISTEMA parameter now excludes the default group, so it is not added a
          ' second time.
          Cmd.Parameters.AddWithValue("@SIDGruppoSupporto", FunzioniRentador.GUID_SISTEMA)

          Try
            Rec = Cmd.ExecuteReader()
          Catch ex As Exception
            Errore_Non_Gestito = True
            MessaggioErrore = ex.Message
          End Try

          If Not Errore_Non_Gestito Then
            With Rec
              If .HasRows Then
                ' Each row advances the progress counter and either renames the matching child or
                ' builds a new group subtree.
                While .Read

                  If CaricaBarraAvanzamento Then
                    'Aggiorno il livello della progress bar

                    ID = ID + 1
                    If ID <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = ID

                  End If

                  SIDGruppoSupporto = .GetGuid(0)
                  ' Unlike the default group, these descriptions are only trimmed and get no
                  ' suffix.
                  DescrizioneGruppoSupporto = Trim(.GetString(1))

                  NodoAppoggio = NodoPadre.FirstNode
                  Presente = False

                  ' If the default group was added above, the parent is no longer empty, so this
                  ' branch runs only when no default row exists and no earlier row has been added.
                  If NodoPadre.FirstNode Is Nothing Then

                    'Il gruppo supporto non è mai stato inserito, quindi lo aggiungo all'albero

                    NodoRadice = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                    NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                    NodoRadice.Tag.NomeServer = NomeServer
                    NodoRadice.Tag.NomeDataBase = NomeDatabase
                    NodoRadice.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoRadice.Tag.VersioneDataBase = VersioneDatabase
                    NodoRadice.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoRadice.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    NodoRadice.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                    NodoRadice.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                    NodoRadice.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                    NodoRadice.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)


                    'Di seguito inserisco i nodi che mi serviranno in seguito per caricarne i
                    'sottonodi e quindi gli operatori. In questo modo, creerò già tutti i nodi
                    'senza connettersi ogni volta al database. Se il nodo è aperto viene letta
                    'la connessione e si caricano gli operatori, altrimenti no.

#Region " Grafici (Backlog, SLA, Valutazione) "

                    NodoGrafici = NodoRadice.Nodes.Add(My.Resources.Grafici)
                    NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto)
                    NodoGrafici.Tag.NomeServer = NomeServer
                    NodoGrafici.Tag.NomeDataBase = NomeDatabase
                    NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoGrafici.Tag.VersioneDataBase = VersioneDatabase
                    NodoGrafici.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    NodoGrafici.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                    NodoGrafici.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                    NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

#Region " Backlog grafico "

                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoBacklog)
                    NodoGrafico.Tag.NomeServer = NomeServer
                    NodoGrafico.Tag.NomeDataBase = NomeDatabase
                    NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                    NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                    NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

#End Region

#Region " SLA "

                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoSLA)
                    NodoGrafico.Tag.NomeServer = NomeServer
                    NodoGrafico.Tag.NomeDataBase = NomeDatabase
                    NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                    NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                    NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

#End Region

#Region " Valutazione "

                    NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                    NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoValutazione)
                    NodoGrafico.Tag.NomeServer = NomeServer
                    NodoGrafico.Tag.NomeDataBase = NomeDatabase
                    NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                    NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                    NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                    NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                    NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                    NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

#End Region

#End Region


                    ' Starts the load for this newly built group node, as in the default-group
                    ' branch.
                    CaricaOperatori350PrimoValore(NodoRadice)

                  Else

#Region " Il gruppo supporto è già presente, quindi lo modifico in base al nodo trovato "

                    ' Renames every child whose stored id matches this row, with the same string
                    ' comparison as in the default-group scan.
                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                      If NodoAppoggio.Tag.SIDGruppoSupporto.ToString = SIDGruppoSupporto.ToString Then
                        Presente = True
                        NodoRadice = NodoAppoggio
                        NodoRadice.Text = DescrizioneGruppoSupporto
                      End If
                      NodoAppoggio = NodoAppoggio.NextNode
                    Next

                    ' No child carries this id yet, so a full group subtree is appended.
                    If Not Presente Then

                      'Il gruppo supporto non è mai stato inserito, quindi lo aggiungo all'albero

                      NodoRadice = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                      NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                      NodoRadice.Tag.NomeServer = NomeServer
                      NodoRadice.Tag.NomeDataBase = NomeDatabase
                      NodoRadice.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                      NodoRadice.Tag.VersioneDataBase = VersioneDatabase
                      NodoRadice.Tag.SIDOrganizzazione = SIDOrganizzazione
                      NodoRadice.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                      NodoRadice.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                      NodoRadice.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                      NodoRadice.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                      NodoRadice.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

#Region " Grafici (Backlog, SLA, Valutazione) "

                      NodoGrafici = NodoRadice.Nodes.Add(My.Resources.Grafici)
                      NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto)
                      NodoGrafici.Tag.NomeServer = NomeServer
                      NodoGrafici.Tag.NomeDataBase = NomeDatabase
                      NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                      NodoGrafici.Tag.VersioneDataBase = VersioneDatabase
                      NodoGrafici.Tag.SIDOrganizzazione = SIDOrganizzazione
                      NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                      NodoGrafici.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                      NodoGrafici.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                      NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                      NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

#Region " Backlog grafico "

                      NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                      NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoBacklog)
                      NodoGrafico.Tag.NomeServer = NomeServer
                      NodoGrafico.Tag.NomeDataBase = NomeDatabase
                      NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                      NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                      NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                      NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                      NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                      NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                      NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                      NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

#End Region

#Region " SLA "

                      NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                      NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoSLA)
                      NodoGrafico.Tag.NomeServer = NomeServer
                      NodoGrafico.Tag.NomeDataBase = NomeDatabase
                      NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                      NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                      NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                      NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                      NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                      NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                      NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                      NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

#End Region

#Region " Valutazione "

                      NodoGrafico = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                      NodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota_GruppoSupporto_GraficoValutazione)
                      NodoGrafico.Tag.NomeServer = NomeServer
                      NodoGrafico.Tag.NomeDataBase = NomeDatabase
                      NodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                      NodoGrafico.Tag.VersioneDataBase = VersioneDatabase
                      NodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                      NodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                      NodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                      NodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                      NodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                      NodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

#End Region

#End Region


                      ' Only newly appended groups reach this call. Renamed ones keep their
                      ' existing children.
                      CaricaOperatori350PrimoValore(NodoRadice)

                    End If

#End Region

                  End If

                End While
              End If

              ' Closes the reader after the last row. The Finally block also closes it if an
              ' exception leaves it open.
              .Close()
            End With
          Else

            ' Reached when the query for the other groups fails. The default group, if it was
            ' found, is already in the tree above this warning.
            NodoRadice = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
            NodoRadice.ForeColor = Color.Red
            NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota)
            NodoRadice.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
            NodoRadice.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)

          End If

#End Region

        Else

          ' Reached when the default-group query fails. The query for the other groups is then
          ' never run, so this warning is the only child added.
          NodoRadice = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
          NodoRadice.ForeColor = Color.Red
          NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaVuota)
          NodoRadice.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
          NodoRadice.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)

        End If

      End If

    Else

      ' Shown only when the connection could not be opened. Query failures add warning nodes
      ' instead of showing a message box.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End If

    Finally
    ' The reader may still be open if an exception escaped between ExecuteReader and Close. The
    ' IsClosed check avoids closing it twice.
    If Rec IsNot Nothing AndAlso Not Rec.IsClosed Then Rec.Close()
    ' Closes the connection on every path once the object has been created, including after a
    ' failed open.
    If Conn_Global IsNot Nothing Then Conn_Global.Close()

    ' Hides the bar shown earlier. The flag guards against touching a progress bar that is
    ' Nothing.
    If CaricaBarraAvanzamento Then ProgressBarCaricamentoDati_internal.Visible = False

#End Region

    ' Balances the BeginUpdate above, so the tree repaints even when the method exits through an
    ' exception.
    Albero.EndUpdate()

#Region " Evento MostraCursoreDefault "

    ' Restores the normal cursor that MostraCursoreClessidra replaced at the start. Because it
    ' runs in the Finally block, the wait cursor is always cleared.
    RaiseEvent MostraCursoreDefault()

#End Region

    End Try

  End Sub

#End Region

End Class

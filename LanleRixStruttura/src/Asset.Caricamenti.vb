' Fills levels of a structure tree from a SQL Server database: each loader reads one table or view
' for a parent node and adds or refreshes that node's children. Each node's Tag carries server,
' database, configuration, version and ancestor keys, copied down so that a child can load its own
' level from its Tag alone. Full loaders freeze painting, size an optional progress bar, drop
' leftover error children, then merge rows into the children by key. PrimoValore loaders merge
' just the first row, so the parent shows an expander. Failures add a red access-denied child or
' show a message box, and two export methods hand a join query to the host through events.
Partial Public Class Asset

    ''' <summary>
    ''' CaricaTipiFlag2PostazionePrimoValore for the Flag3 level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaTipiFlag3PostazionePrimoValore(ByRef NodoPadre As TreeNode)

        ' Nodo is only a holder. Before it is read, it is pointed at a node inside
        ' NodoPadre.Nodes, either found by key or newly added, so the instance created here is
        ' never shown.
        Dim Nodo As New TreeNode
        Dim NodoInterno As TreeNode

        Dim NomeServer As String

        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim SIDOrganizzazione As Guid
        Dim nodoEsistente As Boolean
        Dim ConnessioneAlServer As SqlClient.SqlConnection

        Dim Comando As SqlClient.SqlCommand
        Dim strComando As String
        Dim DatiComando As SqlClient.SqlDataReader

        Dim ErroreComando As Boolean
        Dim ErroreSQL As Boolean
        Dim MessaggioErrore As String

        Dim SIDFlag3Postazione As Guid
        Dim DescrizioneFlag3Postazione As String

        Dim SP As SP

        ' The parent's Tag is read late-bound, so it must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione. A Tag that lacks one of
        ' them fails at run time here, before any connection is made.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' SIDOrganizzazione scopes both the query and the child. It is bound as a query parameter
        ' and copied onto the child's Tag, so anything loaded under the child stays inside the
        ' same organization.
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        ' SP is used here only to turn server and database into a connection string. The timeout
        ' it receives is the control's ConnectionTimeOut_internal.
        SP = New SP(ConnectionTimeOut_internal)

        ConnessioneAlServer = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        ' Open failures are caught rather than thrown. The flag and the message are kept, and the
        ' method ends with a message box; no child is added and the existing children stay as they
        ' were.
        Try
            ConnessioneAlServer.Open()

        Catch ex As Exception
            ErroreComando = True
            MessaggioErrore = ex.Message

        End Try

        If Not ErroreComando Then
            ' This Try has no Catch. Its Finally closes the connection on every exit after a
            ' successful Open, including an exception raised while reading rows or building nodes.
            Try

            ' Unlike the full Flag3 load, which lists every row of the organization, this query
            ' asks for the one row whose key is the system GUID.
            strComando = "Select SIDFlag3Postazione, DescrizioneFlag3Postazione"
            strComando = strComando & " from TipiFlag3Postazione"
            strComando = strComando & " where SIDOrganizzazione = @SIDOrganizzazione"
            strComando = strComando & "   and SIDFlag3Postazione = @SIDFlag3Postazione" 'GUID di sistema

            Comando = New SqlClient.SqlCommand(strComando, ConnessioneAlServer)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ' GUID_SISTEMA is bound as a Guid parameter, so the match against the key column is
            ' typed rather than textual.
            Comando.Parameters.AddWithValue("@SIDFlag3Postazione", FunzioniRentador.GUID_SISTEMA)

            Try
                ' A reader failure, such as missing rights on the table, sets ErroreSQL, and the
                ' rest of the method takes the access-denied branch below.
                DatiComando = Comando.ExecuteReader

            Catch ex As Exception
                ErroreSQL = True
                MessaggioErrore = ex.Message

            End Try

            If Not ErroreSQL Then

                With DatiComando

                    ' No row means the organization has no system entry. Nothing is added, and the
                    ' parent keeps the children it already had.
                    If .HasRows Then

                        ' A single Read: only the first row is used, and any further rows are left
                        ' unread.
                        .Read()

                        SIDFlag3Postazione = .GetGuid(0)
                        ' Trim strips padding that the column may return, so the node text carries
                        ' no leading or trailing blanks.
                        DescrizioneFlag3Postazione = Trim(.GetString(1))

                        ' Given the where clause, the row read here carries the system key, so its
                        ' stored text is replaced by the localized "not defined" label.
                        If SIDFlag3Postazione = FunzioniRentador.GUID_SISTEMA Then
                            DescrizioneFlag3Postazione = My.Resources.Resources.Flag_non_definito

                        End If


                        ' NodoInterno walks the children from the first one, and nodoEsistente
                        ' records whether any child already holds this key.
                        NodoInterno = NodoPadre.FirstNode
                        nodoEsistente = False

                        ' With an empty parent, the child is added at once and no scan is needed.
                        If NodoPadre.FirstNode Is Nothing = True Then

                            Nodo = NodoPadre.Nodes.Add(DescrizioneFlag3Postazione)

                            ' The child's Tag is a new TipoNodo of kind Flag3Postazione. It
                            ' carries the parent's connection context plus the organization and
                            ' flag keys, so anything loaded under it can be found from its Tag.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3Postazione)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase

                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDFlag3Postazione = SIDFlag3Postazione

                            ' Icons are looked up by key in the shared dynamic image list.
                            ' IndexOfKey returns -1 for a key the list does not hold.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)

                        Else

                            ' i only counts the passes, one per child from index 0 to the last
                            ' index. The actual walk is done through NodoInterno.NextNode, and the
                            ' loop does not stop at a match, so every child is compared.
                            For i As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' Both keys are turned into strings before comparing, so the match
                                ' is on the text form of the two GUIDs.
                                If NodoInterno.Tag.SIDFlag3Postazione.ToString = SIDFlag3Postazione.ToString Then

                                    nodoEsistente = True
                                    Nodo = NodoInterno
                                    ' A child that already holds the key is kept, together with
                                    ' its own children and its expansion state, and only receives
                                    ' the fresh text.
                                    Nodo.Text = DescrizioneFlag3Postazione

                                End If

                                NodoInterno = NodoInterno.NextNode

                            Next

                            ' No child matched, so a new node is appended after the existing ones.
                            ' Its position follows insertion order, not description order.
                            If Not nodoEsistente Then

                                Nodo = NodoPadre.Nodes.Add(DescrizioneFlag3Postazione)

                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3Postazione)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase

                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDFlag3Postazione = SIDFlag3Postazione

                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)

                            End If

                        End If

                    End If

                    ' The reader is closed here, and the Finally then closes the connection.
                    .Close()

                End With

            Else

                ' A query failure shows a red "access denied" child with the forbidden icon. Its
                ' Tag is of kind NessunTipoNodo and holds no server or keys; this is the kind the
                ' Flag3 full load removes when it starts.
                Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = System.Drawing.Color.Red

                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunTipoNodo)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)

            End If

            Finally
            ConnessioneAlServer.Close()
            End Try

        Else

            ' Reached only when Open failed. The message joins the localized prefix with the
            ' provider's own text, and the caller receives no other signal.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' CaricaTipiFlag2Postazione for the Flag3 level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaTipiFlag3Postazione(ByRef NodoPadre As TreeNode)

        ' Nodo serves as the node being examined during the sweep, then as the node added or found
        ' for each row.
        Dim Nodo As New TreeNode
        Dim NodoInterno As TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim SIDOrganizzazione As Guid
        Dim nodoEsistente As Boolean
        Dim ConnessioneAlServer As SqlClient.SqlConnection

        Dim Comando As SqlClient.SqlCommand
        Dim strComando As String
        Dim DatiComando As SqlClient.SqlDataReader

        Dim ErroreComando As Boolean
        Dim ErroreSQL As Boolean
        Dim MessaggioErrore As String

        Dim SIDFlag3Postazione As Guid
        Dim DescrizioneFlag3Postazione As String

        Dim SP As SP

        ' Progress is used twice: first as the sweep's loop index, then, reset to 0, as the count
        ' of rows read for the progress bar.
        Dim Progress As Int64
        Dim ProgressMax As Int64

        ' Caricamento records whether this run showed the progress bar, so the Finally hides the
        ' bar only in that case.
        Dim Caricamento As Boolean
        Dim ValoreRecord As Int64

        ' The parent is flagged as opened before anything is queried, so the flag stays set even
        ' when the load then fails.
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass event and BeginUpdate pair with the default-cursor event and EndUpdate in
        ' the Finally. The host's cursor and the tree's painting therefore come back whatever
        ' happens in between.
        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()
        Try

        ' The context comes from the parent's Tag, read late-bound. Each value is later copied
        ' onto the children, so the next level loads from a child alone.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        SP = New SP(ConnectionTimeOut_internal)

        ' Before reloading, access-denied children left by an earlier failed run (kind
        ' NessunTipoNodo) are removed. Ordinary children stay and are merged with the new rows.
        If Not NodoPadre.FirstNode Is Nothing Then

            NodoInterno = NodoPadre.FirstNode
            ' The last index is taken once. Removals shrink the collection, but the number of
            ' passes stays the original child count. For example, children A, B (error) and C give
            ' passes 0 to 2: B is removed on pass 1 and C is still checked on pass 2.
            ProgressMax = NodoPadre.LastNode.Index

            For Progress = NodoPadre.FirstNode.Index To ProgressMax

                Nodo = NodoInterno

                ' The pointer moves to the next sibling before the current node may be removed,
                ' because a removed node no longer has a sibling to step to. On the last pass
                ' there is no sibling, so the pointer stays.
                If Progress <> ProgressMax Then
                    NodoInterno = NodoInterno.NextNode

                End If

                ' Only error children are removed here. A child whose row has since left the table
                ' is not touched and stays in the tree.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NessunTipoNodo Then
                    Nodo.Remove()

                End If

            Next

        End If


        ' One connection serves both the count query and the list query, and the Finally closes it
        ' whatever path is taken.
        ConnessioneAlServer = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' An Open failure is recorded, not thrown. The Else at the end reports it with a
            ' message box, and no children change.
            ConnessioneAlServer.Open()

        Catch ex As Exception
            ErroreComando = True
            MessaggioErrore = ex.Message

        End Try

        If Not ErroreComando Then

            ' The progress bar is optional: when the control has none, the count query is skipped
            ' entirely.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then

                Caricamento = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' The count uses the same organization filter as the list query below. Maximum
                ' therefore matches the rows expected, unless the table changes between the two
                ' queries.
                strComando = "Select count(*) as NumeroRecord"
                strComando = strComando & " from TipiFlag3Postazione"
                strComando = strComando & " where SIDOrganizzazione = @SIDOrganizzazione"

                Comando = New SqlClient.SqlCommand(strComando, ConnessioneAlServer)
                ' The organization key is bound as a parameter taken straight from the parent's
                ' Tag.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                Try
                    DatiComando = Comando.ExecuteReader

                Catch ex As Exception
                    ErroreSQL = True
                    MessaggioErrore = ex.Message

                End Try

                If Not ErroreSQL Then

                    With DatiComando

                        If .HasRows Then

                            .Read()

                            ' count(*) returns an int, hence GetInt32. The value passes through an
                            ' Int64 on its way into Maximum.
                            ValoreRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = ValoreRecord

                        Else

                            ' count(*) without grouping returns one row even when nothing matches,
                            ' so this Else sets 0 only if no row comes back at all.
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else
                    ' A failing count has already added the access-denied child. ErroreSQL stays
                    ' True, so the list query below does not run.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red

                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunTipoNodo)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)

                End If

            Else
                ' Without a progress bar, ErroreSQL is cleared so that the list query still runs.
                Caricamento = False
                ErroreSQL = False

            End If

            If Not ErroreSQL Then

                If Caricamento Then
                    ' Value restarts at 0 so the bar fills from empty as rows are read.
                    Progress = 0
                    ProgressBarCaricamentoDati_internal.Value = Progress

                End If

                strComando = "Select SIDFlag3Postazione, DescrizioneFlag3Postazione"
                strComando = strComando & " from TipiFlag3Postazione"
                strComando = strComando & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' The list is ordered by description, so a parent that starts empty gets its
                ' children in that order. When the parent already has children, existing ones keep
                ' their positions and new ones are appended.
                strComando = strComando & " order by DescrizioneFlag3Postazione"

                Comando = New SqlClient.SqlCommand(strComando, ConnessioneAlServer)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                Try
                    DatiComando = Comando.ExecuteReader

                Catch ex As Exception
                    ErroreSQL = True
                    MessaggioErrore = ex.Message

                End Try

                If Not ErroreSQL Then

                    With DatiComando

                        If .HasRows Then

                            Do While .Read

                                If Caricamento Then
                                    ' The counter advances one step per row, but Value is set only
                                    ' while it stays within Maximum, because ProgressBar rejects a
                                    ' larger Value with ArgumentOutOfRangeException. For example,
                                    ' Maximum 3 with four rows sets 1, 2 and 3, then skips the
                                    ' fourth.
                                    Progress = Progress + 1
                                    If Progress <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Progress

                                    End If

                                End If

                                SIDFlag3Postazione = .GetGuid(0)
                                ' The description is trimmed so that column padding does not reach
                                ' the node text.
                                DescrizioneFlag3Postazione = Trim(.GetString(1))

                                ' The system row gets the localized "not defined" label; every
                                ' other row shows its stored description.
                                If SIDFlag3Postazione = FunzioniRentador.GUID_SISTEMA Then
                                    DescrizioneFlag3Postazione = My.Resources.Resources.Flag_non_definito

                                End If


                                ' Each row restarts the scan from the first child, and
                                ' nodoEsistente tells whether the key was found.
                                NodoInterno = NodoPadre.FirstNode
                                nodoEsistente = False

                                ' For an empty parent, the first row is added without a scan.
                                ' Later rows find that child and are compared against it.
                                If NodoPadre.FirstNode Is Nothing = True Then

                                    Nodo = NodoPadre.Nodes.Add(DescrizioneFlag3Postazione)

                                    ' The new child's Tag holds kind Flag3Postazione plus the
                                    ' parent's context and the organization and flag keys.
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3Postazione)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase

                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDFlag3Postazione = SIDFlag3Postazione

                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)

                                Else

                                    ' IndiceFiglio counts one pass per child present at that
                                    ' moment, including children added by earlier rows of this
                                    ' same loop. NodoInterno does the actual walking.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        ' The keys are compared as text. There is no Exit For, so
                                        ' if two children share a key, the later one is the one
                                        ' kept in Nodo.
                                        If NodoInterno.Tag.SIDFlag3Postazione.ToString = SIDFlag3Postazione.ToString Then

                                            nodoEsistente = True
                                            Nodo = NodoInterno
                                            ' The existing node is kept, with its subtree and
                                            ' expansion state, and is renamed to the current
                                            ' description.
                                            Nodo.Text = DescrizioneFlag3Postazione

                                        End If

                                        NodoInterno = NodoInterno.NextNode

                                    Next

                                    ' No child holds the key, so the new node goes at the end of
                                    ' the parent's children.
                                    If Not nodoEsistente Then

                                        Nodo = NodoPadre.Nodes.Add(DescrizioneFlag3Postazione)

                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3Postazione)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase

                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDFlag3Postazione = SIDFlag3Postazione

                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)

                                    End If

                                End If

                            Loop

                        End If

                        ' The reader is closed before the Finally closes the connection.
                        .Close()

                    End With

                Else

                    ' A list-query failure adds a red access-denied child of kind NessunTipoNodo,
                    ' which the sweep at the top removes on the next run.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red

                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunTipoNodo)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)

                End If

            End If

        Else
            ' Shown only when the connection could not be opened. The Finally still restores
            ' painting, the progress bar and the cursor.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        End If

        Finally
        ' The Nothing check covers an exception raised before the connection object exists, for
        ' example during the sweep. Closing a connection that never opened is harmless.
        If Not ConnessioneAlServer Is Nothing Then ConnessioneAlServer.Close()
        ' The bar is hidden only when this run made it visible.
        If Caricamento Then ProgressBarCaricamentoDati_internal.Visible = False

        ' EndUpdate pairs with BeginUpdate above, and the default-cursor event pairs with the
        ' hourglass one.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' CaricaTipiSoluzione2_350 for the Problema level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaTipiProblema2_350(ByRef NodoPadre As TreeNode)
        ' A single SP instance builds the connection string, using the control's
        ' ConnectionTimeOut_internal as timeout.
        Dim ClasseStoredProcedures As New SP(ConnectionTimeOut_internal)
        Dim NodoAlbero As New TreeNode
        Dim NodoCorrente As TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim NumeroNodo As Long
        Dim ContatoreNodi As Long
        Dim IndiceUltimoNodo As Long
        Dim NodoTrovato As Boolean
        Dim ConnessioneDatabase As SqlConnection
        Dim Comando As SqlCommand
        ' The reader starts as Nothing because it is assigned inside Try blocks and read only
        ' after them.
        Dim RecordDalDB As SqlDataReader = Nothing
        Dim ErroreProvenienteDalDataBase As Boolean
        Dim StringaErrore As String = ""
        Dim StringaSQL As String
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoProblema1 As Guid
        Dim SIDTipoProblema2 As Guid
        Dim DescrizioneTipoProblema2 As String
        ' Receives the count(*) result, which becomes the progress bar Maximum.
        Dim NumeroRecordRestituiti As Long
        Dim EsisteProgressBar As Boolean

        ' The parent is marked as opened before any query, so a failed load still counts as
        ' opened.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()
        ' Paired with the default-cursor event and EndUpdate in the Finally at the end.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' The parent's keys are unboxed with CType, so its Tag must hold Guid values for
        ' SIDOrganizzazione and SIDTipoProblema1. A value of another type fails this conversion.
        SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, Guid)
        SIDTipoProblema1 = CType(NodoPadre.Tag.SIDTipoProblema1, Guid)

        ' The sweep removes children of kind NodoTemporaneo. This method gives that kind to its
        ' access-denied nodes, so an earlier failure does not linger after a reload.
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            ' The last index is fixed once, so removals do not change the number of passes. For
            ' example, with two children where the first is temporary, there are passes 0 and 1,
            ' and the pointer reaches the second child before the first is removed.
            IndiceUltimoNodo = NodoPadre.LastNode.Index
            For NumeroNodo = NodoPadre.FirstNode.Index To IndiceUltimoNodo
                NodoAlbero = NodoCorrente
                ' The pointer is advanced before a possible removal. On the last pass there is no
                ' sibling to move to.
                If NumeroNodo <> IndiceUltimoNodo Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If NodoAlbero.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoTemporaneo Then
                    NodoAlbero.Remove()
                End If
            Next
        End If

        ' This connection serves the count query and the list query of this level only. The nested
        ' first-value load below opens its own connection.
        ConnessioneDatabase = New SqlConnection(ClasseStoredProcedures.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneDatabase.Open()
        Catch ECCEZIONE As Exception
            ErroreProvenienteDalDataBase = True
            StringaErrore = ECCEZIONE.Message
        End Try


        If ErroreProvenienteDalDataBase = False Then

            ' The count query and the progress bar are used only when the control has a progress
            ' bar.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                EsisteProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' The count uses the same two-key filter as the list query, so Maximum is the
                ' number of TipoProblema2 rows expected under this TipoProblema1.
                StringaSQL = "Select count(*) as NumeroRecord"
                StringaSQL &= " from TipiProblema2"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                Comando = New SqlCommand(StringaSQL, ConnessioneDatabase)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ' Both keys are bound as Guid parameters.
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Try
                    RecordDalDB = Comando.ExecuteReader
                Catch ECCEZIONE As Exception
                    ErroreProvenienteDalDataBase = True
                    StringaErrore = ECCEZIONE.Message
                End Try

                If Not ErroreProvenienteDalDataBase Then
                    ' count(*) yields a single row even for zero matches, so the Else is reached
                    ' only if no row comes back.
                    If RecordDalDB.HasRows() Then
                        RecordDalDB.Read()
                        ' count(*) is an int column, hence GetInt32.
                        NumeroRecordRestituiti = RecordDalDB.GetInt32(0)
                        ProgressBarCaricamentoDati_internal.Maximum = NumeroRecordRestituiti
                    Else
                        ProgressBarCaricamentoDati_internal.Maximum = 0
                    End If
                    RecordDalDB.Close()
                Else
                    ' A count failure adds a red child of kind NodoTemporaneo, and the list query
                    ' is skipped because the error flag stays set.
                    NodoAlbero = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAlbero.ForeColor = Color.Red
                    NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTemporaneo)
                    NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
                    NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
                End If
            Else
                EsisteProgressBar = False
                ' Without a progress bar, the error flag is cleared so the list query still runs.
                ErroreProvenienteDalDataBase = False
            End If


            If ErroreProvenienteDalDataBase = False Then
                If EsisteProgressBar = True Then
                    ' The counter restarts at 0 and the bar is emptied before the rows arrive.
                    ContatoreNodi = 0
                    ProgressBarCaricamentoDati_internal.Value = ContatoreNodi
                End If

                StringaSQL = "Select SIDTipoProblema2, DescrizioneTipoProblema2"
                StringaSQL &= " from TipiProblema2"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                ' Ordered by description; that order shows only when the parent starts empty,
                ' since merged rows keep their existing positions.
                StringaSQL &= " order by DescrizioneTipoProblema2"

                Comando = New SqlCommand(StringaSQL, ConnessioneDatabase)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Try
                    RecordDalDB = Comando.ExecuteReader
                Catch ECCEZIONE As Exception
                    ErroreProvenienteDalDataBase = True
                    StringaErrore = ECCEZIONE.Message
                End Try

                If ErroreProvenienteDalDataBase = False Then
                    With RecordDalDB
                        If .HasRows() Then
                            While .Read()

                                If EsisteProgressBar = True Then
                                    ' One step per row, applied to Value only up to Maximum, so
                                    ' rows added after the count cannot push Value past the range
                                    ' ProgressBar accepts.
                                    ContatoreNodi = ContatoreNodi + 1
                                    If ContatoreNodi <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = ContatoreNodi
                                    End If
                                End If

                                ' Column 0 is the key and column 1 the description; the
                                ' description is trimmed.
                                SIDTipoProblema2 = .GetGuid(0)
                                DescrizioneTipoProblema2 = Trim(.GetString(1))

                                ' Each row restarts the scan from the first child.
                                NodoCorrente = NodoPadre.FirstNode
                                NodoTrovato = False

                                ' With an empty parent, the child is added without a scan.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoAlbero = NodoPadre.Nodes.Add(DescrizioneTipoProblema2)
                                    ' The new child's Tag holds the organization, the
                                    ' TipoProblema1 key from the parent and its own TipoProblema2
                                    ' key, exactly the three keys
                                    ' CaricaTipiProblema3_350PrimoValore reads from its parent.
                                    NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2)
                                    NodoAlbero.Tag.NomeServer = NomeServer
                                    NodoAlbero.Tag.NomeDataBase = NomeDataBase
                                    NodoAlbero.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoAlbero.Tag.VersioneDataBase = VersioneDataBase
                                    NodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoAlbero.Tag.SIDTipoProblema1 = SIDTipoProblema1
                                    NodoAlbero.Tag.SIDTipoProblema2 = SIDTipoProblema2
                                    NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                                    NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                                Else
                                    ' IndiceFiglio only counts one pass per current child, while
                                    ' NodoCorrente walks through NextNode.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' The child's key is unboxed to Guid and compared as a
                                        ' Guid. With no early exit, a later duplicate overrides an
                                        ' earlier one.
                                        If CType(NodoCorrente.Tag.SIDTipoProblema2, Guid) = SIDTipoProblema2 Then
                                            NodoTrovato = True
                                            NodoAlbero = NodoCorrente
                                            ' The existing node keeps its subtree and only takes
                                            ' the fresh description.
                                            NodoAlbero.Text = DescrizioneTipoProblema2
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    ' No child matched, so the node is appended after the existing
                                    ' children.
                                    If NodoTrovato = False Then
                                        NodoAlbero = NodoPadre.Nodes.Add(DescrizioneTipoProblema2)
                                        NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2)
                                        NodoAlbero.Tag.NomeServer = NomeServer
                                        NodoAlbero.Tag.NomeDataBase = NomeDataBase
                                        NodoAlbero.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoAlbero.Tag.VersioneDataBase = VersioneDataBase
                                        NodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoAlbero.Tag.SIDTipoProblema1 = SIDTipoProblema1
                                        NodoAlbero.Tag.SIDTipoProblema2 = SIDTipoProblema2
                                        NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                                        NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                                    End If
                                End If
                                ' Runs for every row, whether the node was found or added, so each
                                ' child gets or refreshes its first TipoProblema3 and shows an
                                ' expander. That loader opens its own connection, which this loop
                                ' needs because the outer reader still occupies this one. One
                                ' extra connection is opened and closed per row.
                                CaricaTipiProblema3_350PrimoValore(NodoAlbero)
                            End While
                        End If
                        ' The reader is closed before the Finally closes the connection.
                        .Close()
                    End With
                Else
                    ' A list-query failure adds the red NodoTemporaneo child, which the sweep
                    ' removes at the next full load.
                    NodoAlbero = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAlbero.ForeColor = Color.Red
                    NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTemporaneo)
                    NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
                    NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
                End If
            End If

        Else
            ' Shown only when Open failed; nothing below the parent changes.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & StringaErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Closing is safe even if Open failed. The bar is hidden only when this run showed it.
        If Not ConnessioneDatabase Is Nothing Then ConnessioneDatabase.Close()
        If EsisteProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' CaricaTipiSoluzione2_350PrimoValore for the Problema level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaTipiProblema2_350PrimoValore(ByRef NodoPadre As TreeNode)
        ' SP only supplies the connection string for server and database.
        Dim ClasseStoredProcedures As New SP(ConnectionTimeOut_internal)
        Dim NodoAlbero As New TreeNode
        Dim NodoCorrente As TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim ContatoreNodi As Integer
        Dim NodoTrovato As Boolean
        Dim ConnessioneDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordDalDB As SqlDataReader = Nothing
        Dim ErroreProvenienteDalDataBase As Boolean
        Dim StringaErrore As String = ""
        Dim StringaSQL As String
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoProblema1 As Guid
        Dim SIDTipoProblema2 As Guid
        Dim DescrizioneTipoProblema2 As String

        ' The context comes from the parent's Tag. This loader has no sweep and no cursor or
        ' BeginUpdate calls of its own; those are left to the caller.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase()
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' CType unboxes the Tag's Guid keys, so the parent must hold Guids there.
        SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, Guid)
        SIDTipoProblema1 = CType(NodoPadre.Tag.SIDTipoProblema1, Guid)

        ConnessioneDatabase = New SqlConnection(ClasseStoredProcedures.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' An Open failure ends in a message box, and no child is added.
            ConnessioneDatabase.Open()
        Catch ECCEZIONE As Exception
            ErroreProvenienteDalDataBase = True
            StringaErrore = ECCEZIONE.Message
        End Try

        If ErroreProvenienteDalDataBase = False Then
            ' The Finally of this Try closes the connection after every successful Open.
            Try

            StringaSQL = "Select SIDTipoProblema2, DescrizioneTipoProblema2"
            StringaSQL &= " from TipiProblema2"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            ' Ordered by description and read only once, so the child shown is the first
            ' TipoProblema2 in description order for this parent.
            StringaSQL &= " order by DescrizioneTipoProblema2"

            Comando = New SqlCommand(StringaSQL, ConnessioneDatabase)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Try
                RecordDalDB = Comando.ExecuteReader
            Catch ECCEZIONE As Exception
                ErroreProvenienteDalDataBase = True
                StringaErrore = ECCEZIONE.Message
            End Try

            If ErroreProvenienteDalDataBase = False Then
                With RecordDalDB
                    ' No rows means the TipoProblema1 has no children in the table, and the parent
                    ' stays as it was.
                    If .HasRows() Then
                        ' Only the first row is read; the rest are not needed to make the parent
                        ' expandable.
                        .Read()
                        SIDTipoProblema2 = .GetGuid(0)
                        DescrizioneTipoProblema2 = Trim(.GetString(1))

                        NodoCorrente = NodoPadre.FirstNode
                        NodoTrovato = False

                        ' With an empty parent, the first row is added without a scan.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoAlbero = NodoPadre.Nodes.Add(DescrizioneTipoProblema2)
                            ' The Tag carries the context and all three keys, the same as a child
                            ' made by the full loader.
                            NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2)
                            NodoAlbero.Tag.NomeServer = NomeServer
                            NodoAlbero.Tag.NomeDataBase = NomeDataBase
                            NodoAlbero.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoAlbero.Tag.VersioneDataBase = VersioneDataBase
                            NodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoAlbero.Tag.SIDTipoProblema1 = SIDTipoProblema1
                            NodoAlbero.Tag.SIDTipoProblema2 = SIDTipoProblema2
                            NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                            NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                        Else
                            ' ContatoreNodi only counts passes, one per existing child.
                            For ContatoreNodi = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' The comparison is between Guid values. A match renames the node
                                ' rather than adding a duplicate, so repeated calls do not pile up
                                ' children.
                                If CType(NodoCorrente.Tag.SIDTipoProblema2, Guid) = SIDTipoProblema2 Then
                                    NodoTrovato = True
                                    NodoAlbero = NodoCorrente
                                    NodoAlbero.Text = DescrizioneTipoProblema2
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next
                            ' With no match, the node is appended after the current children.
                            If NodoTrovato = False Then
                                NodoAlbero = NodoPadre.Nodes.Add(DescrizioneTipoProblema2)
                                NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2)
                                NodoAlbero.Tag.NomeServer = NomeServer
                                NodoAlbero.Tag.NomeDataBase = NomeDataBase
                                NodoAlbero.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoAlbero.Tag.VersioneDataBase = VersioneDataBase
                                NodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoAlbero.Tag.SIDTipoProblema1 = SIDTipoProblema1
                                NodoAlbero.Tag.SIDTipoProblema2 = SIDTipoProblema2
                                NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                                NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                            End If
                        End If
                    End If
                    .Close()
                End With

            Else
                ' The access-denied child is of kind NodoTemporaneo, the kind
                ' CaricaTipiProblema2_350 sweeps away before reloading.
                NodoAlbero = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoAlbero.ForeColor = Color.Red
                NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTemporaneo)
                NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
                NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
            End If
            Finally
            ' The connection is closed on every exit from the Try.
            ConnessioneDatabase.Close()
            End Try
        Else
            ' The message box is the only trace of a failed Open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & StringaErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' CaricaTipiSoluzione3_350 for the Problema level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaTipiProblema3_350(ByRef NodoPadre As TreeNode)
        ' NodoTreeView holds the child under examination during the sweep, then the child for each
        ' row.
        Dim NodoTreeView As New TreeNode
        Dim NomeServer, NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        ' i is the sweep index first, then the progress counter; UltimoIndice holds the last child
        ' index for the sweep.
        Dim i, UltimoIndice As Int64
        Dim TrovatoNodo As Boolean
        Dim appNodo As TreeNode
        Dim cn As SqlConnection
        Dim cmdAppoggio As SqlCommand
        Dim rdAppoggio As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim MyQry As String
        Dim SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2 As Guid
        Dim SIDTipoProblema3 As Guid
        Dim DescrizioneTipoProblema3 As String
        Dim TotaleRecord As Int64
        ' CaricaNumeroRecord records whether this run showed the progress bar.
        Dim CaricaNumeroRecord As Boolean
        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The opened flag is set before querying, so it holds even after a failure.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()
        ' Paired with EndUpdate and the default-cursor event in the Finally below.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' The three keys are read late-bound into Guid variables. The parent must carry the
        ' organization and both upper problem keys, which CaricaTipiProblema2_350 and its
        ' first-value variant put on every TipoProblema2 node.
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoProblema1 = NodoPadre.Tag.SIDTipoProblema1
        SIDTipoProblema2 = NodoPadre.Tag.SIDTipoProblema2


        ' The sweep removes children of kind NessunoTipo, the kind given to access-denied nodes by
        ' this method and by CaricaTipiProblema3_350PrimoValore.
        If Not (NodoPadre.FirstNode Is Nothing) Then
            appNodo = NodoPadre.FirstNode
            ' The bound is fixed before any removal, so each original child is visited exactly
            ' once.
            UltimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To UltimoIndice
                NodoTreeView = appNodo
                ' The pointer moves on before the current node may be removed, since a detached
                ' node has no sibling to step to.
                If i <> UltimoIndice Then
                    appNodo = appNodo.NextNode
                End If
                If NodoTreeView.Tag.TipoNodo = TipoNodoAlberoStruttura.NessunoTipo Then
                    NodoTreeView.Remove()
                End If
            Next
        End If


        ' One connection serves both queries; the Finally closes it.
        cn = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try


        If Not Errore Then


            ' The count runs only when a progress bar is attached.
            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then
                CaricaNumeroRecord = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True

                ' The count applies all three keys, matching the list filter below.
                MyQry = "Select count(*) as NumeroRecord"
                MyQry &= " from TipiProblema3"

                MyQry &= " where SIDOrganizzazione = @SIDOrganizzazione"
                MyQry &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                MyQry &= "   and SIDTipoProblema2 = @SIDTipoProblema2"

                cmdAppoggio = New SqlCommand(MyQry, cn)
                cmdAppoggio.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmdAppoggio.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                cmdAppoggio.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                Try
                    rdAppoggio = cmdAppoggio.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not Errore Then
                    With rdAppoggio
                        ' count(*) gives one row even for no matches; the Else is a fallback for
                        ' no row at all.
                        If .HasRows Then
                            .Read()

                            ' GetInt32 matches the int type that count(*) returns.
                            TotaleRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = TotaleRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        .Close()
                    End With
                Else
                    ' A count failure adds a red NessunoTipo child and leaves Errore set, so the
                    ' list query is not run.
                    NodoTreeView = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)

                    NodoTreeView.ForeColor = Color.Red
                    NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunoTipo)

                    NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
                    NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
                End If
            Else
                CaricaNumeroRecord = False

                ' Without a bar, Errore is cleared so the list still loads.
                Errore = False
            End If


            If Not Errore Then
                If CaricaNumeroRecord Then
                    ' The bar restarts empty before rows are read.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If


                MyQry = "Select SIDTipoProblema3, DescrizioneTipoProblema3"
                MyQry &= " from TipiProblema3"

                MyQry &= " where SIDOrganizzazione = @SIDOrganizzazione"
                MyQry &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                MyQry &= "   and SIDTipoProblema2 = @SIDTipoProblema2"

                ' Description order shows for an empty parent; merged rows keep the positions they
                ' already had.
                MyQry &= " order by DescrizioneTipoProblema3"

                cmdAppoggio = New SqlCommand(MyQry, cn)
                cmdAppoggio.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmdAppoggio.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                cmdAppoggio.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                Try
                    rdAppoggio = cmdAppoggio.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not Errore Then
                    With rdAppoggio
                        If .HasRows Then
                            While .Read
                                If CaricaNumeroRecord Then
                                    ' The counter rises per row, but Value stops at Maximum,
                                    ' keeping it inside the range ProgressBar accepts.
                                    i += 1
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If

                                SIDTipoProblema3 = .GetGuid(0)
                                DescrizioneTipoProblema3 = Trim(.GetString(1))

                                ' The scan restarts at the first child for each row.
                                appNodo = NodoPadre.FirstNode

                                TrovatoNodo = False
                                ' With an empty parent, the row is added without a scan.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoTreeView = NodoPadre.Nodes.Add(DescrizioneTipoProblema3)

                                    ' The Tag carries the context and all four keys, three
                                    ' inherited and one from the row.
                                    NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3)
                                    NodoTreeView.Tag.NomeServer = NomeServer
                                    NodoTreeView.Tag.NomeDataBase = NomeDataBase
                                    NodoTreeView.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoTreeView.Tag.VersioneDataBase = VersioneDataBase
                                    NodoTreeView.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoTreeView.Tag.SIDTipoProblema1 = SIDTipoProblema1
                                    NodoTreeView.Tag.SIDTipoProblema2 = SIDTipoProblema2
                                    NodoTreeView.Tag.SIDTipoProblema3 = SIDTipoProblema3

                                    NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                                    NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                                Else
                                    ' Counts one pass per child present now, including children
                                    ' added by earlier rows.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Late-bound equality between the Tag value and the Guid,
                                        ' with no early exit; a later duplicate wins.
                                        If appNodo.Tag.SIDTipoProblema3 = SIDTipoProblema3 Then
                                            TrovatoNodo = True
                                            NodoTreeView = appNodo
                                            NodoTreeView.Text = DescrizioneTipoProblema3
                                        End If
                                        appNodo = appNodo.NextNode
                                    Next
                                    ' With no match, the child is appended at the end.
                                    If Not TrovatoNodo Then
                                        NodoTreeView = NodoPadre.Nodes.Add(DescrizioneTipoProblema3)

                                        NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3)
                                        NodoTreeView.Tag.NomeServer = NomeServer
                                        NodoTreeView.Tag.NomeDataBase = NomeDataBase
                                        NodoTreeView.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoTreeView.Tag.VersioneDataBase = VersioneDataBase
                                        NodoTreeView.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoTreeView.Tag.SIDTipoProblema1 = SIDTipoProblema1
                                        NodoTreeView.Tag.SIDTipoProblema2 = SIDTipoProblema2
                                        NodoTreeView.Tag.SIDTipoProblema3 = SIDTipoProblema3

                                        NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                                        NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                                    End If
                                End If
                            End While
                        End If

                        ' The reader is closed before the connection is closed in the Finally.
                        .Close()
                    End With
                Else
                    ' A list failure adds a red NessunoTipo child, which the sweep removes next
                    ' time.
                    NodoTreeView = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)

                    NodoTreeView.ForeColor = Color.Red
                    NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunoTipo)

                    NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
                    NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
                End If
            End If


        Else
            ' Reached only when Open failed.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        End If

        Finally
        ' Close and bar cleanup also run after an exception, and painting and the cursor are
        ' restored.
        If Not cn Is Nothing Then cn.Close()
        If CaricaNumeroRecord Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' CaricaTipiSoluzione3_350PrimoValore for the Problema level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaTipiProblema3_350PrimoValore(ByRef NodoPadre As TreeNode)
        ' NodoTreeView ends up as the found or added child.
        Dim NodoTreeView As New TreeNode
        Dim NomeServer, NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        ' i only counts passes over the children in the scan below.
        Dim i As Int32
        Dim TrovatoNodo As Boolean
        Dim appNodo As TreeNode
        Dim cn As SqlConnection
        Dim cmdAppoggio As SqlCommand
        Dim rdAppoggio As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim MyQry As String
        Dim SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2 As Guid
        Dim SIDTipoProblema3 As Guid
        Dim DescrizioneTipoProblema3 As String
        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Context and keys come from the parent's Tag. There is no sweep and no cursor or painting
        ' control here.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' The organization and both upper problem keys are required on the parent's Tag.
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoProblema1 = NodoPadre.Tag.SIDTipoProblema1
        SIDTipoProblema2 = NodoPadre.Tag.SIDTipoProblema2


        cn = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' An Open failure is shown as a message box at the end.
            cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try


        If Not Errore Then
            ' The Finally closes the connection on every exit.
            Try
            MyQry = "Select SIDTipoProblema3, DescrizioneTipoProblema3"
            MyQry &= " from TipiProblema3"

            MyQry &= " where SIDOrganizzazione = @SIDOrganizzazione"
            MyQry &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            MyQry &= "   and SIDTipoProblema2 = @SIDTipoProblema2"

            ' Ordered by description, and only the first row is read, so the child is the first
            ' TipoProblema3 in that order.
            MyQry &= " order by DescrizioneTipoProblema3"

            cmdAppoggio = New SqlCommand(MyQry, cn)
            cmdAppoggio.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            cmdAppoggio.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            cmdAppoggio.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
            Try
                rdAppoggio = cmdAppoggio.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then
                With rdAppoggio
                    ' With no rows, the parent is left unchanged.
                    If .HasRows Then
                        ' Only one row is needed to give the parent an expander.
                        .Read()

                        SIDTipoProblema3 = .GetGuid(0)
                        DescrizioneTipoProblema3 = Trim(.GetString(1))

                        appNodo = NodoPadre.FirstNode

                        TrovatoNodo = False
                        ' With an empty parent, the row is added directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoTreeView = NodoPadre.Nodes.Add(DescrizioneTipoProblema3)

                            ' The same Tag layout as the full loader uses, so the node later
                            ' merges with rows from a full load by SIDTipoProblema3.
                            NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3)
                            NodoTreeView.Tag.NomeServer = NomeServer
                            NodoTreeView.Tag.NomeDataBase = NomeDataBase
                            NodoTreeView.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoTreeView.Tag.VersioneDataBase = VersioneDataBase
                            NodoTreeView.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoTreeView.Tag.SIDTipoProblema1 = SIDTipoProblema1
                            NodoTreeView.Tag.SIDTipoProblema2 = SIDTipoProblema2
                            NodoTreeView.Tag.SIDTipoProblema3 = SIDTipoProblema3

                            NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                            NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                        Else
                            ' i counts one pass per current child.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Late-bound comparison of the stored key with the row's key, with
                                ' no early exit.
                                If appNodo.Tag.SIDTipoProblema3 = SIDTipoProblema3 Then
                                    TrovatoNodo = True
                                    NodoTreeView = appNodo
                                    NodoTreeView.Text = DescrizioneTipoProblema3
                                End If
                                appNodo = appNodo.NextNode
                            Next
                            ' With no match, the node is appended.
                            If Not TrovatoNodo Then
                                NodoTreeView = NodoPadre.Nodes.Add(DescrizioneTipoProblema3)

                                NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3)
                                NodoTreeView.Tag.NomeServer = NomeServer
                                NodoTreeView.Tag.NomeDataBase = NomeDataBase
                                NodoTreeView.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoTreeView.Tag.VersioneDataBase = VersioneDataBase
                                NodoTreeView.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoTreeView.Tag.SIDTipoProblema1 = SIDTipoProblema1
                                NodoTreeView.Tag.SIDTipoProblema2 = SIDTipoProblema2
                                NodoTreeView.Tag.SIDTipoProblema3 = SIDTipoProblema3

                                NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                                NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                            End If
                        End If
                    End If

                    .Close()
                End With
            Else
                ' A red NessunoTipo child, the kind CaricaTipiProblema3_350 removes at the start
                ' of its run.
                NodoTreeView = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)

                NodoTreeView.ForeColor = Color.Red
                NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunoTipo)

                NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
                NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
            End If


            Finally
            ' The connection is closed after every successful Open.
            cn.Close()
            End Try
        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' CaricaTipiProblema1_350PrimoValore for the GruppoSupporto1 level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaTipiGruppoSupporto1_350PrimoValore(ByRef NodoPadre As TreeNode)

        ' Nodo becomes the child found or added below.
        Dim Nodo As TreeNode = New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim IndiceSuperiore As Integer

        Dim NodoFiglio As TreeNode
        Dim ConnessioneDatabase As SqlConnection
        Dim SQLQuery As SqlCommand
        Dim RecordTabella As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim MessaggioErrore As String = ""
        Dim QueryString As String
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String
        ' The SP instance supplies the connection string with the control's timeout.
        Dim ObjSP As SP = New SP(Me.ConnectionTimeOut_internal)

        Dim NodoPresente As Boolean

        ' Only the organization key is taken from the parent; it filters the query and is copied
        ' onto the child.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        ConnessioneDatabase = New SqlConnection(ObjSP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' An Open failure is shown as a message box, and nothing is added.
            ConnessioneDatabase.Open()
        Catch ex As Exception
            ErroreLettura = True
            MessaggioErrore = ex.Message
        End Try

        If ErroreLettura = False Then
            ' The Finally closes the connection after a successful Open.
            Try

            QueryString = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1"
            QueryString = QueryString & " from TipiGruppoSupporto1"
            QueryString = QueryString & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Unlike the loaders that show the system row, this query leaves it out and takes the
            ' first remaining row by description.
            QueryString = QueryString & "   and SIDTipoGruppoSupporto1 <> @GuidSistema"
            QueryString = QueryString & " order by DescrizioneTipoGruppoSupporto1"

            SQLQuery = New SqlClient.SqlCommand(QueryString, ConnessioneDatabase)
            SQLQuery.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ' The system GUID is bound as a parameter for the exclusion.
            SQLQuery.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA)

            Try
                RecordTabella = SQLQuery.ExecuteReader()
            Catch ex As Exception
                ErroreLettura = True
                MessaggioErrore = ex.Message
            End Try

            If ErroreLettura = False Then
                With RecordTabella
                    ' No rows means the organization has no group besides the excluded system one,
                    ' so nothing is added.
                    If .HasRows() Then
                        ' Only the first row is read.
                        .Read()

                        SIDTipoGruppoSupporto1 = .GetGuid(0)
                        DescrizioneTipoGruppoSupporto1 = Trim(.GetString(1))

                        If SIDTipoGruppoSupporto1 = FunzioniRentador.GUID_SISTEMA Then
                            DescrizioneTipoGruppoSupporto1 = My.Resources.Tipo_problema_non_definito
                        End If

                        NodoFiglio = NodoPadre.FirstNode
                        NodoPresente = False

                        ' With an empty parent, the row is added without a scan.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                            ' The Tag holds kind TipoGruppoSupporto1, the context, the
                            ' organization and the group key.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto1)

                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1

                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        Else
                            ' IndiceSuperiore holds the first child's index; the loop counts
                            ' passes up to the last index while NodoFiglio walks the siblings.
                            IndiceSuperiore = NodoPadre.FirstNode.Index
                            For i = IndiceSuperiore To NodoPadre.LastNode.Index
                                ' Late-bound equality between the stored key and the row's key;
                                ' the loop does not stop at a match.
                                If NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1 Then
                                    NodoPresente = True
                                    Nodo = NodoFiglio
                                    Nodo.Text = DescrizioneTipoGruppoSupporto1
                                End If
                                NodoFiglio = NodoFiglio.NextNode
                            Next i

                            ' With no match, the node is appended after the current children.
                            If NodoPresente = False Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto1)

                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1

                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            End If
                        End If

                    End If

                    .Close()
                End With

            Else
                ' A red access-denied child of kind NessunNodo with the forbidden icon.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunNodo)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
            End If

            Finally
            ' Runs on every exit after Open succeeded.
            ConnessioneDatabase.Close()
            End Try
        Else
            ' Shown only on a failed Open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' CaricaQGFlag2Organizzazioni for the QGFlag1 level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaQGFlag1Organizzazioni(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        ' nodoAux holds the child under examination during the sweep, then the child for each row.
        Dim nodoAux As New System.Windows.Forms.TreeNode()

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version

        Dim i As Int64
        Dim indiceNodo As Int64
        Dim ultimoIndice As Int64
        Dim letto As Boolean
        Dim nodoInEsame As System.Windows.Forms.TreeNode
        ' ConProgressBar records whether this run showed the progress bar.
        Dim ConProgressBar As Boolean
        Dim MessaggioErrore As String
        ' Supplies the connection string with the control's timeout.
        Dim ObjSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The parent is flagged as opened before any query runs.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()

        ' Paired with EndUpdate in the Finally of the Try below.
        Albero.BeginUpdate()

        ' Only the connection context is copied here. The QGFlag1 key is read from the parent's
        ' Tag directly when binding parameters and filling children.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Access-denied children (kind AccessoNegato) from an earlier run are removed; other
        ' children are kept and merged.
        If Not NodoPadre.FirstNode Is Nothing Then
            nodoInEsame = NodoPadre.FirstNode
            ' The last index is captured once, so removals do not change the number of passes.
            ultimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To ultimoIndice
                nodoAux = nodoInEsame
                ' The pointer steps ahead before a possible removal, because a removed node has no
                ' sibling to follow.
                If i <> ultimoIndice Then
                    nodoInEsame = nodoInEsame.NextNode
                End If
                If nodoAux.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato Then
                    nodoAux.Remove()
                End If
            Next i
        End If

        ' Created before the Try, so the Close in the Finally has an object even if Open fails.
        Dim Connessione As New SqlClient.SqlConnection(ObjSP.StringaConnessione(NomeServer, NomeDataBase))
        Try

        Dim ErroreDiConnessione As Boolean
        Dim EccezioneConnessione As Exception
        ' Catch EccezioneConnessione assigns the caught exception to the variable declared above
        ' rather than declaring a new one.
        Try
            Connessione.Open()
        Catch EccezioneConnessione
            ErroreDiConnessione = True
            MessaggioErrore = EccezioneConnessione.Message
        End Try

        If ErroreDiConnessione = False Then
            Dim CommandSQL As String
            Dim NumeroRecord As Int64


            Dim Record As SqlClient.SqlDataReader = Nothing
            Dim errore As Boolean
            Dim EccezioneComando As Exception

            ' The count runs only when a progress bar is attached.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ConProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' The count wraps a distinct list of organizations in a derived table, so Maximum
                ' is the number of distinct organizations linked to this QGFlag1, not the number
                ' of rows the list query returns.
                CommandSQL = "select count(*) as NumeroRecord "
                CommandSQL = CommandSQL & " from (select distinct QueryRentadorQGFlag1Componenti.SIDOrganizzazione as NumeroRecord"
                CommandSQL = CommandSQL & "         from QueryRentadorQGFlag1Componenti"
                CommandSQL = CommandSQL & "         inner join Organizzazioni"
                CommandSQL = CommandSQL & "           on QueryRentadorQGFlag1Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                CommandSQL = CommandSQL & "         where SIDQGFlag1 = @SIDQGFlag1) as TabellaFinta"
                Dim CommandoSQL As New SqlClient.SqlCommand(CommandSQL, Connessione)
                ' The key is passed in its string form, and SQL Server converts it for the
                ' comparison with the column.
                CommandoSQL.Parameters.AddWithValue("@SIDQGFlag1", NodoPadre.Tag.SIDQGFlag1.ToString)
                Try
                    Record = CommandoSQL.ExecuteReader()
                Catch EccezioneComando
                    errore = True
                    MessaggioErrore = EccezioneComando.Message
                End Try

                If errore = False Then
                    With Record
                        ' The outer count(*) gives one row even when nothing matches.
                        If .HasRows Then
                            .Read()
                            ' GetInt32 matches the int type of count(*).
                            NumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A count failure adds a red AccessoNegato child and skips the list query.
                    nodoAux = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoAux.ForeColor = System.Drawing.Color.Red
                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    nodoAux.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    nodoAux.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            Else
                ConProgressBar = False
                ' Without a bar, errore is cleared so the list query still runs.
                errore = False
            End If

            If errore = False Then
                If ConProgressBar = True Then
                    ' The bar starts empty before rows are read.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                ' The list joins the component view to Organizzazioni for the description. It
                ' returns one row per view row, without distinct, ordered by organization
                ' description.
                CommandSQL = "Select QueryRentadorQGFlag1Componenti.SIDQGFlag1 as SIDQGFlag1,"
                CommandSQL = CommandSQL & " QueryRentadorQGFlag1Componenti.SIDOrganizzazione as SIDOrganizzazione,"
                CommandSQL = CommandSQL & " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
                CommandSQL = CommandSQL & " from QueryRentadorQGFlag1Componenti"
                CommandSQL = CommandSQL & " inner join Organizzazioni"
                CommandSQL = CommandSQL & "   on QueryRentadorQGFlag1Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                CommandSQL = CommandSQL & " where SIDQGFlag1 = @SIDQGFlag1"
                CommandSQL = CommandSQL & " order by Organizzazioni.DescrizioneOrganizzazione"
                Dim CommandoSQL As New SqlClient.SqlCommand(CommandSQL, Connessione)
                ' The same string-form key as in the count query.
                CommandoSQL.Parameters.AddWithValue("@SIDQGFlag1", NodoPadre.Tag.SIDQGFlag1.ToString)
                Try
                    Record = CommandoSQL.ExecuteReader()
                Catch EccezioneComando
                    errore = True
                    MessaggioErrore = EccezioneComando.Message
                End Try

                If errore = False Then
                    ' Locals for one row: the QGFlag1 key, the organization key and its
                    ' description.
                    Dim SIDQGFlag1 As Guid
                    Dim SIDOrganizzazione As Guid
                    Dim DescrizioneOrganizzazione As String
                    With Record
                        If .HasRows Then
                            Do While .Read
                                If ConProgressBar = True Then
                                    i = i + 1
                                    ' The counter can pass the distinct count when the view gives
                                    ' several rows for one organization. The cap keeps Value
                                    ' within Maximum, as ProgressBar requires.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = i
                                End If
                                ' Column 0 is the QGFlag1 key, column 1 the organization key,
                                ' column 2 the description.
                                SIDQGFlag1 = .GetGuid(0)
                                SIDOrganizzazione = .GetGuid(1)
                                DescrizioneOrganizzazione = Trim(.GetString(2))

                                ' The scan restarts at the first child for each row.
                                nodoInEsame = NodoPadre.FirstNode
                                letto = False

                                ' With an empty parent, the first row is added without a scan.
                                If NodoPadre.FirstNode Is Nothing Then
                                    nodoAux = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                    ' The child's Tag holds kind Organizzazione, the context, the
                                    ' QGFlag1 key and the organization key, which are the two keys
                                    ' CaricaQGFlag1OrganizzazioniFlagPrimoValore reads from its
                                    ' parent.
                                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione)
                                    nodoAux.Tag.NomeServer = NomeServer
                                    nodoAux.Tag.NomeDataBase = NomeDataBase
                                    nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    nodoAux.Tag.VersioneDataBase = VersioneDataBase
                                    nodoAux.Tag.SIDQGFlag1 = SIDQGFlag1
                                    nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione

                                    nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                Else
                                    ' A second row for the same organization finds the node added
                                    ' by the first one here and only renames it, so one node
                                    ' stands for all rows of an organization.
                                    For indiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' The keys are compared as text, with no early exit.
                                        If nodoInEsame.Tag.SIDOrganizzazione.ToString = SIDOrganizzazione.ToString Then
                                            letto = True
                                            nodoAux = nodoInEsame
                                            nodoAux.Text = DescrizioneOrganizzazione
                                        End If
                                        nodoInEsame = nodoInEsame.NextNode
                                    Next

                                    ' With no match, the organization is appended after the
                                    ' current children.
                                    If letto = False Then
                                        nodoAux = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                        nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione)
                                        nodoAux.Tag.NomeServer = NomeServer
                                        nodoAux.Tag.NomeDataBase = NomeDataBase
                                        nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        nodoAux.Tag.VersioneDataBase = VersioneDataBase
                                        nodoAux.Tag.SIDQGFlag1 = SIDQGFlag1
                                        nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione

                                        nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    End If
                                End If
                                ' An expanded organization gets its flags fully loaded; a
                                ' collapsed one gets only its first flag. With several rows for
                                ' one organization, this runs once per row on the same node.
                                If nodoAux.IsExpanded = True Then
                                    Call CaricaQGFlag1OrganizzazioniFlag(nodoAux)
                                Else
                                    Call CaricaQGFlag1OrganizzazioniFlagPrimoValore(nodoAux)
                                End If
                            Loop
                        End If
                        ' The reader is closed before the Finally closes the connection.
                        .Close()
                    End With
                Else
                    ' A list failure adds a red AccessoNegato child, which the sweep removes on
                    ' the next run.
                    nodoAux = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoAux.ForeColor = System.Drawing.Color.Red
                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            End If
        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Close runs on the object made before the Try, whether or not it ever opened.
        Connessione.Close()
        ' The bar is hidden only when this run showed it.
        If ConProgressBar = True Then ProgressBarCaricamentoDati_internal.Visible = False

        ' Restores painting and then the default cursor, pairing with the calls made before
        ' loading.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' CaricaContrattiTipiCopertura250PrimoValore for the Priorità level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaContrattiTipiPriorità250PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        ' Nodo becomes the priority child that is found or added.
        Dim Nodo As New TreeNode
        Dim indice As Integer
        Dim maxIndice As Integer
        Dim OK As Boolean
        Dim NodoCorrente As System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneInt As ConfigurazioneLanleRix
        Dim VersioneDB As System.Version
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim rs As SqlDataReader
        Dim OccorsoErroreConnessione As Boolean
        Dim MessaggioErrore As String
        Dim OccorsoErroreDB As Boolean
        Dim SQL As String
        Dim SIDPriorità As Guid
        Dim DescrizionePriorità As String
        ' Supplies the connection string with the control's timeout.
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        ' Only the connection context is copied here. The organization and contract keys are read
        ' from the parent's Tag where they are needed.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneInt = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase

        cn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDB))

        Try
            ' An Open failure is reported with a message box at the end.
            cn.Open()
        Catch ex As Exception
            OccorsoErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If OccorsoErroreConnessione = False Then
            ' The Finally closes the connection after a successful Open.
            Try

            ' Selects the priority of this organization and contract whose key is the system GUID.
            SQL = "Select SIDPriorità, DescrizionePriorità"
            SQL = SQL & " from ContrattiTipiPriorità"
            ' The keys are written into the SQL text in their standard GUID string form between
            ' quotes.
            SQL = SQL & " where SIDOrganizzazione = '" & NodoPadre.Tag.SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDContratto = '" & NodoPadre.Tag.SIDContratto.ToString & "'"
            SQL = SQL & "   and SIDPriorità = '" & FunzioniRentador.GUID_SISTEMA.ToString & "'"

            cmd = New SqlCommand(SQL, cn)
            Try
                rs = cmd.ExecuteReader()
            Catch ex As Exception
                OccorsoErroreDB = True
                MessaggioErrore = ex.Message
            End Try

            If OccorsoErroreDB = False Then

                With rs

                    ' No system priority for this contract means no child is added.
                    If .HasRows = True Then

                        ' Only the first row is read.
                        .Read()

                        SIDPriorità = .GetGuid(0)
                        ' The description is followed by the localized "Predefinita" text in
                        ' parentheses. For example, a stored " Alta " with resource text X shows
                        ' as "Alta (X)".
                        DescrizionePriorità = Trim(.GetString(1)) & " (" & My.Resources.Predefinita & ")"

                        NodoCorrente = NodoPadre.FirstNode
                        OK = False

                        ' With an empty parent, the child is added without a scan.
                        If NodoPadre.FirstNode Is Nothing Then

                            Nodo = NodoPadre.Nodes.Add(DescrizionePriorità)
                            ' The Tag holds kind CONTRATTOTIPOPRIORITA, the context, the
                            ' organization and contract keys copied from the parent, and the
                            ' priority key.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITA)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDB
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneInt
                            Nodo.Tag.VersioneDataBase = VersioneDB
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                            Nodo.Tag.SIDPriorità = SIDPriorità
                            Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)
                            Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)

                        Else

                            ' indice counts one pass per current child.
                            For indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' The keys are compared as text. A matched child also receives the
                                ' suffixed text.
                                If NodoCorrente.Tag.SIDPriorità.ToString = SIDPriorità.ToString Then

                                    OK = True
                                    Nodo = NodoCorrente
                                    Nodo.Text = DescrizionePriorità

                                End If

                                NodoCorrente = NodoCorrente.NextNode

                            Next

                            ' With no match, the priority is appended.
                            If OK = False Then

                                Nodo = NodoPadre.Nodes.Add(DescrizionePriorità)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITA)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDB
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneInt
                                Nodo.Tag.VersioneDataBase = VersioneDB
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                                Nodo.Tag.SIDPriorità = SIDPriorità
                                Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)
                                Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)

                            End If

                        End If

                    End If

                    .Close()

                End With

            Else

                ' A red access-denied child of kind Vietato with the forbidden priority icon.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)

            End If

            Finally
            ' The connection is closed on every exit after Open.
            cn.Close()
            End Try

        Else

            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' CaricaContrattiTipiCopertura302PrimoValore for the Priorità level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaContrattiTipiPriorità302PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        ' NodoCorrente becomes the child found or added.
        Dim NodoCorrente As New System.Windows.Forms.TreeNode

        Dim objSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        ' Server and database are converted to String from the late-bound Tag.
        Dim NomeServer As String = CType(NodoPadre.Tag.NomeServer, String)
        Dim NomeDataBase As String = CType(NodoPadre.Tag.NomeDataBase, String)
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, Integer)
        Dim VersioneDataBase As Version = NodoPadre.Tag.VersioneDataBase

        Dim SID As Guid
        Dim chiave As String

        Dim NodoFiglio As System.Windows.Forms.TreeNode
        Dim Esiste As Boolean
        Dim i As Integer

        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim MessaggioErrore As String
        Dim SQL As String

        ' Connection string from SP, with the control's timeout.
        SqlConnection = New SqlClient.SqlConnection(objSP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' An Open failure is reported with a message box.
            SqlConnection.Open()
        Catch exSQL As Exception
            Errore = True
            MessaggioErrore = exSQL.Message
        End Try

        If Not Errore Then
            ' The Finally closes the connection after a successful Open.
            Try
            SQL = "Select SIDPriorità, DescrizionePriorità"
            SQL &= " from ContrattiTipiPriorità"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDContratto = @SIDContratto"
            SQL &= "   and SIDPriorità = @SIDContratto"

            SqlCommand = New SqlClient.SqlCommand(SQL, SqlConnection)
            ' The organization and contract keys are passed in string form from the parent's Tag.
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            SqlCommand.Parameters.AddWithValue("@SIDContratto", NodoPadre.Tag.SIDContratto.ToString)
            Try
                SqlDataReader = SqlCommand.ExecuteReader()
            Catch exSQL As Exception
                Errore = True
                MessaggioErrore = exSQL.Message
            End Try

            If Not Errore Then

                With SqlDataReader
                    ' With no rows, the parent is left as it was.
                    If .HasRows Then
                        ' Only the first row is read.
                        .Read()
                        SID = .GetGuid(0)
                        ' The description gets the localized "Predefinita" suffix in parentheses.
                        chiave = Trim(.GetString(1)) & " (" & My.Resources.Predefinita & ")"

                        NodoFiglio = NodoPadre.FirstNode
                        Esiste = False
                        ' With an empty parent, the child is added at once.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoCorrente = NodoPadre.Nodes.Add(chiave)
                            ' The Tag holds the context, the organization and contract from the
                            ' parent, and the priority key from the row.
                            NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITA)
                            NodoCorrente.Tag.NomeServer = NomeServer
                            NodoCorrente.Tag.NomeDataBase = NomeDataBase
                            NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                            NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoCorrente.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                            NodoCorrente.Tag.SIDPriorità = SID
                            NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)
                            NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)
                        Else
                            ' i counts one pass per current child.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Text comparison of the keys; a match renames the existing node.
                                If NodoFiglio.Tag.SIDPriorità.ToString = SID.ToString Then
                                    Esiste = True
                                    NodoCorrente = NodoFiglio
                                    NodoCorrente.Text = chiave
                                End If

                                NodoFiglio = NodoFiglio.NextNode
                            Next

                            ' With no match, the child is appended.
                            If Not Esiste Then
                                NodoCorrente = NodoPadre.Nodes.Add(chiave)
                                NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITA)
                                NodoCorrente.Tag.NomeServer = NomeServer
                                NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoCorrente.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                                NodoCorrente.Tag.SIDPriorità = SID
                                NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)
                                NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                ' A red access-denied child of kind AccessoNegato.
                NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoCorrente.ForeColor = Color.Red
                NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
            End If
            Finally
            ' Runs on every exit after a successful Open.
            SqlConnection.Close()
            End Try
        Else
            ' Shown only on a failed Open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' CaricaTipiHardware for the TipiPostazione level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaTipiPostazione(ByRef NodoPadre As TreeNode)

        ' NodoFiglio holds the child under examination during the sweep, then the child for each
        ' row.
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        ' cont is the sweep index and then the progress counter; assigning Nothing gives the Long
        ' the value 0.
        Dim cont As Long = Nothing
        Dim max As Long
        Dim TrovatoNodo As Boolean

        Dim NodoCorrente As TreeNode

        Dim cn As SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader
        Dim ErrToCatch As Boolean = False
        Dim Message As String = ""

        Dim strSQL As String

        Dim SIDTipoPostazione As Guid
        Dim DescrizioneTipoPostazione As String

        ' CodiceImmagine is an image index returned by the icon helper and is used as is, not
        ' looked up by key.
        Dim CodiceImmagine As Integer
        Dim NumeroRecordTipiPostazione As Long

        ' Records whether this run showed the progress bar.
        Dim ProgressBarteDefinito As Boolean

        Dim sp As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        ' The parent is flagged as opened before any query.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()

        ' Paired with EndUpdate and the default-cursor event in the Finally.
        Me.Albero.BeginUpdate()
        Try
        ' Only the context is copied. The organization key is read from the parent's Tag each time
        ' it is needed.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        ' Children of kind Messaggio, which this method gives its access-denied nodes, are removed
        ' before reloading.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            ' The bound is fixed up front, so removing a child does not shorten the pass count.
            max = NodoPadre.LastNode.Index
            For cont = NodoPadre.FirstNode.Index To max
                NodoFiglio = NodoCorrente
                ' Steps to the next sibling before a possible removal.
                If cont <> max Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.Messaggio Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        ' One connection for both queries, closed in the Finally.
        cn = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch caught As Exception
            ErrToCatch = True
            Message = caught.Message
        End Try
        If Not ErrToCatch Then

            ' The count and the progress bar are used only when a progress bar exists.
            If Me.ProgressBarCaricamentoDati_internal IsNot Nothing Then

                ProgressBarteDefinito = True

                Me.ProgressBarCaricamentoDati_internal.Visible = True

                ' Same organization filter as the list query, so Maximum matches the expected
                ' rows.
                strSQL = "Select count(*) as NumeroRecord"
                strSQL &= " from TipiPostazione"
                strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"

                cm = New SqlCommand(strSQL, cn)
                ' The organization key is bound as a parameter straight from the parent's Tag.
                cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                Try
                    dr = cm.ExecuteReader()
                Catch caught As Exception
                    ErrToCatch = True
                    Message = caught.Message
                End Try
                If Not ErrToCatch Then
                    With dr
                        ' count(*) returns one row even for zero matches.
                        If .HasRows Then
                            .Read()
                            ' GetInt32 fits the int that count(*) returns.
                            NumeroRecordTipiPostazione = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecordTipiPostazione
                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A count failure adds a red Messaggio child and skips the list query.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If

            Else

                ProgressBarteDefinito = False
                ' Without a bar, the error flag is cleared so the list query runs.
                ErrToCatch = False

            End If
            If Not ErrToCatch Then

                If ProgressBarteDefinito Then
                    ' The bar starts empty before rows are read.
                    cont = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = cont
                End If

                strSQL = "Select SIDTipoPostazione, DescrizioneTipoPostazione"
                strSQL &= " from TipiPostazione"
                strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Description order shows when the parent starts empty; merged rows keep their
                ' positions.
                strSQL &= " order by DescrizioneTipoPostazione"

                cm = New SqlCommand(strSQL, cn)
                cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                Try
                    dr = cm.ExecuteReader()
                Catch caught As Exception
                    ErrToCatch = True
                    Message = caught.Message
                End Try
                If Not ErrToCatch Then
                    With dr
                        If .HasRows Then
                            Do While .Read()
                                If ProgressBarteDefinito Then
                                    cont += 1
                                    ' Value follows the counter only up to Maximum, keeping it
                                    ' inside the range ProgressBar accepts.
                                    If cont <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = cont
                                    End If
                                End If
                                SIDTipoPostazione = .GetGuid(0)
                                DescrizioneTipoPostazione = Trim(.GetString(1))
                                ' The system row gets the localized "type not defined" label.
                                If SIDTipoPostazione = FunzioniRentador.GUID_SISTEMA Then
                                    DescrizioneTipoPostazione = My.Resources.Tipo_non_definito
                                End If
                                ' The icon index is requested per row from the icon helper, with
                                ' server, database, organization and type key. The call is made
                                ' before the scan, for new and existing children alike.
                                CodiceImmagine = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoPostazione)
                                NodoCorrente = NodoPadre.FirstNode
                                TrovatoNodo = False
                                ' With an empty parent, the child is added without a scan.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoPostazione)
                                    ' The Tag holds kind TipoPostazione, the context, the
                                    ' organization, the type key and TipoIcona, the icon index
                                    ' used for the node.
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPostazione)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDatabase = NomeDataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDatabase
                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDTipoPostazione = SIDTipoPostazione
                                    NodoFiglio.Tag.TipoIcona = CodiceImmagine
                                    NodoFiglio.ImageIndex = CodiceImmagine
                                    NodoFiglio.SelectedImageIndex = CodiceImmagine
                                Else
                                    ' IndiceFiglio counts one pass per current child.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' The child's key is unboxed to Guid and compared as a
                                        ' Guid.
                                        If CType(NodoCorrente.Tag.SIDTipoPostazione, Guid) = SIDTipoPostazione Then
                                            TrovatoNodo = True
                                            NodoFiglio = NodoCorrente
                                            ' A matched child receives both the current
                                            ' description and the current icon, so an icon change
                                            ' in the database shows on reload.
                                            NodoFiglio.Text = DescrizioneTipoPostazione
                                            NodoFiglio.ImageIndex = CodiceImmagine
                                            NodoFiglio.SelectedImageIndex = CodiceImmagine
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    ' With no match, the type is appended after the current
                                    ' children.
                                    If Not TrovatoNodo Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoPostazione)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPostazione)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDatabase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDatabase
                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDTipoPostazione = SIDTipoPostazione
                                        NodoFiglio.Tag.TipoIcona = CodiceImmagine
                                        NodoFiglio.ImageIndex = CodiceImmagine
                                        NodoFiglio.SelectedImageIndex = CodiceImmagine
                                    End If
                                End If

                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A list failure adds a red Messaggio child, which the sweep removes next
                    ' time.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            End If
        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Message, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Closes the connection if it exists, and hides the bar only when this run showed it.
        If Not cn Is Nothing Then cn.Close()
        If ProgressBarteDefinito Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Restores painting, then the default cursor.
        Me.Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try


    End Sub

    ''' <summary>
    ''' CaricaQGFlag2OrganizzazioniFlagPrimoValore for the QGFlag1 level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaQGFlag1OrganizzazioniFlagPrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        ' nodoAux becomes the flag child that is found or added.
        Dim nodoAux As New System.Windows.Forms.TreeNode()

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version

        Dim i As Integer
        Dim letto As Boolean
        Dim nodoInEsame As System.Windows.Forms.TreeNode
        Dim MessaggioErrore As String


        ' Supplies the connection string with the control's timeout.
        Dim ObjSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Only the context is copied. The QGFlag1 and organization keys are read from the parent's
        ' Tag when binding parameters.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase



        ' The connection is created before Open is tried.
        Dim Connessione As New SqlClient.SqlConnection(ObjSP.StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreDiConnessione As Boolean
        Dim EccezioneConnessione As Exception
        ' Catch EccezioneConnessione stores the caught exception in the variable declared just
        ' above.
        Try
            Connessione.Open()
        Catch EccezioneConnessione
            ErroreDiConnessione = True
            MessaggioErrore = EccezioneConnessione.Message
        End Try

        If ErroreDiConnessione = False Then
            ' The Finally closes the connection after a successful Open.
            Try
            Dim CommandSQL As String


            Dim Record As SqlClient.SqlDataReader = Nothing
            Dim errore As Boolean
            Dim EccezioneComando As Exception


            ' The query joins the component view to Organizzazioni and to TipiFlag1, matching
            ' TipiFlag1 on organization and flag key together. The inner join to Organizzazioni
            ' adds no column but keeps only rows whose organization exists.
            CommandSQL = "Select QueryRentadorQGFlag1Componenti.SIDQGFlag1 as SIDQGFlag1,"
            CommandSQL = CommandSQL & " QueryRentadorQGFlag1Componenti.SIDOrganizzazione as SIDOrganizzazione,"
            CommandSQL = CommandSQL & " QueryRentadorQGFlag1Componenti.SIDFlag1 as SIDFlag1,"
            CommandSQL = CommandSQL & " TipiFlag1.DescrizioneFlag1 as DescrizioneFlag1"
            CommandSQL = CommandSQL & " from QueryRentadorQGFlag1Componenti"
            CommandSQL = CommandSQL & " inner join Organizzazioni"
            CommandSQL = CommandSQL & "   on QueryRentadorQGFlag1Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            CommandSQL = CommandSQL & " inner join TipiFlag1"
            CommandSQL = CommandSQL & "   on (QueryRentadorQGFlag1Componenti.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
            CommandSQL = CommandSQL & "   and QueryRentadorQGFlag1Componenti.SIDFlag1 = TipiFlag1.SIDFlag1)"
            CommandSQL = CommandSQL & " where QueryRentadorQGFlag1Componenti.SIDQGFlag1 = @SIDQGFlag1"
            CommandSQL = CommandSQL & "   and QueryRentadorQGFlag1Componenti.SIDOrganizzazione = @SIDOrganizzazione"
            ' Ordered by flag description, and only the first row is read.
            CommandSQL = CommandSQL & " order by TipiFlag1.DescrizioneFlag1"
            Dim CommandoSQL As New SqlClient.SqlCommand(CommandSQL, Connessione)
            ' Both keys are passed in string form.
            CommandoSQL.Parameters.AddWithValue("@SIDQGFlag1", NodoPadre.Tag.SIDQGFlag1.ToString)
            CommandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Try
                Record = CommandoSQL.ExecuteReader()
            Catch EccezioneComando
                errore = True
                MessaggioErrore = EccezioneComando.Message
            End Try

            If errore = False Then
                Dim SIDQGFlag1 As Guid
                Dim SIDOrganizzazione As Guid
                Dim SIDFlag1 As Guid
                Dim DescrizioneFlag1 As String
                With Record
                    ' With no rows, the organization node is left unchanged.
                    If .HasRows Then
                        ' Only the first row is read.
                        .Read()
                        SIDQGFlag1 = .GetGuid(0)
                        SIDOrganizzazione = .GetGuid(1)
                        SIDFlag1 = .GetGuid(2)
                        DescrizioneFlag1 = Trim(.GetString(3))

                        nodoInEsame = NodoPadre.FirstNode
                        letto = False

                        ' With an empty parent, the flag is added without a scan.
                        If NodoPadre.FirstNode Is Nothing Then
                            nodoAux = NodoPadre.Nodes.Add(DescrizioneFlag1)
                            ' The Tag holds kind Flag1, the context and the QGFlag1, organization
                            ' and flag keys from the row.
                            nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Flag1)
                            nodoAux.Tag.NomeServer = NomeServer
                            nodoAux.Tag.NomeDataBase = NomeDataBase
                            nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            nodoAux.Tag.VersioneDataBase = VersioneDataBase
                            nodoAux.Tag.SIDQGFlag1 = SIDQGFlag1
                            nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione
                            nodoAux.Tag.SIDFlag1 = SIDFlag1

                            nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG)
                            nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG)

                        Else
                            ' The loop bounds come from NodoPadre; nodoInEsame walks the siblings.
                            With NodoPadre
                                For i = .FirstNode.Index To .LastNode.Index
                                    ' Flag keys are compared as text, with no early exit.
                                    If nodoInEsame.Tag.SIDFlag1.ToString = SIDFlag1.ToString Then
                                        letto = True
                                        nodoAux = nodoInEsame
                                        nodoAux.Text = DescrizioneFlag1
                                    End If
                                    nodoInEsame = nodoInEsame.NextNode
                                Next
                            End With

                            ' With no match, the flag is appended.
                            If letto = False Then
                                nodoAux = NodoPadre.Nodes.Add(DescrizioneFlag1)
                                nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Flag1)
                                nodoAux.Tag.NomeServer = NomeServer
                                nodoAux.Tag.NomeDataBase = NomeDataBase
                                nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                nodoAux.Tag.VersioneDataBase = VersioneDataBase
                                nodoAux.Tag.SIDQGFlag1 = SIDQGFlag1
                                nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione
                                nodoAux.Tag.SIDFlag1 = SIDFlag1

                                nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG)
                                nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                ' A red AccessoNegato child with the forbidden flag icon.
                nodoAux = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                nodoAux.ForeColor = System.Drawing.Color.Red
                nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG_VIETATO)
                nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG_VIETATO)
            End If

            Finally
            ' Closes the connection on every exit after a successful Open.
            Connessione.Close()
            End Try
        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' CaricaRegioni for the MacroOrganizzazioni level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaMacroOrganizzazioni(ByRef NodoPadre As TreeNode)

        ' NodoFiglio holds the child under examination during the sweep, then the child for each
        ' row.
        Dim NodoFiglio As New TreeNode
        ' K is the sweep index and later the progress counter; J holds the last child index for
        ' the sweep.
        Dim K As Long
        Dim J As Long
        Dim AnalogoEsiste As Boolean
        Dim NodoCorrente As TreeNode
        Dim ObjCon As SqlConnection
        Dim ObjCmd As SqlCommand
        Dim ObjRd As SqlDataReader = Nothing
        Dim Errore_Connessione As Boolean
        Dim Errore_Lettura As Boolean
        Dim Errore_Descrizione As String
        Dim SQL As String
        Dim SIDMacroOrganizzazione As Guid
        Dim DescMacroOrganizzazione As String
        Dim NumeroRecord As Long
        ' Records whether this run showed the progress bar.
        Dim ElaborazioneAttiva As Boolean
        Dim NomeSrv As String
        Dim NomeDb As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim Versione As Version
        ' Supplies the connection string with the control's timeout.
        Dim MySP As New SP(ConnectionTimeOut_internal)

        ' The parent is flagged as opened before any query.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()
        ' Paired with EndUpdate and the default-cursor event in the Finally.
        Albero.BeginUpdate()
        Try

        ' This level has no key filter; both queries read the whole view.
        NomeSrv = NodoPadre.Tag.NomeServer
        NomeDb = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase

        ' Children of kind Placeholder, the kind of this method's access-denied nodes, are removed
        ' before reloading.
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            ' J is fixed before removals, so every original child is visited once.
            J = NodoPadre.LastNode.Index
            For K = NodoPadre.FirstNode.Index To J
                NodoFiglio = NodoCorrente
                ' Steps ahead before a possible removal.
                If Not K = J Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.Placeholder Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        ' One connection for both queries, closed in the Finally.
        ObjCon = New SqlConnection(MySP.StringaConnessione(NomeSrv, NomeDb))
        Try
            ObjCon.Open()
        Catch ex As Exception
            Errore_Connessione = True
            Errore_Descrizione = ex.Message
        End Try

        If Not Errore_Connessione Then

            ' The count runs only when a progress bar is attached.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then

                ElaborazioneAttiva = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' Counts every row of the view, matching the unfiltered list query.
                SQL = "Select count(*) as NumeroRecord"
                SQL = SQL + " from QueryRentadorMacroOrganizzazioni"
                ObjCmd = New SqlCommand(SQL, ObjCon)
                Try
                    ObjRd = ObjCmd.ExecuteReader
                Catch ex As Exception
                    Errore_Lettura = True
                    Errore_Descrizione = ex.Message
                End Try

                If Not Errore_Lettura Then
                    With ObjRd
                        ' count(*) returns one row even for an empty view.
                        If .HasRows Then
                            .Read()


                            ' GetInt32 fits the int that count(*) returns.
                            NumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        .Close()

                    End With
                Else
                    ' A count failure adds a red Placeholder child and skips the list query.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Placeholder)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA)
                End If

            Else
                ElaborazioneAttiva = False
                ' Without a bar, the error flag is cleared so the list query runs.
                Errore_Lettura = False
            End If

            If Not Errore_Lettura Then

                If ElaborazioneAttiva Then
                    ' The bar starts empty.
                    K = 0
                    ProgressBarCaricamentoDati_internal.Value = K
                End If

                SQL = "Select SIDMacroOrganizzazione, DescrizioneMacroOrganizzazione"
                SQL = SQL + " from QueryRentadorMacroOrganizzazioni"
                ' Description order shows when the parent starts empty.
                SQL = SQL + " order by DescrizioneMacroOrganizzazione"
                ObjCmd = New SqlCommand(SQL, ObjCon)
                Try
                    ObjRd = ObjCmd.ExecuteReader
                Catch ex As Exception
                    Errore_Lettura = True
                    Errore_Descrizione = ex.Message
                End Try

                If Not Errore_Lettura Then

                    With ObjRd
                        If .HasRows Then
                            Do While .Read()

                                If ElaborazioneAttiva Then

                                    K = K + 1
                                    ' Value stops at Maximum even if the view grew after the
                                    ' count.
                                    If K <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = K
                                    End If

                                End If

                                ' Key in column 0, trimmed description in column 1.
                                SIDMacroOrganizzazione = .GetGuid(0)
                                DescMacroOrganizzazione = Trim(.GetString(1))

                                ' The scan restarts at the first child for each row.
                                NodoCorrente = NodoPadre.FirstNode
                                AnalogoEsiste = False
                                ' With an empty parent, the child is added without a scan.
                                If NodoPadre.FirstNode Is Nothing Then

                                    NodoFiglio = NodoPadre.Nodes.Add(DescMacroOrganizzazione)

                                    ' The Tag holds kind MacroOrganizzazione, the context and the
                                    ' macro-organization key only; there is no organization key at
                                    ' this level.
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.MacroOrganizzazione)
                                    NodoFiglio.Tag.NomeServer = NomeSrv
                                    NodoFiglio.Tag.NomeDataBase = NomeDb
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = Versione
                                    NodoFiglio.Tag.SIDMacroOrganizzazione = SIDMacroOrganizzazione
                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE)
                                Else
                                    ' Counts one pass per current child.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Keys are compared as text, with no early exit.
                                        If NodoCorrente.Tag.SIDMacroOrganizzazione.ToString = SIDMacroOrganizzazione.ToString Then
                                            AnalogoEsiste = True
                                            NodoFiglio = NodoCorrente
                                            NodoFiglio.Text = DescMacroOrganizzazione
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    ' With no match, the node is appended.
                                    If Not AnalogoEsiste Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescMacroOrganizzazione)

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.MacroOrganizzazione)
                                        NodoFiglio.Tag.NomeServer = NomeSrv
                                        NodoFiglio.Tag.NomeDataBase = NomeDb
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = Versione
                                        NodoFiglio.Tag.SIDMacroOrganizzazione = SIDMacroOrganizzazione
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE)
                                    End If
                                End If

                                ' Each macro-organization node, found or added, then gets its
                                ' first organization through
                                ' CaricaMacroOrganizzazioniPrimaOrganizzazione. The call is made
                                ' while this reader is still open.
                                CaricaMacroOrganizzazioniPrimaOrganizzazione(NodoFiglio)

                            Loop
                        End If

                        ' The reader is closed before the connection is closed.
                        .Close()

                    End With

                Else
                    ' A list failure adds a red Placeholder child, which the sweep removes next
                    ' time.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Placeholder)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA)
                End If

            End If

        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + Errore_Descrizione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Closes the connection if it exists, hides the bar only when shown here, then restores
        ' painting and the cursor.
        If Not ObjCon Is Nothing Then ObjCon.Close()
        If ElaborazioneAttiva Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' CaricaBuildings for the @R1@ level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaPiani(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)
        ' Nodo holds the child under examination during the sweep, then the floor for each row.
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
        Dim SIDPiano As Guid
        Dim DescrizionePiano As String
        ' TempLong receives the count before it is narrowed with CInt for Maximum.
        Dim TempLong As Long
        ' Records whether this run showed the progress bar.
        Dim ProgressBarPresente As Boolean
        ' Supplies the connection string with the control's timeout.
        Dim spLanleRix As New SP(ConnectionTimeOut_internal)
        ' The parent is flagged as opened before any query.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        ' Paired with EndUpdate and the default-cursor event in the Finally.
        Albero.BeginUpdate()
        Try
        ' Only the context is copied. The four ancestor keys are read from the parent's Tag when
        ' needed.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase
        ' Children of kind AccessoNonAutorizzato, the kind of this method's access-denied nodes,
        ' are removed before reloading.
        If NodoPadre.FirstNode IsNot Nothing Then
            temp = NodoPadre.FirstNode
            ' NumeroRecord here holds the last child index for the sweep, not a record count.
            NumeroRecord = NodoPadre.LastNode.Index
            For indice = NodoPadre.FirstNode.Index To NumeroRecord
                Nodo = temp
                ' Steps to the next sibling before a possible removal.
                If indice <> NumeroRecord Then
                    temp = temp.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNonAutorizzato Then
                    Nodo.Remove()
                End If
            Next
        End If
        ' One connection for both queries, closed in the Finally.
        connessione = New SqlConnection(spLanleRix.StringaConnessione(NomeServer, NomeDataBase))
        Try
            connessione.Open()
        Catch ex As Exception
            erroreConnessione = True
            messaggiodierrore = ex.Message
        End Try
        If erroreConnessione = False Then
            ' The count runs only when a progress bar exists.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ProgressBarPresente = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' The count applies the building's full key path: organization, area, site and
                ' building.
                stringaSql = "Select Count(*) as NumeroRecord"
                stringaSql = stringaSql & " from Piani"
                stringaSql = stringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                stringaSql = stringaSql & "   and SIDArea = @SIDArea"
                stringaSql = stringaSql & "   and SIDSito = @SIDSito"
                stringaSql = stringaSql & "   and SIDBuilding = @SIDBuilding"
                comando = New SqlCommand(stringaSql, connessione)
                ' Each key is passed in its string form from the parent's Tag.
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
                        ' count(*) returns one row even for zero floors.
                        If .HasRows Then
                            .Read()
                            TempLong = .GetInt32(0)
                            ' CInt narrows the Long for Maximum.
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(TempLong)
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A count failure adds a red AccessoNonAutorizzato child and skips the list
                    ' query.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNonAutorizzato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
                End If
            Else
                ProgressBarPresente = False
                ' Without a bar, the error flag is cleared so the list query runs.
                erroreLettura = False
            End If
            If Not erroreLettura Then
                If ProgressBarPresente Then
                    ' indice is reused as the progress counter from 0.
                    indice = 0
                    ProgressBarCaricamentoDati_internal.Value = CInt(indice)
                End If
                stringaSql = "Select SIDPiano, DescrizionePiano"
                stringaSql = stringaSql & " from Piani"
                stringaSql = stringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                stringaSql = stringaSql & "   and SIDArea = @SIDArea"
                stringaSql = stringaSql & "   and SIDSito = @SIDSito"
                stringaSql = stringaSql & "   and SIDBuilding = @SIDBuilding"
                ' Description order shows when the parent starts empty.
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
                        If .HasRows Then
                            Do While .Read
                                If ProgressBarPresente Then
                                    indice = indice + 1
                                    ' The counter rises per row, and Value stops at Maximum.
                                    If indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CInt(indice)
                                    End If
                                End If
                                ' Key in column 0, trimmed description in column 1.
                                SIDPiano = .GetGuid(0)
                                DescrizionePiano = Trim(.GetString(1))
                                ' The scan restarts at the first child for each row.
                                temp = NodoPadre.FirstNode
                                trovato = False
                                ' With an empty parent, the floor is added without a scan.
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizionePiano)
                                    ' The Tag holds kind Piano, the context, the four ancestor
                                    ' keys from the parent and the floor key from the row.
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
                                    ' Counts one pass per current child.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Keys are compared as text, with no early exit.
                                        If temp.Tag.SIDPiano.ToString = SIDPiano.ToString Then
                                            trovato = True
                                            Nodo = temp
                                            Nodo.Text = DescrizionePiano
                                        End If
                                        temp = temp.NextNode
                                    Next
                                    ' With no match, the floor is appended.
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
                                ' NodoEspandi carries a path to reopen. Only the floor whose key
                                ' matches it is selected, fully loaded with its rooms and
                                ' expanded, and NodoEspandi goes on to CaricaRooms for the next
                                ' level. Other floors get only their first room so they show an
                                ' expander.
                                If Not NodoEspandi Is Nothing Then
                                    ' CType unboxes the floor key from NodoEspandi's Tag, which
                                    ' must therefore hold a Guid SIDPiano.
                                    If SIDPiano = CType(NodoEspandi.Tag.SIDPiano, Guid) Then
                                        ' Nodo is already in the tree, so Nodo.TreeView is set and
                                        ' the selection moves to this floor.
                                        Nodo.TreeView.SelectedNode = Nodo
                                        CaricaRooms(Nodo, NodoEspandi)
                                        ' Expand comes after the rooms are loaded, so the floor
                                        ' opens on children already present.
                                        Nodo.Expand()
                                    Else
                                        CaricaRoomsPrimoValore(Nodo)
                                    End If
                                Else
                                    ' Without a path, every floor gets only its first room.
                                    CaricaRoomsPrimoValore(Nodo)
                                End If
                            Loop
                        End If
                        ' The reader is closed before the connection is closed.
                        .Close()
                    End With
                Else
                    ' A list failure adds a red AccessoNonAutorizzato child, which the sweep
                    ' removes next time.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNonAutorizzato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
                End If
            End If
        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & messaggiodierrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Closes the connection if it exists, hides the bar only when shown here, then restores
        ' painting and the cursor.
        If Not connessione Is Nothing Then connessione.Close()
        If ProgressBarPresente = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' CaricaTipiHardwarePrimoValore for the TipiPostazione level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaTipiPostazionePrimoValore(ByRef NodoPadre As TreeNode)

        ' NodoFiglio holds the child under examination during the sweep, then the child found or
        ' added.
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        ' cont is the sweep index and later the pass counter of the key scan.
        Dim cont As Long
        Dim max As Long
        Dim TrovatoNodo As Boolean

        Dim NodoCorrente As TreeNode

        Dim cn As SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader
        Dim ErrToCatch As Boolean = False
        Dim Message As String = ""

        Dim strSQL As String

        Dim SIDTipoPostazione As Guid
        Dim DescrizioneTipoPostazione As String

        Dim CodiceImmagine As Integer

        ' Supplies the connection string with the control's timeout.
        Dim sp As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        ' Only the context is copied; the organization key is read from the parent's Tag where
        ' needed.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDatabase

        ' Unlike most one-row loaders, this one sweeps first: children of kind Messaggio are
        ' removed before the query runs.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            ' The last index is fixed before any removal.
            max = NodoPadre.LastNode.Index
            For cont = NodoPadre.FirstNode.Index To max
                NodoFiglio = NodoCorrente
                ' Steps ahead before a possible removal.
                If cont <> max Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.Messaggio Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        ' A single connection for the one query.
        cn = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch caught As Exception
            ErrToCatch = True
            Message = caught.Message
        End Try
        If Not ErrToCatch Then
            ' The Finally closes the connection after a successful Open.
            Try

            strSQL = "Select SIDTipoPostazione, DescrizioneTipoPostazione"
            strSQL &= " from TipiPostazione"
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Asks only for the type whose key is the system GUID.
            strSQL &= "   and SIDTipoPostazione = @SIDTipoPostazione"

            cm = New SqlCommand(strSQL, cn)
            cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            ' The system GUID is bound as a Guid parameter.
            cm.Parameters.AddWithValue("@SIDTipoPostazione", FunzioniRentador.GUID_SISTEMA)
            Try
                dr = cm.ExecuteReader()
            Catch caught As Exception
                ErrToCatch = True
                Message = caught.Message
            End Try
            If Not ErrToCatch Then
                With dr
                    ' With no system type for this organization, nothing is added.
                    If .HasRows Then
                        ' Only the first row is read.
                        .Read()
                        SIDTipoPostazione = .GetGuid(0)
                        DescrizioneTipoPostazione = Trim(.GetString(1))
                        ' Given the where clause, the row carries the system key, so the label is
                        ' the localized "type not defined".
                        If SIDTipoPostazione = FunzioniRentador.GUID_SISTEMA Then
                            DescrizioneTipoPostazione = My.Resources.Tipo_non_definito
                        End If
                        ' The icon index comes from the icon helper, as in the full load.
                        CodiceImmagine = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoPostazione)
                        NodoCorrente = NodoPadre.FirstNode
                        TrovatoNodo = False
                        ' With an empty parent, the child is added without a scan.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoPostazione)
                            ' Same Tag layout as the full load, including TipoIcona, so the two
                            ' loaders merge the same node.
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPostazione)
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDatabase = NomeDataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDatabase = VersioneDatabase
                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDTipoPostazione = SIDTipoPostazione
                            NodoFiglio.Tag.TipoIcona = CodiceImmagine
                            NodoFiglio.ImageIndex = CodiceImmagine
                            NodoFiglio.SelectedImageIndex = CodiceImmagine
                        Else
                            ' cont counts one pass per current child.
                            For cont = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' The stored key is unboxed to Guid for the comparison.
                                If CType(NodoCorrente.Tag.SIDTipoPostazione, Guid) = SIDTipoPostazione Then
                                    TrovatoNodo = True
                                    NodoFiglio = NodoCorrente
                                    NodoFiglio.Text = DescrizioneTipoPostazione
                                    NodoFiglio.ImageIndex = CodiceImmagine
                                    NodoFiglio.SelectedImageIndex = CodiceImmagine
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next
                            ' With no match, the type is appended.
                            If Not TrovatoNodo Then
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoPostazione)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPostazione)
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDatabase = NomeDataBase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDatabase = VersioneDatabase
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDTipoPostazione = SIDTipoPostazione
                                NodoFiglio.Tag.TipoIcona = CodiceImmagine
                                NodoFiglio.ImageIndex = CodiceImmagine
                                NodoFiglio.SelectedImageIndex = CodiceImmagine
                            End If
                        End If

                    End If
                    .Close()
                End With
            Else
                ' A red Messaggio child, removed by the sweep of either TipiPostazione loader.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = System.Drawing.Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            Finally
            ' Closes the connection on every exit after Open.
            cn.Close()
            End Try
        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Message, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' CaricaDocumentiServizioEnterprise for the ModelliHardwareDocumenti level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaDocumentiModelloHardware(ByRef NodoPadre As TreeNode)
        ' SubNodo holds the child under examination during the sweep, then the document node for
        ' each row.
        Dim SubNodo As New TreeNode
        ' Count is the sweep index and later the progress counter.
        Dim Count As Long
        Dim CountNodi As Long
        Dim LastNode As Long
        Dim NodoScorrimento As TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim ConnessioneDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ErrLettura As Boolean
        Dim ErrApertura As Boolean
        ' ErrTrovato records whether a child already holds the current document key.
        Dim ErrTrovato As Boolean
        Dim DescErr As String = ""
        Dim Sql As String
        Dim SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware As Guid
        Dim NomeDocumento As String
        Dim currSIDDocumento As Guid
        Dim currIsLink As Boolean
        ' Records whether this run showed the progress bar.
        Dim CaricamentoProgressivo As Boolean
        Dim NumeroRecord As Long
        ' Supplies the connection string with the control's timeout.
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)


        ' The parent is flagged as opened before any query.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()
        ' Paired with EndUpdate and the default-cursor event in the Finally.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' Four keys are copied from the parent's Tag: organization, hardware type, producer and
        ' model. Together they select the model's documents and are copied onto each document
        ' node.
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
        SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
        SIDModelloHardware = NodoPadre.Tag.SIDModelloHardware

        ' Children of kind DataVuoto, the kind of this method's access-denied nodes, are removed
        ' before reloading.
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoScorrimento = NodoPadre.FirstNode
            ' The last index is fixed once, so removals do not alter the pass count.
            LastNode = NodoPadre.LastNode.Index
            For Count = NodoPadre.FirstNode.Index To LastNode
                SubNodo = NodoScorrimento
                ' Steps ahead before the current node may be removed.
                If Count <> LastNode Then NodoScorrimento = NodoScorrimento.NextNode
                If SubNodo.Tag.TipoNodo = StoredProcedures.TipoNodoAlberoStruttura.DataVuoto Then
                    SubNodo.Remove()
                End If
            Next
        End If

        Dim ConnectionString As String = SP.StringaConnessione(NomeServer, NomeDataBase)

        ' One connection for both queries, closed in the Finally.
        ConnessioneDB = New SqlConnection(ConnectionString)
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErrApertura = True
            DescErr = ex.Message
        End Try

        If Not ErrApertura Then

            ' The count runs only when a progress bar exists.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                CaricamentoProgressivo = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' The count applies the same four keys as the list query.
                Sql = "Select count(*) as NumeroRecord"
                Sql &= " from ModelliHardwareDocumenti"
                Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= "   and SIDTipoHardware = @SIDTipoHardware"
                Sql &= "   and SIDProduttoreHardware = @SIDProduttoreHardware"
                Sql &= "   and SIDModelloHardware = @SIDModelloHardware"
                Cmd = New SqlCommand(Sql, ConnessioneDB)
                ' All four keys are bound as parameters.
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Cmd.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                Cmd.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                Cmd.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
                Try
                    Reader = Cmd.ExecuteReader
                Catch ex As Exception
                    ErrLettura = True
                    DescErr = ex.Message
                End Try

                If Not ErrLettura Then
                    With Reader
                        ' count(*) returns one row even for zero documents.
                        If .HasRows = True Then
                            .Read()
                            ' GetInt32 fits the int that count(*) returns.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else

                    ' A count failure adds a red DataVuoto child with the forbidden document icon
                    ' and skips the list query.
                    SubNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    SubNodo.ForeColor = Drawing.Color.Red
                    SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.DataVuoto)
                    SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                    SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                End If
            Else
                CaricamentoProgressivo = False
                ' Without a bar, the error flag is cleared so the list query runs.
                ErrLettura = False
            End If
            If Not ErrLettura Then

                If CaricamentoProgressivo Then
                    ' The bar starts empty.
                    Count = 0
                    ProgressBarCaricamentoDati_internal.Value = Count
                End If

                ' The IsLink column is read for each row and decides between the link icon and an
                ' icon chosen by file extension.
                Sql = "Select SIDDocumento, NomeDocumento, IsLink"
                Sql &= " from ModelliHardwareDocumenti"
                Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= "   and SIDTipoHardware = @SIDTipoHardware"
                Sql &= "   and SIDProduttoreHardware = @SIDProduttoreHardware"
                Sql &= "   and SIDModelloHardware = @SIDModelloHardware"
                ' Ordered by document name; that order shows when the parent starts empty.
                Sql &= " order by NomeDocumento"
                Cmd = New SqlCommand(Sql, ConnessioneDB)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Cmd.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                Cmd.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                Cmd.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
                Try
                    Reader = Cmd.ExecuteReader
                Catch ex As Exception
                    ErrLettura = True
                    DescErr = ex.Message
                End Try

                If Not ErrLettura Then

                    With Reader
                        If .HasRows = True Then

                            Do While .Read()
                                If CaricamentoProgressivo Then
                                    Count = Count + 1
                                    ' Value follows the counter only up to Maximum.
                                    If Count <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Count
                                    End If
                                End If
                                ' Column 0 is the document key, column 1 the trimmed name, column
                                ' 2 the IsLink flag read as Boolean.
                                currSIDDocumento = .GetGuid(0)
                                NomeDocumento = Trim(.GetString(1))
                                currIsLink = .GetBoolean(2)

                                ' The scan restarts at the first child for each row.
                                NodoScorrimento = NodoPadre.FirstNode
                                ErrTrovato = False
                                ' With an empty parent, the document is added without a scan.
                                If NodoPadre.FirstNode Is Nothing Then
                                    SubNodo = NodoPadre.Nodes.Add(NomeDocumento)
                                    ' The Tag holds kind Documento, the context, the four model
                                    ' keys and the document key.
                                    SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Documento)
                                    SubNodo.Tag.NomeServer = NomeServer
                                    SubNodo.Tag.NomeDataBase = NomeDataBase
                                    SubNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    SubNodo.Tag.VersioneDataBase = VersioneDataBase
                                    SubNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    SubNodo.Tag.SIDTipoHardware = SIDTipoHardware
                                    SubNodo.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                    SubNodo.Tag.SIDModelloHardware = SIDModelloHardware
                                    SubNodo.Tag.SIDDocumento = currSIDDocumento

                                    ' A link gets the fixed link icon, looked up by key. A file
                                    ' gets an image index from the icon helper, given server,
                                    ' database and the extension that RecuperaEstensione takes
                                    ' from the document name.
                                    If currIsLink Then
                                        SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                        SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                    Else
                                        ' The helper is called separately for ImageIndex and
                                        ' SelectedImageIndex with the same arguments.
                                        SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                        SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                    End If
                                Else
                                    ' CountNodi counts one pass per current child.
                                    For CountNodi = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Late-bound equality between the stored key and the row's
                                        ' key, with no early exit.
                                        If NodoScorrimento.Tag.SIDDocumento = currSIDDocumento Then
                                            ErrTrovato = True
                                            SubNodo = NodoScorrimento
                                            ' A matched document is renamed and its icon
                                            ' recomputed, so a change of name, extension or link
                                            ' flag shows on reload.
                                            SubNodo.Text = NomeDocumento
                                            If currIsLink Then
                                                SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                                SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                            Else
                                                SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                                SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                            End If
                                        End If

                                        NodoScorrimento = NodoScorrimento.NextNode
                                    Next
                                    ' With no match, the document is appended.
                                    If Not ErrTrovato Then
                                        SubNodo = NodoPadre.Nodes.Add(NomeDocumento)
                                        SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Documento)
                                        SubNodo.Tag.NomeServer = NomeServer
                                        SubNodo.Tag.NomeDataBase = NomeDataBase
                                        SubNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        SubNodo.Tag.VersioneDataBase = VersioneDataBase
                                        SubNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        SubNodo.Tag.SIDTipoHardware = SIDTipoHardware
                                        SubNodo.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                        SubNodo.Tag.SIDModelloHardware = SIDModelloHardware
                                        SubNodo.Tag.SIDDocumento = currSIDDocumento

                                        If currIsLink Then
                                            SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                            SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                        Else
                                            SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                            SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                        End If
                                    End If

                                End If
                            Loop

                        End If
                        .Close()
                    End With
                Else

                    ' A list failure adds a red DataVuoto child, which the sweep removes next
                    ' time.
                    SubNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    SubNodo.ForeColor = Drawing.Color.Red
                    SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.DataVuoto)
                    SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                    SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                End If
            End If
        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescErr, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Closes the connection if it exists, hides the bar only when shown here, then restores
        ' painting and the cursor.
        If Not ConnessioneDB Is Nothing Then ConnessioneDB.Close()
        If CaricamentoProgressivo Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' CaricaDocumentiServizioEnterprisePrimoValore for the ModelliHardwareDocumenti level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaDocumentiModelloHardwarePrimoValore(ByRef NodoPadre As TreeNode)
        ' SubNodo holds the child under examination during the sweep, then the document found or
        ' added.
        Dim SubNodo As New TreeNode
        ' Count is the sweep index and then the pass counter of the key scan.
        Dim Count As Long
        Dim LastNode As Long
        Dim NodoScorrimento As TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim ConnessioneDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ErrLettura As Boolean
        Dim ErrApertura As Boolean
        Dim ErrTrovato As Boolean
        Dim DescErr As String = ""
        Dim Sql As String
        Dim SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware As Guid
        Dim NomeDocumento As String
        Dim currSIDDocumento As Guid
        Dim currIsLink As Boolean
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Context and the four model keys come from the parent's Tag.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
        SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
        SIDModelloHardware = NodoPadre.Tag.SIDModelloHardware

        ' Like the full load, this variant first removes DataVuoto children left by an earlier
        ' failure.
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoScorrimento = NodoPadre.FirstNode
            ' The last index is fixed before removals.
            LastNode = NodoPadre.LastNode.Index
            For Count = NodoPadre.FirstNode.Index To LastNode
                SubNodo = NodoScorrimento
                ' Steps ahead before a possible removal.
                If Count <> LastNode Then NodoScorrimento = NodoScorrimento.NextNode
                If SubNodo.Tag.TipoNodo = StoredProcedures.TipoNodoAlberoStruttura.DataVuoto Then
                    SubNodo.Remove()
                End If
            Next
        End If

        Dim ConnectionString As String = SP.StringaConnessione(NomeServer, NomeDataBase)

        ' A single connection for the one query.
        ConnessioneDB = New SqlConnection(ConnectionString)
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErrApertura = True
            DescErr = ex.Message
        End Try

        If Not ErrApertura Then
            ' The Finally closes the connection after a successful Open.
            Try

            Sql = "Select SIDDocumento, NomeDocumento, IsLink"
            Sql &= " from ModelliHardwareDocumenti"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDTipoHardware = @SIDTipoHardware"
            Sql &= "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            Sql &= "   and SIDModelloHardware = @SIDModelloHardware"
            ' Ordered by name, and only the first row is read, so the child is the model's first
            ' document in name order.
            Sql &= " order by NomeDocumento"
            Cmd = New SqlCommand(Sql, ConnessioneDB)
            ' The four keys are bound as parameters.
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Cmd.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
            Cmd.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
            Cmd.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
            Try
                Reader = Cmd.ExecuteReader
            Catch ex As Exception
                ErrLettura = True
                DescErr = ex.Message
            End Try

            If Not ErrLettura Then

                With Reader
                    ' With no documents, the parent is left unchanged.
                    If .HasRows = True Then
                        ' Only the first row is read.
                        .Read()
                        currSIDDocumento = .GetGuid(0)
                        NomeDocumento = Trim(.GetString(1))
                        currIsLink = .GetBoolean(2)

                        NodoScorrimento = NodoPadre.FirstNode
                        ErrTrovato = False
                        ' With an empty parent, the document is added directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            SubNodo = NodoPadre.Nodes.Add(NomeDocumento)
                            ' Same Tag layout as the full load, so the two loaders merge the same
                            ' node.
                            SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Documento)
                            SubNodo.Tag.NomeServer = NomeServer
                            SubNodo.Tag.NomeDataBase = NomeDataBase
                            SubNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            SubNodo.Tag.VersioneDataBase = VersioneDataBase
                            SubNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            SubNodo.Tag.SIDTipoHardware = SIDTipoHardware
                            SubNodo.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                            SubNodo.Tag.SIDModelloHardware = SIDModelloHardware
                            SubNodo.Tag.SIDDocumento = currSIDDocumento

                            ' Link or file icon, chosen as in the full load.
                            If currIsLink Then
                                SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                            Else
                                SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                            End If
                        Else
                            ' Count counts one pass per current child.
                            For Count = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Late-bound comparison of document keys.
                                If NodoScorrimento.Tag.SIDDocumento = currSIDDocumento Then
                                    ErrTrovato = True
                                    SubNodo = NodoScorrimento
                                    SubNodo.Text = NomeDocumento
                                    If currIsLink Then
                                        SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                        SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                    Else
                                        SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                        SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                    End If
                                End If

                                NodoScorrimento = NodoScorrimento.NextNode
                            Next
                            ' With no match, the document is appended.
                            If Not ErrTrovato Then
                                SubNodo = NodoPadre.Nodes.Add(NomeDocumento)
                                SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Documento)
                                SubNodo.Tag.NomeServer = NomeServer
                                SubNodo.Tag.NomeDataBase = NomeDataBase
                                SubNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                SubNodo.Tag.VersioneDataBase = VersioneDataBase
                                SubNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                SubNodo.Tag.SIDTipoHardware = SIDTipoHardware
                                SubNodo.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                SubNodo.Tag.SIDModelloHardware = SIDModelloHardware
                                SubNodo.Tag.SIDDocumento = currSIDDocumento

                                If currIsLink Then
                                    SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                    SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                Else
                                    SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                    SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                End If
                            End If

                        End If
                    End If
                    .Close()
                End With
            Else

                ' A red DataVuoto child, removed by the sweep of either document loader.
                SubNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                SubNodo.ForeColor = Drawing.Color.Red
                SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.DataVuoto)
                SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
            End If

            Finally
            ' Closes the connection on every exit after Open.
            ConnessioneDB.Close()
            End Try
        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescErr, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' CaricaCentriSubCosto for the  level: the same query and nodes on its own table and keys.
    ''' </summary>
  Private Sub CaricaCentriSubSubCosto(ByRef NodoPadre As TreeNode)

    ' i_Nodo holds the child under examination during the sweep, then the node for each row.
    Dim i_Nodo As New TreeNode
    Dim s_NomeServer As String
    Dim s_NomeDatabase As String
    Dim e_ConfigurazioneLanleRix As ConfigurazioneLanleRix
    Dim v_VersioneDatabase As Version
    ' l_LivelloMassimoNodo holds the last child index for the sweep; l_LivelloMassimoNodoCorrente
    ' is the sweep index and later the progress counter.
    Dim l_LivelloMassimoNodoCorrente, l_LivelloMassimoNodo As Long
    Dim b_NodoTrovato As Boolean
    Dim n_Nodo As TreeNode
    Dim Cn As SqlConnection
    Dim Cmd As SqlCommand
    Dim Dr As SqlDataReader
    ' b_Errore marks a failed Open; b_NoAuth marks a failed count or list query.
    Dim b_Errore, b_NoAuth As Boolean
    Dim s_MessaggioErrore, s_Statement As String
    Dim g_SIDCentroSubSubCosto As Guid
    Dim s_DescrizioneCentroSubSubCosto As String
    Dim i_NumeroRecord As Long
    ' Records whether this run showed the progress bar.
    Dim ProgressBarVisibile As Boolean


    ' Supplies the connection string with the control's timeout.
    Dim o_SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

    ' The parent is flagged as opened before any query.
    NodoPadre.Tag.NodoAperto = True

    RaiseEvent MostraCursoreClessidra()

    ' Paired with EndUpdate and the default-cursor event in the Finally.
    Albero.BeginUpdate()
    Try

    ' Only the context is copied. The organization, cost-center and sub-cost-center keys are read
    ' from the parent's Tag when needed.
    s_NomeServer = NodoPadre.Tag.NomeServer
    s_NomeDatabase = NodoPadre.Tag.NomeDataBase
    e_ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    v_VersioneDatabase = NodoPadre.Tag.VersioneDataBase


    ' Children of kind Vuoto, the kind of this method's access-denied nodes, are removed before
    ' reloading.
    If Not NodoPadre.FirstNode Is Nothing Then

      n_Nodo = NodoPadre.FirstNode
      ' The last index is fixed once, so removals do not change the pass count.
      l_LivelloMassimoNodo = NodoPadre.LastNode.Index

      For l_LivelloMassimoNodoCorrente = NodoPadre.FirstNode.Index To l_LivelloMassimoNodo

        i_Nodo = n_Nodo

        ' The pointer moves on before the current node may be removed, because a removed node has
        ' no sibling to follow.
        If l_LivelloMassimoNodoCorrente <> l_LivelloMassimoNodo Then


          n_Nodo = n_Nodo.NextNode

        End If


        If i_Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Vuoto Then

          i_Nodo.Remove()

        End If

      Next 'Quanti sono i nodi adiacenti, a partire dal primo nodo figlio?

    End If


    ' One connection for both queries, closed in the Finally.
    Cn = New SqlConnection(o_SP.StringaConnessione(s_NomeServer, s_NomeDatabase))

    Try

      ' An Open failure sets b_Errore and ends in a message box.
      Cn.Open()

    Catch e As Exception

      b_Errore = True

      s_MessaggioErrore = e.Message

    End Try

    If Not b_Errore Then

      ' The count runs only when a progress bar is attached.
      If Not ProgressBarCaricamentoDati_internal Is Nothing Then

        ProgressBarVisibile = True
        ProgressBarCaricamentoDati_internal.Visible = True



        ' The count uses the same three keys as the list query.
        s_Statement = "Select count(*) as NumeroRecord"
        s_Statement = s_Statement & " from CentriSubSubCosto"
        s_Statement = s_Statement & " where SIDOrganizzazione = @SIDOrganizzazione"
        s_Statement = s_Statement & "   and SIDCentroCosto = @SIDCentroCosto"
        s_Statement = s_Statement & "   and SIDCentroSubCosto = @SIDCentroSubCosto"

        Cmd = New SqlCommand(s_Statement, Cn)
        ' The keys are passed in string form from the parent's Tag.
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
        Cmd.Parameters.AddWithValue("@SIDCentroCosto", NodoPadre.Tag.SIDCentroCosto.ToString)
        Cmd.Parameters.AddWithValue("@SIDCentroSubCosto", NodoPadre.Tag.SIDCentroSubCosto.ToString)


        Try

          Dr = Cmd.ExecuteReader

        Catch e As Exception

          ' A failed count is flagged in b_NoAuth, which leads to the access-denied child.
          b_NoAuth = True

          s_MessaggioErrore = e.Message

        End Try

        If Not b_NoAuth Then

          With Dr

            ' count(*) returns one row even for zero matches.
            If .HasRows Then

              .Read()

              ' GetInt32 fits the int that count(*) returns.
              i_NumeroRecord = .GetInt32(0)

              ProgressBarCaricamentoDati_internal.Maximum = i_NumeroRecord

            Else

              ProgressBarCaricamentoDati_internal.Maximum = 0

            End If

            .Close()

          End With

        Else

          ' A red Vuoto child with the forbidden icon, and the list query is skipped.
          i_Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

          i_Nodo.ForeColor = Color.Red
          i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Vuoto)
          i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
          i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)

        End If

      Else

        ProgressBarVisibile = False
        ' Without a bar, b_NoAuth is cleared so the list query runs.
        b_NoAuth = False

      End If

      If Not b_NoAuth Then

        If ProgressBarVisibile Then
          ' The counter and the bar restart at 0.
          l_LivelloMassimoNodoCorrente = 0
          ProgressBarCaricamentoDati_internal.Value = l_LivelloMassimoNodoCorrente
        End If


        s_Statement = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
        s_Statement = s_Statement & " from CentriSubSubCosto"
        s_Statement = s_Statement & " where SIDOrganizzazione = @SIDOrganizzazione"
        s_Statement = s_Statement & "   and SIDCentroCosto = @SIDCentroCosto"
        s_Statement = s_Statement & "   and SIDCentroSubCosto = @SIDCentroSubCosto"
        ' Description order shows when the parent starts empty.
        s_Statement = s_Statement & " order by DescrizioneCentroSubSubCosto"

        Cmd = New SqlCommand(s_Statement, Cn)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
        Cmd.Parameters.AddWithValue("@SIDCentroCosto", NodoPadre.Tag.SIDCentroCosto.ToString)
        Cmd.Parameters.AddWithValue("@SIDCentroSubCosto", NodoPadre.Tag.SIDCentroSubCosto.ToString)


        Try

          Dr = Cmd.ExecuteReader

        Catch e As Exception

          b_NoAuth = True

          s_MessaggioErrore = e.Message

        End Try

        If Not b_NoAuth Then

          With Dr

            If .HasRows Then

              While .Read()

                If ProgressBarVisibile Then

                  l_LivelloMassimoNodoCorrente = l_LivelloMassimoNodoCorrente + 1

                  ' Value follows the counter only up to Maximum.
                  If l_LivelloMassimoNodoCorrente <= ProgressBarCaricamentoDati_internal.Maximum Then

                    ProgressBarCaricamentoDati_internal.Value = l_LivelloMassimoNodoCorrente

                  End If
                End If

                ' Key in column 0, trimmed description in column 1.
                g_SIDCentroSubSubCosto = .GetGuid(0)
                s_DescrizioneCentroSubSubCosto = Trim(.GetString(1))

                ' The system row gets the localized label for an undefined second-level cost
                ' center.
                If g_SIDCentroSubSubCosto = GUID_SISTEMA Then

                  s_DescrizioneCentroSubSubCosto = My.Resources.Centro_di_costo_secondo_livello_non_definito

                End If

                ' The scan restarts at the first child for each row.
                n_Nodo = NodoPadre.FirstNode

                b_NodoTrovato = False

                ' With an empty parent, the node is added without a scan.
                If NodoPadre.FirstNode Is Nothing Then


                  i_Nodo = NodoPadre.Nodes.Add(s_DescrizioneCentroSubSubCosto)
                  ' The Tag holds kind CentroSubSubCosto, the context, the three ancestor keys and
                  ' the row's own key.
                  i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CentroSubSubCosto)
                  i_Nodo.Tag.NomeServer = s_NomeServer
                  i_Nodo.Tag.NomeDataBase = s_NomeDatabase
                  i_Nodo.Tag.ConfigurazioneLanleRix = e_ConfigurazioneLanleRix
                  i_Nodo.Tag.VersioneDataBase = v_VersioneDatabase
                  i_Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  i_Nodo.Tag.SIDCentroCosto = NodoPadre.Tag.SIDCentroCosto
                  i_Nodo.Tag.SIDCentroSubCosto = NodoPadre.Tag.SIDCentroSubCosto
                  i_Nodo.Tag.SIDCentroSubSubCosto = g_SIDCentroSubSubCosto
                  i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                  i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)

                Else


                  ' Counts one pass per current child.
                  For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                    ' Keys are compared as text, with no early exit.
                    If n_Nodo.Tag.SIDCentroSubSubCosto.ToString = g_SIDCentroSubSubCosto.ToString Then

                      b_NodoTrovato = True
                      i_Nodo = n_Nodo
                      i_Nodo.Text = s_DescrizioneCentroSubSubCosto

                    End If

                    n_Nodo = n_Nodo.NextNode

                  Next

                  ' With no match, the node is appended.
                  If Not b_NodoTrovato Then

                    i_Nodo = NodoPadre.Nodes.Add(s_DescrizioneCentroSubSubCosto)
                    i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CentroSubSubCosto)
                    i_Nodo.Tag.NomeServer = s_NomeServer
                    i_Nodo.Tag.NomeDataBase = s_NomeDatabase
                    i_Nodo.Tag.ConfigurazioneLanleRix = e_ConfigurazioneLanleRix
                    i_Nodo.Tag.VersioneDataBase = v_VersioneDatabase
                    i_Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    i_Nodo.Tag.SIDCentroCosto = NodoPadre.Tag.SIDCentroCosto
                    i_Nodo.Tag.SIDCentroSubCosto = NodoPadre.Tag.SIDCentroSubCosto
                    i_Nodo.Tag.SIDCentroSubSubCosto = g_SIDCentroSubSubCosto
                    i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                    i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)

                  End If

                End If


              End While
            End If

            .Close()
          End With
        Else

          ' A list failure adds a red Vuoto child, which the sweep removes next time.
          i_Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

          i_Nodo.ForeColor = Color.Red
          i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Vuoto)
          i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
          i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)

        End If

      End If

    Else

      ' Shown only when Open failed.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & s_MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End If

    Finally
    ' Closes the connection if it exists, hides the bar only when shown here, then restores
    ' painting and the cursor.
    If Not Cn Is Nothing Then Cn.Close()
    If ProgressBarVisibile Then
      ProgressBarCaricamentoDati_internal.Visible = False
    End If
    Albero.EndUpdate()
    RaiseEvent MostraCursoreDefault()
    End Try

  End Sub

    ''' <summary>
    ''' CaricaCentriSubCostoPrimoValore for the  level: the same query and nodes on its own table and keys.
    ''' </summary>
  Private Sub CaricaCentriSubSubCostoPrimoValore(ByRef NodoPadre As TreeNode)

    ' i_Nodo becomes the child found or added.
    Dim i_Nodo As New TreeNode
    Dim s_NomeServer As String
    Dim s_NomeDatabase As String
    Dim e_ConfigurazioneLanleRix As ConfigurazioneLanleRix
    Dim v_VersioneDatabase As Version
    ' i counts passes in the key scan.
    Dim i As Integer
    Dim b_NodoTrovato As Boolean
    Dim n_Nodo As TreeNode
    Dim Cn As SqlConnection
    Dim Cmd As SqlCommand
    Dim Dr As SqlDataReader
    Dim b_Errore, b_NoAuth As Boolean
    Dim s_MessaggioErrore, s_Statement As String
    Dim g_SIDCentroSubSubCosto As Guid
    Dim s_DescrizioneCentroSubSubCosto As String
    ' Supplies the connection string with the control's timeout.
    Dim o_SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

    ' Context from the parent's Tag; there is no sweep and no cursor or painting control here.
    s_NomeServer = NodoPadre.Tag.NomeServer
    s_NomeDatabase = NodoPadre.Tag.NomeDataBase
    e_ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    v_VersioneDatabase = NodoPadre.Tag.VersioneDataBase


    ' A single connection for the one query.
    Cn = New SqlConnection(o_SP.StringaConnessione(s_NomeServer, s_NomeDatabase))

    Try

      ' An Open failure sets b_Errore and ends in a message box.
      Cn.Open()

    Catch e As Exception

      b_Errore = True

      s_MessaggioErrore = e.Message

    End Try

    If Not b_Errore Then
      ' The Finally closes the connection after a successful Open.
      Try


      s_Statement = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
      s_Statement = s_Statement & " from CentriSubSubCosto"
      s_Statement = s_Statement & " where SIDOrganizzazione = @SIDOrganizzazione"
      s_Statement = s_Statement & "   and SIDCentroCosto = @SIDCentroCosto"
      s_Statement = s_Statement & "   and SIDCentroSubCosto = @SIDCentroSubCosto"
      ' Ordered by description, and only the first row is read.
      s_Statement = s_Statement & " order by DescrizioneCentroSubSubCosto"

      Cmd = New SqlCommand(s_Statement, Cn)
      ' The three ancestor keys are passed in string form.
      Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
      Cmd.Parameters.AddWithValue("@SIDCentroCosto", NodoPadre.Tag.SIDCentroCosto.ToString)
      Cmd.Parameters.AddWithValue("@SIDCentroSubCosto", NodoPadre.Tag.SIDCentroSubCosto.ToString)


      Try

        Dr = Cmd.ExecuteReader

      Catch e As Exception

        b_NoAuth = True

        s_MessaggioErrore = e.Message

      End Try

      If Not b_NoAuth Then

        With Dr

          ' With no rows, the parent is left unchanged.
          If .HasRows Then

            ' Only the first row is read.
            .Read()

            g_SIDCentroSubSubCosto = .GetGuid(0)
            s_DescrizioneCentroSubSubCosto = Trim(.GetString(1))

            ' The system row shows the localized "not defined" label.
            If g_SIDCentroSubSubCosto = GUID_SISTEMA Then

              s_DescrizioneCentroSubSubCosto = My.Resources.Centro_di_costo_secondo_livello_non_definito

            End If

            n_Nodo = NodoPadre.FirstNode

            b_NodoTrovato = False

            ' With an empty parent, the node is added directly.
            If NodoPadre.FirstNode Is Nothing Then


              i_Nodo = NodoPadre.Nodes.Add(s_DescrizioneCentroSubSubCosto)
              ' Same Tag layout as the full load, so both loaders merge the same node.
              i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CentroSubSubCosto)
              i_Nodo.Tag.NomeServer = s_NomeServer
              i_Nodo.Tag.NomeDataBase = s_NomeDatabase
              i_Nodo.Tag.ConfigurazioneLanleRix = e_ConfigurazioneLanleRix
              i_Nodo.Tag.VersioneDataBase = v_VersioneDatabase
              i_Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
              i_Nodo.Tag.SIDCentroCosto = NodoPadre.Tag.SIDCentroCosto
              i_Nodo.Tag.SIDCentroSubCosto = NodoPadre.Tag.SIDCentroSubCosto
              i_Nodo.Tag.SIDCentroSubSubCosto = g_SIDCentroSubSubCosto
              i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
              i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)

            Else


              ' i counts one pass per current child.
              For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                ' Keys are compared as text.
                If n_Nodo.Tag.SIDCentroSubSubCosto.ToString = g_SIDCentroSubSubCosto.ToString Then

                  b_NodoTrovato = True
                  i_Nodo = n_Nodo
                  i_Nodo.Text = s_DescrizioneCentroSubSubCosto

                End If

                n_Nodo = n_Nodo.NextNode

              Next

              ' With no match, the node is appended.
              If Not b_NodoTrovato Then

                i_Nodo = NodoPadre.Nodes.Add(s_DescrizioneCentroSubSubCosto)
                i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CentroSubSubCosto)
                i_Nodo.Tag.NomeServer = s_NomeServer
                i_Nodo.Tag.NomeDataBase = s_NomeDatabase
                i_Nodo.Tag.ConfigurazioneLanleRix = e_ConfigurazioneLanleRix
                i_Nodo.Tag.VersioneDataBase = v_VersioneDatabase
                i_Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                i_Nodo.Tag.SIDCentroCosto = NodoPadre.Tag.SIDCentroCosto
                i_Nodo.Tag.SIDCentroSubCosto = NodoPadre.Tag.SIDCentroSubCosto
                i_Nodo.Tag.SIDCentroSubSubCosto = g_SIDCentroSubSubCosto
                i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)

              End If

            End If

          End If

          .Close()

        End With

      Else

        ' A red Vuoto child, the kind the full load removes at the start of its run.
        i_Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

        i_Nodo.ForeColor = Color.Red
        i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Vuoto)
        i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
        i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)

      End If

      Finally
      ' Closes the connection on every exit after Open.
      Cn.Close()
      End Try

    Else

      ' Shown only when Open failed.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & s_MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End If

  End Sub

    ''' <summary>
    ''' CaricaAree for the "Select SIDGruppoDiServizi, DescrizioneGruppoDiServizi" level: the same query and nodes on its own table and keys.
    ''' </summary>
	Private Sub CaricaGruppiDiServiziEnterprise(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)

		' NodoInAttesa holds the child under examination during the sweep, then the group node for
		' each row.
		Dim NodoInAttesa As New TreeNode
		' Supplies the connection string with the control's timeout.
		Dim sp As New SP(Me.ConnectionTimeOut_internal)
		Dim NomeServer As String
		Dim NomeDataBase As String
		Dim RecordCount As Long
		' Contatore is the sweep index and later the progress counter.
		Dim Contatore As Long
		Dim UltimoIndice As Long

		Dim NodoCorrente As TreeNode

		Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
		Dim VersioneDataBase As Version

		' ErroreConnessione marks a failed Open; ErroreLettura marks a failed query.
		Dim ErroreConnessione As Boolean = False
		Dim DescrizioneErroreConnessione As String

		Dim DescrizioneSql As String
		' Both start as Nothing because they are assigned inside Try blocks.
		Dim cm As SqlCommand = Nothing

		Dim dr As SqlDataReader = Nothing
		Dim ErroreLettura As Boolean = False
		' NodoAggiunto records whether a child already holds the current group key.
		Dim NodoAggiunto As Boolean
		Dim ProgressBarAttiva As Boolean

		Dim SIDGruppoDiServizi As Guid
		Dim DescrizioneGruppoDiServizi As String

		' The parent is flagged as opened before any query.
		NodoPadre.Tag.NodoAperto = True

		RaiseEvent MostraCursoreClessidra()
		' Paired with EndUpdate in the Finally below.
		Me.Albero.BeginUpdate()

		' Context values are converted from the late-bound Tag with CType.
		NomeServer = CType(NodoPadre.Tag.NomeServer, String)
		NomeDataBase = CType(NodoPadre.Tag.NomeDataBase, String)

		ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
		VersioneDataBase = CType(NodoPadre.Tag.VersioneDataBase, Version)


		' The sweep starts at the second child and reads FirstNode.NextNode directly, so the
		' parent must already have at least one child when this runs. Children after the first are
		' removed when they are of kind PlaceHolder, the kind given to this method's access-denied
		' nodes.
		If Not NodoPadre.FirstNode.NextNode Is Nothing Then
			NodoCorrente = NodoPadre.FirstNode.NextNode
			' The last index is fixed before any removal.
			UltimoIndice = NodoPadre.LastNode.Index
			For Contatore = NodoPadre.FirstNode.NextNode.Index To UltimoIndice
				NodoInAttesa = NodoCorrente
				' Steps ahead before a possible removal.
				If Contatore <> UltimoIndice Then
					NodoCorrente = NodoCorrente.NextNode
				End If
				If NodoInAttesa.Tag.TipoNodo = TipoNodoAlberoStruttura.PlaceHolder Then
					NodoInAttesa.Remove()
				End If
			Next
		End If
		' The first child is handled separately: it is removed only when it is of kind
		' ErroreAccessoNegato.
		If NodoPadre.FirstNode.Tag.TipoNodo = TipoNodoAlberoStruttura.ErroreAccessoNegato Then NodoPadre.FirstNode.Remove()

		' Created before the Try, so the Finally can close it unconditionally.
		Dim Connessione As New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
		Try

		Try
			' An Open failure is recorded and reported later with a message box.
			Connessione.Open()
		Catch ex As Exception
			ErroreConnessione = True
			DescrizioneErroreConnessione = ex.Message
		End Try

		If Not ErroreConnessione Then

			' The count runs only when a progress bar exists.
			If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then
				ProgressBarAttiva = True
				Me.ProgressBarCaricamentoDati_internal.Visible = True

				' The count leaves out the system group, matching the list filter.
				DescrizioneSql = "Select count(*) as NumeroRecord"
				DescrizioneSql = DescrizioneSql & " from SEGruppiDiServizi"
				DescrizioneSql = DescrizioneSql _
				   & " where SIDOrganizzazione = @SIDOrganizzazione"
				DescrizioneSql = DescrizioneSql & "   and SIDGruppoDiServizi <> @SIDSistema"

				cm = New SqlCommand(DescrizioneSql, Connessione)
				cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
				' The system GUID is passed in string form for the exclusion.
				cm.Parameters.AddWithValue("@SIDSistema", FunzioniRentador.GUID_SISTEMA.ToString)
				Try
					dr = cm.ExecuteReader
				Catch ex As Exception
					ErroreLettura = True
					DescrizioneErroreConnessione = ex.Message
				End Try
				If Not ErroreLettura Then
					With dr
						' count(*) returns one row even for zero groups.
						If .HasRows Then
							.Read()
							' GetInt32 fits the int that count(*) returns.
							RecordCount = .GetInt32(0)
							Me.ProgressBarCaricamentoDati_internal.Maximum = RecordCount
						Else
							Me.ProgressBarCaricamentoDati_internal.Maximum = 0
						End If
						.Close()
					End With
				Else
					' A count failure adds a red PlaceHolder child and skips the list query.
					NodoInAttesa = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
					NodoInAttesa.ForeColor = Color.Red
					NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.PlaceHolder)
					NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
					NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
				End If
			Else
				ProgressBarAttiva = False
				' Without a bar, the error flag is cleared so the list query runs.
				ErroreLettura = False
			End If

			If Not ErroreLettura Then
				If ProgressBarAttiva Then
					' The bar starts empty.
					Contatore = 0
					Me.ProgressBarCaricamentoDati_internal.Value = Contatore
				End If


				DescrizioneSql = "Select SIDGruppoDiServizi, DescrizioneGruppoDiServizi"
				DescrizioneSql = DescrizioneSql & " from SEGruppiDiServizi"
				DescrizioneSql = DescrizioneSql _
				   & " where SIDOrganizzazione = @SIDOrganizzazione"
				' The system group is excluded, and the rest are ordered by description.
				DescrizioneSql = DescrizioneSql & "   and SIDGruppoDiServizi <> @SIDSistema"
				DescrizioneSql = DescrizioneSql _
				   & " order by DescrizioneGruppoDiServizi"

				cm = New SqlCommand(DescrizioneSql, Connessione)
				cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
				cm.Parameters.AddWithValue("@SIDSistema", FunzioniRentador.GUID_SISTEMA.ToString)
				Try
					dr = cm.ExecuteReader
				Catch ex As Exception
					ErroreLettura = True
					DescrizioneErroreConnessione = ex.Message
				End Try
				If Not ErroreLettura Then
					With dr
						If .HasRows Then
							While .Read
								If ProgressBarAttiva Then
									Contatore += 1
									' Value follows the counter only up to Maximum.
									If Contatore <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
										Me.ProgressBarCaricamentoDati_internal.Value = Contatore
									End If
								End If

								' Key in column 0, trimmed description in column 1.
								SIDGruppoDiServizi = .GetGuid(0)
								DescrizioneGruppoDiServizi = Trim(.GetString(1))

								' The scan restarts at the first child for each row.
								NodoCorrente = NodoPadre.FirstNode
								NodoAggiunto = False
								' With an empty parent, the group is added without a scan.
								If NodoPadre.FirstNode Is Nothing Then
									NodoInAttesa = NodoPadre.Nodes.Add(DescrizioneGruppoDiServizi)
									' The Tag holds kind GruppoDiServizi, the context, the
									' organization from the parent and the group key.
									NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.GruppoDiServizi)
									NodoInAttesa.Tag.NomeServer = NomeServer
									NodoInAttesa.Tag.NomeDataBase = NomeDataBase
									NodoInAttesa.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
									NodoInAttesa.Tag.VersioneDataBase = VersioneDataBase
									NodoInAttesa.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
									NodoInAttesa.Tag.SIDGruppoDiServizi = SIDGruppoDiServizi
									NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
									NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
								Else
									' Counts one pass per current child.
									For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
										' Keys are compared as text, with no early exit.
										If NodoCorrente.Tag.SIDGruppoDiServizi.ToString = SIDGruppoDiServizi.ToString Then
											NodoAggiunto = True
											NodoInAttesa = NodoCorrente
											NodoInAttesa.Text = DescrizioneGruppoDiServizi
										End If
										NodoCorrente = NodoCorrente.NextNode
									Next
									' With no match, the group is appended.
									If Not NodoAggiunto Then
										NodoInAttesa = NodoPadre.Nodes.Add(DescrizioneGruppoDiServizi)
										NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.GruppoDiServizi)
										NodoInAttesa.Tag.NomeServer = NomeServer
										NodoInAttesa.Tag.NomeDataBase = NomeDataBase
										NodoInAttesa.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
										NodoInAttesa.Tag.VersioneDataBase = VersioneDataBase
										NodoInAttesa.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
										NodoInAttesa.Tag.SIDGruppoDiServizi = SIDGruppoDiServizi
										NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
										NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
									End If
								End If
								' NodoEspandi carries a path to reopen. The matching group is
								' selected, fully loaded through CaricaServiziEnterprise350 with
								' NodoEspandi passed on, and expanded. Other groups, or all groups
								' when there is no path, get only their first service.
								If Not NodoEspandi Is Nothing Then
									' CType unboxes the group key from NodoEspandi's Tag, which
									' must hold a Guid there.
									If SIDGruppoDiServizi = CType(NodoEspandi.Tag.SIDGruppoDiServizi, Guid) Then
										' The node is in the tree, so its TreeView is set and the
										' selection moves to it.
										NodoInAttesa.TreeView.SelectedNode = NodoInAttesa
										Me.CaricaServiziEnterprise350(NodoInAttesa, NodoEspandi)
										NodoInAttesa.Expand()
									Else
										Me.CaricaServiziEnterprisePrimoValore350(NodoInAttesa)
									End If
								Else
									Me.CaricaServiziEnterprisePrimoValore350(NodoInAttesa)
								End If
							End While
						End If
						' The reader is closed before the connection is closed.
						.Close()
					End With
				Else
					' A list failure adds a red PlaceHolder child, removed by the sweep when it is
					' not the first child.
					NodoInAttesa = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
					NodoInAttesa.ForeColor = Color.Red
					NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.PlaceHolder)
					NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
					NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
				End If
			End If
		Else
			' Shown only when Open failed.
			MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErroreConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If
		Finally
		' Closes the connection, hides the bar only when shown here, then restores painting and
		' the cursor.
		Connessione.Close()
		If ProgressBarAttiva Then
			Me.ProgressBarCaricamentoDati_internal.Visible = False
		End If
		Me.Albero.EndUpdate()

		RaiseEvent MostraCursoreDefault()
		End Try

	End Sub

    ''' <summary>
    ''' EsportaOrganizzazione301 for the 250 database: the same export query, handed to the host by its own event.
    ''' </summary>
    Public Sub EsportaOrganizzazione250(ByRef NodoSelezionato As TreeNode)


        ' Server, database and organization come from the selected node's Tag, and the node's text
        ' gives the name used in the title.
        Dim MyServer As String = CStr(NodoSelezionato.Tag.NomeServer)
        Dim MyDatabase As String = CStr(NodoSelezionato.Tag.NomeDataBase)
        Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
        Dim NomeOrganizzazione As String = NodoSelezionato.Text

        ' The first question lets the user back out; answering No leaves the method with no query
        ' built and no event raised.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' The select list starts with organization, location and workstation data, then the
            ' type, producer, model, cost-center, contract, priority, coverage, supplier and
            ' support-group descriptions, then the hardware's own keys and fields.
            Dim commandText As String = "Select Organizzazioni.DescrizioneOrganizzazione,"
            commandText = commandText & " Aree.SIDArea,"
            commandText = commandText & " Aree.DescrizioneArea,"
            commandText = commandText & " Siti.DescrizioneSito,"
            commandText = commandText & " Buildings.DescrizioneBuilding,"
            commandText = commandText & " Piani.DescrizionePiano,"
            commandText = commandText & " Rooms.DescrizioneRoom,"
            commandText = commandText & " Postazioni.SIDPostazione,"
            commandText = commandText & " Postazioni.DescrizionePostazione,"
            commandText = commandText & " Postazioni.Telefono,"
            commandText = commandText & " Postazioni.Telefono2,"
            commandText = commandText & " Postazioni.TelefonoMobile,"
            commandText = commandText & " Postazioni.TelefonoFax,"
            commandText = commandText & " Postazioni.TelefonoAbitazione,"
            commandText = commandText & " Postazioni.TelefonoAbitazione2,"
            commandText = commandText & " Postazioni.EMail,"
            ' suser_sname is evaluated by SQL Server and turns the stored security identifier into
            ' a login name; this column has no alias.
            commandText = commandText & " suser_sname(Postazioni.SIDUtenteDominioAssociato),"
            commandText = commandText & " NotePostazione,"
            commandText = commandText & " TipiHardware.DescrizioneTipoHardware,"
            commandText = commandText & " ProduttoriHardware.DescrizioneProduttore,"
            commandText = commandText & " ModelliHardware.DescrizioneModello,"
            commandText = commandText & " ModelliHardware.PartNumber,"
            commandText = commandText & " ModelliHardware.NoteModello,"
            commandText = commandText & " CentriCosto.DescrizioneCentroCosto,"
            commandText = commandText & " CentriSubCosto.DescrizioneCentroSubCosto,"
            commandText = commandText & " CentriSubSubCosto.DescrizioneCentroSubSubCosto,"
            commandText = commandText & " Contratti.DescrizioneContratto,"
            commandText = commandText & " ContrattiTipiPriorità.DescrizionePriorità,"
            commandText = commandText & " ContrattiTipiCopertura.DescrizioneCopertura,"
            commandText = commandText & " Fornitori.DescrizioneFornitore,"
            commandText = commandText & " GruppiSupporto.DescrizioneGruppoSupporto,"
            commandText = commandText & " Hardware.SIDTipoHardware,"
            commandText = commandText & " Hardware.SIDCentroCosto,"
            commandText = commandText & " Hardware.SIDContratto,"
            commandText = commandText & " Hardware.SIDPriorità,"
            commandText = commandText & " Hardware.SIDCopertura,"
            commandText = commandText & " Hardware.SIDFornitore,"
            commandText = commandText & " Hardware.SIDGruppoSupporto,"
            commandText = commandText & " Hardware.NumeroBolla,"
            commandText = commandText & " Hardware.DataBolla,"
            commandText = commandText & " Hardware.DataDecorrenzaGaranzia,"
            commandText = commandText & " Hardware.DurataGaranziaMesi,"
            commandText = commandText & " Hardware.DescrizioneHardware,"
            commandText = commandText & " Hardware.AttivaAssistenzaHardware,"
            commandText = commandText & " Hardware.AttivaAggiornamentoAutomatico,"
            commandText = commandText & " Hardware.NomeNetBIOS,"
            commandText = commandText & " Hardware.LoginUtente,"
            commandText = commandText & " Hardware.NomeUtente,"
            commandText = commandText & " Hardware.DominioWorkgroup,"
            commandText = commandText & " Hardware.NomeSistemaOperativo,"
            commandText = commandText & " Hardware.VersioneSistemaOperativo,"
            commandText = commandText & " Hardware.ServicePackSistemaOperativo,"
            commandText = commandText & " Hardware.LinguaSistemaOperativo,"
            commandText = commandText & " Hardware.RAM,"
            commandText = commandText & " Hardware.TipoCPU,"
            commandText = commandText & " Hardware.NumeroCPU,"
            commandText = commandText & " Hardware.VelocitàCPU,"
            commandText = commandText & " Hardware.IndirizzoMAC,"
            commandText = commandText & " Hardware.IndirizzoIPv4,"
            commandText = commandText & " Hardware.IndirizzoIPv6,"
            commandText = commandText & " Hardware.Matricola,"
            commandText = commandText & " Hardware.SerialNumber,"
            commandText = commandText & " Hardware.UUID,"
            commandText = commandText & " Hardware.VersioneBIOS,"
            commandText = commandText & " Hardware.DataBIOS,"
            commandText = commandText & " Hardware.PasswordBIOS,"
            commandText = commandText & " Hardware.Note"

            ' The count query shares the from and where parts built below, so it counts exactly
            ' the rows the data query returns.
            Dim queryConto As String = "Select count(*) as NumeroRecord"

            ' Every join is inner, so a hardware row appears only if each related row exists.
            ' Location tables are reached through the workstation, not through the hardware row.
            Dim queryBase As String = " from Hardware"
            queryBase = queryBase & " inner join Organizzazioni"
            queryBase = queryBase & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            queryBase = queryBase & " inner join Postazioni"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            queryBase = queryBase & " inner join Aree"
            ' Each location level is matched on all the keys above it plus its own; for example, a
            ' room needs organization, area, site, building, floor and room to agree.
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Aree.SIDArea)"
            queryBase = queryBase & " inner join Siti"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Siti.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Siti.SIDSito)"
            queryBase = queryBase & " inner join Buildings"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Buildings.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Buildings.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
            queryBase = queryBase & " inner join Piani"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Piani.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Piani.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
            queryBase = queryBase & "   and Postazioni.SIDPiano = Piani.SIDPiano)"
            queryBase = queryBase & " inner join Rooms"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Rooms.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Rooms.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
            queryBase = queryBase & "   and Postazioni.SIDPiano = Rooms.SIDPiano"
            queryBase = queryBase & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
            queryBase = queryBase & " inner join TipiHardware"
            ' Hardware-side joins repeat the organization key. Producer and model are also matched
            ' on the type key, and each cost-center level on its parent keys.
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"
            queryBase = queryBase & " inner join ProduttoriHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            queryBase = queryBase & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"
            queryBase = queryBase & " inner join ModelliHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            queryBase = queryBase & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            queryBase = queryBase & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
            queryBase = queryBase & " inner join CentriCosto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
            queryBase = queryBase & " inner join CentriSubCosto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto"
            queryBase = queryBase & "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
            queryBase = queryBase & " inner join CentriSubSubCosto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto"
            queryBase = queryBase & "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto"
            queryBase = queryBase & "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"
            queryBase = queryBase & " inner join Contratti"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = Contratti.SIDContratto)"
            queryBase = queryBase & " inner join ContrattiTipiPriorità"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = ContrattiTipiPriorità.SIDContratto"
            queryBase = queryBase & "   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
            queryBase = queryBase & " inner join ContrattiTipiCopertura"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = ContrattiTipiCopertura.SIDContratto"
            queryBase = queryBase & "   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
            queryBase = queryBase & " inner join Fornitori"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDFornitore = Fornitori.SIDFornitore)"
            queryBase = queryBase & " inner join GruppiSupporto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"

            ' The organization key is written into the text in its standard GUID string form
            ' between quotes.
            Dim whereBase As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

            ' The second question decides on dismissed items. Answering No adds a condition that
            ' leaves out hardware assigned to the GUID_POSTAZIONE_SCARICO_250 workstation; Yes
            ' keeps them.
            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                whereBase = whereBase & " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
            End If

            ' Both queries receive the same from and where text, so the count and the list cannot
            ' drift apart.
            queryConto = queryConto & queryBase & whereBase
            commandText = commandText & queryBase & whereBase

            ' The title joins the localized export label with the organization name shown on the
            ' node.
            Dim Titolo As String = My.Resources.Elenco_oggetti_hardware_per_esportazione_Organizzazione & " " & NomeOrganizzazione

            ' No query runs here. Server, database, timeout, both queries and the title go to
            ' whoever handles RichiestaQueryEsportaOrganizzazione250.
            RaiseEvent RichiestaQueryEsportaOrganizzazione250(MyServer, MyDatabase, ConnectionTimeOut_internal, queryConto, commandText, Titolo)

        End If

    End Sub

    ''' <summary>
    ''' EsportaOrganizzazione301 for the 300 database: the same export query, handed to the host by its own event.
    ''' </summary>
    Public Sub EsportaOrganizzazione300(ByRef NodoSelezionato As TreeNode)


        ' The selected node's Tag supplies server, database and organization; its text supplies
        ' the name for the title.
        Dim MyServer As String = CStr(NodoSelezionato.Tag.NomeServer)
        Dim MyDatabase As String = CStr(NodoSelezionato.Tag.NomeDataBase)
        Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
        Dim NomeOrganizzazione As String = NodoSelezionato.Text

        ' Answering No to the first question leaves the method without building anything or
        ' raising the event.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' The same column list as the 250 export, in the same order, so a handler can read
            ' both results by position.
            Dim commandText As String = "Select Organizzazioni.DescrizioneOrganizzazione,"
            commandText = commandText & " Aree.SIDArea,"
            commandText = commandText & " Aree.DescrizioneArea,"
            commandText = commandText & " Siti.DescrizioneSito,"
            commandText = commandText & " Buildings.DescrizioneBuilding,"
            commandText = commandText & " Piani.DescrizionePiano,"
            commandText = commandText & " Rooms.DescrizioneRoom,"
            commandText = commandText & " Postazioni.SIDPostazione,"
            commandText = commandText & " Postazioni.DescrizionePostazione,"
            commandText = commandText & " Postazioni.Telefono,"
            commandText = commandText & " Postazioni.Telefono2,"
            commandText = commandText & " Postazioni.TelefonoMobile,"
            commandText = commandText & " Postazioni.TelefonoFax,"
            commandText = commandText & " Postazioni.TelefonoAbitazione,"
            commandText = commandText & " Postazioni.TelefonoAbitazione2,"
            commandText = commandText & " Postazioni.EMail,"
            ' suser_sname runs on the server and gives the login name for the stored identifier;
            ' the column is unnamed.
            commandText = commandText & " suser_sname(Postazioni.SIDUtenteDominioAssociato),"
            commandText = commandText & " NotePostazione,"
            commandText = commandText & " TipiHardware.DescrizioneTipoHardware,"
            commandText = commandText & " ProduttoriHardware.DescrizioneProduttore,"
            commandText = commandText & " ModelliHardware.DescrizioneModello,"
            commandText = commandText & " ModelliHardware.PartNumber,"
            commandText = commandText & " ModelliHardware.NoteModello,"
            commandText = commandText & " CentriCosto.DescrizioneCentroCosto,"
            commandText = commandText & " CentriSubCosto.DescrizioneCentroSubCosto,"
            commandText = commandText & " CentriSubSubCosto.DescrizioneCentroSubSubCosto,"
            commandText = commandText & " Contratti.DescrizioneContratto,"
            commandText = commandText & " ContrattiTipiPriorità.DescrizionePriorità,"
            commandText = commandText & " ContrattiTipiCopertura.DescrizioneCopertura,"
            commandText = commandText & " Fornitori.DescrizioneFornitore,"
            commandText = commandText & " GruppiSupporto.DescrizioneGruppoSupporto,"
            commandText = commandText & " Hardware.SIDTipoHardware,"
            commandText = commandText & " Hardware.SIDCentroCosto,"
            commandText = commandText & " Hardware.SIDContratto,"
            commandText = commandText & " Hardware.SIDPriorità,"
            commandText = commandText & " Hardware.SIDCopertura,"
            commandText = commandText & " Hardware.SIDFornitore,"
            commandText = commandText & " Hardware.SIDGruppoSupporto,"
            commandText = commandText & " Hardware.NumeroBolla,"
            commandText = commandText & " Hardware.DataBolla,"
            commandText = commandText & " Hardware.DataDecorrenzaGaranzia,"
            commandText = commandText & " Hardware.DurataGaranziaMesi,"
            commandText = commandText & " Hardware.DescrizioneHardware,"
            commandText = commandText & " Hardware.AttivaAssistenzaHardware,"
            commandText = commandText & " Hardware.AttivaAggiornamentoAutomatico,"
            commandText = commandText & " Hardware.NomeNetBIOS,"
            commandText = commandText & " Hardware.LoginUtente,"
            commandText = commandText & " Hardware.NomeUtente,"
            commandText = commandText & " Hardware.DominioWorkgroup,"
            commandText = commandText & " Hardware.NomeSistemaOperativo,"
            commandText = commandText & " Hardware.VersioneSistemaOperativo,"
            commandText = commandText & " Hardware.ServicePackSistemaOperativo,"
            commandText = commandText & " Hardware.LinguaSistemaOperativo,"
            commandText = commandText & " Hardware.RAM,"
            commandText = commandText & " Hardware.TipoCPU,"
            commandText = commandText & " Hardware.NumeroCPU,"
            commandText = commandText & " Hardware.VelocitàCPU,"
            commandText = commandText & " Hardware.IndirizzoMAC,"
            commandText = commandText & " Hardware.IndirizzoIPv4,"
            commandText = commandText & " Hardware.IndirizzoIPv6,"
            commandText = commandText & " Hardware.Matricola,"
            commandText = commandText & " Hardware.SerialNumber,"
            commandText = commandText & " Hardware.UUID,"
            commandText = commandText & " Hardware.VersioneBIOS,"
            commandText = commandText & " Hardware.DataBIOS,"
            commandText = commandText & " Hardware.PasswordBIOS,"
            commandText = commandText & " Hardware.Note"

            ' The count query is completed with the same from and where text as the data query.
            Dim queryConto As String = "Select count(*) as NumeroRecord"

            ' Inner joins throughout: hardware lacking any related location, catalog, cost,
            ' contract or support row is left out of both the count and the list.
            Dim queryBase As String = " from Hardware"
            queryBase = queryBase & " inner join Organizzazioni"
            queryBase = queryBase & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            queryBase = queryBase & " inner join Postazioni"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            queryBase = queryBase & " inner join Aree"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Aree.SIDArea)"
            queryBase = queryBase & " inner join Siti"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Siti.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Siti.SIDSito)"
            queryBase = queryBase & " inner join Buildings"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Buildings.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Buildings.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
            queryBase = queryBase & " inner join Piani"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Piani.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Piani.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
            queryBase = queryBase & "   and Postazioni.SIDPiano = Piani.SIDPiano)"
            queryBase = queryBase & " inner join Rooms"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Rooms.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Rooms.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
            queryBase = queryBase & "   and Postazioni.SIDPiano = Rooms.SIDPiano"
            queryBase = queryBase & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
            queryBase = queryBase & " inner join TipiHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"
            queryBase = queryBase & " inner join ProduttoriHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            queryBase = queryBase & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"
            queryBase = queryBase & " inner join ModelliHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            queryBase = queryBase & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            queryBase = queryBase & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
            queryBase = queryBase & " inner join CentriCosto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
            queryBase = queryBase & " inner join CentriSubCosto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto"
            queryBase = queryBase & "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
            queryBase = queryBase & " inner join CentriSubSubCosto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto"
            queryBase = queryBase & "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto"
            queryBase = queryBase & "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"
            queryBase = queryBase & " inner join Contratti"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = Contratti.SIDContratto)"
            queryBase = queryBase & " inner join ContrattiTipiPriorità"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = ContrattiTipiPriorità.SIDContratto"
            queryBase = queryBase & "   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
            queryBase = queryBase & " inner join ContrattiTipiCopertura"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = ContrattiTipiCopertura.SIDContratto"
            queryBase = queryBase & "   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
            queryBase = queryBase & " inner join Fornitori"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDFornitore = Fornitori.SIDFornitore)"
            queryBase = queryBase & " inner join GruppiSupporto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"

            ' The organization key is written as a quoted GUID string.
            Dim whereBase As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

            ' Answering No leaves out hardware at the workstation keyed by
            ' GUID_POSTAZIONE_SCARICO_250; Yes keeps it.
            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                whereBase = whereBase & " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
            End If

            ' Count and list share the from and where text.
            queryConto = queryConto & queryBase & whereBase
            commandText = commandText & queryBase & whereBase

            Dim Titolo As String = My.Resources.Elenco_oggetti_hardware_per_esportazione_Organizzazione & " " & NomeOrganizzazione

            ' The queries go to the handler of RichiestaQueryEsportaOrganizzazione300 together
            ' with connection details, timeout and title; nothing is executed here.
            RaiseEvent RichiestaQueryEsportaOrganizzazione300(MyServer, MyDatabase, ConnectionTimeOut_internal, queryConto, commandText, Titolo)

        End If

    End Sub

    ''' <summary>
    ''' CaricaQGFlag2Organizzazioni for the QueryRentadorRegioniComponenti level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaRegioniOrganizzazioni(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        ' nodoAux holds the child under examination during the sweep, then the organization node
        ' for each row.
        Dim nodoAux As New System.Windows.Forms.TreeNode()

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version

        Dim i As Int64
        Dim indiceNodo As Int64
        Dim ultimoIndice As Int64
        Dim letto As Boolean
        Dim nodoInEsame As System.Windows.Forms.TreeNode
        ' Records whether this run showed the progress bar.
        Dim ConProgressBar As Boolean
        Dim MessaggioErrore As String
        Dim ObjSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The parent is flagged as opened before any query.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()

        ' Paired with EndUpdate in the Finally of the Try below.
        Albero.BeginUpdate()

        ' Only the context is copied; the region key is read from the parent's Tag when binding
        ' parameters.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Access-denied children (kind AccessoNegato) left by an earlier run are removed before
        ' reloading.
        If Not NodoPadre.FirstNode Is Nothing Then
            nodoInEsame = NodoPadre.FirstNode
            ' The last index is fixed once, so removals do not change the pass count.
            ultimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To ultimoIndice
                nodoAux = nodoInEsame
                ' Steps ahead before a possible removal.
                If i <> ultimoIndice Then
                    nodoInEsame = nodoInEsame.NextNode
                End If
                If nodoAux.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato Then
                    nodoAux.Remove()
                End If
            Next i
        End If

        ' Created before the Try, so the Finally can close it unconditionally.
        Dim Connessione As New SqlClient.SqlConnection(ObjSP.StringaConnessione(NomeServer, NomeDataBase))
        Try

        Dim ErroreDiConnessione As Boolean
        Dim EccezioneConnessione As Exception
        ' The Catch stores the exception in EccezioneConnessione, declared just above.
        Try
            Connessione.Open()
        Catch EccezioneConnessione
            ErroreDiConnessione = True
            MessaggioErrore = EccezioneConnessione.Message
        End Try

        If ErroreDiConnessione = False Then
            Dim CommandSQL As String
            Dim NumeroRecord As Int64


            Dim Record As SqlClient.SqlDataReader = Nothing
            Dim errore As Boolean
            Dim EccezioneComando As Exception

            ' The count runs only when a progress bar exists.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ConProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' The count takes distinct organizations of the region in a derived table, so
                ' Maximum is the number of organizations, not of view rows.
                CommandSQL = "select count(*) as NumeroRecord "
                CommandSQL = CommandSQL & " from (select distinct QueryRentadorRegioniComponenti.SIDOrganizzazione as NumeroRecord"
                CommandSQL = CommandSQL & "         from QueryRentadorRegioniComponenti"
                CommandSQL = CommandSQL & "         inner join Organizzazioni"
                CommandSQL = CommandSQL & "           on QueryRentadorRegioniComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                CommandSQL = CommandSQL & "         where SIDRegione = @SIDRegione) as TabellaFinta"
                Dim CommandoSQL As New SqlClient.SqlCommand(CommandSQL, Connessione)
                ' The region key is passed in string form.
                CommandoSQL.Parameters.AddWithValue("@SIDRegione", NodoPadre.Tag.SIDRegione.ToString)
                Try
                    Record = CommandoSQL.ExecuteReader()
                Catch EccezioneComando
                    errore = True
                    MessaggioErrore = EccezioneComando.Message
                End Try

                If errore = False Then
                    With Record
                        ' The outer count returns one row even for zero organizations.
                        If .HasRows Then
                            .Read()
                            ' GetInt32 fits the int that count(*) returns.
                            NumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A count failure adds a red AccessoNegato child and skips the list query.
                    nodoAux = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoAux.ForeColor = System.Drawing.Color.Red
                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    nodoAux.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    nodoAux.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            Else
                ConProgressBar = False
                ' Without a bar, errore is cleared so the list query runs.
                errore = False
            End If

            If errore = False Then
                If ConProgressBar = True Then
                    ' The bar starts empty.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                ' One row per view row, without distinct, joined to Organizzazioni for the
                ' description and ordered by it.
                CommandSQL = "Select QueryRentadorRegioniComponenti.SIDRegione as SIDRegione,"
                CommandSQL = CommandSQL & " QueryRentadorRegioniComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                CommandSQL = CommandSQL & " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
                CommandSQL = CommandSQL & " from QueryRentadorRegioniComponenti"
                CommandSQL = CommandSQL & " inner join Organizzazioni"
                CommandSQL = CommandSQL & "   on QueryRentadorRegioniComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                CommandSQL = CommandSQL & " where SIDRegione = @SIDRegione"
                CommandSQL = CommandSQL & " order by Organizzazioni.DescrizioneOrganizzazione"
                Dim CommandoSQL As New SqlClient.SqlCommand(CommandSQL, Connessione)
                CommandoSQL.Parameters.AddWithValue("@SIDRegione", NodoPadre.Tag.SIDRegione.ToString)
                Try
                    Record = CommandoSQL.ExecuteReader()
                Catch EccezioneComando
                    errore = True
                    MessaggioErrore = EccezioneComando.Message
                End Try

                If errore = False Then
                    Dim SIDRegione As Guid
                    Dim SIDOrganizzazione As Guid
                    Dim DescrizioneOrganizzazione As String
                    With Record
                        If .HasRows Then
                            Do While .Read
                                If ConProgressBar = True Then
                                    i = i + 1
                                    ' The cap keeps Value within Maximum when a region lists an
                                    ' organization more than once.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = i
                                End If
                                ' Column 0 is the region key, column 1 the organization key,
                                ' column 2 the description.
                                SIDRegione = .GetGuid(0)
                                SIDOrganizzazione = .GetGuid(1)
                                DescrizioneOrganizzazione = Trim(.GetString(2))

                                ' The scan restarts at the first child for each row.
                                nodoInEsame = NodoPadre.FirstNode
                                letto = False

                                ' With an empty parent, the organization is added without a scan.
                                If NodoPadre.FirstNode Is Nothing Then
                                    nodoAux = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                    ' The Tag holds kind Organizzazione, the context, the region
                                    ' key and the organization key.
                                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione)
                                    nodoAux.Tag.NomeServer = NomeServer
                                    nodoAux.Tag.NomeDataBase = NomeDataBase
                                    nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    nodoAux.Tag.VersioneDataBase = VersioneDataBase
                                    nodoAux.Tag.SIDRegione = SIDRegione
                                    nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione

                                    nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                Else
                                    ' Counts one pass per current child; a repeated organization
                                    ' finds its earlier node here and is only renamed.
                                    For indiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Keys are compared as text, with no early exit.
                                        If nodoInEsame.Tag.SIDOrganizzazione.ToString = SIDOrganizzazione.ToString Then
                                            letto = True
                                            nodoAux = nodoInEsame
                                            nodoAux.Text = DescrizioneOrganizzazione
                                        End If
                                        nodoInEsame = nodoInEsame.NextNode
                                    Next

                                    ' With no match, the organization is appended.
                                    If letto = False Then
                                        nodoAux = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                        nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione)
                                        nodoAux.Tag.NomeServer = NomeServer
                                        nodoAux.Tag.NomeDataBase = NomeDataBase
                                        nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        nodoAux.Tag.VersioneDataBase = VersioneDataBase
                                        nodoAux.Tag.SIDRegione = SIDRegione
                                        nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione

                                        nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    End If
                                End If
                                ' Each organization node, found or added, gets its areas through
                                ' CaricaRegioniAree, whether it is expanded or not.
                                If nodoAux.IsExpanded = True Then
                                    Call CaricaRegioniAree(nodoAux)
                                Else
                                    Call CaricaRegioniAree(nodoAux)
                                End If
                            Loop
                        End If
                        ' The reader is closed before the Finally closes the connection.
                        .Close()
                    End With
                Else
                    ' A list failure adds a red AccessoNegato child, which the sweep removes next
                    ' time.
                    nodoAux = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoAux.ForeColor = System.Drawing.Color.Red
                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            End If
        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Closes the connection, hides the bar only when shown here, then restores painting and
        ' the cursor.
        Connessione.Close()
        If ConProgressBar = True Then ProgressBarCaricamentoDati_internal.Visible = False

        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' CaricaQGFlag2Organizzazioni for the  level: the same query and nodes on its own table and keys.
    ''' </summary>
    Private Sub CaricaMacroOrganizzazioniOrganizzazioni(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        ' nodoAux holds the child under examination during the sweep, then the organization node
        ' for each row.
        Dim nodoAux As New System.Windows.Forms.TreeNode()

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version

        Dim i As Int64
        Dim indiceNodo As Int64
        Dim ultimoIndice As Int64
        Dim letto As Boolean
        Dim nodoInEsame As System.Windows.Forms.TreeNode
        Dim ConProgressBar As Boolean
        Dim MessaggioErrore As String
        Dim ObjSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The parent is flagged as opened before any query.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()

        ' Paired with EndUpdate in the Finally of the Try below.
        Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Access-denied children (kind AccessoNegato) from an earlier run are removed; the rest
        ' are kept and merged.
        If Not NodoPadre.FirstNode Is Nothing Then
            nodoInEsame = NodoPadre.FirstNode
            ' The bound is captured once, before any removal.
            ultimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To ultimoIndice
                nodoAux = nodoInEsame
                If i <> ultimoIndice Then
                    nodoInEsame = nodoInEsame.NextNode
                End If
                If nodoAux.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato Then
                    nodoAux.Remove()
                End If
            Next i
        End If

        ' Created before the Try, so the Finally has an object to close.
        Dim Connessione As New SqlClient.SqlConnection(ObjSP.StringaConnessione(NomeServer, NomeDataBase))
        Try

        Dim ErroreDiConnessione As Boolean
        Dim EccezioneConnessione As Exception
        ' The Catch assigns into EccezioneConnessione, declared just above.
        Try
            Connessione.Open()
        Catch EccezioneConnessione
            ErroreDiConnessione = True
            MessaggioErrore = EccezioneConnessione.Message
        End Try

        If ErroreDiConnessione = False Then
            Dim CommandSQL As String
            Dim NumeroRecord As Int64


            Dim Record As SqlClient.SqlDataReader = Nothing
            Dim errore As Boolean
            Dim EccezioneComando As Exception

            ' The count runs only when a progress bar is attached.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ConProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' The count takes distinct organizations of the macro-organization in a derived
                ' table, so Maximum counts organizations, not view rows.
                CommandSQL = "select count(*) as NumeroRecord "
                CommandSQL = CommandSQL & " from (select distinct QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione as NumeroRecord"
                CommandSQL = CommandSQL & "         from QueryRentadorMacroOrganizzazioniComponenti"
                CommandSQL = CommandSQL & "         inner join Organizzazioni"
                CommandSQL = CommandSQL & "           on QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                CommandSQL = CommandSQL & "         where SIDMacroOrganizzazione = @SIDMacroOrganizzazione) as TabellaFinta"
                Dim CommandoSQL As New SqlClient.SqlCommand(CommandSQL, Connessione)
                ' The macro-organization key is passed in string form from the parent's Tag.
                CommandoSQL.Parameters.AddWithValue("@SIDMacroOrganizzazione", NodoPadre.Tag.SIDMacroOrganizzazione.ToString)
                Try
                    Record = CommandoSQL.ExecuteReader()
                Catch EccezioneComando
                    errore = True
                    MessaggioErrore = EccezioneComando.Message
                End Try

                If errore = False Then
                    With Record
                        ' The outer count returns one row even when nothing matches.
                        If .HasRows Then
                            .Read()
                            NumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A count failure adds a red AccessoNegato child and skips the list query.
                    nodoAux = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoAux.ForeColor = System.Drawing.Color.Red
                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    nodoAux.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    nodoAux.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            Else
                ConProgressBar = False
                ' Without a bar, errore is cleared so the list query runs.
                errore = False
            End If

            If errore = False Then
                If ConProgressBar = True Then
                    ' The bar starts empty.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                ' One row per view row, joined to Organizzazioni for the description and ordered
                ' by it.
                CommandSQL = "Select QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione as SIDMacroOrganizzazione,"
                CommandSQL = CommandSQL & " QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                CommandSQL = CommandSQL & " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
                CommandSQL = CommandSQL & " from QueryRentadorMacroOrganizzazioniComponenti"
                CommandSQL = CommandSQL & " inner join Organizzazioni"
                CommandSQL = CommandSQL & "   on QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                CommandSQL = CommandSQL & " where SIDMacroOrganizzazione = @SIDMacroOrganizzazione"
                CommandSQL = CommandSQL & " order by Organizzazioni.DescrizioneOrganizzazione"
                Dim CommandoSQL As New SqlClient.SqlCommand(CommandSQL, Connessione)
                CommandoSQL.Parameters.AddWithValue("@SIDMacroOrganizzazione", NodoPadre.Tag.SIDMacroOrganizzazione.ToString)
                Try
                    Record = CommandoSQL.ExecuteReader()
                Catch EccezioneComando
                    errore = True
                    MessaggioErrore = EccezioneComando.Message
                End Try

                If errore = False Then
                    Dim SIDMacroOrganizzazione As Guid
                    Dim SIDOrganizzazione As Guid
                    Dim DescrizioneOrganizzazione As String
                    With Record
                        If .HasRows Then
                            Do While .Read
                                If ConProgressBar = True Then
                                    i = i + 1
                                    ' The cap keeps Value within Maximum when an organization
                                    ' appears in several view rows.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = i
                                End If
                                ' Column 0 is the macro-organization key, column 1 the
                                ' organization key, column 2 the description.
                                SIDMacroOrganizzazione = .GetGuid(0)
                                SIDOrganizzazione = .GetGuid(1)
                                DescrizioneOrganizzazione = Trim(.GetString(2))

                                ' The scan restarts at the first child for each row.
                                nodoInEsame = NodoPadre.FirstNode
                                letto = False

                                ' With an empty parent, the organization is added without a scan.
                                If NodoPadre.FirstNode Is Nothing Then
                                    nodoAux = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                    ' The Tag holds kind Organizzazione, the context, the
                                    ' macro-organization key and the organization key.
                                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione)
                                    nodoAux.Tag.NomeServer = NomeServer
                                    nodoAux.Tag.NomeDataBase = NomeDataBase
                                    nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    nodoAux.Tag.VersioneDataBase = VersioneDataBase
                                    nodoAux.Tag.SIDMacroOrganizzazione = SIDMacroOrganizzazione
                                    nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione

                                    nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                Else
                                    ' Counts one pass per current child; a repeated organization
                                    ' is matched and renamed, not added twice.
                                    For indiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If nodoInEsame.Tag.SIDOrganizzazione.ToString = SIDOrganizzazione.ToString Then
                                            letto = True
                                            nodoAux = nodoInEsame
                                            nodoAux.Text = DescrizioneOrganizzazione
                                        End If
                                        nodoInEsame = nodoInEsame.NextNode
                                    Next

                                    ' With no match, the organization is appended.
                                    If letto = False Then
                                        nodoAux = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                        nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione)
                                        nodoAux.Tag.NomeServer = NomeServer
                                        nodoAux.Tag.NomeDataBase = NomeDataBase
                                        nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        nodoAux.Tag.VersioneDataBase = VersioneDataBase
                                        nodoAux.Tag.SIDMacroOrganizzazione = SIDMacroOrganizzazione
                                        nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione

                                        nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    End If
                                End If
                                If nodoAux.IsExpanded = True Then
                                Else
                                End If
                            Loop
                        End If
                        ' The reader is closed before the connection is closed.
                        .Close()
                    End With
                Else
                    ' A list failure adds a red AccessoNegato child, which the sweep removes next
                    ' time.
                    nodoAux = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoAux.ForeColor = System.Drawing.Color.Red
                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            End If
        Else
            ' Shown only when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Closes the connection, hides the bar only when shown here, then restores painting and
        ' the cursor.
        Connessione.Close()
        If ConProgressBar = True Then ProgressBarCaricamentoDati_internal.Visible = False

        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' Before 3.5 the global templates sit in the same ModuliStampa table, read by the same query.
    ''' </summary>
    Private Sub CaricaModuliStampaGlobaliPrimoValore250(ByRef NodoPadre As TreeNode, ByVal TipoModulo As LanleRix.ModuliStampa.TipoModulo)
        ' Any change to the 350 first-value loader also changes the 250 tree, since both arguments
        ' pass straight through.
        CaricaModuliStampaGlobaliPrimoValore350(NodoPadre, TipoModulo)
    End Sub

    ''' <summary>
    ''' Before 3.5 the global templates sit in the same ModuliStampa table, read by the same query.
    ''' </summary>
    Private Sub CaricaModuliStampaGlobali250(ByRef NodoPadre As TreeNode, ByVal TipoModulo As LanleRix.ModuliStampa.TipoModulo)
        ' The 250 full load inherits the 350 loader's query, node layout and error handling.
        CaricaModuliStampaGlobali350(NodoPadre, TipoModulo)
    End Sub

    ''' <summary>
    ''' The pages of a template are read by the template node's organization and SIDModuloStampa, global or local alike.
    ''' </summary>
    Private Sub CaricaModuliStampaGlobaliPagine350(ByRef NodoPadre As TreeNode, ByVal TipoModulo As LanleRix.ModuliStampa.TipoModulo)
        ' Nodes, query and error handling all come from CaricaModuliStampaLocaliPagine350, so
        ' NodoPadre must carry whatever that loader reads from its Tag.
        CaricaModuliStampaLocaliPagine350(NodoPadre, TipoModulo)
    End Sub

    ''' <summary>
    ''' The pages of a template are read by the template node's organization and SIDModuloStampa, global or local alike.
    ''' </summary>
    Private Sub CaricaModuliStampaGlobaliPagine250(ByRef NodoPadre As TreeNode, ByVal TipoModulo As LanleRix.ModuliStampa.TipoModulo)
        ' This goes straight to the local 350 page loader, with the same effect as the global 350
        ' wrapper.
        CaricaModuliStampaLocaliPagine350(NodoPadre, TipoModulo)
    End Sub

    ''' <summary>
    ''' The pages of a template are read by the template node's organization and SIDModuloStampa, global or local alike.
    ''' </summary>
    Private Sub CaricaModuliStampaGlobaliPaginePrimoValore350(ByRef NodoPadre As TreeNode, ByVal TipoModulo As LanleRix.ModuliStampa.TipoModulo)
        ' Delegates to the local first-value page loader with the same node and template kind.
        CaricaModuliStampaLocaliPaginePrimoValore350(NodoPadre, TipoModulo)
    End Sub

    ''' <summary>
    ''' A full load of the producers also gives the type node its first child, so it can be expanded.
    ''' </summary>
    Private Sub CaricaProduttoriHardwarePrimoValore(ByRef NodoPadre As TreeNode)
        ' Any change to CaricaProduttoriHardware takes effect at both call sites.
        CaricaProduttoriHardware(NodoPadre)
    End Sub

    ''' <summary>
    ''' The hardware models are read from the same ModelliHardware table before 3.0.
    ''' </summary>
    Private Sub CaricaModelliHardware250(ByRef NodoPadre As TreeNode)
        ' The 250 tree shows whatever CaricaModelliHardware300 builds for this parent.
        CaricaModelliHardware300(NodoPadre)
    End Sub

    ''' <summary>
    ''' The organization's own tools (3.5 and later): its local print templates, one folder per
    ''' template kind as in the global tools, each given its first template so it can be expanded.
    ''' </summary>
    Private Sub CaricaSistemaStrumentiLocali(ByVal NodoPadre As TreeNode)
        ' The top "print templates" folder sits under NodoPadre, and the Asset and Ticket folders
        ' sit under it. The order of these calls sets the order of the siblings.
        Dim NodoModuli As TreeNode = AggiungiCartellaStrumentiLocali(NodoPadre, My.Resources.Moduli_di_stampa, TipoNodoAlberoStruttura.LocalToolsModuliStampa)
        ' Each folder copies its context from the folder above, so the organization of NodoPadre
        ' reaches every leaf folder.
        Dim NodoAsset As TreeNode = AggiungiCartellaStrumentiLocali(NodoModuli, My.Resources.Asset, TipoNodoAlberoStruttura.LocalToolsModuliStampaElementiAsset)
        Dim NodoTicket As TreeNode = AggiungiCartellaStrumentiLocali(NodoModuli, My.Resources.Ticket_di_supporto, TipoNodoAlberoStruttura.LocalToolsModuliStampaTicketSupporto)
        ' Each leaf folder is created and at once passed to the local 350 first-value loader with
        ' its template kind: three Asset kinds here, then four Ticket kinds. Folders are added
        ' without looking for existing ones, so a second call on the same parent adds a second
        ' set.
        CaricaModuliStampaLocaliPrimoValore350(AggiungiCartellaStrumentiLocali(NodoAsset, My.Resources.Moduli_per_servizi_enterprise, TipoNodoAlberoStruttura.LocalToolsModuliStampaElementiAssetModuliPerServiziEnterprise), LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE)
        CaricaModuliStampaLocaliPrimoValore350(AggiungiCartellaStrumentiLocali(NodoAsset, My.Resources.Moduli_per_postazioni, TipoNodoAlberoStruttura.LocalToolsModuliStampaElementiAssetModuliPerPostazioni), LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE)
        CaricaModuliStampaLocaliPrimoValore350(AggiungiCartellaStrumentiLocali(NodoAsset, My.Resources.Moduli_per_oggetti_hardware, TipoNodoAlberoStruttura.LocalToolsModuliStampaElementiAssetModuliPerOggettiHardware), LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE)
        ' The Ticket folder gets generic, service, workstation and hardware template kinds, each
        ' loaded with its first local template.
        CaricaModuliStampaLocaliPrimoValore350(AggiungiCartellaStrumentiLocali(NodoTicket, My.Resources.Moduli_di_stampa_chiamate, TipoNodoAlberoStruttura.LocalToolsModuliStampaTicketSupportoModuliGenerici), LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO)
        CaricaModuliStampaLocaliPrimoValore350(AggiungiCartellaStrumentiLocali(NodoTicket, My.Resources.Moduli_per_ticket_di_supporto_su_servizi_enterprise, TipoNodoAlberoStruttura.LocalToolsModuliStampaTicketSupportoModuliPerServiziEnterprise), LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE)
        CaricaModuliStampaLocaliPrimoValore350(AggiungiCartellaStrumentiLocali(NodoTicket, My.Resources.Moduli_per_ticket_di_supporto_su_postazioni, TipoNodoAlberoStruttura.LocalToolsModuliStampaTicketSupportoModuliPerPostazioni), LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE)
        CaricaModuliStampaLocaliPrimoValore350(AggiungiCartellaStrumentiLocali(NodoTicket, My.Resources.Moduli_per_ticket_di_supporto_su_oggetti_hardware, TipoNodoAlberoStruttura.LocalToolsModuliStampaTicketSupportoModuliPerOggettiHardware), LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE)
    End Sub

    ''' <summary>
    ''' A folder node under NodoPadre with the parent's connection, database and organization.
    ''' </summary>
    Private Function AggiungiCartellaStrumentiLocali(ByVal NodoPadre As TreeNode, ByVal Testo As String, ByVal Tipo As TipoNodoAlberoStruttura) As TreeNode
        ' Nodes.Add returns the new node, which is both filled in here and returned.
        Dim Nodo As TreeNode = NodoPadre.Nodes.Add(Testo)
        Nodo.Tag = New TipoNodo(Tipo)
        ' Server, database, configuration, version and organization are copied from the parent's
        ' Tag, so a folder nested several levels down still carries the top node's organization.
        Nodo.Tag.NomeServer = NodoPadre.Tag.NomeServer
        Nodo.Tag.NomeDataBase = NodoPadre.Tag.NomeDataBase
        Nodo.Tag.ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Nodo.Tag.VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        ' The closed-folder icon is the normal image and the open-folder icon is the selected
        ' image, so the selected folder shows as open.
        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
        Return Nodo
    End Function

End Class

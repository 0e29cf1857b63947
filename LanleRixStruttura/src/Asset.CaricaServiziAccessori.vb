' Fills a tree node that stands for an organization with child nodes, one per accessory service
' row in ServiziAccessori for that organization. Both routines read server, database,
' configuration, version and organization id late-bound from the parent node's Tag. They open a
' SqlConnection whose string comes from the SP helper and query by a SIDOrganizzazione parameter.
' Each new child's Tag copies those values plus its own SIDServizioAccessorio, so a later load
' that starts from that child can reach the same database. CaricaServiziAccessori loads every row,
' drives the optional progress bar and brackets the work with BeginUpdate/EndUpdate and the cursor
' events, while CaricaServiziAccessoriPrimoValore ensures only the first row in description order.
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP.UtilityStringheSQL
Imports LanleRix.StoredProcedures.SP.UtilityDataOra
Imports System.Windows.Forms
Imports LanleRix.IconeHardware.Icone
Imports System.Drawing


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "--- Dati Privati ---"
#End Region

#Region "--- Controlli ---"
#End Region

#Region "--- Metodi Privati ---"

#Region "--- Elementi Interfaccia ---"
    ''' <summary>
    ''' Reloads the accessory services of the organization in NodoPadre as its children. Existing
    ''' children are matched by SIDServizioAccessorio and renamed, missing ones are appended, and
    ''' any earlier access-denied node is dropped first. NodoPadre.Tag is read late-bound and must
    ''' carry NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and
    ''' SIDOrganizzazione.
    ''' </summary>
    Private Sub CaricaServiziAccessori(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Nodo As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim NumeroRecord As Long
        Dim A As Long
        Dim IndiceUltimoNodo As Long

        Dim NodoSottoposto As System.Windows.Forms.TreeNode
        Dim NodoTrovato As Boolean

        ' The SP helper takes the control's connection timeout and is used here only to build the
        ' connection string from server and database names.
        Dim GestoreSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim Lettore As System.Data.SqlClient.SqlDataReader
        Dim ErroreConnessione As Boolean
        Dim ErroreLettura As Boolean
        Dim Errore As String
        Dim SQL As String

        'Dato identificativo
        Dim SIDServizioAccessorio As System.Guid
        Dim DescrizioneServizioAccessorio As String

        Dim BarraAttiva As Boolean

        ' The parent is flagged as opened before anything is loaded, so the flag stays set even
        ' when the connection or the query later fails.
        NodoPadre.Tag.NodoAperto = True
        ' The hourglass event and BeginUpdate come before the Try, and the Finally undoes both
        ' with EndUpdate and MostraCursoreDefault whatever happens inside.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()
        Try
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' Only access-denied placeholders are removed here; real service nodes are kept so that
        ' the read loop below can match them by id and rename them instead of rebuilding them.
        If Not (NodoPadre.FirstNode Is Nothing) Then
            'Cancella il contenuto pre-esistente  
            NodoSottoposto = NodoPadre.FirstNode
            ' The walk follows NextNode rather than indexes, and it moves the walker forward
            ' before a node is removed, because a removed node no longer has a next sibling. For
            ' example, with three children where the middle one is access-denied, pass 1 removes
            ' the middle node after the walker has already moved to the third, and pass 2 still
            ' reaches the third node even though only two children remain.
            IndiceUltimoNodo = NodoPadre.LastNode.Index
            For A = NodoPadre.FirstNode.Index To IndiceUltimoNodo
                Nodo = NodoSottoposto
                ' On the last pass there is no next sibling, so the walker is left where it is.
                If A <> IndiceUltimoNodo Then
                    NodoSottoposto = NodoSottoposto.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.InformazioneNonAutorizzata Then
                    Nodo.Remove()
                End If
            Next
        End If

        'Verifica Accessibilita del database (tenta l'apertura della connessione.))
        Connessione = New System.Data.SqlClient.SqlConnection(GestoreSP.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open is caught rather than thrown; its message is kept in Errore and shown by
        ' the message box at the end, and no child node is added in that case.
        Try
            Connessione.Open()
        Catch E As Exception
            'Errore connessione 
            ErroreConnessione = True
            Errore = E.Message
        End Try

        If Not (ErroreConnessione) Then
            'Barra di avanzamento
            If Not (Me.ProgressBarCaricamentoDati_internal Is Nothing) Then
                BarraAttiva = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True
                'Imposta Parametri Barra di avanzamento

                'Barra Caricamento Dati
                SQL = "Select count(*) as NumeroRecord"
                SQL = SQL & " from ServiziAccessori"
                SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"

                Comando = New System.Data.SqlClient.SqlCommand(SQL, Connessione)
                ' The organization id is passed as its string form and compared by the server
                ' against SIDOrganizzazione, in this query and in the list query below.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Lettore = Comando.ExecuteReader
                Catch E As Exception
                    ErroreLettura = True
                    Errore = E.Message
                End Try

                If Not ErroreLettura Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            ' count(*) always returns one int row, read with GetInt32. For
                            ' example, 12 services for the organization give a Maximum of 12.
                            NumeroRecord = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else

                    'Mostra errore connessione
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' A failed count query is shown as a red access-denied child, and because
                    ' ErroreLettura stays True the list query below is skipped. The next call to
                    ' this method removes that child again.
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.InformazioneNonAutorizzata)
                    Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
                    Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
                End If
            Else
                ' Without a progress bar no count query runs, and ErroreLettura is forced to False
                ' so that the list query always runs.
                BarraAttiva = False
                ErroreLettura = False
            End If


            'In base a questo valore viene creato un nodo nell'albero di navigazione
            If Not (ErroreLettura) Then
                If BarraAttiva Then
                    A = 0
                    ' A is reused here as the row counter; its earlier role as the removal loop
                    ' index is over.
                    Me.ProgressBarCaricamentoDati_internal.Value = A
                End If

                'I nodi devono essere mantenuti in ordine alfabetico

                SQL = "Select SIDServizioAccessorio, DescrizioneServizioAccessorio"
                SQL = SQL & " from ServiziAccessori"
                SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Rows arrive in description order, so new nodes are appended in that order. A
                ' matched existing node keeps its current position and only gets its text changed.
                SQL = SQL & " order by DescrizioneServizioAccessorio"

                Comando = New System.Data.SqlClient.SqlCommand(SQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Lettore = Comando.ExecuteReader
                Catch E As Exception
                    ErroreLettura = True
                    Errore = E.Message
                End Try

                If Not ErroreLettura Then
                    With Lettore
                        If .HasRows Then
                            While .Read
                                If BarraAttiva Then
                                    A = A + 1
                                    ' The guard keeps Value within Maximum if more rows come back
                                    ' than were counted. For example, with Maximum 5 a sixth row
                                    ' leaves Value at 5.
                                    If A <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = A
                                    End If
                                End If

                                SIDServizioAccessorio = .GetGuid(0)
                                ' Surrounding spaces are trimmed because the description becomes
                                ' the node text directly.
                                DescrizioneServizioAccessorio = Trim(.GetString(1))

                                NodoSottoposto = NodoPadre.FirstNode
                                'Nuovo : Controlla se si tratta di un nodo nuovo
                                NodoTrovato = False
                                ' When the parent has no children left, there is nothing to match
                                ' against, so the row is added straight away.
                                If NodoPadre.FirstNode Is Nothing Then
                                    'Non esistono nodi figli , lo aggiunge normalmente
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneServizioAccessorio)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServizioAccessorioStrumentazione)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDServizioAccessorio = SIDServizioAccessorio
                                    Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                                    Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                                Else
                                    ' Each row scans every child and compares the ids by their
                                    ' string forms, without stopping at a match, so n rows against
                                    ' n children cost n×n comparisons. On a match the node text is
                                    ' refreshed to the current description.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoSottoposto.Tag.SIDServizioAccessorio.ToString = SIDServizioAccessorio.ToString Then
                                            'Esiste
                                            NodoTrovato = True
                                            Nodo = NodoSottoposto
                                            Nodo.Text = DescrizioneServizioAccessorio
                                        End If
                                        ' After the last child NextNode is Nothing, but the For
                                        ' bound ends the loop on that same pass, so the walker is
                                        ' not used again.
                                        NodoSottoposto = NodoSottoposto.NextNode
                                    Next
                                    ' When no child carries this id, a new node is appended with a
                                    ' Tag built the same way as in the empty-parent branch.
                                    If Not (NodoTrovato) Then
                                        'Non esistono nodi figli , lo aggiunge normalmente
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneServizioAccessorio)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServizioAccessorioStrumentazione)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDServizioAccessorio = SIDServizioAccessorio
                                        Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                                        Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                                    End If
                                End If

                            End While
                        End If

                        ' The reader is closed here, before the Finally closes the connection that
                        ' owns it.
                        .Close()

                    End With
                Else

                    'Mostra errore connessione
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' A failed list query leaves any existing service nodes untouched and adds one
                    ' red access-denied child after them.
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.InformazioneNonAutorizzata)
                    Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
                    Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
                End If
            End If

        Else
            ' When the connection fails, the parent gets no new children; the user only sees the
            ' server's message in a box.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Connessione is Nothing only when building it from the connection string threw. Closing a
        ' connection that never opened is allowed by SqlConnection.
        If Not Connessione Is Nothing Then
            Connessione.Close()
        End If

        ' The bar is hidden only when this call showed it.
        If BarraAttiva Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If


        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same list query but reads only its first row, adding or renaming that single child.
    ''' Unlike CaricaServiziAccessori it does not set NodoAperto, remove earlier access-denied
    ''' nodes, show the progress bar, raise cursor events or call BeginUpdate.
    ''' </summary>
    Private Sub CaricaServiziAccessoriPrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Nodo As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim A As Integer

        Dim NodoSottoposto As System.Windows.Forms.TreeNode
        Dim NodoTrovato As Boolean

        Dim GestoreSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim Lettore As System.Data.SqlClient.SqlDataReader
        Dim ErroreConnessione As Boolean
        Dim ErroreLettura As Boolean
        Dim Errore As String
        Dim SQL As String

        'Dato identificativo
        Dim SIDServizioAccessorio As System.Guid
        Dim DescrizioneServizioAccessorio As String

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Verifica Accessibilita del database (tenta l'apertura della connessione.))
        Connessione = New System.Data.SqlClient.SqlConnection(GestoreSP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch E As Exception
            'Errore connessione
            ErroreConnessione = True
            Errore = E.Message
        End Try

        If Not (ErroreConnessione) Then
            ' This Try covers only the opened connection, so the Finally below closes it even if
            ' the node work throws.
            Try
            'In base a questo valore viene creato un nodo nell'albero di navigazione
            'I nodi devono essere mantenuti in ordine alfabetico
            SQL = "Select SIDServizioAccessorio, DescrizioneServizioAccessorio"
            SQL = SQL & " from ServiziAccessori"
            SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL = SQL & " order by DescrizioneServizioAccessorio"

            Comando = New System.Data.SqlClient.SqlCommand(SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Try
                Lettore = Comando.ExecuteReader
            Catch E As Exception
                ErroreLettura = True
                Errore = E.Message
            End Try

            If Not ErroreLettura Then
                With Lettore
                    If .HasRows Then
                        ' Only one row is consumed. For example, with services "Alfa" and "Beta"
                        ' only the "Alfa" node is ensured, and "Beta" is left to a full load.
                        .Read()
                        SIDServizioAccessorio = .GetGuid(0)
                        DescrizioneServizioAccessorio = Trim(.GetString(1))

                        NodoSottoposto = NodoPadre.FirstNode
                        'Nuovo : Controlla se si tratta di un nodo nuovo
                        NodoTrovato = False
                        If NodoPadre.FirstNode Is Nothing Then
                            'Non esistono nodi figli , lo aggiunge normalmente
                            Nodo = NodoPadre.Nodes.Add(DescrizioneServizioAccessorio)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServizioAccessorioStrumentazione)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDServizioAccessorio = SIDServizioAccessorio
                            Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                            Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                        Else
                            ' This is the same id scan as in the full load: all children are
                            ' compared, and a match has its text refreshed.
                            For A = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoSottoposto.Tag.SIDServizioAccessorio.ToString = SIDServizioAccessorio.ToString Then
                                    'Esiste
                                    NodoTrovato = True
                                    Nodo = NodoSottoposto
                                    Nodo.Text = DescrizioneServizioAccessorio
                                End If
                                NodoSottoposto = NodoSottoposto.NextNode
                            Next
                            If Not (NodoTrovato) Then
                                'Non esistono nodi figli , lo aggiunge normalmente
                                Nodo = NodoPadre.Nodes.Add(DescrizioneServizioAccessorio)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServizioAccessorioStrumentazione)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDServizioAccessorio = SIDServizioAccessorio
                                Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                                Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO)
                            End If
                        End If

                    End If

                    .Close()

                End With
            Else

                'Mostra errore connessione
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' A failed query adds a red access-denied child here. This routine never removes
                ' such children itself; the removal loop in the full load does.
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.InformazioneNonAutorizzata)
                Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
                Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
            End If

            Finally
            ' Close runs only on the path where Open succeeded; after a failed Open the connection
            ' is never closed here.
            Connessione.Close()
            End Try

        Else
            ' Connection failures add no node here either, only the message box with the server's
            ' text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#End Region

#Region "--- Eventi Lanciati ---"
#End Region

End Class

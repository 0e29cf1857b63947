' Fills a tree node with the suspension types read from the TipiSospensione table for the parent
' node's organisation, in two variants that differ only in which rows they leave out. Each variant
' first drops the Vuoto placeholder children and opens a connection. If a progress bar exists it
' counts the matching rows to size the bar. It then reads the rows ordered by description and
' either renames the child whose SIDSospensione matches or appends a new child whose Tag copies
' the parent's connection data. A failed query leaves a red Vuoto node instead of the list, and
' the Finally block closes the connection, hides the bar if used, ends the tree update and
' restores the cursor whatever happened.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa
Imports System.Text

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Loads the suspension types of the node's organisation as children of NodoPadre, leaving out
    ''' GUID_SOSPENSIONE_AMMINISTRATIVA. Existing children with a matching SID are renamed and the
    ''' rest are added. NodoPadre.Tag must supply NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase and SIDOrganizzazione.
    ''' </summary>
    Private Sub CaricaTipiSospensione250(ByRef NodoPadre As TreeNode)

        ' Nodo is a scratch reference to whichever child is being removed, renamed or added;
        ' FiglioNodoPadre is the cursor that walks the sibling chain.
        Dim Nodo As New TreeNode, FiglioNodoPadre As TreeNode
        Dim Server As String, DataBase As String, ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        ' Indice does double duty: it is the loop counter of the cleanup pass and then the number
        ' of rows read so far for the progress bar.
        Dim Indice As Long, UltimoIndice As Long
        Dim RecordTrovato As Boolean

        Dim SQLConnection As SqlConnection
        Dim SQLCommand As SqlCommand

        Dim SQLDataReader As SqlDataReader

        ' The two flags let each failure skip the later steps without leaving the Try, so the
        ' single Finally cleanup always runs at the end.
        Dim ErroreConnessione As Boolean, ErroreQuery As Boolean
        Dim MessaggioErrore As String, StringaSql As String

        Dim SIDSospensione As Guid, DescrizioneSospensione As String
        Dim NumeroRecordTrovati As Long
        ' True only when the progress bar control exists; every use of the bar below is guarded by
        ' it, including the hide in Finally.
        Dim UsaProgressBar As Boolean

        Dim Sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Set before the Try, so the node counts as opened even if the load fails further on.
        NodoPadre.Tag.NodoAperto = True
        ' Both calls are undone in the Finally block; BeginUpdate stops the tree repainting while
        ' many children are removed and added.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()
        Try

        ' Tag is Object, so these reads are resolved at run time; a Tag lacking any of these
        ' members throws here, and Finally then runs with SQLConnection still Nothing.
        Server = NodoPadre.Tag.NomeServer
        DataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Vuoto children are placeholders such as the red access-denied node added by an earlier
        ' failed load; removing them first means a reload replaces that message instead of
        ' stacking another one next to the list.
        If NodoPadre.FirstNode IsNot Nothing Then
            '
            ' ****************************************************             
            ' *** Elimina i nodi uguali a 1 (quelli non visibili)  ***             
            ' ****************************************************             
            '
            FiglioNodoPadre = NodoPadre.FirstNode
            ' The last index is read before anything is removed, so the loop runs once per
            ' original child even though each removal shifts the indexes of the children after it.
            UltimoIndice = NodoPadre.LastNode.Index
            For Indice = NodoPadre.FirstNode.Index To UltimoIndice
                Nodo = FiglioNodoPadre
                ' The cursor moves on before Nodo may be removed, because a removed node is no
                ' longer in the sibling chain. Example: children A (Vuoto), B, C give UltimoIndice
                ' 2; pass 0 moves the cursor to B and removes A, pass 1 checks B, pass 2 checks C
                ' and does not step past the end.
                If Indice <> UltimoIndice Then
                    FiglioNodoPadre = FiglioNodoPadre.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Vuoto Then
                    Nodo.Remove()
                End If
            Next
        End If

        SQLConnection = New SqlConnection(Sp.StringaConnessione(Server, DataBase))
        ' A failed Open is only flagged and its message kept, so the message box in the final Else
        ' reports it instead of the exception leaving the method.
        Try
            SQLConnection.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            '
            ' ***********************************************
            ' *** Conta il numero di record da trattare ***
            ' ***********************************************
            '
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ' Counting first gives the bar its Maximum before any row is read; without a
                ' progress bar the count query is skipped altogether.
                UsaProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' *** Comando SQL ***
                StringaSql = "Select count(*) as NumeroRecord"
                StringaSql &= " from TipiSospensione"
                StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                ' This filter matches the data query below, so the count equals the rows to be
                ' shown unless the table changes between the two queries.
                StringaSql &= "   and SIDSospensione <> @SIDSospensioneAmministrativa"

                ' *** Inizializza SqlCommand con StringaSql e SQLConnection ***
                SQLCommand = New SqlCommand(StringaSql, SQLConnection)
                ' The organisation SID is sent as its string form, so AddWithValue types this
                ' parameter as a string and SQL Server converts it when comparing with the column.
                SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDSospensioneAmministrativa", GUID_SOSPENSIONE_AMMINISTRATIVA)

                ' *** Decalra SqlDataReader e valorizzalo tramite ExecuteReader del SqlCommand ***
                Try
                    SQLDataReader = SQLCommand.ExecuteReader()
                Catch ex As Exception
                    ' *** Errore sulla query ***
                    ErroreQuery = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreQuery Then

                    ' *** Esegui tutte le istruzioni per recuperare i dati ***
                    With SQLDataReader
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as an int, hence GetInt32; the value is widened
                            ' into the Long NumeroRecordTrovati.
                            NumeroRecordTrovati = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecordTrovati
                        Else
                            ' *** Record non trovato ***
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the same connection runs the data
                        ' query, since by default a connection serves only one open reader at a
                        ' time.
                        .Close()
                    End With

                Else
                    '
                    ' ***************************************
                    ' *** Errore sulla query - ACCESSO NEGATO ***
                    ' ***************************************
                    '
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' The node is tagged Vuoto so that the next load of this parent removes it in
                    ' the cleanup pass.
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                End If
            Else
                UsaProgressBar = False
                ' Reset so that the data query still runs when there is no progress bar and the
                ' count step was skipped.
                ErroreQuery = False
            End If

            ' A failed count query also skips the data query, so a single load adds at most one
            ' access-denied node.
            If Not ErroreQuery Then

                If UsaProgressBar Then
                    Indice = 0
                    ' Starting from 0 clears any value left on the bar by an earlier load.
                    ProgressBarCaricamentoDati_internal.Value = Indice
                End If

                ' *** Comando SQL ***
                StringaSql = "Select SIDSospensione, DescrizioneSospensione"
                StringaSql &= " from TipiSospensione"
                StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSql &= "   and SIDSospensione <> @SIDSospensioneAmministrativa"
                ' Rows arrive sorted by description, so newly appended children follow that order,
                ' while renamed existing children keep their current position.
                StringaSql &= " order by DescrizioneSospensione"

                ' *** Inizializza SqlCommand con StringaSql e SQLConnection ***
                SQLCommand = New SqlCommand(StringaSql, SQLConnection)
                SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDSospensioneAmministrativa", GUID_SOSPENSIONE_AMMINISTRATIVA)

                ' *** Decalra SqlDataReader e valorizzalo tramite ExecuteReader del SqlCommand ***
                Try
                    SQLDataReader = SQLCommand.ExecuteReader()
                Catch ex As Exception
                    ' *** Errore sulla query ***
                    ErroreQuery = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreQuery Then

                    ' *** Esegui tutte le istruzioni per recuperare i dati ***
                    With SQLDataReader
                        If .HasRows Then
                            Do While .Read()

                                If UsaProgressBar Then
                                    Indice = Indice + 1
                                    ' This check keeps Value within range if more rows come back
                                    ' than were counted: with Maximum 3, a fourth row leaves Value
                                    ' at 3 instead of assigning a value the bar would reject.
                                    If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Indice
                                    End If
                                End If

                                SIDSospensione = .GetGuid(0)
                                ' Trim strips the surrounding spaces, so a stored description
                                ' padded with blanks still shows cleanly and renames consistently.
                                DescrizioneSospensione = Trim(.GetString(1))

                                ' The cursor and the found flag are reset for each row, because
                                ' every row scans the children from the start.
                                FiglioNodoPadre = NodoPadre.FirstNode
                                RecordTrovato = False
                                ' With no children there is nothing to match, so the row goes
                                ' straight to a new node.
                                If NodoPadre.FirstNode Is Nothing Then
                                    '
                                    ' *******************************
                                    ' *** Sospensione non trovata ***
                                    ' *******************************
                                    '
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneSospensione)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSospensione)
                                    Nodo.Tag.NomeServer = Server
                                    Nodo.Tag.NomeDataBase = DataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    ' The new child inherits the parent's connection data and
                                    ' organisation SID, so a later load started from this child
                                    ' needs nothing but its own Tag.
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDSospensione = SIDSospensione

                                    ' IndexOfKey returns -1 when the key is not in the image list.
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                Else
                                    '
                                    ' ***************************************
                                    ' *** Sospensione trovata - AGGIORNA ***
                                    ' ***************************************
                                    '
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' SIDs are compared by their string form, and the scan
                                        ' does not stop at a match, so every child with this SID
                                        ' is renamed and Nodo ends on the last of them. The loop
                                        ' bounds are read once when it starts and include the
                                        ' children added for earlier rows.
                                        If FiglioNodoPadre.Tag.SIDSospensione.ToString = SIDSospensione.ToString Then
                                            RecordTrovato = True
                                            Nodo = FiglioNodoPadre
                                            Nodo.Text = DescrizioneSospensione
                                        End If
                                        ' On the final pass this sets the cursor to Nothing, which
                                        ' does no harm because the loop ends there.
                                        FiglioNodoPadre = FiglioNodoPadre.NextNode
                                    Next
                                    ' Only a row with no matching child adds a node, so loading
                                    ' twice renames the existing children rather than duplicating
                                    ' them.
                                    If Not RecordTrovato Then
                                        '
                                        ' *******************************
                                        ' *** Sospensione non trovata ***
                                        ' *******************************
                                        '
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneSospensione)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSospensione)
                                        Nodo.Tag.NomeServer = Server
                                        Nodo.Tag.NomeDataBase = DataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDSospensione = SIDSospensione

                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                    End If
                                End If

                            Loop

                        End If
                        ' The reader is closed whether or not it returned rows.
                        .Close()
                    End With

                Else
                    '
                    ' ***************************************
                    ' *** Errore sulla query - ACCESSO NEGATO ***
                    ' ***************************************
                    '
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Tagged Vuoto for the same reason as the count-query failure node: the next
                    ' load removes it before reading again.
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                End If

            End If

        Else
            '
            ' ***************************************
            ' *** Errore di connessione al database ***
            ' ***************************************
            '
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' SQLConnection is still Nothing when an error happens before it is created, hence the
        ' check; Close on a connection that never opened does not fail.
        If SQLConnection IsNot Nothing Then
            SQLConnection.Close()
        End If

        ' Hidden only when this call made the bar visible, so the bar is left alone when it does
        ' not exist.
        If UsaProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Ends the update begun before the Try and restores the normal cursor, matching the two
        ' calls made at the start.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Same load as CaricaTipiSospensione250, with the same Tag requirements, cleanup, matching and
    ''' error handling, except that both queries also leave out GUID_SOSPENSIONE_RIAPERTURA_TICKET,
    ''' so that row never becomes a child here.
    ''' </summary>
    Private Sub CaricaTipiSospensione350(ByRef NodoPadre As TreeNode)

        Dim Nodo As New TreeNode, FiglioNodoPadre As TreeNode
        Dim Server As String, DataBase As String, ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim Indice As Long, UltimoIndice As Long
        Dim RecordTrovato As Boolean

        Dim SQLConnection As SqlConnection
        Dim SQLCommand As SqlCommand

        Dim SQLDataReader As SqlDataReader

        Dim ErroreConnessione As Boolean, ErroreQuery As Boolean
        Dim MessaggioErrore As String, StringaSql As String

        Dim SIDSospensione As Guid, DescrizioneSospensione As String
        Dim NumeroRecordTrovati As Long
        Dim UsaProgressBar As Boolean

        Dim Sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Set before the Try, so the node counts as opened even if loading fails.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()
        Try

        ' Late-bound reads of the parent's Tag; a missing member throws inside the Try and Finally
        ' still runs.
        Server = NodoPadre.Tag.NomeServer
        DataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Drops the Vuoto placeholders left by an earlier load, such as a previous access-denied
        ' node.
        If NodoPadre.FirstNode IsNot Nothing Then
            '
            ' ****************************************************             
            ' *** Elimina i nodi uguali a 1 (quelli non visibili)  ***             
            ' ****************************************************             
            '
            FiglioNodoPadre = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For Indice = NodoPadre.FirstNode.Index To UltimoIndice
                Nodo = FiglioNodoPadre
                ' The cursor advances before Nodo may be removed, and stays put on the last pass,
                ' for the same reason as in the other variant.
                If Indice <> UltimoIndice Then
                    FiglioNodoPadre = FiglioNodoPadre.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Vuoto Then
                    Nodo.Remove()
                End If
            Next
        End If

        SQLConnection = New SqlConnection(Sp.StringaConnessione(Server, DataBase))
        Try
            ' A failed Open is flagged and its message kept for the message box below.
            SQLConnection.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            '
            ' ***********************************************
            ' *** Conta il numero di record da trattare ***
            ' ***********************************************
            '
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ' The count query runs only when a progress bar exists.
                UsaProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' *** Comando SQL ***
                StringaSql = "Select count(*) as NumeroRecord"
                StringaSql &= " from TipiSospensione"
                StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSql &= "   and SIDSospensione <> @SIDSospensioneAmministrativa"
                ' The extra exclusion must stay in step with the data query below, or the bar's
                ' Maximum and the number of rows read drift apart.
                StringaSql &= "   and SIDSospensione <> @SIDSospensioneRiaperturaTicket"

                ' *** Inizializza SqlCommand con StringaSql e SQLConnection ***
                SQLCommand = New SqlCommand(StringaSql, SQLConnection)
                SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDSospensioneAmministrativa", GUID_SOSPENSIONE_AMMINISTRATIVA)
                ' Both excluded SIDs are bound as parameters; the organisation SID is sent as a
                ' string as in the other variant.
                SQLCommand.Parameters.AddWithValue("@SIDSospensioneRiaperturaTicket", GUID_SOSPENSIONE_RIAPERTURA_TICKET)

                ' *** Decalra SqlDataReader e valorizzalo tramite ExecuteReader del SqlCommand ***
                Try
                    SQLDataReader = SQLCommand.ExecuteReader()
                Catch ex As Exception
                    ' *** Errore sulla query ***
                    ErroreQuery = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreQuery Then

                    ' *** Esegui tutte le istruzioni per recuperare i dati ***
                    With SQLDataReader
                        If .HasRows Then
                            .Read()
                            ' The int from count(*) sets the bar's Maximum before any row is read.
                            NumeroRecordTrovati = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecordTrovati
                        Else
                            ' *** Record non trovato ***
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' Closing the reader frees the connection for the data query.
                        .Close()
                    End With

                Else
                    '
                    ' ***************************************
                    ' *** Errore sulla query - ACCESSO NEGATO ***
                    ' ***************************************
                    '
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    ' Tagged Vuoto so the next load removes it in the cleanup pass.
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                End If
            Else
                UsaProgressBar = False
                ' Without a progress bar the count step is skipped, so the flag is reset and the
                ' data query still runs.
                ErroreQuery = False
            End If

            If Not ErroreQuery Then

                If UsaProgressBar Then
                    Indice = 0
                    ProgressBarCaricamentoDati_internal.Value = Indice
                End If

                ' *** Comando SQL ***
                StringaSql = "Select SIDSospensione, DescrizioneSospensione"
                StringaSql &= " from TipiSospensione"
                StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSql &= "   and SIDSospensione <> @SIDSospensioneAmministrativa"
                StringaSql &= "   and SIDSospensione <> @SIDSospensioneRiaperturaTicket"
                ' Sorting by description fixes the order in which new children are appended.
                StringaSql &= " order by DescrizioneSospensione"

                ' *** Inizializza SqlCommand con StringaSql e SQLConnection ***
                SQLCommand = New SqlCommand(StringaSql, SQLConnection)
                SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDSospensioneAmministrativa", GUID_SOSPENSIONE_AMMINISTRATIVA)
                SQLCommand.Parameters.AddWithValue("@SIDSospensioneRiaperturaTicket", GUID_SOSPENSIONE_RIAPERTURA_TICKET)

                ' *** Decalra SqlDataReader e valorizzalo tramite ExecuteReader del SqlCommand ***
                Try
                    SQLDataReader = SQLCommand.ExecuteReader()
                Catch ex As Exception
                    ' *** Errore sulla query ***
                    ErroreQuery = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreQuery Then

                    ' *** Esegui tutte le istruzioni per recuperare i dati ***
                    With SQLDataReader
                        If .HasRows Then
                            Do While .Read()

                                If UsaProgressBar Then
                                    Indice = Indice + 1
                                    ' Clamped to Maximum in case more rows come back than were
                                    ' counted.
                                    If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Indice
                                    End If
                                End If

                                SIDSospensione = .GetGuid(0)
                                DescrizioneSospensione = Trim(.GetString(1))

                                ' Each row restarts the scan of the children from the first one.
                                FiglioNodoPadre = NodoPadre.FirstNode
                                RecordTrovato = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    '
                                    ' *******************************
                                    ' *** Sospensione non trovata ***
                                    ' *******************************
                                    '
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneSospensione)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSospensione)
                                    Nodo.Tag.NomeServer = Server
                                    Nodo.Tag.NomeDataBase = DataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDSospensione = SIDSospensione

                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                Else
                                    '
                                    ' ***************************************
                                    ' *** Sospensione trovata - AGGIORNA ***
                                    ' ***************************************
                                    '
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Every child whose SID string equals the row's is
                                        ' renamed; the scan covers children added for earlier rows
                                        ' too.
                                        If FiglioNodoPadre.Tag.SIDSospensione.ToString = SIDSospensione.ToString Then
                                            RecordTrovato = True
                                            Nodo = FiglioNodoPadre
                                            Nodo.Text = DescrizioneSospensione
                                        End If
                                        FiglioNodoPadre = FiglioNodoPadre.NextNode
                                    Next
                                    ' Only an unmatched row adds a child, so repeated loads rename
                                    ' rather than duplicate.
                                    If Not RecordTrovato Then
                                        '
                                        ' *******************************
                                        ' *** Sospensione non trovata ***
                                        ' *******************************
                                        '
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneSospensione)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSospensione)
                                        Nodo.Tag.NomeServer = Server
                                        Nodo.Tag.NomeDataBase = DataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDSospensione = SIDSospensione

                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                    End If
                                End If

                            Loop

                        End If
                        ' The reader is closed whether or not it returned rows.
                        .Close()
                    End With

                Else
                    '
                    ' ***************************************
                    ' *** Errore sulla query - ACCESSO NEGATO ***
                    ' ***************************************
                    '
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Tagged Vuoto so a later reload removes this message node before reading
                    ' again.
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                End If

            End If

        Else
            '
            ' ***************************************
            ' *** Errore di connessione al database ***
            ' ***************************************
            '
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Closed whenever it was created, whether the load succeeded or failed.
        If SQLConnection IsNot Nothing Then
            SQLConnection.Close()
        End If

        ' Hidden only when this call showed it.
        If UsaProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Pairs with BeginUpdate and the hourglass cursor raised before the Try.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

End Class

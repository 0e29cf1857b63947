' Fills a node of the form's tree with one organization's type-1 support group records and gives
' each new node its first type-2 child. CaricaTipiGruppoSupporto1_350 reads the server, database
' and organization from the parent node's Tag. It counts the matching rows to size the progress
' bar, then reads them in description order and adds or renames one child per row. After each row
' it calls CaricaTipiGruppoSupporto2_350PrimoValore on that child, which opens its own connection
' and adds at most one type-2 node. Each node's Tag is a TipoNodo that carries server, database
' and identifiers down the tree, so the child routine relies on the parent routine filling those
' fields first; a failed query shows as a red node with the forbidden icon, and a failed
' connection shows a message box.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class FormQueryRentadorNuovoComponente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expands NodoPadre, whose Tag must expose NodoAperto, NomeServer, NomeDataBase and
    ''' SIDOrganizzazione; these are reached by late binding on the Object-typed Tag, so a Tag
    ''' without them raises at run time. The tree cursor, BeginUpdate and the progress bar are
    ''' changed here and put back in the outer Finally, even when loading stops part-way.
    ''' </summary>
    Private Sub CaricaTipiGruppoSupporto1_350(ByRef NodoPadre As TreeNode)
        Const StrMetodo As String = "CaricaTipiGruppoSupporto1_350"
        Dim MioNodo As New TreeNode
        Dim C_NomeServer As String
        Dim C_NomeDataBase As String
        Dim ProgressBarValore As Long
        Dim ProgressVisibile As Boolean
        Dim NodoTmp As TreeNode

        Dim ConnessioneLocale As SqlConnection
        Dim ComandoLocale As SqlCommand
        Dim ReadLocale As SqlDataReader
        Dim FlagErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Stringa As String = ""

        ' Both identifiers start as FunzioniRentador.GUID_NULLO; the organization is then taken
        ' from the parent's Tag, and the type-1 identifier is replaced by each row read.
        Dim SIDOrganizzazione As System.Guid = FunzioniRentador.GUID_NULLO
        Dim SIDTipoGruppoSupporto1 As System.Guid = FunzioniRentador.GUID_NULLO

        Dim NomeTipo As String = ""

        ' Holds the count(*) result; it is declared Long, but it is read with GetInt32 and
        ' narrowed with CInt before it reaches the progress bar.
        Dim NumeroRecord As Long

        ' Here the SP helper only supplies the connection string, built from the server and
        ' database names using the form's connection timeout.
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        '
        ' imposta che il nodo padre è stato aperto
        '
        NodoPadre.Tag.NodoAperto = True

        ' visualizza il cursore d'attesa
        Albero.Cursor = Cursors.WaitCursor

        ' disabilita l'albero
        Albero.BeginUpdate()
        ' Everything up to the Finally runs with the tree frozen; the Finally closes the
        ' connection, hides the progress bar and ends the update, whichever path was taken.
        Try
        '
        '
        '
        C_NomeServer = CType(NodoPadre.Tag.NomeServer, String)
        ' These names are copied into every child Tag created below, so the whole subtree points
        ' at the same server and database as the parent.
        C_NomeDataBase = CType(NodoPadre.Tag.NomeDataBase, String)

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        '
        '
        '
        ' imposta il flag di visibilita della progress bar
        '
        ConnessioneLocale = New SqlConnection(SP.StringaConnessione(C_NomeServer, C_NomeDataBase))
        ' Open errors are kept in FlagErrore and MessaggioErrore instead of being thrown, so
        ' control reaches the message box in the final Else branch and the Finally still runs.
        Try
            '
            ' apre la connessione verso il database
            '
            ConnessioneLocale.Open()
        Catch ex As Exception
            FlagErrore = True
            MessaggioErrore = ex.Message
        End Try
        '
        If Not FlagErrore Then
            ' Rows are counted only when the form has a progress bar; without one, the count query
            ' is skipped and loading goes straight to the data query.
            If Not (ProgressBarCaricamentoDati_internal Is Nothing) Then
                ProgressVisibile = True
                ProgressBarCaricamentoDati_internal.Visible = True
                '
                ' conta il numero di elementi da inserire nel nodo
                '
                Stringa = "Select count(*) as NumeroRecord"
                Stringa = Stringa & " from TipiGruppoSupporto1"
                ' The organization GUID goes into the SQL text in its quoted string form; the
                ' count query and the data query must keep the same where clause for the bar
                ' maximum to match the rows read.
                Stringa = Stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Both the count and the list leave out the type-1 record whose identifier is
                ' FunzioniRentador.GUID_SISTEMA.
                Stringa = Stringa & "   and SIDTipoGruppoSupporto1 <> '" + FunzioniRentador.GUID_SISTEMA.ToString + "'"
                ComandoLocale = New SqlCommand(Stringa, ConnessioneLocale)
                Try
                    '
                    ' esegue la query
                    '
                    ReadLocale = ComandoLocale.ExecuteReader
                Catch ex As Exception
                    FlagErrore = True
                    MessaggioErrore = ex.Message
                End Try
                '
                If Not FlagErrore Then
                    With ReadLocale
                        ' count(*) returns exactly one row, so the Else branch that sets Maximum
                        ' to 0 is reached only if the reader reports no rows.
                        If .HasRows() Then
                            '
                            ' legge il primo record restituito
                            '
                            .Read()

                            NumeroRecord = .GetInt32(0)

                            ' Example: 3 matching rows give Maximum = 3, and the loop below moves
                            ' Value through 1, 2 and 3.
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(NumeroRecord)
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        '
                        ' chiude la lista dei record restituiti
                        .Close()
                    End With
                Else
                    ' If the count query fails, a red denied node is added under the parent, and
                    ' because FlagErrore stays True the data query below is not run.
                    MioNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    MioNodo.ForeColor = System.Drawing.Color.Red
                    '
                    ' imposta il tipo di immagine associata al nodo
                    '
                    MioNodo.Tag = New TipoNodo(CType(TipoNodoAlberoStruttura.NESSUNO, TipoNodoAlberoStruttura))
                    ' IndexOfKey returns -1 when the key is not in the image list, and the node
                    ' then falls back to the tree's default image.
                    MioNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                    MioNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                End If
            Else
                ' In this branch the connection has opened, so FlagErrore is already False;
                ' setting it again lets the load below run.
                ProgressVisibile = False
                FlagErrore = False
            End If
            '
            If Not FlagErrore Then
                ' ProgressVisibile is True only when the bar exists and was shown by this call, so
                ' every progress bar access below is guarded by it.
                If ProgressVisibile Then
                    '
                    ' inizializza la variabile che conta il numero di elementi caricati
                    '
                    ProgressBarValore = 0

                    ProgressBarCaricamentoDati_internal.Value = CInt(ProgressBarValore)
                End If

                '
                ' carica i tipi di gruppi di supporto
                '
                Stringa = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1"
                Stringa = Stringa & " from TipiGruppoSupporto1"
                ' The list query uses the same filter as the count query and adds an order by
                ' description, so new children are appended in alphabetical order while renamed
                ' children keep their positions.
                Stringa = Stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Stringa = Stringa & "   and SIDTipoGruppoSupporto1 <> '" + FunzioniRentador.GUID_SISTEMA.ToString + "'"
                Stringa = Stringa & " order by DescrizioneTipoGruppoSupporto1"
                ComandoLocale = New SqlCommand(Stringa, ConnessioneLocale)
                ' If this query fails, the red denied node is added after any children the parent
                ' already has.
                Try
                    '
                    ' esegue la query
                    '
                    ReadLocale = ComandoLocale.ExecuteReader
                Catch ex As Exception
                    FlagErrore = True
                    MessaggioErrore = ex.Message
                End Try
                '
                If Not FlagErrore Then
                    With ReadLocale
                        '
                        If .HasRows() Then
                            '
                            ' legge tutti i record restituiti
                            '
                            While .Read()
                                If ProgressVisibile Then
                                    '
                                    ' imposta la barra di progressione
                                    '
                                    ProgressBarValore += 1

                                    ' Keeps Value within range: with Maximum 3, a fourth row
                                    ' leaves Value at 3 instead of pushing it past Maximum, which
                                    ' the ProgressBar would reject with an exception.
                                    If ProgressBarValore <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CInt(ProgressBarValore)
                                    End If
                                End If
                                '
                                SIDTipoGruppoSupporto1 = .GetGuid(0)
                                If SIDTipoGruppoSupporto1 = FunzioniRentador.GUID_SISTEMA Then
                                    NomeTipo = Trim(.GetString(1)) & " (" & My.Resources.Predefinito & "'"
                                Else
                                    ' The description is trimmed; GetString throws on a NULL
                                    ' description, and that exception reaches the caller after the
                                    ' Finally has run.
                                    NomeTipo = Trim(.GetString(1))
                                End If
                                '
                                NodoTmp = NodoPadre.FirstNode

                                ' Matches each row against existing children so that expanding the
                                ' parent again does not add duplicates. An empty parent gets the
                                ' new node directly; otherwise the siblings are compared by
                                ' SIDTipoGruppoSupporto1 and a match is renamed in place, and only
                                ' a row with no match creates a node. In every case MioNodo ends
                                ' up as that row's node and is passed to
                                ' CaricaTipiGruppoSupporto2_350PrimoValore.
                                Dim FlagTrovato As Boolean = False
                                '
                                ' controlla che non sia stato già inserito prima
                                '
                                If NodoPadre.FirstNode Is Nothing Then
                                    '
                                    ' inserisce il nuovo nodo foglia e ne restituisce
                                    ' il puntatore
                                    '
                                    MioNodo = NodoPadre.Nodes.Add(NomeTipo)
                                    '
                                    ' imposta il tipo di nodo
                                    '
                                    MioNodo.Tag = New TipoNodo(CType(TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO_1, TipoNodoAlberoStruttura))
                                    '
                                    ' imposta le variabili del nodo
                                    '
                                    MioNodo.Tag.NomeServer = C_NomeServer
                                    MioNodo.Tag.NomeDataBase = C_NomeDataBase
                                    ' The child Tag repeats the server, database and organization,
                                    ' because CaricaTipiGruppoSupporto2_350PrimoValore reads only
                                    ' its own node's Tag to connect and filter.
                                    MioNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    MioNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    '
                                    ' imposta il tipo di immagine associata al nodo
                                    '
                                    MioNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    MioNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                Else
                                    '
                                    ' ricerca se il tipo è già stato inserito
                                    '
                                    For Contatore As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' The counter only sets how many steps to take; NodoTmp
                                        ' walks the siblings through NextNode. Example: children
                                        ' A, B and C at indexes 0 to 2 give three steps, and a row
                                        ' whose SID equals B's matches on the second step. The
                                        ' loop keeps going after a match, so if two siblings share
                                        ' a SID the later one becomes MioNodo.
                                        If CType(NodoTmp.Tag.SIDTipoGruppoSupporto1, System.Guid) = SIDTipoGruppoSupporto1 Then
                                            FlagTrovato = True
                                            '
                                            ' inserisce il nuovo nodo foglia e ne restituisce
                                            ' il puntatore
                                            '
                                            MioNodo = NodoTmp
                                            ' An existing node only gets its text refreshed; its
                                            ' Tag, images and children stay as they were.
                                            MioNodo.Text = NomeTipo
                                        End If
                                        '
                                        NodoTmp = NodoTmp.NextNode()
                                    Next Contatore
                                    '
                                    If Not FlagTrovato Then
                                        '
                                        '
                                        ' inserisce il nuovo nodo foglia e ne restituisce
                                        ' il puntatore
                                        '
                                        MioNodo = NodoPadre.Nodes.Add(NomeTipo)
                                        '
                                        ' imposta il tipo di nodo
                                        '
                                        MioNodo.Tag = New TipoNodo(CType(TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO_1, TipoNodoAlberoStruttura))
                                        '
                                        ' imposta le variabili del nodo
                                        '
                                        MioNodo.Tag.NomeServer = C_NomeServer
                                        MioNodo.Tag.NomeDataBase = C_NomeDataBase
                                        MioNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        MioNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        '
                                        ' imposta il tipo di immagine associata al nodo
                                        '
                                        MioNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                        MioNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    End If
                                End If
                                '
                                CaricaTipiGruppoSupporto2_350PrimoValore(MioNodo)
                            End While
                        End If
                        '
                        ' chiude la lista dei record restituiti
                        '
                        .Close()

                    End With
                Else
                    ' The data query failed: a red denied node with the type-1 forbidden icon and
                    ' a NESSUNO Tag is added under the parent.
                    MioNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    MioNodo.ForeColor = System.Drawing.Color.Red
                    '
                    ' imposta il tipo di immagine associata al nodo
                    '
                    MioNodo.Tag = New TipoNodo(CType(TipoNodoAlberoStruttura.NESSUNO, TipoNodoAlberoStruttura))
                    MioNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                    MioNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                End If
            End If

        Else
            ' The connection failed: the message includes the exception text and no node is added,
            ' while the parent's NodoAperto flag stays True as set at the start.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The check covers the case where creating the SqlConnection threw, which leaves the
        ' variable as Nothing.
        If ConnessioneLocale IsNot Nothing Then ConnessioneLocale.Close()
        '
        '
        '
        If ProgressVisibile Then
            ' The bar is hidden only if this call made it visible.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        '
        ' abilita l'albero
        '
        Albero.EndUpdate()
        '
        ' visualizza il cursore attivo
        '
        Albero.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Adds or refreshes at most one type-2 child under a type-1 node: only the first row, in
    ''' description order, of the types for that organization and type-1 is read. NodoPadre's Tag
    ''' must already hold server, database, organization and SIDTipoGruppoSupporto1, as the caller
    ''' sets them. Each call opens and closes its own connection, so loading N type-1 rows opens N
    ''' extra connections.
    ''' </summary>
    Private Sub CaricaTipiGruppoSupporto2_350PrimoValore(ByRef NodoPadre As TreeNode)
        Dim MioNodo As New TreeNode
        Dim C_Server As String = ""
        Dim C_Database As String = ""

        Dim ConnessioneLocale As SqlConnection
        Dim ComandoLocale As SqlCommand
        Dim ReadLocale As SqlDataReader
        Dim MessaggioErrore As String = ""
        Dim FlagErrore As Boolean = False
        Dim Stringa As String = ""
        Dim Contatore As Integer
        Dim FlagTrovato As Boolean
        Dim NodoTmp As TreeNode

        Dim SIDOrganizzazione As System.Guid = FunzioniRentador.GUID_NULLO
        Dim SIDTipoGruppoSupporto1 As System.Guid = FunzioniRentador.GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As System.Guid = FunzioniRentador.GUID_NULLO

        Dim NomeTipo As String = ""

        C_Server = CType(NodoPadre.Tag.NomeServer, String)
        C_Database = CType(NodoPadre.Tag.NomeDataBase, String)

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        ' The type-1 identifier taken from the node's own Tag is the key of the query and is also
        ' copied into the child's Tag.
        SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
        '
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' This connection is separate from the caller's, which is still open with a reader active
        ' when this method is called.
        ConnessioneLocale = New SqlClient.SqlConnection(SP.StringaConnessione(C_Server, C_Database))
        Try
            '
            ' apre la connessione verso il database
            '
            ConnessioneLocale.Open()
        Catch ex As Exception
            FlagErrore = True
            MessaggioErrore = ex.Message
        End Try
        '
        If Not FlagErrore Then
            ' This inner Try exists for its Finally, which closes the connection after the query
            ' whether or not it succeeded.
            Try
            Stringa = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2"
            Stringa = Stringa & " from TipiGruppoSupporto2"
            Stringa = Stringa & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Unlike the type-1 query, this one does not exclude FunzioniRentador.GUID_SISTEMA, so
            ' the system type-2 record can be the one shown.
            Stringa = Stringa & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            ' Because of the order by description, the child shown is the alphabetically first
            ' type-2 for this type-1.
            Stringa = Stringa & " order by DescrizioneTipoGruppoSupporto2"
            ComandoLocale = New SqlCommand(Stringa, ConnessioneLocale)
            Try
                '
                ' esegue la query
                '
                ReadLocale = ComandoLocale.ExecuteReader
            Catch ex As Exception
                FlagErrore = True
                MessaggioErrore = ex.Message
            End Try
            '
            If Not FlagErrore Then
                ' Only one Read is made, so each call adds at most one node even when many type-2
                ' rows exist; with no rows, nothing is added.
                With ReadLocale
                    '
                    If .HasRows() Then
                        '
                        ' legge il primo record restituito
                        '
                        .Read()

                        SIDTipoGruppoSupporto2 = .GetGuid(0)
                        ' The system record gets the Predefinito resource added in parentheses;
                        ' for example, description "Base" becomes "Base (" + Predefinito + ")".
                        If SIDTipoGruppoSupporto2 = FunzioniRentador.GUID_SISTEMA Then
                            NomeTipo = Trim(.GetString(1)) & " (" & My.Resources.Predefinito & ")"
                        Else
                            NomeTipo = Trim(.GetString(1))
                        End If
                        '
                        NodoTmp = NodoPadre.FirstNode()
                        ' Uses the same matching as the type-1 loader, keyed on
                        ' SIDTipoGruppoSupporto2: an empty parent gets a new node, an existing
                        ' child with the same SID is renamed, and any other row appends a node.
                        FlagTrovato = False

                        If NodoPadre.FirstNode Is Nothing Then
                            '
                            ' inserisce il nuovo nodo foglia e ne restituisce
                            ' il puntatore
                            '
                            MioNodo = NodoPadre.Nodes.Add(NomeTipo)
                            '
                            ' imposta il tipo di nodo
                            '
                            MioNodo.Tag = New TipoNodo(CType(TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO_2, TipoNodoAlberoStruttura))
                            '
                            ' imposta le variabili del nodo
                            '
                            MioNodo.Tag.NomeServer = C_Server
                            MioNodo.Tag.NomeDataBase = C_Database
                            MioNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            MioNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            ' The type-2 child's Tag carries both the type-1 and the type-2
                            ' identifiers, next to the connection data.
                            MioNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            '
                            ' imposta il tipo di immagine associata al nodo
                            '
                            MioNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            MioNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        Else
                            '
                            ' ricerca se il tipo è già stato inserito
                            '
                            For Contatore = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' As in the type-1 loader, the index range only counts steps while
                                ' NodoTmp moves along NextNode; with no match, FlagTrovato stays
                                ' False and a new node is appended below.
                                If CType(NodoTmp.Tag.SIDTipoGruppoSupporto2, System.Guid) = SIDTipoGruppoSupporto2 Then
                                    FlagTrovato = True
                                    '
                                    ' inserisce il nuovo nodo foglia e ne restituisce
                                    ' il puntatore
                                    '
                                    MioNodo = NodoTmp
                                    ' A matching node keeps its Tag and image; only its text is
                                    ' updated.
                                    MioNodo.Text = NomeTipo
                                End If
                                '
                                NodoTmp = NodoTmp.NextNode()
                            Next Contatore
                            '
                            If Not FlagTrovato Then
                                '
                                '
                                ' inserisce il nuovo nodo foglia e ne restituisce
                                ' il puntatore
                                '
                                MioNodo = NodoPadre.Nodes.Add(NomeTipo)
                                '
                                ' imposta il tipo di nodo
                                '
                                MioNodo.Tag = New TipoNodo(CType(TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO_2, TipoNodoAlberoStruttura))
                                '
                                ' imposta le variabili del nodo
                                '
                                MioNodo.Tag.NomeServer = C_Server
                                MioNodo.Tag.NomeDataBase = C_Database
                                MioNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                MioNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                MioNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                '
                                ' imposta il tipo di immagine associata al nodo
                                '
                                MioNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                MioNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            End If
                        End If
                    End If

                End With
            Else
                ' The query failed: a red denied node with the type-2 forbidden icon is added
                ' under the type-1 node.
                MioNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                MioNodo.ForeColor = System.Drawing.Color.Red
                '
                ' imposta il tipo di immagine associata al nodo
                '
                MioNodo.Tag = New TipoNodo(CType(TipoNodoAlberoStruttura.NESSUNO, TipoNodoAlberoStruttura))
                MioNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                MioNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
            End If
            '
            Finally
            ' This Finally is reached only when Open succeeded, and it closes the connection after
            ' both a successful query and a failed one.
            ConnessioneLocale.Close()
            End Try
        Else
            ' Open failed: a message box shows the exception text and no child is added; since the
            ' caller runs this once per type-1 row, an unreachable server can produce one message
            ' box per row.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

End Class

' Loads child nodes into the structure tree of the Asset user control from SQL Server. Each
' routine reads server, database, configuration and version from the parent node's Tag and copies
' them onto every node it creates, so later expansions can open their own connection. Each routine
' follows the same pattern: open a connection, run a query, add nodes with a TipoNodo tag and an
' icon from Icone_internal, and close the connection in a Finally block. A failed query usually
' becomes a red ACCESSO_NEGATO message node. The Flag3 loader also drives the optional progress
' bar and suspends tree redraws and the wait cursor for the duration of the load.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliComuni
Imports LanleRix.DBM
Imports BrariDex.MetodiRemoti
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Subroutines - Caricamento Dati"
    ''' <summary>
    ''' Refreshes the Flag3 children of a saved-query node for the organisation stored in its Tag.
    ''' NodoPadre.Tag must expose NodoAperto, NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, SIDQGFlag3 and SIDOrganizzazione.
    ''' </summary>
    Private Sub CaricaQGFlag3OrganizzazioniFlag(ByRef NodoPadre As TreeNode)
        'Carica l'elenco dei flag3 associati ad una operazione
        Dim Nodo As New TreeNode
        Dim NodoFiglio As TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDB As Version
        Dim IndiceNodo As Long
        Dim IndiceFiglio As Long
        Dim NumeroNodiNelRamo As Long
        Dim Aggiorna As Boolean

        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneLanleRix As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim AssociazioneSQL As String
        Dim DataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim ErroreQuery As Boolean
        Dim DescrizioneErrore As String
        Dim Cursore As System.Data.SqlClient.SqlDataReader

        Dim SIDQGFLAG3 As System.Guid
        Dim SIDOrganizzazione As System.Guid
        Dim SIDFlag As System.Guid
        Dim DescrizioneFlag As String

        Dim NumeroObjects As Long
        Dim GestioneBarraAvanzamento As Boolean

        ' Marked as opened before any loading, so the flag stays True even if the connection or
        ' queries fail below.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        ' Paired with EndUpdate and MostraCursoreDefault in the Finally block, so redraws and the
        ' default cursor come back whether the load succeeds or fails.
        Albero.BeginUpdate()
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase
        '5) Elimina dall'albero della struttura tutti i nodi preesistenti prima del caricamento
        If NodoPadre.FirstNode IsNot Nothing Then
            ' Nodo walks ahead of NodoFiglio through the siblings, so NextNode is read before
            ' NodoFiglio can be removed. Removing a node first would detach it and lose the link
            ' to the rest of the branch.
            Nodo = NodoPadre.FirstNode
            'Devo controllare l'ultimo indice e spostarmi con le istruzioni "if...loop" in modo
            'da controllare il nome presente nella treeview e non l'entità esistente che può cambiare
            'Eliminazione dei nodi precedentemente caricati
            NumeroNodiNelRamo = NodoPadre.LastNode.Index
            ' The bounds are fixed from the indices before any removal, so the loop count matches
            ' the original number of children even as message nodes disappear. For example, three
            ' children give indices 0 to 2 and three iterations.
            For IndiceNodo = NodoPadre.FirstNode.Index To NumeroNodiNelRamo
                NodoFiglio = Nodo
                ' On the last index there is no further sibling to step to, so Nodo stays on the
                ' final node.
                If IndiceNodo <> NumeroNodiNelRamo Then
                    Nodo = Nodo.NextNode
                End If
                ' Only message nodes, such as a previous ACCESSO_NEGATO entry, are dropped here.
                ' Existing Flag3 children are kept and matched by SIDFlag3 later, so their text
                ' can be updated in place instead of being rebuilt.
                If NodoFiglio.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.MessaggioAnnullaMessaggi Then
                    NodoFiglio.Remove()
                End If
            Next
        End If
        'Si stabilisce la connessione
        ConnessioneLanleRix = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' The outer Try exists only for its Finally, which closes the reader and connection and
        ' restores the UI. The inner Try turns an Open failure into ErroreConnessione plus a
        ' message.
        Try
        Try
            ConnessioneLanleRix.Open()
        Catch eccezzione As Exception
            ErroreConnessione = True
            DescrizioneErrore = eccezzione.Message
        End Try
        ' When the connection cannot be opened, nothing is queried and the user only sees the
        ' MsgBox in the Else branch, with the captured exception text.
        If ErroreConnessione = False Then
            'Si valorizza la barra di avanzamento
            If (ProgressBarCaricamentoDati_internal IsNot Nothing) Then
                ' The count query runs only when a progress bar was supplied. Without one, the
                ' tree is filled without knowing the total in advance.
                GestioneBarraAvanzamento = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' Uses the same joins and filters as the main query below, so the count matches
                ' the number of rows that loop will read. Rows without a matching organisation or
                ' Flag3 type are excluded from both.
                AssociazioneSQL = "Select count(*) as NumeroRecord"
                AssociazioneSQL = AssociazioneSQL & " from QueryRentadorQGFlag3Componenti"
                AssociazioneSQL = AssociazioneSQL & " inner join Organizzazioni"
                AssociazioneSQL = AssociazioneSQL & "   on QueryRentadorQGFlag3Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                AssociazioneSQL = AssociazioneSQL & " inner join TipiFlag3"
                AssociazioneSQL = AssociazioneSQL & "   on (QueryRentadorQGFlag3Componenti.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                AssociazioneSQL = AssociazioneSQL & "   and QueryRentadorQGFlag3Componenti.SIDFlag3 = TipiFlag3.SIDFlag3)"
                AssociazioneSQL = AssociazioneSQL & " where QueryRentadorQGFlag3Componenti.SIDQGFlag3 = @SIDQGFlag3"
                AssociazioneSQL = AssociazioneSQL & "   and QueryRentadorQGFlag3Componenti.SIDOrganizzazione = @SIDOrganizzazione"
                ComandoSQL = New SqlCommand(AssociazioneSQL, ConnessioneLanleRix)
                ' The GUIDs are sent as strings, which SQL Server converts when comparing against
                ' the key columns. The main query below binds them the same way.
                ComandoSQL.Parameters.AddWithValue("@SIDQGFlag3", NodoPadre.Tag.SIDQGFlag3.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Cursore = ComandoSQL.ExecuteReader
                Catch eccezzione As Exception
                    ErroreQuery = True
                    DescrizioneErrore = eccezzione.Message
                End Try
                ' A failed count query skips the main query entirely, because ErroreQuery stays
                ' True, and leaves a single red message node instead.
                If ErroreQuery = False Then
                    With Cursore
                        If .HasRows Then
                            .Read()
                            'Valorizza il numero dei record
                            NumeroObjects = .GetInt32(0)
                            ' count(*) comes back as an int, so GetInt32 reads it directly. For
                            ' example, 5 matching components give Maximum = 5, and the loop below
                            ' then moves Value from 1 to 5.
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroObjects
                        Else
                            ' An aggregate always returns one row, so this branch is only a
                            ' fallback. It leaves a zero-length bar.
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' Tagged as MessaggioAnnullaMessaggi so the removal loop at the top clears it
                    ' on the next refresh of this node.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    'Nella definizione del tipo nodo non vengono tenuti in considerazione gli ID della cartella
                    'Verrà gestita la selezione solo come messaggio
                    Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.MessaggioAnnullaMessaggi)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            Else
                ' Resetting ErroreQuery lets the main query run even though no count was taken.
                GestioneBarraAvanzamento = False
                ErroreQuery = False
            End If

            ' At this point ErroreQuery is False either because the count succeeded or because the
            ' progress bar is absent.
            If ErroreQuery = False Then
                'Se è true allora non carica nulla; dovrà eliminare l'oggetto
                If GestioneBarraAvanzamento = True Then
                    'Valorizza il progresso della barra (la barra verrà incrementata durante il ciclo)
                    IndiceNodo = 0
                    ProgressBarCaricamentoDati_internal.Value = IndiceNodo
                End If
                ' Reads the two key GUIDs, the Flag3 key and its description. The column order
                ' must match the GetGuid(0..2) and GetString(3) calls in the read loop.
                AssociazioneSQL = "Select QueryRentadorQGFlag3Componenti.SIDQGFlag3 as SIDQGFlag3,"
                AssociazioneSQL = AssociazioneSQL & " QueryRentadorQGFlag3Componenti.SIDOrganizzazione as SIDOrganizzazione,"
                AssociazioneSQL = AssociazioneSQL & " QueryRentadorQGFlag3Componenti.SIDFlag3 as SIDFlag3,"
                AssociazioneSQL = AssociazioneSQL & " TipiFlag3.DescrizioneFlag3 as DescrizioneFlag3"
                AssociazioneSQL = AssociazioneSQL & " from QueryRentadorQGFlag3Componenti"
                AssociazioneSQL = AssociazioneSQL & " inner join Organizzazioni"
                AssociazioneSQL = AssociazioneSQL & "   on QueryRentadorQGFlag3Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                AssociazioneSQL = AssociazioneSQL & " inner join TipiFlag3"
                AssociazioneSQL = AssociazioneSQL & "   on (QueryRentadorQGFlag3Componenti.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                AssociazioneSQL = AssociazioneSQL & "   and QueryRentadorQGFlag3Componenti.SIDFlag3 = TipiFlag3.SIDFlag3)"
                AssociazioneSQL = AssociazioneSQL & " where QueryRentadorQGFlag3Componenti.SIDQGFlag3 = @SIDQGFlag3"
                AssociazioneSQL = AssociazioneSQL & "   and QueryRentadorQGFlag3Componenti.SIDOrganizzazione = @SIDOrganizzazione"
                ' Sorting by description makes new children appear alphabetically, as long as the
                ' branch starts empty. Existing children keep their positions.
                AssociazioneSQL = AssociazioneSQL & " order by TipiFlag3.DescrizioneFlag3"
                ComandoSQL = New SqlCommand(AssociazioneSQL, ConnessioneLanleRix)
                ComandoSQL.Parameters.AddWithValue("@SIDQGFlag3", NodoPadre.Tag.SIDQGFlag3.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Cursore = ComandoSQL.ExecuteReader
                Catch eccezzione As Exception
                    ErroreQuery = True
                    DescrizioneErrore = eccezzione.Message
                End Try

                'Si popola il Treeview in base ai valori riscontrati nella tabella degli Objects
                If ErroreQuery = False Then
                    With Cursore
                        If .HasRows Then
                            Do While .Read
                                'Carica i valori in ordine alfabetico
                                If GestioneBarraAvanzamento = True Then
                                    'Incremento la barra di avanzamento
                                    IndiceNodo = IndiceNodo + 1
                                    ' The clamp guards against more rows arriving than were
                                    ' counted between the two queries. For example, with Maximum 3
                                    ' and a fourth row, Value stays at 3 instead of exceeding the
                                    ' bar's range.
                                    If IndiceNodo <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = IndiceNodo
                                    End If
                                End If
                                'Genera un oggetto nodo e lo aggiunge a quelli postati in alberatura
                                SIDQGFLAG3 = .GetGuid(0)
                                ' GUIDs come straight from uniqueidentifier columns. Trim removes
                                ' padding from the description before it becomes the node text.
                                SIDOrganizzazione = .GetGuid(1)
                                SIDFlag = .GetGuid(2)
                                DescrizioneFlag = Trim(.GetString(3))

                                ' Aggiorna records whether this row matched an existing child.
                                ' When no child matches, a new node is appended instead.
                                Nodo = NodoPadre.FirstNode
                                Aggiorna = False

                                ' An empty branch needs no search, so the node is added directly
                                ' with every Tag field that later expansions of a Flag3 node read.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag)
                                    NodoFiglio.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Flag3)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDB
                                    NodoFiglio.Tag.SIDQGFlag3 = SIDQGFLAG3
                                    NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoFiglio.Tag.SIDFlag3 = SIDFlag
                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Else
                                    ' Scans every current child, including ones added earlier in
                                    ' this same read loop. The bounds come from the branch's
                                    ' current first and last index.
                                    For IndiceFiglio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' GUIDs are compared through their string form. Both sides
                                        ' come from Guid.ToString, so the format is identical.
                                        If Nodo.Tag.SIDFlag3.ToString = SIDFlag.ToString Then
                                            Aggiorna = True
                                            NodoFiglio = Nodo
                                            ' On a match, only the text is refreshed. Tag, icon
                                            ' and the node's children are left untouched.
                                            NodoFiglio.Text = DescrizioneFlag
                                        End If
                                        ' Advances even after a match, so the loop always visits
                                        ' every child. The final step sets Nodo to Nothing, which
                                        ' is never dereferenced because the loop ends there.
                                        Nodo = Nodo.NextNode
                                    Next
                                    ' A new Flag3 node gets the same Tag fields and icon as in the
                                    ' empty-branch case above.
                                    If Aggiorna = False Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag)
                                        NodoFiglio.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Flag3)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDB
                                        NodoFiglio.Tag.SIDQGFlag3 = SIDQGFLAG3
                                        NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoFiglio.Tag.SIDFlag3 = SIDFlag
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    End If
                                End If
                            Loop
                        End If
                        ' Closing the reader here frees the connection. The Finally block may call
                        ' Close again, which a SqlDataReader accepts.
                        .Close()
                    End With
                Else            'Carica un tipo nodo come messaggio di errore
                    ' The main query failed after a successful count, or without one. The error is
                    ' shown as a non-selectable message node rather than a dialog.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    'Nella definizione del tipo nodo non vengono tenuti in considerazione gli ID della cartella
                    'Verrà gestita la selezione solo come messaggio
                    Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.MessaggioAnnullaMessaggi)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            End If
        Else
            'Carica - Mostra il messaggio
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Covers exits through an exception thrown while nodes are being built, when the With
            ' block never reached its Close.
            If Not Cursore Is Nothing Then Cursore.Close()
            ConnessioneLanleRix.Close()
        'L'aggiornamento viene completato
        If GestioneBarraAvanzamento = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        ' Runs after the connection is closed, so redraws and the cursor are restored on every
        ' path through the Try, including the connection-error MsgBox path.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub
    ''' <summary>
    ''' Adds the "security and access rights" folder, with its users/groups and roles subfolders,
    ''' under NodoPadre. This happens only when the current login is a server sysadmin or a db_owner
    ''' of the database. On a connection or query failure no node is added and no message is shown.
    ''' Unlike the Flag3 loader, it neither clears existing children nor touches the progress bar,
    ''' tree update mode or cursor.
    ''' </summary>
    Private Sub CaricaProtezioneServer(ByVal NodoPadre As TreeNode)
        'Carica il contenitore di protezione del database
        Dim Nodo As New TreeNode
        Dim NodoFiglioUtentiGruppi As New TreeNode
        Dim NodoFiglioRuoli As New TreeNode
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDB As Version

        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneLanleRix As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim AssociazioneSQL As String
        Dim DataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim ErroreQuery As Boolean
        Dim DescrizioneErrore As String
        Dim Cursore As System.Data.SqlClient.SqlDataReader

        Dim UtenteAmministratore As Integer
        Dim UtenteDataBase As Integer

        ' As in the Flag3 loader, the parent is marked opened before the permission check,
        ' whatever its outcome.
        NodoPadre.Tag.NodoAperto = True
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase
        'Si stabilisce la connessione
        ConnessioneLanleRix = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' The inner Try only records an Open failure. ErroreConnessione then skips all queries,
        ' and the outer Finally still closes the connection.
        Try
        Try
            ConnessioneLanleRix.Open()
        Catch eccezzione As Exception
            ErroreConnessione = True
            DescrizioneErrore = eccezzione.Message
        End Try
        If ErroreConnessione = False Then
            '1 - Accensione del contenitore di protezione solo nel caso in cui l'utente sia un amministratore del database
            'o un amministratore sistema
            AssociazioneSQL = "select is_srvrolemember('sysadmin'), is_member('db_owner')"
            ' IS_SRVROLEMEMBER and IS_MEMBER each return 1 for membership and 0 otherwise, both
            ' for the current login in the current database context. The query always yields a
            ' single row.
            ComandoSQL = New SqlCommand(AssociazioneSQL, ConnessioneLanleRix)
            Try
                DataReader = ComandoSQL.ExecuteReader
            Catch eccezzione As Exception
                ErroreQuery = True
                DescrizioneErrore = eccezzione.Message
            End Try
            ' A failed permission query leaves the tree unchanged, with no message node. This
            ' differs from the other two loaders.
            If ErroreQuery = False Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        UtenteAmministratore = .GetInt32(0)
                        UtenteDataBase = .GetInt32(1)
                        ' Either role is enough. For example, a db_owner who is not a sysadmin
                        ' returns 0 and 1, and still gets the folder.
                        If UtenteAmministratore = 1 Or UtenteDataBase = 1 Then
                            'Genera un oggetto nodo e lo aggiunge a quelli postati in alberatura
                            NodoFiglio = NodoPadre.Nodes.Add(My.Resources.Sicurezza_e_diritti_di_accesso)
                            NodoFiglio.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ProtezioneServer)
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDB
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            'Utenti e gruppi
                            NodoFiglioUtentiGruppi = NodoFiglio.Nodes.Add(My.Resources.Utenti_e_gruppi)
                            ' The subfolders carry the Utente and Ruolo node types, with the same
                            ' server, database, configuration and version as the parent. Their
                            ' contents are presumably loaded when they are expanded; this routine
                            ' adds only the folders themselves.
                            NodoFiglioUtentiGruppi.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Utente)
                            NodoFiglioUtentiGruppi.Tag.NomeServer = NomeServer
                            NodoFiglioUtentiGruppi.Tag.NomeDataBase = NomeDataBase
                            NodoFiglioUtentiGruppi.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglioUtentiGruppi.Tag.VersioneDataBase = VersioneDB
                            NodoFiglioUtentiGruppi.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoFiglioUtentiGruppi.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            'Ruoli del database
                            NodoFiglioRuoli = NodoFiglio.Nodes.Add(My.Resources.Ruoli_del_database)
                            ' Closed and open folder icons are used so the image changes when this
                            ' node is selected, as with the two folders above.
                            NodoFiglioRuoli.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Ruolo)
                            NodoFiglioRuoli.Tag.NomeServer = NomeServer
                            NodoFiglioRuoli.Tag.NomeDataBase = NomeDataBase
                            NodoFiglioRuoli.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglioRuoli.Tag.VersioneDataBase = VersioneDB
                            NodoFiglioRuoli.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoFiglioRuoli.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                        End If
                    End If
                    .Close()
                End With
            End If
        End If
        Finally
            ' DataReader is initialised to Nothing, so this check skips Close when the query never
            ' ran or threw.
            If Not DataReader Is Nothing Then DataReader.Close()
            ConnessioneLanleRix.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Adds a single child under a roles folder: the alphabetically first user-defined database
    ''' role. It is added only if the folder has no children yet. A failed query becomes a red
    ''' ACCESSO_NEGATO node, and a failed connection shows a MsgBox.
    ''' </summary>
    Private Sub CaricaRuoliPrimoValore(ByRef NodoPadre As TreeNode)
        'Carica il primo valore (oltre al folder principale) dei gruppi dell'utenza database (23/07/2014) 
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDB As Version

        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneLanleRix As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim AssociazioneSQL As String
        Dim DataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim ErroreQuery As Boolean
        Dim DescrizioneErrore As String = ""
        Dim Cursore As System.Data.SqlClient.SqlDataReader

        Dim NomeGruppo As String

        ' The parent's NodoAperto flag is not set here, unlike the other two loaders.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase
        'Si stabilisce la connessione
        ConnessioneLanleRix = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
        Try
            ConnessioneLanleRix.Open()
        Catch eccezzione As Exception
            ErroreConnessione = True
            DescrizioneErrore = eccezzione.Message
        End Try
        If ErroreConnessione = False Then
            ' Lists the database's own roles. Type 'R' selects database roles in
            ' sys.database_principals, and is_fixed_role = 0 excludes built-in roles such as
            ' db_owner.
            AssociazioneSQL = "select name"
            AssociazioneSQL = AssociazioneSQL & " from sys.database_principals"
            ' upper() makes the type test independent of the database collation's case
            ' sensitivity.
            AssociazioneSQL = AssociazioneSQL & " where upper(type) = 'R'"
            AssociazioneSQL = AssociazioneSQL & "   and is_fixed_role = 0"
            AssociazioneSQL = AssociazioneSQL & " order by name"

            ComandoSQL = New SqlCommand(AssociazioneSQL, ConnessioneLanleRix)
            Try
                DataReader = ComandoSQL.ExecuteReader
            Catch eccezzione As Exception
                ErroreQuery = True
                DescrizioneErrore = eccezzione.Message
            End Try

            If ErroreQuery = False Then
                With DataReader
                    If .HasRows Then
                        ' Only the first row is read. For example, with user roles A and B in that
                        ' name order, only A is added.
                        .Read()
                        NomeGruppo = .GetString(0)
                        Nodo = NodoPadre.FirstNode
                        ' An existing child, even a message node from an earlier failure, prevents
                        ' the role from being added. Repeated calls therefore never duplicate it.
                        If NodoPadre.FirstNode Is Nothing Then
                            'Genera un oggetto nodo e lo aggiunge a quelli postati in alberatura
                            Nodo = NodoPadre.Nodes.Add(NomeGruppo)
                            Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Gruppo)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDB
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                        End If
                    End If
                End With
            Else
                ' Unlike the Flag3 loader, this routine clears no previous message nodes, so each
                ' failed call adds another ACCESSO_NEGATO entry.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                'Nella definizione del tipo nodo non vengono tenuti in considerazione gli ID della cartella
                'Verrà gestita la selezione solo come messaggio
                Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.MessaggioAnnullaMessaggi)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
            End If
        Else
            'Carica - Mostra il messaggio
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' The reader is closed only here. The With block above never closes it, so this
            ' Finally is what releases it on every path.
            If Not DataReader Is Nothing Then DataReader.Close()
            ConnessioneLanleRix.Close()
        End Try
    End Sub
#End Region

End Class

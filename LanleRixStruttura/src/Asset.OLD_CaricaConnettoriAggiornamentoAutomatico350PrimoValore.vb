' Reads the connector table of the database behind a connection node and adds, under that node, a
' tree entry for the first connector row the query returns. The entry gets a fixed set of child
' folders that depends on the connector kind, its service state and, for OpenNet, the approval
' flag. Server, database, configuration and version come from the parent node's late-bound Tag and
' are copied, together with the connector fields, into the TipoNodo tag of every node created, so
' each node can be handled without reading its ancestors. If the parent already has a child with
' the same connector server and service name, that child is only relabelled and nothing is added.
' A failed Open ends in a message box with the driver message, while a failed query adds a red
' access-denied node instead.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports System.Windows.Forms
Imports LanleRix.Forms


Partial Public Class Asset
    Inherits UserControl

#Region "Connettore 3.X.X.X"

    ''' <summary>
    '''  Carica la lista dei connettori di aggiornamento registrati all'interno della struttura
    '''  tabella AggiornamentoConnettori
    ''' </summary>
    ''' <param name="NodoPadre">Nodo relativo alla connessione a cui appartengono i Connettori</param>
    Private Sub OLD_CaricaConnettoriAggiornamentoAutomatico350PrimoValore(ByRef NodoPadre As TreeNode)
        ' Each of these is reassigned from a Nodes.Add result before any of its members is
        ' touched, so only nodes returned by Add end up in the tree; NodoFiglio, NodoFiglio2 and
        ' NodoFiglio3 are reused for successive siblings at their own depth.
        Dim NodoCorrente As New TreeNode
        Dim NodoFiglio As New TreeNode
        Dim NodoFiglio2 As New TreeNode
        Dim NodoFiglio3 As New TreeNode

        ' These values come from the parent's tag and are written unchanged into the tag of every
        ' node this method creates.
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        ' Set only by the sibling search; if it is still False after the search, a new connector
        ' node is added.
        Dim TrovatoConnettore As Boolean
        ' Despite its name this holds a single node, used as a cursor over NodoPadre's children
        ' and advanced with NextNode during the search.
        Dim CollezioneNodi As TreeNode

        Dim ConnessioneMaster As SqlClient.SqlConnection
        Dim ComandoSql As SqlClient.SqlCommand
        ' Starts as Nothing so the variable has a value even when ExecuteReader throws; it is read
        ' only when ErroreConnessione stayed False.
        Dim ReaderDati As SqlClient.SqlDataReader = Nothing
        Dim StringaSql As String
        ' One flag covers both the Open failure and the ExecuteReader failure; MessaggioErrore
        ' keeps the exception text, but only the Open failure path shows it to the user.
        Dim ErroreConnessione As Boolean = False
        Dim MessaggioErrore As String = ""
        ' The following variables receive the columns of the single row read; their defaults never
        ' reach a tag, because tags are written only after a row has been read.
        Dim GUIDConnettore As Guid
        Dim NomeConnettore As String = ""
        Dim NomeServizioNT As String = ""
        Dim NomeServerConnettore As String = ""
        Dim ApprovazioneClientRichiesta As Boolean = False
        ' This method never assigns StatoConnettore directly; it is passed to
        ' RecuperaImmagineConnettore350, and its value after that call decides whether child
        ' folders are built and is what gets copied into the tags.
        Dim StatoConnettore As ConnectorStatus
        ' Display text of the connector node: the lower-cased server name followed by the
        ' connector name in square brackets.
        Dim Suffisso As String = ""
        ' Used only as the For counter; nodes are reached through the CollezioneNodi cursor, not
        ' by this index.
        Dim IndiceNodo As Integer
        ' Here the SP instance serves only to build the connection string;
        ' ConnectionTimeOut_internal is handed to its constructor.
        Dim RiferimentoSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        '- Recupera le informazioniu sulla connessione PADRE
        NomeServer = NodoPadre.Tag.NomeServer
        ' NodoPadre.Tag is read through late binding and must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix and VersioneDataBase. A Nothing Tag makes these lines throw.
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' The connection targets the parent's server and database, the same pair later copied into
        ' each tag, so the connector table read is the one of the database the parent node stands
        ' for.
        ConnessioneMaster = New SqlClient.SqlConnection(RiferimentoSP.StringaConnessione(NomeServer, NomeDataBase))
        '- Determina se è possibile aprire la connessione al DB PADRE
        Try
            ' Open runs in its own Try so that a failure only sets the flag; the user is told
            ' through the message box at the end of the method, and no node is added on that path.
            ConnessioneMaster.Open()
        Catch ex As Exception
            ' With the flag set here, the whole query section is skipped, including its Finally,
            ' so Close is not reached for a connection that never opened.
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try
        '- Se la connessione è ok continue ad effettuare le operazioni
        If Not ErroreConnessione Then
            ' From here on the connection is open, and the Finally closes it whether the query
            ' fails, returns no rows, or throws while reading values or building nodes.
            Try
            '- Compila la query SQL
            StringaSql = "Select GUIDConnettore, NomeConnettore, NomeServerConnettore, NomeConnettore, NomeServizioNT, ApprovazioneClientRichiesta"
            StringaSql += " from AggiornamentoConnettori"
            ' The ordering decides which connector is shown, since only the first row is read:
            ' with rows (beta, svcA) and (alpha, svcZ) the alpha row comes first and is the one
            ' placed in the tree. Sorting uses the stored server text, before the trim and
            ' lower-casing done in code.
            StringaSql += " order by NomeServerConnettore, NomeServizioNT"
            '- Prepara il comando
            ComandoSql = New SqlClient.SqlCommand(StringaSql, ConnessioneMaster)
            '- Esegue la query sul DB PADRE
            Try
                ' A failing query sets the same flag as a failing Open, but at this point it leads
                ' to the access-denied node further down instead of the message box.
                ReaderDati = ComandoSql.ExecuteReader()
            Catch ex As Exception
                ' The exception text is kept here, but the access-denied path that follows does
                ' not display it.
                ErroreConnessione = True
                MessaggioErrore = ex.Message
            End Try
            '- Se esistono informazioni disponibili le carica
            If Not ErroreConnessione Then
                '- Effettua tutte le operazioni a livello di DB PADRE
                With ReaderDati
                    '- Controlla la presenza di record
                    If .HasRows Then
                        ' Read is called once, so only the first row of the ordered result is used
                        ' and any further rows are left unread. With no rows at all HasRows is
                        ' False, and the method adds nothing and shows nothing.
                        .Read()
                        '- Imposta le variabili con le informazioni relative al connettore di aggiornamento
                        GUIDConnettore = .GetGuid(0)
                        ' This value is replaced two lines below by column 3, which selects the
                        ' same column, so the final value is the same either way.
                        NomeConnettore = .GetString(1).Trim()
                        ' Trimmed and lower-cased so the same form is used for display, for the
                        ' sibling comparison and in the tags: a stored ' SRV01 ' becomes 'srv01'.
                        NomeServerConnettore = .GetString(2).Trim.ToLower
                        NomeConnettore = .GetString(3).Trim
                        ' Trimmed but not lower-cased, so the sibling search compares the service
                        ' name in its stored case.
                        NomeServizioNT = .GetString(4).Trim
                        ' Read for every row, but only connectors that fall to Case Else use it,
                        ' in their tags and to decide whether the approval folders are built.
                        ApprovazioneClientRichiesta = .GetBoolean(5)
                        ' Example: server 'srv01' and connector 'Updater' give 'srv01 [Updater]'.
                        ' The same text labels a new node or replaces the label of a matching
                        ' existing node.
                        Suffisso = NomeServerConnettore & " [" & NomeConnettore & "]"

                        '-------------------------------------------------------------
                        CollezioneNodi = NodoPadre.FirstNode()
                        ' Reset before the search so that only a match found in this call can
                        ' suppress adding a new node.
                        TrovatoConnettore = False
                        '- Ricerca se il connettore è già stato inserito all'interno della struttura
                        '-------------------------------------------------------------
                        '-- Se il primo nodo è vuoto si posiziona sul primo nodo
                        If NodoPadre.FirstNode Is Nothing Then
                            ' Nodes.Add with a string appends a new node at the end of the
                            ' parent's children and returns it; its Tag is filled in the Select
                            ' Case below.
                            NodoCorrente = NodoPadre.Nodes.Add(Suffisso)
                            ' Select Case on a Guid compares by value against the four constants;
                            ' every other GUID, including unknown ones, is handled as an OpenNet
                            ' connector by Case Else.
                            Select Case GUIDConnettore
                                '' ''-----------------------------------------------------------------
                                '' ''- Connettore di aggiornamento automatico LanleRix
                                '' ''-----------------------------------------------------------------
                                Case FunzioniRentador.LanleRixConGUID
                                    ' The tag object has to exist before any Tag member is set;
                                    ' all later Tag assignments are late-bound calls on this
                                    ' TipoNodo and would fail on a Nothing Tag.
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRix)
                                    ' The icon index comes from RecuperaImmagineConnettore350,
                                    ' which gets the parent's server and database, the connector
                                    ' GUID and server, and StatoConnettore as its last argument;
                                    ' the state is read right after for the tag and the child
                                    ' folders.
                                    NodoCorrente.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDataBase, FunzioniRentador.LanleRixConGUID, NomeServerConnettore, StatoConnettore)
                                    ' Using the same index for the selected state keeps the
                                    ' connector icon unchanged when the node is selected.
                                    NodoCorrente.SelectedImageIndex = NodoCorrente.ImageIndex
                                    ' Every node in this branch gets the same connector fields
                                    ' plus the four connection fields from the parent, so any node
                                    ' here carries what is needed to reach the connector and its
                                    ' database on its own.
                                    NodoCorrente.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                    NodoCorrente.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                    NodoCorrente.Tag.NomeConnettore = NomeConnettore
                                    NodoCorrente.Tag.NomeServizioNT = NomeServizioNT
                                    NodoCorrente.Tag.StatoConnettore = StatoConnettore
                                    NodoCorrente.Tag.NomeServerConnettore = NomeServerConnettore
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                    '- Aggiunge i sottonodi se il connettore è attivo
                                    If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                        '-- Nodo : Condivisioni dati
                                        NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Condivisioni_dati)
                                        ' The three LanleRix folders (data shares, script shares,
                                        ' log) are created only when StatoConnettore equals
                                        ' CONNECTOR_NTSERVICE_RUNNING; in any other state the
                                        ' connector node stays a leaf.
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRixElencoDataSHares)
                                        ' IndexOfKey returns -1 when the key is not in the image
                                        ' list; -1 is an accepted ImageIndex, so a missing key
                                        ' leaves the node without its image instead of throwing.
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        ' Closed folder for the normal state and open folder for
                                        ' the selected state, the pattern used by every folder
                                        ' node in this method.
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                        NodoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                        NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                        NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                        NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        ' The tag is complete before
                                        ' ConnettoreLanleRixConCaricaDataShares receives this
                                        ' folder, so the node it gets already carries the
                                        ' connector and connection fields.
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        '--Carica le connessioni condivise
                                        ConnettoreLanleRixConCaricaDataShares(NodoFiglio)
                                        '-- Nodo : Lista degli script condivisi
                                        NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Condivisioni_script)
                                        ' NodoFiglio is reused for the next sibling; the
                                        ' data-shares folder stays in the tree through
                                        ' NodoCorrente.Nodes, not through this variable.
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRixElencoScriptSHares)
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                        NodoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                        NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                        NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                        NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        ' As with the data shares,
                                        ' ConnettoreLanleRixConCaricaScriptShares is called only
                                        ' after this last tag field is set.
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        '- Aggiunge i sottonodi di aggiornamento connettore
                                        ConnettoreLanleRixConCaricaScriptShares(NodoFiglio)
                                        '-- Nodo : Lista del log di aggiornamento
                                        NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Log_aggiornamento)
                                        ' No loader is called for the log folder, so it is added
                                        ' here without children.
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRixLogAGGIORNAMENTO)
                                        NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                        NodoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                        NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                        NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                        NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        ' The log node uses the same log image in both states,
                                        ' unlike the folder nodes, which switch between closed and
                                        ' open.
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                    End If
                                    '' ''-----------------------------------------------------------------
                                    '' ''- Connettore di aggiornamento automatico LanleRixWeb
                                    '' ''-----------------------------------------------------------------
                                Case FunzioniRentador.LanleRixWebGUID
                                    ' A LanleRixWeb connector gets a single node and no children,
                                    ' whatever its state.
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRixWeb)
                                    NodoCorrente.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDataBase, FunzioniRentador.LanleRixWebGUID, NomeServerConnettore, StatoConnettore)
                                    NodoCorrente.SelectedImageIndex = NodoCorrente.ImageIndex
                                    ' The tag's connector type and GUID are always set as a pair
                                    ' from the same case; here CONNETTORE_LOGIXWEB goes with the
                                    ' LanleRixWeb GUID.
                                    NodoCorrente.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB
                                    NodoCorrente.Tag.GUIDConnettore = FunzioniRentador.LanleRixWebGUID
                                    NodoCorrente.Tag.NomeConnettore = NomeConnettore
                                    ' The service name written into this tag is empty even when
                                    ' column 4 held a value, and the sibling search compares the
                                    ' tag's NomeServizioNT with the row's trimmed service name.
                                    NodoCorrente.Tag.NomeServizioNT = ""
                                    NodoCorrente.Tag.StatoConnettore = StatoConnettore
                                    NodoCorrente.Tag.NomeServerConnettore = NomeServerConnettore
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                    '' ''-----------------------------------------------------------------
                                    '' ''- Connettore di aggiornamento automatico LanleRixPortal
                                    '' ''-----------------------------------------------------------------
                                Case FunzioniRentador.LanleRixPortalGUID
                                    ' LanleRixPortal is handled like LanleRixWeb: its own node and
                                    ' connector types, an empty service name and no children.
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRixPortal)
                                    NodoCorrente.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDataBase, FunzioniRentador.LanleRixPortalGUID, NomeServerConnettore, StatoConnettore)
                                    NodoCorrente.SelectedImageIndex = NodoCorrente.ImageIndex
                                    NodoCorrente.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL
                                    NodoCorrente.Tag.GUIDConnettore = FunzioniRentador.LanleRixPortalGUID
                                    NodoCorrente.Tag.NomeConnettore = NomeConnettore
                                    NodoCorrente.Tag.NomeServizioNT = ""
                                    NodoCorrente.Tag.StatoConnettore = StatoConnettore
                                    NodoCorrente.Tag.NomeServerConnettore = NomeServerConnettore
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                    '' ''-----------------------------------------------------------------
                                    '' ''- Connettore di aggiornamento automatico BrariDex
                                    '' ''-----------------------------------------------------------------
                                Case FunzioniRentador.BrariDexGUID
                                    ' The BrariDex GUID maps to the RALBETO node and connector
                                    ' types; unlike Web and Portal, the real service name is kept
                                    ' in the tag.
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoMicrosoftRALBETO)
                                    NodoCorrente.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDataBase, FunzioniRentador.BrariDexGUID, NomeServerConnettore, StatoConnettore)
                                    NodoCorrente.SelectedImageIndex = NodoCorrente.ImageIndex
                                    NodoCorrente.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                    NodoCorrente.Tag.GUIDConnettore = FunzioniRentador.BrariDexGUID
                                    NodoCorrente.Tag.NomeConnettore = NomeConnettore
                                    NodoCorrente.Tag.NomeServizioNT = NomeServizioNT
                                    NodoCorrente.Tag.StatoConnettore = StatoConnettore
                                    NodoCorrente.Tag.NomeServerConnettore = NomeServerConnettore
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                    ' An RALBETO connector gets only the log branch, and only when
                                    ' ATTIVO. Unlike OpenNet, CONTROLLO adds nothing here.
                                    If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                        '-- Nodo : Lista del log di aggiornamento
                                        NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Log_aggiornamento)
                                        ' Like the LanleRix log, this folder gets no loader call
                                        ' and is added empty.
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoRALBETOLogAGGIORNAMENTO)
                                        NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                        NodoFiglio.Tag.GUIDConnettore = FunzioniRentador.BrariDexGUID
                                        NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                        NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                    End If
                                ' Any GUID not matched above lands here, so a new or unknown
                                ' connector kind is shown as OpenNet, with the GUID taken from the
                                ' row.
                                Case Else
                                    '' ''-----------------------------------------------------------------
                                    '' ''- Connettore di aggiornamento automatico OpenNet
                                    '' ''-----------------------------------------------------------------
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNET)
                                    ' The other cases pass their constant, while this one passes
                                    ' the GUID read from the row, the only value available for an
                                    ' unlisted kind.
                                    NodoCorrente.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDataBase, GUIDConnettore, NomeServerConnettore, StatoConnettore)
                                    NodoCorrente.SelectedImageIndex = NodoCorrente.ImageIndex
                                    NodoCorrente.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                    NodoCorrente.Tag.GUIDConnettore = GUIDConnettore
                                    NodoCorrente.Tag.NomeConnettore = NomeConnettore
                                    NodoCorrente.Tag.NomeServizioNT = NomeServizioNT
                                    NodoCorrente.Tag.StatoConnettore = StatoConnettore
                                    NodoCorrente.Tag.NomeServerConnettore = NomeServerConnettore
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                    ' Only OpenNet tags carry ApprovazioneClientRichiesta, and
                                    ' every node in this branch gets a copy of it.
                                    NodoCorrente.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                    ' OpenNet children appear in two states,
                                    ' CONNECTOR_NTSERVICE_RUNNING and CONNECTOR_NTSERVICE_WARNING,
                                    ' while the LanleRix and RALBETO branches need RUNNING alone.
                                    If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Or StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_WARNING Then
                                        ' The approval tree is added only when the row asks for
                                        ' client approval; the log folder after it is added in
                                        ' either case.
                                        If ApprovazioneClientRichiesta Then
                                            '-- Lista dei client in attesa di approvazione
                                            NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Liste_di_approvazione)
                                            ' Root of the approval tree: it holds a hardware
                                            ' folder and a workstation folder, each with an
                                            ' approved list and a waiting list, four leaves in
                                            ' total.
                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNETONListeApprovazione)
                                            NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                            NodoFiglio.Tag.GUIDConnettore = GUIDConnettore
                                            NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio.Tag.NomeServer = NomeServer
                                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                            NodoFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                            '--- Lista hardware
                                            NodoFiglio2 = NodoFiglio.Nodes.Add(My.Resources.Oggetti_hardware)
                                            ' NodoFiglio2 hangs under the approval folder held in
                                            ' NodoFiglio, which must still point to that folder
                                            ' here.
                                            NodoFiglio2.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNETONOggettiHardware)
                                            NodoFiglio2.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                            NodoFiglio2.Tag.GUIDConnettore = GUIDConnettore
                                            NodoFiglio2.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio2.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio2.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio2.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio2.Tag.NomeServer = NomeServer
                                            NodoFiglio2.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglio2.Tag.VersioneDataBase = VersioneDataBase
                                            NodoFiglio2.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                            NodoFiglio2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoFiglio2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                            '---- Lista degli oggetti approvati
                                            NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_approvati)
                                            ' The approved and waiting lists are both children of
                                            ' the hardware folder in NodoFiglio2, and both use the
                                            ' approval-list image in normal and selected state.
                                            NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNETONOggettiHardwareListaApprovati)
                                            NodoFiglio3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                            NodoFiglio3.Tag.GUIDConnettore = GUIDConnettore
                                            NodoFiglio3.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio3.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio3.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio3.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio3.Tag.NomeServer = NomeServer
                                            NodoFiglio3.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglio3.Tag.VersioneDataBase = VersioneDataBase
                                            NodoFiglio3.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                            NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                            NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                            '---- Lista degli oggetti in attesa di approvazione
                                            NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_in_attesa_di_approvazione)
                                            ' NodoFiglio3 is overwritten for the second list; the
                                            ' first list stays attached to NodoFiglio2.
                                            NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNETONOggettiHardwareListaInAttesaApprovazione)
                                            NodoFiglio3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                            NodoFiglio3.Tag.GUIDConnettore = GUIDConnettore
                                            NodoFiglio3.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio3.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio3.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio3.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio3.Tag.NomeServer = NomeServer
                                            NodoFiglio3.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglio3.Tag.VersioneDataBase = VersioneDataBase
                                            NodoFiglio3.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                            NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                            NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                            '--- Lista postazioni
                                            NodoFiglio2 = NodoFiglio.Nodes.Add(My.Resources.Postazioni)
                                            ' Reusing NodoFiglio2 for the workstation folder
                                            ' depends on NodoFiglio still holding the approval
                                            ' folder; pointing NodoFiglio at another node before
                                            ' this step would put the workstations under that
                                            ' node.
                                            NodoFiglio2.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNETONOggettiPostazioniLavoro)
                                            NodoFiglio2.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                            NodoFiglio2.Tag.GUIDConnettore = GUIDConnettore
                                            NodoFiglio2.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio2.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio2.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio2.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio2.Tag.NomeServer = NomeServer
                                            NodoFiglio2.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglio2.Tag.VersioneDataBase = VersioneDataBase
                                            NodoFiglio2.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                            NodoFiglio2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoFiglio2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                            '---- Lista delle postazioni approvate
                                            NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Lista_delle_postazioni_approvate)
                                            ' The workstation lists mirror the hardware lists and
                                            ' differ only in node type and resource text.
                                            NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNETONOggettiPostazioniLavoroApprovate)
                                            NodoFiglio3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                            NodoFiglio3.Tag.GUIDConnettore = GUIDConnettore
                                            NodoFiglio3.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio3.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio3.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio3.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio3.Tag.NomeServer = NomeServer
                                            NodoFiglio3.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglio3.Tag.VersioneDataBase = VersioneDataBase
                                            NodoFiglio3.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                            NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                            NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                            '---- Lista delle postazioni in attesa di approvazione
                                            NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Lista_delle_postazioni_in_attesa_di_approvazione)
                                            ' Last of the four approval leaves; after it, control
                                            ' returns to the connector node for the log folder.
                                            NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNETONOggettiPostazioniLavoroInAttesaApprovazione)
                                            NodoFiglio3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                            NodoFiglio3.Tag.GUIDConnettore = GUIDConnettore
                                            NodoFiglio3.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio3.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio3.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio3.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio3.Tag.NomeServer = NomeServer
                                            NodoFiglio3.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglio3.Tag.VersioneDataBase = VersioneDataBase
                                            NodoFiglio3.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                            NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                            NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                        End If
                                        '-- Nodo cartella - Log
                                        NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Log_aggiornamento)
                                        ' The log folder is a direct child of the connector node,
                                        ' so when the approval folder exists it becomes the second
                                        ' child, otherwise the only one.
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNETONLogAggiornamento)
                                        NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                        NodoFiglio.Tag.GUIDConnettore = GUIDConnettore
                                        NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                        NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                        NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                    End If
                            End Select
                        Else
                            '-- Effettua la ricerca del connettore sul nodo padre
                            With NodoPadre
                                ' The range comes from the first and last child indices, so the
                                ' loop runs once per child: three children give indices 0 to 2 and
                                ' three passes. The counter is not used to fetch nodes;
                                ' CollezioneNodi moves in step with it.
                                For IndiceNodo = .FirstNode.Index To .LastNode.Index
                                    ' A child matches on connector server and service name, not on
                                    ' GUID. Late-bound member names are not case-sensitive, so
                                    ' Nomeserverconnettore reaches the NomeServerConnettore
                                    ' property; And evaluates both sides, so every child must have
                                    ' a Tag exposing both members or the search throws.
                                    If (CollezioneNodi.Tag.Nomeserverconnettore = NomeServerConnettore) And (CollezioneNodi.Tag.NomeServizioNT = NomeServizioNT) Then
                                        ' Only the label of a matching node is refreshed; its tag,
                                        ' icon and children keep the values they had when it was
                                        ' built, even if the connector's state or GUID has changed
                                        ' since.
                                        TrovatoConnettore = True
                                        ' The loop does not stop at a match, so if several
                                        ' children match, NodoCorrente ends on the last of them.
                                        NodoCorrente = CollezioneNodi
                                        NodoCorrente.Text = Suffisso
                                    End If
                                    ' After the last child NextNode returns Nothing, and the loop
                                    ' ends on that same pass, so the Nothing cursor is never read.
                                    CollezioneNodi = CollezioneNodi.NextNode
                                Next
                            End With
                            '-- Se il connettore non è stato trovato 
                            If Not TrovatoConnettore Then
                                ' Reached only when no child matched; the new node is appended
                                ' after all existing children of the parent.
                                NodoCorrente = NodoPadre.Nodes.Add(Suffisso)
                                ' Same dispatch as in the empty-parent branch; the two copies must
                                ' be kept in step whenever a kind or folder changes.
                                Select Case GUIDConnettore
                                    '' ''-----------------------------------------------------------------
                                    '' ''- Connettore di aggiornamento automatico LanleRix
                                    '' ''-----------------------------------------------------------------
                                    Case FunzioniRentador.LanleRixConGUID
                                        ' The same rules as the empty-parent LanleRix branch
                                        ' apply: the type is fixed, and the subnodes depend only
                                        ' on ATTIVO.
                                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRix)
                                        ' Icon and state come from the same call as in the
                                        ' empty-parent branch, so both copies show a given
                                        ' connector the same way.
                                        NodoCorrente.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDataBase, FunzioniRentador.LanleRixConGUID, NomeServerConnettore, StatoConnettore)
                                        NodoCorrente.SelectedImageIndex = NodoCorrente.ImageIndex
                                        NodoCorrente.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                        NodoCorrente.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                        NodoCorrente.Tag.NomeConnettore = NomeConnettore
                                        NodoCorrente.Tag.NomeServizioNT = NomeServizioNT
                                        NodoCorrente.Tag.StatoConnettore = StatoConnettore
                                        NodoCorrente.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoCorrente.Tag.NomeServer = NomeServer
                                        NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                        '- Aggiunge i sottonodi se il connettore è attivo
                                        If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                            '-- Nodo cartella - Lista condivisioni dati
                                            NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Condivisioni_dati)
                                            ' The first of three branches for an ATTIVO LanleRix
                                            ' connector, followed by the script shares and then
                                            ' the log.
                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRixElencoDataSHares)
                                            ' The data-shares folder is filled by
                                            ' ConnettoreLanleRixConCaricaDataShares once its tag
                                            ' is complete, exactly as in the empty-parent copy.
                                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                            NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                            NodoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                            NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio.Tag.NomeServer = NomeServer
                                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            ' Last tag field set before the data-shares loader
                                            ' receives this folder.
                                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                            '-- Carica le connessioni condivise
                                            ConnettoreLanleRixConCaricaDataShares(NodoFiglio)
                                            '-- Nodo cartella - Lista degli script condivisi
                                            NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Condivisioni_script)
                                            ' Second LanleRix folder; NodoFiglio now points here,
                                            ' and the data-shares folder remains reachable only
                                            ' through NodoCorrente.Nodes.
                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRixElencoScriptSHares)
                                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                            NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                            NodoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                            NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio.Tag.NomeServer = NomeServer
                                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            ' Last field set before
                                            ' ConnettoreLanleRixConCaricaScriptShares receives
                                            ' this folder.
                                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                            '- Aggiunge i sottonodi di aggiornamento connettore
                                            ConnettoreLanleRixConCaricaScriptShares(NodoFiglio)
                                            '-- Nodo : Lista del log di aggiornamento
                                            NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Log_aggiornamento)
                                            ' The log folder closes the LanleRix set and, like its
                                            ' empty-parent twin, gets no loader call.
                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRixLogAGGIORNAMENTO)
                                            NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                            NodoFiglio.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                            NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio.Tag.NomeServer = NomeServer
                                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                        End If
                                        '' ''-----------------------------------------------------------------
                                        '' ''- Connettore di aggiornamento automatico LanleRixWeb
                                        '' ''-----------------------------------------------------------------
                                    Case FunzioniRentador.LanleRixWebGUID
                                        ' No children for LanleRixWeb, in this branch as in the
                                        ' empty-parent one.
                                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRixWeb)
                                        NodoCorrente.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDataBase, FunzioniRentador.LanleRixWebGUID, NomeServerConnettore, StatoConnettore)
                                        NodoCorrente.SelectedImageIndex = NodoCorrente.ImageIndex
                                        NodoCorrente.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB
                                        NodoCorrente.Tag.GUIDConnettore = FunzioniRentador.LanleRixWebGUID
                                        NodoCorrente.Tag.NomeConnettore = NomeConnettore
                                        NodoCorrente.Tag.NomeServizioNT = ""
                                        NodoCorrente.Tag.StatoConnettore = StatoConnettore
                                        NodoCorrente.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoCorrente.Tag.NomeServer = NomeServer
                                        NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                        '' ''-----------------------------------------------------------------
                                        '' ''- Connettore di aggiornamento automatico LanleRixPortal
                                        '' ''-----------------------------------------------------------------
                                    Case FunzioniRentador.LanleRixPortalGUID
                                        ' Portal nodes also end with no children and an empty
                                        ' service name in the tag.
                                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoLanleRixPortal)
                                        NodoCorrente.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDataBase, FunzioniRentador.LanleRixPortalGUID, NomeServerConnettore, StatoConnettore)
                                        NodoCorrente.SelectedImageIndex = NodoCorrente.ImageIndex
                                        NodoCorrente.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL
                                        NodoCorrente.Tag.GUIDConnettore = FunzioniRentador.LanleRixPortalGUID
                                        NodoCorrente.Tag.NomeConnettore = NomeConnettore
                                        NodoCorrente.Tag.NomeServizioNT = ""
                                        NodoCorrente.Tag.StatoConnettore = StatoConnettore
                                        NodoCorrente.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoCorrente.Tag.NomeServer = NomeServer
                                        NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                        '' ''-----------------------------------------------------------------
                                        '' ''- Connettore di aggiornamento automatico BrariDex
                                        '' ''-----------------------------------------------------------------
                                    Case FunzioniRentador.BrariDexGUID
                                        ' For an RALBETO connector the only possible child is the log
                                        ' node, added when ATTIVO.
                                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoMicrosoftRALBETO)
                                        ' The RALBETO node gets its icon from the same call used
                                        ' for every kind, which also supplies the StatoConnettore
                                        ' value checked a few lines below.
                                        NodoCorrente.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDataBase, FunzioniRentador.BrariDexGUID, NomeServerConnettore, StatoConnettore)

                                        NodoCorrente.SelectedImageIndex = NodoCorrente.ImageIndex
                                        NodoCorrente.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                        NodoCorrente.Tag.GUIDConnettore = FunzioniRentador.BrariDexGUID
                                        NodoCorrente.Tag.NomeConnettore = NomeConnettore
                                        NodoCorrente.Tag.NomeServizioNT = NomeServizioNT
                                        NodoCorrente.Tag.StatoConnettore = StatoConnettore
                                        NodoCorrente.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoCorrente.Tag.NomeServer = NomeServer
                                        NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                        '- Aggiunge i sottonodi se il connettore è attivo
                                        If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
                                            '-- Nodo cartella - Log
                                            NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Log_aggiornamento)
                                            ' The log node kind is specific to RALBETO, so it is told
                                            ' apart from the LanleRix and OpenNet logs.
                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoRALBETOLogAGGIORNAMENTO)
                                            ' Images are set right after the tag is created and
                                            ' before its fields; either order works, because
                                            ' setting the image properties does not read the tag.
                                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                            NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                            NodoFiglio.Tag.GUIDConnettore = FunzioniRentador.BrariDexGUID
                                            NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio.Tag.NomeServer = NomeServer
                                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        End If
                                    ' As in the empty-parent branch, any GUID not listed above
                                    ' becomes an OpenNet connector.
                                    Case Else
                                        '' ''-----------------------------------------------------------------
                                        '' ''- Connettore di aggiornamento automatico OpenNet
                                        '' ''-----------------------------------------------------------------
                                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNET)
                                        ' The row's GUID is passed here as well, since no constant
                                        ' applies to an unlisted kind.
                                        NodoCorrente.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDataBase, GUIDConnettore, NomeServerConnettore, StatoConnettore)
                                        NodoCorrente.SelectedImageIndex = NodoCorrente.ImageIndex
                                        NodoCorrente.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                        NodoCorrente.Tag.GUIDConnettore = GUIDConnettore
                                        NodoCorrente.Tag.NomeConnettore = NomeConnettore
                                        NodoCorrente.Tag.NomeServizioNT = NomeServizioNT
                                        NodoCorrente.Tag.StatoConnettore = StatoConnettore
                                        NodoCorrente.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoCorrente.Tag.NomeServer = NomeServer
                                        NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                        NodoCorrente.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                        '- Aggiunge i sottonodi se attivo
                                        If StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Or StatoConnettore = ConnectorStatus.CONNECTOR_NTSERVICE_WARNING Then
                                            ' The approval folders depend on the same
                                            ' RUNNING-or-WARNING gate and approval flag as in the
                                            ' empty-parent copy.
                                            If ApprovazioneClientRichiesta Then
                                                '-- Nodo cartella - Client in attesa di approvazione
                                                NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Liste_di_approvazione)
                                                ' Root of the four-leaf approval tree for this new
                                                ' connector node.
                                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNETONListeApprovazione)
                                                NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                NodoFiglio.Tag.GUIDConnettore = GUIDConnettore
                                                NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio.Tag.NomeServer = NomeServer
                                                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                                NodoFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                                '--- Lista hardware
                                                NodoFiglio2 = NodoFiglio.Nodes.Add(My.Resources.Oggetti_hardware)
                                                ' The hardware folder sits under the approval root
                                                ' still held in NodoFiglio.
                                                NodoFiglio2.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNETONOggettiHardware)
                                                NodoFiglio2.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                NodoFiglio2.Tag.GUIDConnettore = GUIDConnettore
                                                NodoFiglio2.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio2.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio2.Tag.NomeServerConnettore = NomeServerConnettore
                                                NodoFiglio2.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio2.Tag.NomeServer = NomeServer
                                                NodoFiglio2.Tag.NomeDataBase = NomeDataBase
                                                NodoFiglio2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio2.Tag.VersioneDataBase = VersioneDataBase
                                                NodoFiglio2.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                                NodoFiglio2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                                NodoFiglio2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                                '--- Lista degli oggetti Hardware approvati
                                                NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_approvati)
                                                ' Approved hardware list, the first of two leaves
                                                ' under NodoFiglio2.
                                                NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNETONOggettiHardwareListaApprovati)
                                                NodoFiglio3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                NodoFiglio3.Tag.GUIDConnettore = GUIDConnettore
                                                NodoFiglio3.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio3.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio3.Tag.NomeServerConnettore = NomeServerConnettore
                                                NodoFiglio3.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio3.Tag.NomeServer = NomeServer
                                                NodoFiglio3.Tag.NomeDataBase = NomeDataBase
                                                NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio3.Tag.VersioneDataBase = VersioneDataBase
                                                NodoFiglio3.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                                NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                                NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                                '--- Lista degli oggetti Hardware in attesa di approvazione
                                                NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_in_attesa_di_approvazione)
                                                ' The waiting hardware list replaces NodoFiglio3,
                                                ' and the approved list stays attached to the
                                                ' hardware folder.
                                                NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNETONOggettiHardwareListaInAttesaApprovazione)
                                                NodoFiglio3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                NodoFiglio3.Tag.GUIDConnettore = GUIDConnettore
                                                NodoFiglio3.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio3.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio3.Tag.NomeServerConnettore = NomeServerConnettore
                                                NodoFiglio3.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio3.Tag.NomeServer = NomeServer
                                                NodoFiglio3.Tag.NomeDataBase = NomeDataBase
                                                NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio3.Tag.VersioneDataBase = VersioneDataBase
                                                NodoFiglio3.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                                NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                                NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                                '--- Lista postazioni
                                                NodoFiglio2 = NodoFiglio.Nodes.Add(My.Resources.Postazioni)
                                                ' NodoFiglio2 moves to the workstation folder, a
                                                ' sibling of the hardware folder under the same
                                                ' approval root.
                                                NodoFiglio2.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNETONOggettiPostazioniLavoro)
                                                NodoFiglio2.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                NodoFiglio2.Tag.GUIDConnettore = GUIDConnettore
                                                NodoFiglio2.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio2.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio2.Tag.NomeServerConnettore = NomeServerConnettore
                                                NodoFiglio2.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio2.Tag.NomeServer = NomeServer
                                                NodoFiglio2.Tag.NomeDataBase = NomeDataBase
                                                NodoFiglio2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio2.Tag.VersioneDataBase = VersioneDataBase
                                                NodoFiglio2.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                                NodoFiglio2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                                NodoFiglio2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                                '---- Lista delle postazioni approvate
                                                NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Lista_delle_postazioni_approvate)
                                                ' Approved workstation list, first leaf under the
                                                ' workstation folder.
                                                NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNETONOggettiPostazioniLavoroApprovate)
                                                NodoFiglio3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                NodoFiglio3.Tag.GUIDConnettore = GUIDConnettore
                                                NodoFiglio3.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio3.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio3.Tag.NomeServerConnettore = NomeServerConnettore
                                                NodoFiglio3.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio3.Tag.NomeServer = NomeServer
                                                NodoFiglio3.Tag.NomeDataBase = NomeDataBase
                                                NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio3.Tag.VersioneDataBase = VersioneDataBase
                                                NodoFiglio3.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                                NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                                NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                                '---- Lista delle postazioni in attesa di approvazione
                                                NodoFiglio3 = NodoFiglio2.Nodes.Add(My.Resources.Lista_delle_postazioni_in_attesa_di_approvazione)
                                                ' Waiting workstation list, the last of the four
                                                ' approval leaves.
                                                NodoFiglio3.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNETONOggettiPostazioniLavoroInAttesaApprovazione)
                                                NodoFiglio3.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                                NodoFiglio3.Tag.GUIDConnettore = GUIDConnettore
                                                NodoFiglio3.Tag.NomeConnettore = NomeConnettore
                                                NodoFiglio3.Tag.StatoConnettore = StatoConnettore
                                                NodoFiglio3.Tag.NomeServerConnettore = NomeServerConnettore
                                                NodoFiglio3.Tag.NomeServizioNT = NomeServizioNT
                                                NodoFiglio3.Tag.NomeServer = NomeServer
                                                NodoFiglio3.Tag.NomeDataBase = NomeDataBase
                                                NodoFiglio3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                NodoFiglio3.Tag.VersioneDataBase = VersioneDataBase
                                                NodoFiglio3.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                                NodoFiglio3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                                NodoFiglio3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                                            End If
                                            '-- Aggiunge il nodo del log di aggiornamento
                                            NodoFiglio = NodoCorrente.Nodes.Add(My.Resources.Log_aggiornamento)
                                            ' The log folder is added for RUNNING or WARNING
                                            ' whatever the approval flag, after the approval root
                                            ' when that exists.
                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConnettoreAggiornamentoOPNNETONLogAggiornamento)
                                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                            NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                            NodoFiglio.Tag.GUIDConnettore = GUIDConnettore
                                            NodoFiglio.Tag.NomeConnettore = NomeConnettore
                                            NodoFiglio.Tag.StatoConnettore = StatoConnettore
                                            NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglio.Tag.NomeServer = NomeServer
                                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                            NodoFiglio.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                        End If
                                End Select
                            End If
                            '------------------------------
                        End If
                    End If
                End With
            Else
                '- Avvisa che non è stato possibile accedere alla struttura del DB
                NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' Red text marks the failed query; the node is added under NodoPadre even when the
                ' parent already has connector children.
                NodoCorrente.ForeColor = Color.Red
                ' This tag gets only its node type, with no connector or connection fields set, so
                ' it can be told apart from connector nodes by type alone.
                NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato_STATO_CONNESSIONE)
                ' The forbidden-connector image is used in both normal and selected state.
                NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_VIETATO)
                NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_VIETATO)
            End If
            '- Chiude la connessione esistente
            Finally
            ' Close runs on every path past a successful Open, including exceptions thrown while
            ' reading values or building nodes.
            ConnessioneMaster.Close()
            End Try
        Else
            '==========================================================
            '= Errore durante la connessione
            '==========================================================
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, , My.Resources.Attenzione)
        End If

    End Sub

#End Region


End Class

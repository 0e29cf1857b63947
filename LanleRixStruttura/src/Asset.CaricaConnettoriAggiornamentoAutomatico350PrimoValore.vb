' Adds, under a tree node, one child for an automatic-update connector read from the database that
' the node points at. The parent's late-bound Tag supplies the server, database, configuration and
' database version. These values open a SqlConnection, run one query on AggiornamentoConnettori,
' and are then copied into the child's TipoNodo tag. Only the first row of the ordered result
' becomes a node: either a new child, or an existing child with the same connector server and NT
' service name, whose text is refreshed. A failed query adds a red access-denied child instead,
' while a failed connection adds nothing and shows a message box.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Partial Public Class Asset
    Inherits UserControl

#Region "Funzioni Sub Esclusive per il tracciamento Distribuzione Automatica Aggiornamenti"

    ''' <summary>
    ''' NodoPadre must carry a Tag exposing NomeServer, NomeDataBase, ConfigurazioneLanleRix and
    ''' VersioneDataBase. The method only adds or edits children of NodoPadre and never assigns
    ''' NodoPadre itself. At most one child is added or updated per call.
    ''' </summary>
    Private Sub CaricaConnettoriAggiornamentoAutomatico350PrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoServerConnettore As New TreeNode
        Dim Nodo1 As New TreeNode
        Dim NodoServer As New TreeNode
        Dim NodoGruppoConnettore As New TreeNode
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix  '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
        Dim VersioneDb As Version '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso

        ' SP builds the connection string that NewcnT opens below, and ConnectionTimeOut_internal
        ' is handed to its constructor.
        Dim SP As New SP(ConnectionTimeOut_internal)
        ' ErroreConnessione starts False and can be set by the Open failure or by the query
        ' failure. Where it was set decides the outcome: an Open failure ends in the message box
        ' at the bottom, a query failure in the access-denied node.
        Dim ErroreConnessione As Boolean
        Dim ErrMsg As String = ""

        ' Tag is read late-bound. A parent whose Tag lacks these members fails at run time with a
        ' missing-member error, not at compile time.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix     '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
        VersioneDb = NodoPadre.Tag.VersioneDataBase '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso

        ' A new connection is built on every call and closed in the Finally further down.
        Dim NewcnT As New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))

        ' Open failures are caught and recorded rather than rethrown. An unreachable server
        ' therefore produces only the message box at the end and no child node.
        Try
            NewcnT.Open()
        Catch ex As Exception
            ' From here the flag skips all tree building and jumps to the outer Else at the
            ' bottom.
            ErroreConnessione = True
            ErrMsg = ex.Message
        End Try


        ' Everything past this point runs only with an open connection. The Finally guarantees
        ' NewcnT.Close() even if reading or tree building throws.
        If ErroreConnessione = False Then
          Try
            Dim strSQL As String
            Dim cmd As SqlCommand
            Dim rD As SqlDataReader = Nothing

            Dim NewGUIDConnettore As Guid
            Dim NomeServizioNTClient As String = ""
            Dim NomeServerConnettore As String = ""
            Dim NomeConnettore As String = ""
            Dim ApprovazioneClientRichiesta As Boolean = False
            Dim StatoConnettore As ConnectorStatus
            Dim TitoloNodoServerConnettore As String = ""
            Dim I As Integer

            ' The select list fixes the reader ordinals used below: 0 is the GUID, 1 and 3 are
            ' both NomeConnettore, 2 is NomeServerConnettore, 4 is NomeServizioNT and 5 is
            ' ApprovazioneClientRichiesta. Adding or reordering columns here shifts every Get
            ' call.
            strSQL = "Select GUIDConnettore, NomeConnettore, NomeServerConnettore, NomeConnettore, NomeServizioNT " +
            ", ApprovazioneClientRichiesta"    '/! Aggiunta dell'approvazione richiesta
            strSQL += " from AggiornamentoConnettori"
            ' The ORDER BY decides which row becomes the node, because only the first row is read.
            ' For example, with rows (srvB, svc1) and (srvA, svc2), the srvA row is used. The
            ' database collation governs this ordering, not the later ToLower.
            strSQL += " order by NomeServerConnettore, NomeServizioNT"

            ' No CommandTimeout is set, so the SqlCommand default applies to this query.
            cmd = New SqlCommand(strSQL, NewcnT)

            Dim NodoPresente As Boolean
            Dim NodoPointer As TreeNode

            ' Any exception from ExecuteReader is recorded in the same flag as a connection error,
            ' but it is routed to the access-denied node in the Else below. ErrMsg is not
            ' displayed on that path.
            Try
                rD = cmd.ExecuteReader
            Catch ex As Exception
                ErroreConnessione = True
                ErrMsg = ex.Message
            End Try

            ' Inside this branch rD is set. When the query failed, rD is still Nothing, which is
            ' why the With block must stay inside this test.
            If ErroreConnessione = False Then
                With rD
                    ' An empty table adds nothing to NodoPadre and shows nothing to the user; the
                    ' method just closes the connection.
                    If .HasRows = True Then
                        ' Read is called once, so only the first row in ORDER BY order is used and
                        ' any further rows are ignored.
                        .Read()
                        ' These typed getters throw on DBNull, and this Try has no Catch. A NULL
                        ' in any selected column therefore leaves the method as an exception after
                        ' the Finally has closed the connection.
                        NewGUIDConnettore = .GetGuid(0)
                        NomeConnettore = .GetString(1).Trim
                        ' The server name is trimmed and lower-cased, so the title and the stored
                        ' tag value use one form: " SRV01 " becomes "srv01".
                        NomeServerConnettore = .GetString(2).Trim.ToLower
                        ' Ordinals 1 and 3 are the same column, so this second assignment leaves
                        ' NomeConnettore unchanged.
                        NomeConnettore = .GetString(3).Trim
                        NomeServizioNTClient = .GetString(4).Trim
                        ApprovazioneClientRichiesta = .GetBoolean(5)
                        ' Worked example: server "srv01" and connector "Main" give the title
                        ' "srv01 [Main]".
                        TitoloNodoServerConnettore = NomeServerConnettore + " [" + NomeConnettore + "]"

                        ' NodoPointer walks the existing children starting from the first.
                        ' NodoPresente records whether one of them already stands for this
                        ' connector.
                        NodoPointer = NodoPadre.FirstNode
                        NodoPresente = False
                        ' With no children there is nothing to match, so a node is always added.
                        ' The Select below is repeated identically in the no-match branch further
                        ' down, so both copies must be changed together.
                        If NodoPadre.FirstNode Is Nothing Then
                            ' Nodes.Add(String) returns the TreeNode it creates, which replaces
                            ' the placeholder created at declaration.
                            NodoServerConnettore = NodoPadre.Nodes.Add(TitoloNodoServerConnettore)
                            ' The connector GUID picks the node kind, the update-connector type
                            ' and which values go into the tag. The four FunzioniRentador GUIDs
                            ' are matched first, and any other GUID falls to Case Else.
                            Select Case NewGUIDConnettore
                                Case Is = FunzioniRentador.LanleRixConGUID
                                    ' Tag must get a new TipoNodo before any Tag member is set.
                                    ' Otherwise the following late-bound assignments would be made
                                    ' on a Nothing Tag and fail.
                                    NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX)
                                    ' StatoConnettore is passed into RecuperaImmagineConnettore350
                                    ' and then copied into the tag, so the tag holds whatever
                                    ' value the variable has after this call. The call receives
                                    ' the already trimmed, lower-cased connector server name.
                                    NodoServerConnettore.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, FunzioniRentador.LanleRixConGUID, NomeServerConnettore, StatoConnettore)
                                    ' Copying ImageIndex keeps the same icon whether or not the
                                    ' node is selected.
                                    NodoServerConnettore.SelectedImageIndex = NodoServerConnettore.ImageIndex
                                    NodoServerConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                    NodoServerConnettore.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                    NodoServerConnettore.Tag.NomeConnettore = NomeConnettore
                                    ' For this connector kind, the NT service name read from the
                                    ' table is kept.
                                    NodoServerConnettore.Tag.NomeServizioNT = NomeServizioNTClient
                                    NodoServerConnettore.Tag.StatoConnettore = StatoConnettore
                                    NodoServerConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                    ' In every GUID case, the server, database, configuration and
                                    ' version from the parent's tag are copied into the child's
                                    ' tag.
                                    NodoServerConnettore.Tag.NomeServer = NomeServer
                                    NodoServerConnettore.Tag.NomeDataBase = NomeDatabase
                                    '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
                                    NodoServerConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoServerConnettore.Tag.VersioneDataBase = VersioneDb
                                Case Is = FunzioniRentador.LanleRixWebGUID
                                    NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX_WEB)
                                    NodoServerConnettore.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, FunzioniRentador.LanleRixWebGUID, NomeServerConnettore, StatoConnettore)
                                    NodoServerConnettore.SelectedImageIndex = NodoServerConnettore.ImageIndex
                                    NodoServerConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB
                                    NodoServerConnettore.Tag.GUIDConnettore = FunzioniRentador.LanleRixWebGUID
                                    NodoServerConnettore.Tag.NomeConnettore = NomeConnettore
                                    ' For the Web connector the NT service name is stored as an
                                    ' empty string, whatever the table holds.
                                    NodoServerConnettore.Tag.NomeServizioNT = ""
                                    NodoServerConnettore.Tag.StatoConnettore = StatoConnettore
                                    NodoServerConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                    NodoServerConnettore.Tag.NomeServer = NomeServer
                                    NodoServerConnettore.Tag.NomeDataBase = NomeDatabase
                                    '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
                                    NodoServerConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoServerConnettore.Tag.VersioneDataBase = VersioneDb
                                ' Portal nodes get their own node kind and connector type but
                                ' otherwise mirror the Web case, including the empty NT service
                                ' name.
                                Case Is = FunzioniRentador.LanleRixPortalGUID
                                    NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX_PORTAL)
                                    NodoServerConnettore.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, FunzioniRentador.LanleRixPortalGUID, NomeServerConnettore, StatoConnettore)
                                    NodoServerConnettore.SelectedImageIndex = NodoServerConnettore.ImageIndex
                                    NodoServerConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL
                                    NodoServerConnettore.Tag.GUIDConnettore = FunzioniRentador.LanleRixPortalGUID
                                    NodoServerConnettore.Tag.NomeConnettore = NomeConnettore
                                    NodoServerConnettore.Tag.NomeServizioNT = ""
                                    NodoServerConnettore.Tag.StatoConnettore = StatoConnettore
                                    NodoServerConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                    NodoServerConnettore.Tag.NomeServer = NomeServer
                                    NodoServerConnettore.Tag.NomeDataBase = NomeDatabase
                                    '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
                                    NodoServerConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoServerConnettore.Tag.VersioneDataBase = VersioneDb
                                ' This GUID maps to the RALBETO node kind and keeps the NT service
                                ' name from the row, like the first case.
                                Case Is = FunzioniRentador.BrariDexGUID
                                    NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX_RALBETO)
                                    NodoServerConnettore.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, FunzioniRentador.BrariDexGUID, NomeServerConnettore, StatoConnettore)
                                    NodoServerConnettore.SelectedImageIndex = NodoServerConnettore.ImageIndex
                                    NodoServerConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                    NodoServerConnettore.Tag.GUIDConnettore = FunzioniRentador.BrariDexGUID
                                    NodoServerConnettore.Tag.NomeConnettore = NomeConnettore
                                    NodoServerConnettore.Tag.NomeServizioNT = NomeServizioNTClient
                                    NodoServerConnettore.Tag.StatoConnettore = StatoConnettore
                                    NodoServerConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                    NodoServerConnettore.Tag.NomeServer = NomeServer
                                    NodoServerConnettore.Tag.NomeDataBase = NomeDatabase
                                    '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
                                    NodoServerConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoServerConnettore.Tag.VersioneDataBase = VersioneDb
                                ' Any GUID not matched above is treated as an open connector. It
                                ' stores the GUID actually read from the row instead of a
                                ' FunzioniRentador constant.
                                Case Else
                                    NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_OPEN)
                                    NodoServerConnettore.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, NewGUIDConnettore, NomeServerConnettore, StatoConnettore)
                                    NodoServerConnettore.SelectedImageIndex = NodoServerConnettore.ImageIndex
                                    NodoServerConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                    NodoServerConnettore.Tag.GUIDConnettore = NewGUIDConnettore
                                    NodoServerConnettore.Tag.NomeConnettore = NomeConnettore
                                    NodoServerConnettore.Tag.NomeServizioNT = NomeServizioNTClient
                                    NodoServerConnettore.Tag.StatoConnettore = StatoConnettore
                                    NodoServerConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                    NodoServerConnettore.Tag.NomeServer = NomeServer
                                    NodoServerConnettore.Tag.NomeDataBase = NomeDatabase
                                    '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
                                    NodoServerConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoServerConnettore.Tag.VersioneDataBase = VersioneDb
                                    ' Only open connectors receive ApprovazioneClientRichiesta in
                                    ' their tag; the four known kinds never have it set by this
                                    ' method.
                                    NodoServerConnettore.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                            End Select
                        Else
                            ' The index range only counts the children; the node actually visited
                            ' is NodoPointer, advanced with NextNode at the end of each pass. With
                            ' three children, for example, the loop runs three times, from
                            ' FirstNode to LastNode.
                            For I = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' A child matches only when both its connector server name and its
                                ' NT service name are equal to the row's, and And evaluates both
                                ' sides. A child whose Tag lacks these members fails at run time.
                                ' Web and Portal nodes are stored with an empty service name, so
                                ' they match only a row whose service name is also empty.
                                If NodoPointer.Tag.Nomeserverconnettore = NomeServerConnettore And NodoPointer.Tag.NomeServizioNT = NomeServizioNTClient Then
                                    NodoPresente = True
                                    ' The loop does not stop at a match. If several children
                                    ' match, the last one becomes NodoServerConnettore.
                                    NodoServerConnettore = NodoPointer
                                    ' A matched child gets only its text refreshed; its tag, icon
                                    ' and stored connector state stay as they were.
                                    NodoServerConnettore.Text = TitoloNodoServerConnettore
                                End If
                                NodoPointer = NodoPointer.NextNode
                            Next

                            ' When no child matched, a new node is appended after the existing
                            ' children, using the same GUID mapping as the empty-parent branch.
                            If NodoPresente = False Then
                                NodoServerConnettore = NodoPadre.Nodes.Add(TitoloNodoServerConnettore)
                                ' This is the same mapping as the first Select; keep both copies
                                ' in step.
                                Select Case NewGUIDConnettore
                                    Case Is = FunzioniRentador.LanleRixConGUID
                                        NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX)
                                        NodoServerConnettore.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, FunzioniRentador.LanleRixConGUID, NomeServerConnettore, StatoConnettore)
                                        NodoServerConnettore.SelectedImageIndex = NodoServerConnettore.ImageIndex
                                        NodoServerConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                        NodoServerConnettore.Tag.GUIDConnettore = FunzioniRentador.LanleRixConGUID
                                        NodoServerConnettore.Tag.NomeConnettore = NomeConnettore
                                        NodoServerConnettore.Tag.NomeServizioNT = NomeServizioNTClient
                                        NodoServerConnettore.Tag.StatoConnettore = StatoConnettore
                                        NodoServerConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoServerConnettore.Tag.NomeServer = NomeServer
                                        NodoServerConnettore.Tag.NomeDataBase = NomeDatabase
                                        '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
                                        NodoServerConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoServerConnettore.Tag.VersioneDataBase = VersioneDb
                                    Case Is = FunzioniRentador.LanleRixWebGUID
                                        NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX_WEB)
                                        NodoServerConnettore.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, FunzioniRentador.LanleRixWebGUID, NomeServerConnettore, StatoConnettore)
                                        NodoServerConnettore.SelectedImageIndex = NodoServerConnettore.ImageIndex
                                        NodoServerConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB
                                        NodoServerConnettore.Tag.GUIDConnettore = FunzioniRentador.LanleRixWebGUID
                                        NodoServerConnettore.Tag.NomeConnettore = NomeConnettore
                                        NodoServerConnettore.Tag.NomeServizioNT = ""
                                        NodoServerConnettore.Tag.StatoConnettore = StatoConnettore
                                        NodoServerConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoServerConnettore.Tag.NomeServer = NomeServer
                                        NodoServerConnettore.Tag.NomeDataBase = NomeDatabase
                                        '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
                                        NodoServerConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoServerConnettore.Tag.VersioneDataBase = VersioneDb
                                    Case Is = FunzioniRentador.LanleRixPortalGUID
                                        NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX_PORTAL)
                                        NodoServerConnettore.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, FunzioniRentador.LanleRixPortalGUID, NomeServerConnettore, StatoConnettore)
                                        NodoServerConnettore.SelectedImageIndex = NodoServerConnettore.ImageIndex
                                        NodoServerConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL
                                        NodoServerConnettore.Tag.GUIDConnettore = FunzioniRentador.LanleRixPortalGUID
                                        NodoServerConnettore.Tag.NomeConnettore = NomeConnettore
                                        NodoServerConnettore.Tag.NomeServizioNT = ""
                                        NodoServerConnettore.Tag.StatoConnettore = StatoConnettore
                                        NodoServerConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoServerConnettore.Tag.NomeServer = NomeServer
                                        NodoServerConnettore.Tag.NomeDataBase = NomeDatabase
                                        '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
                                        NodoServerConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoServerConnettore.Tag.VersioneDataBase = VersioneDb
                                    Case Is = FunzioniRentador.BrariDexGUID
                                        NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_LANLERIX_RALBETO)
                                        NodoServerConnettore.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, FunzioniRentador.BrariDexGUID, NomeServerConnettore, StatoConnettore)
                                        NodoServerConnettore.SelectedImageIndex = NodoServerConnettore.ImageIndex
                                        NodoServerConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                        NodoServerConnettore.Tag.GUIDConnettore = FunzioniRentador.BrariDexGUID
                                        NodoServerConnettore.Tag.NomeConnettore = NomeConnettore
                                        NodoServerConnettore.Tag.NomeServizioNT = NomeServizioNTClient
                                        NodoServerConnettore.Tag.StatoConnettore = StatoConnettore
                                        NodoServerConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoServerConnettore.Tag.NomeServer = NomeServer
                                        NodoServerConnettore.Tag.NomeDataBase = NomeDatabase
                                        '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
                                        NodoServerConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoServerConnettore.Tag.VersioneDataBase = VersioneDb
                                    Case Else
                                        NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.DISTRIBUZIONI_AUTOMATICHE_CONNETTORI_OPEN)
                                        NodoServerConnettore.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, NewGUIDConnettore, NomeServerConnettore, StatoConnettore)
                                        NodoServerConnettore.SelectedImageIndex = NodoServerConnettore.ImageIndex
                                        NodoServerConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                                        NodoServerConnettore.Tag.GUIDConnettore = NewGUIDConnettore
                                        NodoServerConnettore.Tag.NomeConnettore = NomeConnettore
                                        NodoServerConnettore.Tag.NomeServizioNT = NomeServizioNTClient
                                        NodoServerConnettore.Tag.StatoConnettore = StatoConnettore
                                        NodoServerConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoServerConnettore.Tag.NomeServer = NomeServer
                                        NodoServerConnettore.Tag.NomeDataBase = NomeDatabase
                                        '/! Variabile Di Controllo Assegnamento Icona Nodo in Sospeso
                                        NodoServerConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoServerConnettore.Tag.VersioneDataBase = VersioneDb
                                        NodoServerConnettore.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                                End Select
                            End If
                        End If
                    End If
                End With
            Else
                ' Reached only when ExecuteReader failed: the connection opened but the query did
                ' not. The failure shows as a red child node instead of a message box.
                NodoServerConnettore = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoServerConnettore.ForeColor = Color.Red
                ' The ACCESSO_NEGATO node kind carries no server, database or connector values in
                ' its tag.
                NodoServerConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)

                ' IndexOfKey looks the icon up by key in the dynamic image list and returns -1 if
                ' the key is absent.
                NodoServerConnettore.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_VIETATO)
                NodoServerConnettore.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_VIETATO)
            End If

          Finally
            ' Runs on the success path, on the query-failure path, and when reading the row
            ' throws.
            NewcnT.Close()
          End Try
        Else
            ' Only a failed Open reaches here. The user sees the exception text appended to the
            ' localized error prefix, and the tree is left unchanged.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErrMsg, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

#End Region

End Class
